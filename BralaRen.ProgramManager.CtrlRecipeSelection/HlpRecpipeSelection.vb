' Shared helpers that run recipe actions for the selection view: deleting, saving to disk,
' printing an overview, changing or copying the plant group, and opening the device upload and
' download dialogs. Each routine first asks the user through a dialog or message box. It gets its
' texts from the ECS_Sprachzugriff singleton by text number, with a German default text, and hands
' the actual work to AnwRezeptverwaltung or to the dialog classes. Five routines report back
' through a ByRef aktualisiere_Rezeptliste flag, which tells the caller whether to reload its
' recipe list. Several catch exceptions, log them to Monitor and Debug, and show a message box
' instead of rethrowing.
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports ECS2000.OPCConnectionKeeper
Imports Monitor = Se.Monitor

''' <summary>
''' Diese Klasse dient als HilfsContainer für Funktionen, die sowohl im CtrlRecipeSelection, als auch in anderen Ansichten mit einem
''' Programmrezept Manipulationen ausführen.
''' Dabei werden zum Teil mehrere Ansichten geöffnet. (Bitte nicht aktiv zu verwenden, sobald eine Linked-List bzw. Stack Funktionalität aktiv wird.)
''' </summary>
Public Class HlpRecpipeSelection
    ''' <summary>
    ''' Asks one question for the whole selection, then deletes the recipes one by one with
    ''' loescheRezept and stops at the first failure. A Nothing list does nothing and leaves the
    ''' flag untouched. An empty list still asks the question but deletes nothing, so the flag stays
    ''' False.
    ''' </summary>
    Public Shared Sub loescheProgramme(ByVal p_rezepte As List(Of HlpRezeptInfo), _
                                ByVal p_ecs_sprachkuerzel As String, _
                                ByVal p_ecs_export As AnwECSExport, _
                                Optional ByRef aktualisiere_Rezeptliste As Boolean = False)

        If p_rezepte Is Nothing = False Then
            Dim count As Integer = p_rezepte.Count
            Dim sprachdienst As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
            Dim msg As String = sprachdienst.translateText(1720, p_ecs_sprachkuerzel, "Soll das Programm wirklich gelöscht werden")
            ' Picks the question text by count: one recipe uses text 1720, and three recipes use
            ' the plural text 4005.
            If p_rezepte.Count > 1 Then
                msg = sprachdienst.translateText(4005, p_ecs_sprachkuerzel, "Sollen die Programme wirklich gelöscht werden")
            End If

            Debug.WriteLine("HlpRecpipeSelection.loescheProgramme.Count: " & p_rezepte.Count)
            ' Reset before the question, so that answering No leaves the caller's flag False.
            aktualisiere_Rezeptliste = False

            If MessageBox.Show(msg & "?", sprachdienst.translateText(1715, p_ecs_sprachkuerzel, "Programm löschen"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                For Each rezeptinfo As HlpRezeptInfo In p_rezepte
                    If AnwRezeptverwaltung.loescheRezept(rezeptinfo.ID, rezeptinfo.Rezeptname, rezeptinfo.DateinamePlusPfad, p_ecs_export) = True Then
                        aktualisiere_Rezeptliste = True
                    Else
                        ' Also set on failure, because recipes earlier in the list may already be
                        ' deleted and the caller must reload. The loop then ends, and the
                        ' remaining recipes are left as they are.
                        aktualisiere_Rezeptliste = True
                        MessageBox.Show(sprachdienst.translateText(1705, p_ecs_sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!", sprachdienst.translateText(1715, p_ecs_sprachkuerzel, "Programm löschen"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                Next
            Else
                aktualisiere_Rezeptliste = False
            End If
        Else

        End If
    End Sub
    ''' <summary>
    ''' Opens DlgRezeptUpload with True as its second argument; this is the only difference from
    ''' doGeraeteUpload. OK sets the flag to True and any other result sets it to False. If an
    ''' exception is thrown, the flag keeps whatever value the caller passed in.
    ''' </summary>
    Public Shared Sub doGeraeteProgrammListe(ByVal p_ecs_export As AnwECSExport, _
                                         ByVal p_ecs_sprachkuerzel As String, _
                                         ByVal p_OPCConnectionKeeper As OPCConnect, _
                                         ByRef p_procstep_catalog As XMLProcstepCatalog, _
                                         Optional ByRef aktualisiere_Rezeptliste As Boolean = False)
        Try
            Dim dlg As DlgRezeptUpload = New DlgRezeptUpload(p_ecs_export, True, p_ecs_sprachkuerzel, p_OPCConnectionKeeper, p_procstep_catalog)
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                aktualisiere_Rezeptliste = True
            Else
                aktualisiere_Rezeptliste = False
            End If
        Catch ex As Exception
            Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)
            Dim sprachdienst As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
            MessageBox.Show(ex.ToString, sprachdienst.translateText(1813, p_ecs_sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub


    ''' <summary>
    ''' Same flow as doGeraeteProgrammListe, but passes False as the second dialog argument. An
    ''' exception also sets the flag to False.
    ''' </summary>
    Public Shared Sub doGeraeteUpload(ByVal p_ecs_export As AnwECSExport, _
                                         ByVal p_ecs_sprachkuerzel As String, _
                                         ByVal p_OPCConnectionKeeper As OPCConnect, _
                                         ByRef p_procstep_catalog As XMLProcstepCatalog, _
                                         Optional ByRef aktualisiere_Rezeptliste As Boolean = False)
        Try
            Dim dlg As DlgRezeptUpload = New DlgRezeptUpload(p_ecs_export, False, p_ecs_sprachkuerzel, p_OPCConnectionKeeper, p_procstep_catalog)
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                aktualisiere_Rezeptliste = True
            Else
                aktualisiere_Rezeptliste = False
            End If
        Catch ex As Exception
            Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)
            aktualisiere_Rezeptliste = False
            Dim sprachdienst As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
            MessageBox.Show(ex.ToString, sprachdienst.translateText(1813, p_ecs_sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub
    ''' <summary>
    ''' Runs only for a non-empty list. It first checks that the recipes' plant group still exists
    ''' in the current ECS configuration and otherwise shows an error and opens no dialog. The
    ''' dialog result is not used, and the routine reports nothing back to the caller.
    ''' </summary>
    Public Shared Sub doGeraeteDownload(ByVal p_rezepte As List(Of HlpRezeptInfo), _
                                 ByVal p_ecs_sprachkuerzel As String, _
                                 ByVal p_ecs_export As AnwECSExport, _
                                 ByVal p_ecs_username As String, _
                                 ByVal p_OPCConnectionKeeper As OPCConnect, _
                                 ByRef p_procstep_catalog As XMLProcstepCatalog, _
                                ByVal p_loginLevel As Integer)

        If p_rezepte Is Nothing = False Then
            If p_rezepte.Count > 0 Then
                Dim sprachdienst As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
                Try
                    ' Only the group of the first recipe is checked, so a mixed selection is
                    ' judged by its first entry.
                    If p_ecs_export.istOfengruppeEineAktuelleECSOfengruppe(p_rezepte(0).Ofengruppe) = False Then
                        MessageBox.Show(sprachdienst.translateText(1700, p_ecs_sprachkuerzel, "Das Programm ist keiner aktuellen Anlagengruppe in der ECS-Systemkonfiguration zugeordnet und kann somit nicht ans Gerät gesendet werden") & ".", sprachdienst.translateText(1718, p_ecs_sprachkuerzel, "Programmverwaltung"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        Dim dlg As DlgRezeptDownload = New DlgRezeptDownload(p_ecs_export, p_rezepte, p_ecs_sprachkuerzel, p_ecs_username, p_OPCConnectionKeeper, p_procstep_catalog, p_loginLevel)
                        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then


                        End If
                    End If

                Catch ex As Exception
                    Monitor.Write(ex)
                    Debug.WriteLine(ex.ToString)
                    MessageBox.Show(ex.ToString, sprachdienst.translateText(1813, p_ecs_sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Picks a start folder: the simulation path or the recipe path, depending on the mode. An
    ''' existing p_sicherungspfad replaces that start folder. More than one recipe opens a folder
    ''' browser with an overwrite prompt per file; otherwise a SaveFileDialog handles the first
    ''' recipe. A Nothing list does nothing.
    ''' </summary>
    Public Shared Sub sichereRezepte(ByVal p_rezepte As List(Of HlpRezeptInfo), _
                                ByVal p_sicherungspfad As String, _
                                ByVal p_ist_offline_simulationsmodus As Boolean, _
                                ByVal p_ecs_sprachkuerzel As String)
        If p_rezepte Is Nothing = False Then
            Dim sprachdienst As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
            Dim pfad As String
            'Config
            If p_ist_offline_simulationsmodus = True Then
                pfad = AnwECSRegistry.PfadDiffSiumulation
            Else
                pfad = AnwECSRegistry.PfadRezeptverwaltung
            End If

            Try
                ' An empty string or a missing folder keeps the registry path. A Nothing
                ' p_sicherungspfad throws on Equals; the catch logs it, and the registry path is
                ' kept.
                If p_sicherungspfad.Equals("") = False Then
                    If System.IO.Directory.Exists(p_sicherungspfad) = True Then
                        pfad = p_sicherungspfad
                    End If
                End If
            Catch ex As Exception
                Debug.WriteLine(ex.ToString)
                Monitor.Write(ex)
            End Try

            If p_rezepte.Count > 1 Then

                Dim doSichern As Boolean = True
                Dim dlg As FolderBrowserDialog = New FolderBrowserDialog
                dlg.SelectedPath = pfad
                If dlg.ShowDialog = DialogResult.OK Then

                    Dim existenzmarkierer As Boolean = False
                    Dim doReplace As Boolean = False

                    For Each rezeptinfo As HlpRezeptInfo In p_rezepte
                        Dim sicherungsname As String = ""
                        If p_ist_offline_simulationsmodus = True Then
                            ' Builds the target name by removing the base folder from the full
                            ' path and then removing every backslash. Example: base "C:\R" and
                            ' file "C:\R\A1.xml" give "A1.xml", while "C:\R\S\A1.xml" gives
                            ' "SA1.xml".
                            sicherungsname = rezeptinfo.DateinamePlusPfad.Replace(AnwECSRegistry.PfadDiffSiumulation, "")
                        Else
                            sicherungsname = rezeptinfo.DateinamePlusPfad.Replace(AnwECSRegistry.PfadRezeptverwaltung, "")

                        End If
                        sicherungsname = sicherungsname.Replace("\", "")
                        ' totname is used only for the existence check and the prompt;
                        ' sichereRezept receives just the chosen folder.
                        Dim totname As String = dlg.SelectedPath & "\" & sicherungsname

                        doReplace = False

                        If System.IO.File.Exists(totname) Then
                            existenzmarkierer = True

                            ' The path is the message text and the question is the caption. Yes
                            ' overwrites, No skips this recipe only, and Cancel ends the whole
                            ' run; recipes saved before stay saved.
                            Select Case MessageBox.Show(totname, sprachdienst.translateText(1607, p_ecs_sprachkuerzel, "Soll das vorhandene Programm überschrieben werden") & "?", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                                Case Windows.Forms.DialogResult.Yes
                                    doReplace = True
                                Case Windows.Forms.DialogResult.No
                                    doReplace = False
                                Case Windows.Forms.DialogResult.Cancel
                                    doSichern = False
                                    Exit Sub
                            End Select
                        Else
                            existenzmarkierer = False
                        End If

                        ' Saves when the target is absent, or when it exists and the user chose to
                        ' overwrite it.
                        If (existenzmarkierer = False) Or (existenzmarkierer = True And doReplace = True) Then
                            If AnwRezeptverwaltung.sichereRezept(rezeptinfo.DateinamePlusPfad, dlg.SelectedPath) = False Then
                                ' After a failed save, Yes goes on with the next recipe and No
                                ' ends the run.
                                Select Case MessageBox.Show(rezeptinfo.RezeptNo & " - " & rezeptinfo.Rezeptname, sprachdienst.translateText(3873, p_ecs_sprachkuerzel, "Das Programm konnte nicht gesichert werden") & "!", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                                    Case Windows.Forms.DialogResult.No
                                        doSichern = False
                                        Exit Sub
                                End Select
                            End If
                        End If
                    Next
                    If doSichern = True Then

                    End If
                End If
            Else
                Dim dlgSave As New SaveFileDialog
                dlgSave.Title = sprachdienst.translateText(3867, p_ecs_sprachkuerzel, "Programm sichern")
                dlgSave.SupportMultiDottedExtensions = False
                dlgSave.DefaultExt = "xml"
                ' Pre-filled with the recipe's file name, and the dialog opens in the start folder.
                dlgSave.InitialDirectory = pfad
                dlgSave.FileName = System.IO.Path.GetFileName(p_rezepte(0).DateinamePlusPfad)
                If dlgSave.ShowDialog() = Windows.Forms.DialogResult.OK Then

                    ' Only the folder part of the chosen path is passed to sichereRezept, so a
                    ' different file name typed into the dialog is not passed on.
                    If AnwRezeptverwaltung.sichereRezept(p_rezepte(0).DateinamePlusPfad, System.IO.Path.GetDirectoryName(dlgSave.FileName)) = False Then
                        MessageBox.Show(sprachdienst.translateText(3873, p_ecs_sprachkuerzel, "Das Programm konnte nicht gesichert werden") & "!", sprachdienst.translateText(1705, p_ecs_sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Übersicht über Programm drucken.
    ''' </summary>
    Public Shared Sub doProgrammUebersichtDrucken(ByVal p_rezepte As List(Of AnwECSExport.ICRezept), _
                                                  ByVal pd_uebersicht As HlpUebersichtDrucken, _
                                                  ByVal p_ecs_export As AnwECSExport, _
                                                  ByVal p_ecs_sprachkuerzel As String)

        ' Exits without a dialog when the export holds no recipes; the count checked is
        ' p_ecs_export.Rezeptanzahl, not the size of p_rezepte. initPrinting receives the list and
        ' language before the page count is read for the allowed page range.
        Dim sprachdienst As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
        Try
            If p_ecs_export.Rezeptanzahl <= 0 Then
                Exit Sub
            End If
            Dim dlg As New PrintDialog

            dlg.Document = pd_uebersicht
            pd_uebersicht.initPrinting(p_rezepte, p_ecs_sprachkuerzel)
            dlg.Document.DefaultPageSettings.Landscape = True
            dlg.AllowSomePages = True
            dlg.PrinterSettings.FromPage = 1
            dlg.PrinterSettings.ToPage = pd_uebersicht.getSeitenanzahl
            If dlg.ShowDialog() = DialogResult.OK Then
                ' Rejects a range outside 1 to the page count with a generic error. For example,
                ' with 5 pages, a request for pages 2 to 7 prints nothing.
                If dlg.PrinterSettings.FromPage < 1 Or dlg.PrinterSettings.ToPage > pd_uebersicht.getSeitenanzahl Then
                    MessageBox.Show(sprachdienst.translateText(1705, p_ecs_sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!", sprachdienst.translateText(1813, p_ecs_sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                ' Because dlg.Document is pd_uebersicht, the dialog edits that document's
                ' PrinterSettings, so the chosen printer and pages apply to this call.
                pd_uebersicht.Print()

            End If
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
            MessageBox.Show(sprachdienst.translateText(1705, p_ecs_sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!", sprachdienst.translateText(1813, p_ecs_sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The dialog picks the target plant group (AnlagengruppeStr and AnlagenRefNo). Each recipe
    ''' file is then copied with that group through aendereAnlagengruppeUndErstelleKopie. The first
    ''' failure shows the file path and stops the loop. Cancelling the dialog leaves the flag as it
    ''' was.
    ''' </summary>
    Public Shared Sub kopiereProgrammeFuerAndereAnlagengruppe(ByVal p_Cursor As Cursor, _
                                                          ByVal p_rezepte As List(Of HlpRezeptInfo), _
                                                          ByVal p_ecs_export As AnwECSExport, _
                                                          ByVal p_ecs_sprachkuerzel As String, _
                                                           ByVal p_istOfflineSim As Boolean, _
                                                          ByRef aktualisiere_Rezeptliste As Boolean)
        If p_rezepte Is Nothing = False Then
            Dim sprachdienst As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
            Dim dlg As DlgGeraetezuordnungMehrfach = New DlgGeraetezuordnungMehrfach(p_ecs_export, "")
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The wait cursor is set through the shared Cursor.Current for the duration of the
                ' file loop.
                Cursor.Current = Cursors.WaitCursor

                For Each rezeptinfo As HlpRezeptInfo In p_rezepte
                    If AnwRezeptverwaltung.aendereAnlagengruppeUndErstelleKopie(rezeptinfo.DateinamePlusPfad, _
                                                            p_ecs_export, dlg.AnlagengruppeStr, dlg.AnlagenRefNo, _
                                                            p_istOfflineSim) = False Then

                        MessageBox.Show(rezeptinfo.DateinamePlusPfad, sprachdienst.translateText(1705, p_ecs_sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit For
                    End If
                Next

                ' Set after any confirmed dialog, even when the loop stopped early, since earlier
                ' copies already exist.
                aktualisiere_Rezeptliste = True
            End If
            ' Reached both after the loop and after a cancelled dialog, so the cursor returns to
            ' default either way.
            Cursor.Current = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Works like kopiereProgrammeFuerAndereAnlagengruppe, but changes the group in each existing
    ''' file instead of creating copies, and stops at the first failure.
    ''' </summary>
    Public Shared Sub aendereGeraetezuordnung(ByVal p_Cursor As Cursor, _
                                                         ByVal p_rezepte As List(Of HlpRezeptInfo), _
                                                         ByVal p_ecs_export As AnwECSExport, _
                                                         ByVal p_ecs_sprachkuerzel As String, _
                                                         ByRef aktualisiere_Rezeptliste As Boolean)
        If p_rezepte Is Nothing = False Then
            Dim sprachdienst As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
            Dim dlg As DlgGeraetezuordnungMehrfach = New DlgGeraetezuordnungMehrfach(p_ecs_export, "")
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Cursor.Current = Cursors.WaitCursor

                For Each rezeptinfo As HlpRezeptInfo In p_rezepte
                    If AnwRezeptverwaltung.aendereAnlagengruppeUndSpeichere(rezeptinfo.DateinamePlusPfad, _
                                                            dlg.AnlagengruppeStr, dlg.AnlagenRefNo) = False Then

                        MessageBox.Show(rezeptinfo.DateinamePlusPfad, sprachdienst.translateText(1705, p_ecs_sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit For
                    Else
                        ' On success, the in-memory recipe in p_ecs_export gets the same group and
                        ' reference number, so the loaded data matches the saved file.
                        p_ecs_export.RezeptByID(rezeptinfo.ID).Ofengruppe = dlg.AnlagengruppeStr
                        p_ecs_export.RezeptByID(rezeptinfo.ID).ReferenzOfenID = dlg.AnlagenRefNo
                    End If
                Next

                ' Set after any confirmed dialog, because recipes before a failure are already
                ' changed.
                aktualisiere_Rezeptliste = True
            End If
            Cursor.Current = Cursors.Default

        End If
    End Sub

End Class
