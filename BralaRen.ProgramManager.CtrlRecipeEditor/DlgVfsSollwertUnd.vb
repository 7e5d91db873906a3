' A modal dialog that shows a chosen set of setpoints in a three-column grid and writes the edited
' values back into a program section object. The constructor adds one row per setpoint, holding
' its configuration object, its translated name and its formatted previous value. BeforeEdit saves
' the old cell value so that AfterEdit can restore it when the new text is not a number, and
' AfterEdit then clamps the value to the setpoint's range. OK copies every data row into the
' section; Cancel and the abort button close without writing anything.
Imports BralaRen.ProgramManager.ProgramManagerCommon

Public Class DlgVfsSollwertUnd

#Region "Attributes"
    ''' <summary>
    ''' The section that OK_Button_Click writes into, so the caller sees the edited setpoints once
    ''' the dialog returns OK.
    ''' </summary>
    Private m_programmabschnitt As HlpProgrammabschnitt
    ''' <summary>
    ''' Cell value saved by BeforeEdit, used as the fallback in AfterEdit; -1 until the first edit.
    ''' </summary>
    Private m_tmp_value As Double = -1
    Private m_ECS_Sprachkuerzel As String
#End Region

#Region "Constructor"
    ''' <summary>
    ''' A row is added only for a number that appears both in p_sollwert_no_s and as an Index in
    ''' p_before_sollwerte. A number with no match gets no row, and a number with two matches gets
    ''' two rows. Rows appear in the order of p_sollwert_no_s.
    ''' </summary>
    Public Sub New(ByVal p_zielNo As Short, ByVal fensterbezeichnung As String, ByVal p_sollwert_no_s As List(Of Short), ByRef p_recipe As AnwRezept, ByRef p_programmabschnitt As HlpProgrammabschnitt, ByVal ecs_sprachkuerzel As String, ByVal ist_AufkohlProgramm As Boolean, ByVal p_before_sollwerte As List(Of HlpDoubleInfo))

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        m_ECS_Sprachkuerzel = ecs_sprachkuerzel


        ' Add any initialization after the InitializeComponent() call.
        Me.Tag = p_zielNo
        m_programmabschnitt = p_programmabschnitt

        Dim babelfish As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

        'Grid initialsieren
        fg_sollwerte.Cols(0).StyleNew.BackColor = Color.Gray
        fg_sollwerte.Cols(0).StyleNew.ForeColor = Color.White
        fg_sollwerte.Cols(1).StyleNew.BackColor = Color.Gray
        fg_sollwerte.Cols(1).StyleNew.ForeColor = Color.White

        fg_sollwerte.Cols(0).AllowEditing = False
        fg_sollwerte.Cols(1).AllowEditing = False
        fg_sollwerte.Cols(2).AllowEditing = True

        fg_sollwerte.Cols(0).Item(0) = babelfish.translateText(700, m_ECS_Sprachkuerzel, "Nr.")
        fg_sollwerte.Cols(1).Item(0) = babelfish.translateText(3100, m_ECS_Sprachkuerzel, "Sollwert")
        fg_sollwerte.Cols(2).Item(0) = babelfish.translateText(832, m_ECS_Sprachkuerzel, "Wert")

        ' Kopfzeile alignment
        fg_sollwerte.Cols(0).StyleNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        fg_sollwerte.Cols(1).StyleNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
        fg_sollwerte.Cols(2).StyleNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

        fg_sollwerte.Cols(0).StyleFixedNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        fg_sollwerte.Cols(2).StyleFixedNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

        ' Keeps only header row 0, so the loop below starts on an empty data area.
        If fg_sollwerte.Rows.Count > 0 Then
            fg_sollwerte.Rows.RemoveRange(1, fg_sollwerte.Rows.Count - 1)
        End If

        For Each sollwert_no As Short In p_sollwert_no_s
            For Each before As HlpDoubleInfo In p_before_sollwerte
                If before.Index = sollwert_no Then
                    addSollwert(p_recipe.KonfigDeprecatedDontUseIt(sollwert_no), before.Wert, babelfish, ecs_sprachkuerzel)
                End If
            Next
        Next

        For Each row As C1.Win.C1FlexGrid.Row In fg_sollwerte.Rows
            row.Height = 25
        Next

        Me.Text = babelfish.translateText(3806, m_ECS_Sprachkuerzel, "Programm-Manager") & "  -  " & My.Application.Info.CompanyName
        lb_fenster.Text = fensterbezeichnung
    End Sub
#End Region

#Region "Events"
    Private Sub DlgVfsSollwertUnd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim babelfish As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

        Me.OK_Button.Text = babelfish.translateText(301, m_ECS_Sprachkuerzel, "OK")
        Me.Cancel_Button.Text = babelfish.translateText(303, m_ECS_Sprachkuerzel, "Zurück")
        Me.bt_abbrechen.Text = babelfish.translateText(300, m_ECS_Sprachkuerzel, "Abbrechen")
        ' Sets a fixed window size after load.
        Me.Size = New System.Drawing.Size(468, 273)
    End Sub


    Private Sub addSollwert(ByVal sw As AnwKonfiguration.ICSollwertKonfig, ByVal value As Double, ByVal babelfish As ECS_Sprachzugriff, ByVal ecs_sprachkuerzel As String)
        fg_sollwerte.Rows.Add()
        Dim row As Integer = fg_sollwerte.Rows.Count - 1
        ' Column 0 stores the configuration object itself, because later handlers cast it back to
        ' read No, Format, LowRange and HighRange.
        fg_sollwerte.Cols(0).Item(row) = sw
        fg_sollwerte.Cols(1).Item(row) = sw.getTransaltionName(babelfish, ecs_sprachkuerzel)
        fg_sollwerte.Cols(2).Item(row) = AnwKonfiguration.korrigiereDisplayFormat(sw.Format, CStr(value))
    End Sub


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Moves focus off the grid so an open cell editor can finish before the cells are read.
        OK_Button.Focus()

        For Each Row As C1.Win.C1FlexGrid.Row In fg_sollwerte.Rows
            If Row.Index > 0 Then
                ' Row 0 is the header. The target index is No - 1; for example, setpoint No 3 is
                ' written to Sollwert(2).
                Me.m_programmabschnitt.Sollwert(CType(fg_sollwerte.Cols(0).Item(Row.Index), AnwKonfiguration.ICSollwertKonfig).No - 1) = CType(fg_sollwerte.Cols(2).Item(Row.Index), Double)
            End If
        Next

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub fg_sollwerte_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fg_sollwerte.BeforeEdit
        If e.Col = 2 And e.Row > 0 Then
            ' Saved so that AfterEdit can put this value back if the new entry cannot be
            ' converted.
            m_tmp_value = fg_sollwerte.Cols(e.Col).Item(e.Row)
        End If
    End Sub

    Private Sub fg_sollwerte_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fg_sollwerte.AfterEdit
        If e.Col = 2 And e.Row > 0 Then
            Dim value As Double = -1

            Try
                ' Converting the cell to Double throws on non-numeric text. In that case the cell
                ' is reset to the saved value, formatted the same way.
                value = fg_sollwerte.Cols(e.Col).Item(e.Row)
            Catch ex As Exception
                fg_sollwerte.Cols(e.Col).Item(e.Row) = AnwKonfiguration.korrigiereDisplayFormat(CType(fg_sollwerte.Cols(0).Item(e.Row), AnwKonfiguration.ICSollwertKonfig).Format, CStr(m_tmp_value))
                value = m_tmp_value
            End Try

            ' Out-of-range values are clamped, not rejected. For example, with LowRange 10 and
            ' HighRange 50, an entry of 60 becomes 50 and an entry of 5 becomes 10.
            If value < CType(fg_sollwerte.Cols(0).Item(e.Row), AnwKonfiguration.ICSollwertKonfig).LowRange Then
                value = CType(fg_sollwerte.Cols(0).Item(e.Row), AnwKonfiguration.ICSollwertKonfig).LowRange
            End If
            If value > CType(fg_sollwerte.Cols(0).Item(e.Row), AnwKonfiguration.ICSollwertKonfig).HighRange Then
                value = CType(fg_sollwerte.Cols(0).Item(e.Row), AnwKonfiguration.ICSollwertKonfig).HighRange
            End If

            ' Writes the value back in the setpoint's display format, so column 2 always shows
            ' formatted text.
            fg_sollwerte.Cols(e.Col).Item(e.Row) = AnwKonfiguration.korrigiereDisplayFormat(CType(fg_sollwerte.Cols(0).Item(e.Row), AnwKonfiguration.ICSollwertKonfig).Format, CStr(value))
        End If
    End Sub

    Private Sub DlgVfsSollwertUnd_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    End Sub
    Private Sub bt_abbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_abbrechen.Click
        ' Returns Abort rather than Cancel, so the caller can tell this button apart from
        ' Cancel_Button ("Zurück").
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.Close()

    End Sub

#End Region

End Class
