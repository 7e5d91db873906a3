' Lets the user switch the control tracks of one program section on or off in a three-column grid,
' then writes the choices back into that section. The constructor fills one row per requested
' track number, taking its start value from the override list and forcing it off when it is
' interlocked against a track that is already on. Each edit of the value column runs the same
' interlock check through istSteuerspurVerriegelt, which finds partner rows with
' getRowIndexFromSteuerspurNo. Only the OK button copies grid values into m_programmabschnitt; the
' other two buttons close the dialog with Cancel or Abort and leave the section unchanged.
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports C1.Win.C1FlexGrid


Public Class DlgVfsSpurUnd
    Private m_programmabschnitt As HlpProgrammabschnitt 'Ref. zum Programmabschritt der bearbeitet werden soll
    Private m_ECS_Sprachkuerzel As String

    ''' <summary>
    ''' Used by the interlock checks after construction, because the lock table and track names come
    ''' from its configuration.
    ''' </summary>
    Dim m_recipe As AnwRezept = Nothing

    Sub New(ByVal p_zielNo As Short, ByVal fensterbezeichnung As String, _
            ByRef p_steuerspuren_no As List(Of Short), _
            ByRef p_recipe As AnwRezept, _
            ByRef p_programmabschnitt As HlpProgrammabschnitt, ByVal ecs_sprachkuerzel As String, ByVal before_segment_or_default_steuerspur As List(Of HlpIntBooleanInfo))
        Try

        
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        Me.m_recipe = p_recipe

        'Referenz zum Programmschritt:
        Me.m_ECS_Sprachkuerzel = ecs_sprachkuerzel
        Me.m_programmabschnitt = p_programmabschnitt

        Me.Tag = p_zielNo
        Me.lb_fenster.Text = fensterbezeichnung

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Dim babelfish As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

        'Spurenliste löschen
        If Me.fg_spuren.Rows.Count > 0 Then
            ' Row 0 is the header row, so only data rows are removed; with just the header
            ' present, the count is 0 and nothing is removed.
            Me.fg_spuren.Rows.RemoveRange(1, Me.fg_spuren.Rows.Count - 1)
        End If

        fg_spuren.Cols(0).StyleNew.BackColor = Color.Gray
        fg_spuren.Cols(0).StyleNew.ForeColor = Color.White
        fg_spuren.Cols(1).StyleNew.BackColor = Color.Gray
        fg_spuren.Cols(1).StyleNew.ForeColor = Color.White

        fg_spuren.Cols(0).AllowEditing = False
        fg_spuren.Cols(1).AllowEditing = False
        fg_spuren.Cols(2).AllowEditing = True

        Me.fg_spuren.Cols(0).Item(0) = babelfish.translateText(700, m_ECS_Sprachkuerzel, "Nr.")
        Me.fg_spuren.Cols(1).Item(0) = babelfish.translateText(3200, m_ECS_Sprachkuerzel, "Steuerspur")
        Me.fg_spuren.Cols(2).Item(0) = babelfish.translateText(832, m_ECS_Sprachkuerzel, "Wert")

        Me.fg_spuren.Cols(0).StyleNew.TextAlign = TextAlignEnum.CenterCenter
        Me.fg_spuren.Cols(1).StyleNew.TextAlign = TextAlignEnum.LeftCenter
        Me.fg_spuren.Cols(2).StyleNew.TextAlign = TextAlignEnum.CenterCenter

        Me.fg_spuren.Cols(0).StyleFixedNew.TextAlign = TextAlignEnum.CenterCenter
        Me.fg_spuren.Cols(2).StyleFixedNew.TextAlign = TextAlignEnum.CenterCenter

        Dim boolVal As Boolean
        ' A track starts as off unless the list has an entry for it; the inner loop does not stop
        ' at a match, so when one number appears twice, the last entry wins.
        For Each st_no As Short In p_steuerspuren_no
            'VfsDefaultTechAblaufTabelle
            boolVal = False

            'prüfen ob Segment oder Default-Steuerspuren-Konfig für einzelne Position existiert.
            'diese Konfiguration hat priorität vor der Default-Einstellung
            For Each stSp As HlpIntBooleanInfo In before_segment_or_default_steuerspur
                If stSp.Index = st_no Then
                    boolVal = stSp.Wert()
                End If
            Next

            ' Rows are added in list order, and addTrack's interlock check sees only rows already
            ' added, so the order of p_steuerspuren_no decides which of two interlocked tracks
            ' keeps its value.
            addTrack(p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(st_no), boolVal, babelfish, ecs_sprachkuerzel)


        Next


        'Standardhöhe von Rows setzen
        Dim row As C1.Win.C1FlexGrid.Row
        For Each row In Me.fg_spuren.Rows
            row.Height = 25
        Next


        Me.Text = babelfish.translateText(3806, m_ECS_Sprachkuerzel, "Programm-Manager") & "  -  " & My.Application.Info.CompanyName


        Catch ex As Exception
            ' On any error, the dialog ends with Cancel, so the caller does not apply the
            ' section's values.
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End Try


    End Sub

    Private Sub DlgVfsSpurUnd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'Initialisierungen beim Form-Aufruf
        'Fixe Größe des Fensters
        Me.Size = New System.Drawing.Size(465, 282)
        Dim babelfish As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

        Me.OK_Button.Text = babelfish.translateText(301, m_ECS_Sprachkuerzel, "OK")
        ' Cancel_Button ends with Cancel and bt_abbrechen with Abort, so the caller can tell the
        ' two apart by DialogResult.
        Me.Cancel_Button.Text = babelfish.translateText(303, m_ECS_Sprachkuerzel, "Zurück")
        Me.bt_abbrechen.Text = babelfish.translateText(300, m_ECS_Sprachkuerzel, "Abbrechen")
    End Sub

    ''' <summary>
    ''' Returns True when any track listed as a lock partner of akt_st_no has a row here whose value
    ''' cell is True; gegen_st_no then holds that partner, otherwise -1. Only locks listed for the
    ''' current track are checked.
    ''' </summary>
    Private Function istSteuerspurVerriegelt(ByRef fg As C1.Win.C1FlexGrid.C1FlexGrid, ByRef p_recipe As AnwRezept, ByVal ps_no As Short, ByVal akt_st_no As Short, ByRef gegen_st_no As Short) As Boolean

        'prüft ob die aktu.  Steuerspur gegen Andere verriegelt ist

        gegen_st_no = -1

        For Each verriegelte_st_No As Short In p_recipe.KonfigDeprecatedDontUseIt.getSteuerspurLocks(akt_st_no)

            Debug.WriteLine("St: " & akt_st_no & " ist verriegelt gegen: " & verriegelte_st_No)

            Dim row_idx As Integer = getRowIndexFromSteuerspurNo(verriegelte_st_No)

            ' An interlocked track that has no row in this grid is skipped, and the rest are
            ' still checked.
            If row_idx = -1 Then
                ' Steuerspur nicht verfügbar
                Continue For
            End If

            ' The header row never matches, because getRowIndexFromSteuerspurNo only returns rows
            ' whose column 0 holds a track configuration.
            If CBool(fg.Cols(2)(row_idx)) = True Then
                Debug.WriteLine("St: " & CStr(akt_st_no) & " ist verriegelt gegen: " & CStr(verriegelte_st_No) & " ========> TRUE")

                gegen_st_no = verriegelte_st_No
                Return True
            End If
        Next
        Return False
    End Function

    Private Function getRowIndexFromSteuerspurNo(ByVal steuer_no As Short) As Integer
        'Rückgabe : int = -1: Nummer nicht gefunden
        '                 else : Index in .Rows


        Dim zeile As C1.Win.C1FlexGrid.Row


        For Each zeile In fg_spuren.Rows
            ' The header and any row still being filled hold no configuration object in column 0,
            ' so they are skipped rather than cast.
            If TypeOf (zeile(0)) Is AnwKonfiguration.ICSteuerspurKonfig Then

                If CType(zeile(0), AnwKonfiguration.ICSteuerspurKonfig).No = steuer_no Then
                    Return zeile.Index
                End If
            End If
        Next
        Return -1

    End Function

    Private Function getSteuerspurNoFromRowIndex(ByVal row_index As Integer) As Short
        If TypeOf (fg_spuren.Rows.Item(row_index).Item(0)) Is AnwKonfiguration.ICSteuerspurKonfig Then
            Return CType(fg_spuren.Rows.Item(row_index).Item(0), AnwKonfiguration.ICSteuerspurKonfig).No
        Else
            ' -1 marks the header row or a row without a track object.
            Return -1
        End If
    End Function

    Private Sub addTrack(ByVal sp As AnwKonfiguration.ICSteuerspurKonfig, ByVal value As Boolean, ByVal babelfish As ECS_Sprachzugriff, ByVal ecs_sprachkuerzel As String)
        fg_spuren.Rows.Add()
        Dim index As Integer = fg_spuren.Rows.Count - 1

        Dim gegenST As Short = -1

        ' The new row's column 0 is still empty at this point, so it cannot match itself as a lock
        ' partner.
        If istSteuerspurVerriegelt(fg_spuren, m_recipe, Me.m_programmabschnitt.ProcstepNo, sp.No, gegenST) Then
            value = False
        End If


        ' Column 0 stores the configuration object itself and not a number; the lookups and
        ' OK_Button_Click read the track number from it.
        fg_spuren.Cols(0)(index) = sp
        fg_spuren.Cols(1)(index) = sp.getTransaltionName(babelfish, ecs_sprachkuerzel)
        fg_spuren.Cols(2)(index) = value

    End Sub


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim row As C1.Win.C1FlexGrid.Row
        For Each row In fg_spuren.Rows
            If row.Index > 0 Then
                ' Track numbers start at 1, but the section's Steuerspur array starts at 0; for
                ' example, track 3 is written to Steuerspur(2).
                Me.m_programmabschnitt.Steuerspur(CType(fg_spuren.Cols(0).Item(row.Index), AnwKonfiguration.ICSteuerspurKonfig).No - 1) = CBool(fg_spuren.Cols(2).Item(row.Index))
            End If

        Next


        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DlgVfsSpurUnd_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    End Sub


    Private Sub bt_abbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_abbrechen.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
        Me.Close()
    End Sub

    Private Sub fg_spuren_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fg_spuren.AfterEdit

        ' Only the value column is editable, but the check guards against events from other
        ' columns.
        If e.Col <> 2 Then Exit Sub

        'prüfen ob STeuerspur Verriegelt ist

        Dim steuerspur_No As Short = getSteuerspurNoFromRowIndex(e.Row)
        Dim proc_step_No As Short = Me.m_programmabschnitt.ProcstepNo
        Dim gegenST_No As Short = -1

        ' The check runs after the new value is already in the cell, and it compares against
        ' partner values as they stand now.
        If istSteuerspurVerriegelt(fg_spuren, m_recipe, proc_step_No, steuerspur_No, gegenST_No) Then
            ' If the process step requires this track to be on, the value is set back to True even
            ' when an interlock is active. Otherwise it is reset to False and the user is told
            ' which track blocks it.
            If Me.m_recipe.KonfigDeprecatedDontUseIt.Proctep(proc_step_No).SteurspurMustOn(steuerspur_No) Then
                Me.fg_spuren.Cols(2).Item(e.Row) = True
            Else
                Me.fg_spuren.Cols(2).Item(e.Row) = False
                'Fehlermeldung
                Dim babelfish As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
                ' The message text is translated with the registry's language code, while the box
                ' itself gets the dialog's language code.
                Dim mb As MyMsgBox = New MyMsgBox(m_recipe.KonfigDeprecatedDontUseIt.Steuerspur(steuerspur_No).Name.TrimEnd(" "c) & " " & babelfish.translateText(4300, AnwECSRegistry.Sprachkuerzel, "ist verriegelt gegen") & ": " & m_recipe.KonfigDeprecatedDontUseIt.Steuerspur(gegenST_No).Name.TrimEnd(" "c), _
                                                  MyMsgBox.enMsgBoxType.Critical_OK_Box, babelfish.translateText(1813, AnwECSRegistry.Sprachkuerzel, "Fehler"), m_ECS_Sprachkuerzel)
                mb.ShowDialog()
            End If
        End If
    End Sub
End Class
