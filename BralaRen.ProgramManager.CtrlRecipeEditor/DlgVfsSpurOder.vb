' Shows a dialog for picking one of several numbered control tracks, each paired by position with
' an exit pointer. The constructor copies the pointers, fills the list with translated track names
' and selects a default entry. Each selection clears the flags of every listed track on the
' program section, sets the chosen one, and stores the matching pointer's target number in Tag. OK
' closes with OK only once Tag holds a target. Back closes with Cancel and the third button with
' Abort.
Imports BralaRen.ProgramManager.ProgramManagerCommon

Public Class DlgVfsSpurOder
    ''' <summary>
    ''' Private copy of the exit pointers, where entry i belongs to list entry i.
    ''' </summary>
    Dim m_next_element_zeiger As New List(Of AnwVerfahrensschritt.VZeiger)
    Dim m_programmabschnitt As HlpProgrammabschnitt

    Dim m_steuerspuren_no As List(Of Short)
    Dim m_ECS_Sprachkuerzel As String

    Public Sub New(ByVal fensterbezeichnung As String, ByRef steuerspuren_no As List(Of Short), ByRef p_recipe As AnwRezept, ByRef p_next_element_zeiger As List(Of AnwVerfahrensschritt.VZeiger), ByRef p_programmabschnitt As HlpProgrammabschnitt, ByVal ecs_sprachkuerzel As String, ByVal before_segment_or_default_steuerspur As List(Of HlpIntBooleanInfo))
        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' The section must be stored before SelectedIndex is set below, because that assignment
        ' raises the selection handler, which writes to it.
        Me.m_ECS_Sprachkuerzel = ecs_sprachkuerzel
        Me.m_programmabschnitt = p_programmabschnitt

        Dim ecsTxt As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
        Me.Text = ecsTxt.translateText(3806, Me.m_ECS_Sprachkuerzel, "Programm-Manager") & "  -  " & My.Application.Info.CompanyName
        Me.lb_fenster.Text = fensterbezeichnung

        ' The pointers are copied before the list is filled for the same reason, since the handler
        ' reads them by list position.
        Me.m_next_element_zeiger.Clear()
        For Each element_zeiger As AnwVerfahrensschritt.VZeiger In p_next_element_zeiger
            Me.m_next_element_zeiger.Add(element_zeiger)
        Next


        lbo_spuren.Items.Clear()
        For Each ind As Short In steuerspuren_no
            lbo_spuren.Items.Add(New HlpIntInfo(ind, p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(ind).getTransaltionName(ecsTxt, ecs_sprachkuerzel), False))
        Next
        ' An empty list is rejected here, before a default index is set on it.
        If steuerspuren_no.Count <= 0 Then
            Throw New Exception("keine Steuerspuren definiert!")
        End If
        lbo_spuren.SelectedIndex = Me.getDefaultSelectedIndex(before_segment_or_default_steuerspur)

        ' A count mismatch is only reported after the handler has already run once for the default
        ' entry.
        If steuerspuren_no.Count <> p_next_element_zeiger.Count Then
            For Each st_no As Short In steuerspuren_no
                Debug.WriteLine("st_no: " & st_no)
            Next
            For Each z_no As AnwVerfahrensschritt.VZeiger In p_next_element_zeiger
                Debug.WriteLine("z_no: " & z_no.Ziel_No)
            Next
            Throw New Exception("Anzahl der Spuren entspricht nicht der Anzahl der ExitZeiger")
        End If
    End Sub
    ''' <summary>
    ''' Returns the first list position whose track number has a True entry in the given info list,
    ''' otherwise 0. Example: list numbers 1, 2, 4 with (4, True) gives position 2.
    ''' </summary>
    Private Function getDefaultSelectedIndex(ByVal before_segment_or_default_steuerspur As List(Of HlpIntBooleanInfo)) As Integer
        For i As Integer = 0 To lbo_spuren.Items.Count - 1
            Dim idx As Integer = (TryCast(lbo_spuren.Items(i), HlpIntInfo)).Index
            For Each t As HlpIntBooleanInfo In before_segment_or_default_steuerspur
                If t.Index = idx AndAlso t.Wert = True Then Return i
            Next
        Next
        Return 0
    End Function
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Tag stays Nothing until a selection has been handled, so OK cannot close without a
        ' chosen target.
        If Me.Tag Is Nothing Then
            Dim ecsTxt As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
            MessageBox.Show(ecsTxt.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), "No valid Track selected!", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DlgVfsSpurOder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Fixed size applied on every load.
        Me.Size = New System.Drawing.Size(381, 213)

        '////////////////////////////////////////////////////////////////////////////////////////////////////////////
        '// Sprache
        Dim ecsTxt As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
        Me.OK_Button.Text = ecsTxt.translateText(301, Me.m_ECS_Sprachkuerzel, "OK")
        Me.Cancel_Button.Text = ecsTxt.translateText(303, Me.m_ECS_Sprachkuerzel, "Zurück")
        Me.bt_abbrechen.Text = ecsTxt.translateText(300, Me.m_ECS_Sprachkuerzel, "Abbrechen")


    End Sub

    Private Sub bt_abbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_abbrechen.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.Close()
    End Sub

    Private Sub lbo_spuren_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbo_spuren.SelectedIndexChanged
        Try
            If lbo_spuren.SelectedIndex >= 0 Then
                '   vorher aufgrund der Steuerspurnummer existierende ungültige Steuerspuren zurücksetzen, um hernach die aktuelle zu setzen
                For Each item As HlpIntInfo In lbo_spuren.Items
                    ' Track numbers are 1-based while the section's flags start at 0, so track 3
                    ' maps to flag 2. The flags change on selection, whichever button later closes
                    ' the dialog.
                    m_programmabschnitt.Steuerspur(item.Index - 1) = False
                Next
                '   die momentan selektierte Spur als gültig markieren
                m_programmabschnitt.Steuerspur(CType(lbo_spuren.SelectedItem, HlpIntInfo).Index - 1) = True
                '   den "folge"-Button und das dazugehörige Element freischalten
                Me.Tag = Me.m_next_element_zeiger(lbo_spuren.SelectedIndex).Ziel_No
            End If
        Catch ex As Exception
            ' Errors are logged and swallowed, which leaves Tag at its last value.
            Se.Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub lbo_spuren_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbo_spuren.MouseDoubleClick
        ' A double-click goes through the same check as OK.
        OK_Button_Click(Nothing, Nothing)
    End Sub
End Class
