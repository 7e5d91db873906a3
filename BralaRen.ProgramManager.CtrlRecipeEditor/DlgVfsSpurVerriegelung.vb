' Shows a dialog that lets the user pick one track from a given list of track numbers and writes
' that choice into a program section's track flags. The constructor fills the list box, using the
' recipe configuration for each track's name. It then preselects an entry through
' getDefaultSelectedIndex. OK, or a double-click on the list, clears the flags of every listed
' track and sets only the chosen one. Cancel returns Cancel and bt_abbrechen returns Abort, and
' neither touches the flags. Window and button texts come from the shared ECS_Sprachzugriff
' instance in the language given to the constructor.
Imports BralaRen.ProgramManager.ProgramManagerCommon

Public Class DlgVfsSpurVerriegelung
    Private m_programmabschnitt As HlpProgrammabschnitt
    Private m_ECS_Sprachkuerzel As String
    ''' <summary>
    ''' Any exception is written to the debug output and Se.Monitor, then thrown again, so a caller
    ''' gets no usable dialog when a check fails.
    ''' </summary>
    Public Sub New(ByVal p_zielNo As Short, _
        ByVal fensterbezeichnung As String, _
        ByRef p_steuerspuren_no As Generic.List(Of Short), _
        ByRef p_recipe As AnwRezept, _
        ByRef p_programmabschnitt As HlpProgrammabschnitt, _
        ByVal ecs_sprachkuerzel As String, _
        ByVal before_segment_or_default_steuerspur As System.Collections.Generic.List(Of BralaRen.ProgramManager.ProgramManagerCommon.HlpIntBooleanInfo))

        Try

            Me.InitializeComponent()
            Me.m_programmabschnitt = p_programmabschnitt
            Me.m_ECS_Sprachkuerzel = ecs_sprachkuerzel


            Me.lbo_spuren.Items.Clear()
            For Each _spurNo As Short In p_steuerspuren_no
                Me.lbo_spuren.Items.Add(New HlpIntInfo(_spurNo, p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(_spurNo).Name, False))
            Next

            ' These checks run only after the list is filled, so a missing name lookup fails
            ' before them, and an empty p_steuerspuren_no ends here.
            If Me.m_programmabschnitt Is Nothing Then Throw New Exception("Me.m_programmabschnitt is nothing")
            If Me.lbo_spuren.Items.Count = 0 Then Throw New Exception("no tracks defined!!!")

            Me.lbo_spuren.SelectedIndex = Me.getDefaultSelectedIndex(before_segment_or_default_steuerspur)

            ' The target number is kept on the form's Tag; nothing in this class reads it back.
            Me.Tag = p_zielNo
            Dim m_sprachzugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

            Me.Text = m_sprachzugriff.translateText(3806, ecs_sprachkuerzel, "Programm-Manager") & "  -  " & My.Application.Info.CompanyName
            Me.lb_fenster.Text = fensterbezeichnung

        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
            Se.Monitor.Write(ex)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Gibt den Index des ersten Eintrages zurück, der in der, zuvor übergebenen Liste 
    ''' als Standard-Steuerspur-Kennzeichnet ist.
    ''' Wenn kein Eintrag gefunden wird, so wird 0 zurückgegeben.
    ''' </summary>
    Private Function getDefaultSelectedIndex(ByVal before_segment_or_default_steuerspur As System.Collections.Generic.List(Of BralaRen.ProgramManager.ProgramManagerCommon.HlpIntBooleanInfo)) As Integer

        ' The result is the list position of the first listed track that is flagged True in the
        ' passed list. Example: listed tracks 3, 5, 7 and passed entries (5, False), (7, True)
        ' give index 2. With no True match the first entry, index 0, is chosen.
        For _index As Integer = 0 To Me.lbo_spuren.Items.Count - 1

            Dim _lbo_sw_no As Integer = TryCast(Me.lbo_spuren.Items(_index), BralaRen.ProgramManager.ProgramManagerCommon.HlpIntInfo).Index

            Debug.WriteLine("index: " & _index & ", lbo_sw_no: " & _lbo_sw_no)

            For Each spur As BralaRen.ProgramManager.ProgramManagerCommon.HlpIntBooleanInfo In before_segment_or_default_steuerspur
                If spur.Index = _lbo_sw_no AndAlso spur.Wert Then
                    Debug.WriteLine("selected_index: " & _index & ", TrNo: " & spur.Index & ", bez: " & spur.Bezeichnung)
                    Return _index
                End If
            Next

        Next

        Return 0

    End Function

    ''' <summary>
    ''' Anwovon klicken - Rückgabewert OK
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' Vorher alles abschalten
        For Each _lbo_it As HlpIntInfo In Me.lbo_spuren.Items
            ' Track numbers are one-based while the section's flags are zero-based, so track 5
            ' maps to Steuerspur(4). Clearing every listed track first leaves at most one of them
            ' set; flags of tracks not shown in the list keep their values.
            Me.m_programmabschnitt.Steuerspur(_lbo_it.Index - 1) = False
        Next

        ' Nur wenn ausgewählt einschalten
        If Me.lbo_spuren.SelectedIndex >= 0 Then
            Me.m_programmabschnitt.Steuerspur(DirectCast(Me.lbo_spuren.SelectedItem, HlpIntInfo).Index - 1) = True
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Cancel_Button_Click: Rückgabewert Cancel
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub DlgVfsSpurVerriegelung_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The size is fixed here on every load, whatever the designer size is.
        Me.Size = New System.Drawing.Size(421 + 1, 274 + 1)

        Dim _sprachzugriff As BralaRen.ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff = BralaRen.ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff.getInstance()
        Me.OK_Button.Text = _sprachzugriff.translateText(301, Me.m_ECS_Sprachkuerzel, "OK")
        Me.Cancel_Button.Text = _sprachzugriff.translateText(303, Me.m_ECS_Sprachkuerzel, "Zurück")
        Me.bt_abbrechen.Text = _sprachzugriff.translateText(300, Me.m_ECS_Sprachkuerzel, "Abbrechen")

    End Sub

    ''' <summary>
    ''' Klick-Ereignisbehandlungsfunktion: Abbruch-Button (Abbruch der gesamten Programmeditierung)
    ''' </summary>
    ''' <param name="sender">?Objekt, welches dieses Ereignis ausgelöst hat</param>
    ''' <param name="e">?Argument, welches das vorliegende Ereignis weitergehend beschreibt</param>
    Private Sub bt_abbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_abbrechen.Click

        ' Abort is kept separate from Cancel so the caller can stop the whole editing and not just
        ' this step.
        Me.DialogResult = DialogResult.Abort
        Me.Close()

    End Sub

    ''' <summary>
    ''' Doppelklick-Ereignisbehandlungsfunktion um die ausgewählte Spur zu übernehmen
    ''' </summary>
    Private Sub lbo_spuren_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbo_spuren.MouseDoubleClick

        ' Sender and arguments are passed as Nothing, which the OK handler never reads.
        Me.OK_Button_Click(Nothing, Nothing)

    End Sub

End Class
