' Partial part of the main ribbon form that handles the recipe-management ribbon: closing,
' loading, copying and deleting recipes, sending them to and receiving them from a device,
' printing, reloading the configuration, changing the working directory and making backups. Most
' handlers first check read-only mode, then hand the work to the recipe editor control
' my_rezept_editor, to dialogs built with the shared export object and OPC connection keeper, or
' to AnwRezeptverwaltung and the XML helper classes. Application state is changed through
' aktualisiereStatus, and message boxes are bracketed by korrigiereSelektionBeiComboboxFokus and
' stelleFokusWiederHer so the editor's focus is handled around each modal box.
Option Explicit On
Option Strict On
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports BralaRen.ProgramManager.CtrlRecipeSelection
Imports BralaRen.ProgramManager.CtrlRecipeGroupSelection
Partial Public Class frmMain
    Inherits DevComponents.DotNetBar.Office2007RibbonForm
    Implements InfRezeptEditorEvents

    ''' <summary>
    ''' Export-Schnittstelle des ECS-Servers
    ''' </summary>
    ''' <remarks></remarks>
    Friend m_ECS_Export As AnwECSExport

    Private m_ECS_CurUserData As CalleBex.Type_CurrentUser

#Region "Click-Handler im Bereich Rezeptverwaltung-Section"
    ''' <summary>
    ''' Discards the current recipe; outside the Simulation_Button_ist_unsichtbar status the user
    ''' must confirm first, in that status the data is discarded at once without asking.
    ''' </summary>
    Private Sub bi_rezept_schliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_rezept_schliessen.Click
        If m_aktueller_Status <> AnwECSRegistry.enAnwStatus.Simulation_Button_ist_unsichtbar Then
            Dim _spZugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
            ' Prepares the editor's combobox selection before the modal question takes focus;
            ' stelleFokusWiederHer below restores focus whether the user answered Yes or No.
            my_rezept_editor.korrigiereSelektionBeiComboboxFokus()
            If MessageBox.Show(_spZugriff.translateText(1721, AnwECSRegistry.Sprachkuerzel, "Soll das Rezept wirklich verworfen werden") & "?", _
                               _spZugriff.translateText(1716, AnwECSRegistry.Sprachkuerzel, "Rezept verwerfen"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                ' Switching the status to Rezeptschliessen_Daten_verwerfen is what actually drops
                ' the recipe data; the handler itself deletes nothing.
                Me.aktualisiereStatus(AnwECSRegistry.enAnwStatus.Rezeptschliessen_Daten_verwerfen, True, False, Nothing, False, False)
            End If
            my_rezept_editor.stelleFokusWiederHer()
        Else
            Me.aktualisiereStatus(AnwECSRegistry.enAnwStatus.Rezeptschliessen_Daten_verwerfen, True, False, Nothing, False, False)
            Debug.WriteLine("eigentlich nich mehr sichtbar")
        End If
    End Sub

    ''' <summary>
    ''' Rezept löschen -> zu ECSLöschen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bi_rezept_loeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_rezept_loeschen.Click
        ' Deleting, copying and device assignment are delegated entirely to the editor control,
        ' including any confirmation it asks for.
        my_rezept_editor.rezept_loeschen()
    End Sub

    Private Sub bi_rezept_kopieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_rezept_kopieren.Click
        my_rezept_editor.rezept_kopieren()
    End Sub

    Private Sub bi_geraetezuordnung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_geraetezuordnung.Click
        my_rezept_editor.rezept_geraetezuordnung_aendern()
    End Sub

    ''' <summary>
    ''' Sends the recipe open in the editor to the device, after two checks in order: the recipe
    ''' must match the configuration, and its oven group must be a current one in the system
    ''' configuration; either failure shows a message and stops before the download dialog opens.
    ''' </summary>
    Private Sub bi_rezept_download_senden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_rezept_download_senden.Click
        If Me.NurLesemodus Then Return

        Dim spr As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        Try
            If Not my_rezept_editor.istRezeptBezueglichDerKonfigGueltig() Then
                Dim msgBox As New MyMsgBox(spr.translateText(3734, AnwECSRegistry.Sprachkuerzel, "Die Konfig stimmt mit dem Programm nicht überein") & "!", MyMsgBox.enMsgBoxType.Exclamation, _
                                           spr.translateText(1813, AnwECSRegistry.Sprachkuerzel, "Fehler"), AnwECSRegistry.Sprachkuerzel)
                msgBox.ShowDialog()
                Return
            End If

            ' The download dialog takes a list of recipes; here it always holds exactly one entry,
            ' built from the editor's current RezeptInfo.
            Dim _Rezepte As New List(Of HlpRezeptInfo)

            _Rezepte.Add(New HlpRezeptInfo(my_rezept_editor.RezeptInfo))

            If Not m_DORDANOR_Export.istOfengruppeEineAktuelleECSOfengruppe(my_rezept_editor.RezeptInfo.Ofengruppe) Then
                System.Windows.Forms.MessageBox.Show(spr.translateText(1700, AnwECSRegistry.Sprachkuerzel, "Das Rezept ist keiner aktuellen Ofengruppe in der ECS-Systemkonfiguration zugeordnet und kann somit nicht ans Gerät gesendet werden") & ".", spr.translateText(1718, AnwECSRegistry.Sprachkuerzel, "Rezeptverwaltung"), MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Return
            End If
            ' The dialog gets the export object, the OPC connection keeper, the editor's standard
            ' process step catalog and the current user's login level, so the download itself runs
            ' with that user's rights.
            Dim DLG As New DlgRezeptDownload(m_DORDANOR_Export, _Rezepte, AnwECSRegistry.Sprachkuerzel, Me.AktuellerBenutzerName, m_OPCConnectionKeeper, my_rezept_editor.StandardProcstepCatalog, _
                                             m_DORDANOR_CurUserData.UserLoginLevel)
            If DLG.ShowDialog() = Windows.Forms.DialogResult.OK Then


            End If
        Catch ex As Exception
            ' Any exception is logged to Monitor and the debug output and then shown in full to
            ' the user, so it does not escape the click handler.
            Monitor.Write(ex)
            Debug.WriteLine(ex.ToString())
            MessageBox.Show(ex.ToString(), spr.translateText(1813, AnwECSRegistry.Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub


    ''' <summary>
    ''' Receives a recipe from the device; unsaved editor changes must first be discarded with the
    ''' user's consent, otherwise nothing happens.
    ''' </summary>
    Private Sub bi_rezept_upload_empfangen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_rezept_upload_empfangen.Click
        If Me.NurLesemodus Then Return
        Try
            If Not my_rezept_editor.sollenDieVeraenderungenVerworfenWerden() Then Return

            Dim DLG As New DlgRezeptUpload(m_DORDANOR_Export, False, AnwECSRegistry.Sprachkuerzel, m_OPCConnectionKeeper, my_rezept_editor.StandardProcstepCatalog)
            If DLG.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' A dialog result of OK alone is not enough: a recipe must also be present, and it
                ' is shown only if loading it from its file path succeeded.
                If DLG.Rezept IsNot Nothing Then
                    If my_rezept_editor.rezept_laden(DLG.Rezept.DateinamePlusPfad) Then
                        my_rezept_editor.rezept_anzeigen(DLG.Rezept.DateinamePlusPfad)
                        ' Statusmedlung wird im Rahmen des RezeptLadenEvents generiert.
                    End If
                End If
            End If

        Catch ex As Exception
            Monitor.Write(ex)
            Debug.WriteLine(ex.ToString())
            Dim _spZugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
            MessageBox.Show(ex.ToString(), _spZugriff.translateText(1813, AnwECSRegistry.Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The three print options come from user settings, which the checkbox handlers below keep in
    ''' sync with the ribbon checkboxes.
    ''' </summary>
    Private Sub bi_seitenvorschau_drucken_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_seitenvorschau_drucken.Click

        ' Seitenvorschau öffnen,...

        My_rezept_editor.rezept_seitenvorschau_drucken(My.Settings.Drucken_Rezeptgrid, My.Settings.Drucken_Rezeptdaten, My.Settings.Drucken_Graph)

    End Sub


    ''' <summary>
    ''' Each print checkbox writes its state straight into My.Settings; in read-only mode the click
    ''' is ignored and the setting stays as it was.
    ''' </summary>
    Private Sub cb_drucken_rezeptdaten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_drucken_rezeptdaten.Click
        If Me.NurLesemodus Then Return
        My.Settings.Drucken_Rezeptdaten = Me.cb_drucken_rezeptdaten.Checked
    End Sub

    Private Sub cb_drucken_graphen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_drucken_graphen.Click
        If Me.NurLesemodus Then Return
        My.Settings.Drucken_Graph = Me.cb_drucken_graphen.Checked
    End Sub

    Private Sub cb_drucken_rezeptgrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_drucken_rezeptgrid.Click
        If Me.NurLesemodus Then Return
        My.Settings.Drucken_Rezeptgrid = Me.cb_drucken_rezeptgrid.Checked
    End Sub

    ''' <summary>
    ''' Loads a recipe chosen in the group search dialog, after the user agrees to discard unsaved
    ''' changes.
    ''' </summary>
    Private Sub bi_rezept_laden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_rezept_laden.Click
        Dim _spZugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        If Not my_rezept_editor.sollenDieVeraenderungenVerworfenWerden() Then Return
        '
        '   Instanzierung des Dialogs
        '
        Dim sucher As New DlgRezeptGruppenSuche(m_DORDANOR_Export, my_rezept_editor.OfflineSimulationsmodus, AktuellerBenutzerName, m_OPCConnectionKeeper, my_rezept_editor.StandardProcstepCatalog, m_DORDANOR_CurUserData.UserLoginLevel)
        If sucher.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            Try
                ' The current recipe is discarded before loading starts, so if loading then fails
                ' the editor is left without a recipe and the status is set to Uninitialisiert in
                ' the catch block.
                Me.aktualisiereStatus(AnwECSRegistry.enAnwStatus.Rezeptschliessen_Daten_verwerfen, True, False, Nothing, False, False)
                If my_rezept_editor.rezept_laden(sucher.Rezept.DateinamePlusPfad) Then
                    my_rezept_editor.rezept_anzeigen(sucher.Rezept.DateinamePlusPfad)

                End If
            Catch _ec1 As Exception
                ' Logging the path has its own Try, so a failure there (for example when
                ' sucher.Rezept is Nothing) does not stop the rest of the error handling.
                Try
                    Monitor.Msg(Monitor.Type.Highlight, sucher.Rezept.DateinamePlusPfad)
                Catch _ec2 As Exception
                End Try
                Monitor.Write(_ec1)
                Debug.WriteLine(_ec1.ToString())
                Me.aktualisiereStatus(AnwECSRegistry.enAnwStatus.Uninitialisiert, True, False, Nothing, False, False)
                my_rezept_editor.korrigiereSelektionBeiComboboxFokus()
                MessageBox.Show(_spZugriff.translateText(1702, AnwECSRegistry.Sprachkuerzel, "Das Rezept konnte nicht geladen werden") & "! " & sucher.Rezept.DateinamePlusPfad, _spZugriff.translateText(1717, AnwECSRegistry.Sprachkuerzel, "Rezept suchen / laden"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                my_rezept_editor.stelleFokusWiederHer()

            End Try
            ' Reached after both success and a handled failure, so the wait cursor is reset either
            ' way.
            Me.Cursor = Cursors.Default
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Rereads all unit configurations and recipes from the export source into the editor; if that
    ''' fails, the manager cannot keep working and the form closes.
    ''' </summary>
    Private Sub bi_daten_reorganisieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_daten_reorganisieren.Click
        If Me.NurLesemodus Then Return
        Me.Cursor = Cursors.WaitCursor
        Dim _spZugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        If AnwRezeptverwaltung.leseAnlagenUndRezepteEin(m_DORDANOR_Export, My_Rezept_Editor.OfflineSimulationsmodus, True, my_rezept_editor, Nothing, Nothing) <> AnwRezeptverwaltung.enFillRezeptverwaltung.OK Then
            MessageBox.Show(_spZugriff.translateText(4605, AnwECSRegistry.Sprachkuerzel, "Error while reading Unit-configuration and programms") & "!", _spZugriff.translateText(1813, AnwECSRegistry.Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.aktualisiereStatus(AnwECSRegistry.enAnwStatus.Uninitialisiert, True, False, Nothing, False, False)
            ' The flag is set before Close() so it is already in effect when the form's closing
            ' handling runs.
            m_keine_Nachfrage_fuer_Anwendung_schliessen = True
            Me.Close() 'Der Manager kannt nicht starten 
            Return
        End If
        Me.Cursor = Cursors.Default
        MessageBox.Show(_spZugriff.translateText(3704, AnwECSRegistry.Sprachkuerzel, "Die Geräte-Konfigurationen und Rezepte wurden neu eingelesen") & "!", _spZugriff.translateText(1718, AnwECSRegistry.Sprachkuerzel, "Rezeptverwaltung"), MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' Changes the working directory of the current mode: the simulation path in offline simulation
    ''' mode, otherwise the recipe management path.
    ''' </summary>
    Private Sub bi_arbeitsverzeichnis_aendern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_arbeitsverzeichnis_aendern.Click
        If Me.NurLesemodus Then Return
        Dim _spZugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        Dim _Arbeitsverzeichnis As String = AnwECSRegistry.PfadDiffSiumulation
        If Not my_rezept_editor.OfflineSimulationsmodus Then
            _Arbeitsverzeichnis = AnwECSRegistry.PfadRezeptverwaltung
        End If
        Dim _fDlg As New FolderBrowserDialog
        _fDlg.SelectedPath = _Arbeitsverzeichnis
        If _fDlg.ShowDialog() = DialogResult.OK Then
            ' Read-only mode is checked again after the dialog returns, so the change is not
            ' applied if the form is in read-only mode at that point.
            If NurLesemodus Then Return

            Try
                ' Only when a different folder is chosen outside simulation mode, the material
                ' database is saved into it and a process step catalog is installed there if
                ' missing, before the path switches and the data is reread from it.
                If _fDlg.SelectedPath <> _Arbeitsverzeichnis Then
                    If Not my_rezept_editor.OfflineSimulationsmodus Then
                        XMLMaterial.sichereWerkstoffDB(_fDlg.SelectedPath, False)
                        XMLProcstepCatalog.installProcstepCatalogIfItNotExists(_fDlg.SelectedPath)

                    End If
                End If
                ' The registry path is written even when the same folder was chosen again, and the
                ' reload below always runs.
                If Not my_rezept_editor.OfflineSimulationsmodus Then
                    AnwECSRegistry.PfadRezeptverwaltung = _fDlg.SelectedPath
                Else
                    AnwECSRegistry.PfadDiffSiumulation = _fDlg.SelectedPath
                End If
                ' A failed reload leaves the new path stored in the registry but sets the
                ' application status to Uninitialisiert.
                If AnwRezeptverwaltung.leseAnlagenUndRezepteEin(m_DORDANOR_Export, My_Rezept_Editor.OfflineSimulationsmodus, True, my_rezept_editor, Nothing, Nothing) <> AnwRezeptverwaltung.enFillRezeptverwaltung.OK Then
                    my_rezept_editor.korrigiereSelektionBeiComboboxFokus()
                    MessageBox.Show(_spZugriff.translateText(4605, AnwECSRegistry.Sprachkuerzel, "Error while reading Unit-configuration and programms") & "!", _spZugriff.translateText(1813, AnwECSRegistry.Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    my_rezept_editor.stelleFokusWiederHer()
                    aktualisiereStatus(AnwECSRegistry.enAnwStatus.Uninitialisiert, True, False, Nothing, False, False)
                    Return
                End If
                my_rezept_editor.korrigiereSelektionBeiComboboxFokus()
                MessageBox.Show(_spZugriff.translateText(1804, AnwECSRegistry.Sprachkuerzel, "Das Arbeitsverzeichnis wurde geändert") & "!", _spZugriff.translateText(1802, AnwECSRegistry.Sprachkuerzel, "Arbeitsverzeichnis ändern"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                my_rezept_editor.stelleFokusWiederHer()

            Catch ex As Exception
                Monitor.Write(ex)
                Debug.WriteLine(ex.ToString())
                my_rezept_editor.korrigiereSelektionBeiComboboxFokus()
                MessageBox.Show(_spZugriff.translateText(1803, AnwECSRegistry.Sprachkuerzel, "Das Arbeitsverzeichnis konnte nicht geändert werden") & "!", _spZugriff.translateText(1813, AnwECSRegistry.Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                my_rezept_editor.stelleFokusWiederHer()
            End Try


        End If
    End Sub

    ''' <summary>
    ''' Saves a copy of the material database under a file name the user chooses, starting from its
    ''' standard path and name with xml as the default extension.
    ''' </summary>
    Private Sub bi_werkstoffe_sichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_werkstoffe_sichern.Click
        If Me.NurLesemodus Then Return
        Dim _spZugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        Dim _fDlg As New SaveFileDialog
        _fDlg.Title = _spZugriff.translateText(1818, AnwECSRegistry.Sprachkuerzel, "Werkstoff-Datenbank sichern")
        _fDlg.SupportMultiDottedExtensions = False
        _fDlg.DefaultExt = "xml"

        _fDlg.FileName = XMLMaterial.StandardPfadUndDateiname


        If _fDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The helper reports success as a Boolean, which picks between the success and the
            ' failure message; no exception handling is done here.
            If XMLMaterial.sichereWerkstoffDBMitNeuemDateinamen(_fDlg.FileName, True) Then
                MessageBox.Show(_spZugriff.translateText(1809, AnwECSRegistry.Sprachkuerzel, "Die Werkstoff-Datenbank wurde gesichert") & "!", _spZugriff.translateText(1818, AnwECSRegistry.Sprachkuerzel, "Werkstoff-Datenbank sichern"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(_spZugriff.translateText(3866, AnwECSRegistry.Sprachkuerzel, "Die Werkstoff-Datenbank konnte nicht gesichert werden") & "!", _spZugriff.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies all recipes from the export source into a folder the user picks; the dialog opens at
    ''' the last backup folder if one is stored and still exists, otherwise at the working directory
    ''' of the current mode.
    ''' </summary>
    Private Sub bi_rezepte_sichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_rezepte_sichern.Click
        If Me.NurLesemodus Then Return
        Dim _spZugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        Dim _fDlg As New FolderBrowserDialog
        Dim _Arbeitsverzeichnis As String = AnwECSRegistry.PfadDiffSiumulation
        If Not my_rezept_editor.OfflineSimulationsmodus Then
            _Arbeitsverzeichnis = AnwECSRegistry.PfadRezeptverwaltung
        End If
        'laden 
        Try
            ' Errors while reading the stored backup path are only logged, and the dialog then
            ' opens at the working directory.
            If Not My.Settings.Sicherungspfad.Equals("") Then
                If IO.Directory.Exists(My.Settings.Sicherungspfad) Then
                    _Arbeitsverzeichnis = My.Settings.Sicherungspfad
                End If
            End If
        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
            Monitor.Write(ex)
        End Try


        _fDlg.SelectedPath = _Arbeitsverzeichnis
        If _fDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            ' The helper returns how many recipes it copied; for example, with 0 copies the
            ' previous backup folder stays stored, with 12 the chosen folder becomes the new
            ' default for next time.
            Dim AnzahlKopien As Integer = AnwRezeptverwaltung.sichereAlleRezepteAusDemECSExport(m_DORDANOR_Export, _fDlg.SelectedPath)
            If AnzahlKopien > 0 Then
                My.Settings.Sicherungspfad = _fDlg.SelectedPath
            End If
            my_rezept_editor.korrigiereSelektionBeiComboboxFokus()
            ' The count is shown even when it is 0, so the user also learns when nothing was
            ' saved.
            MessageBox.Show(_spZugriff.translateText(1801, AnwECSRegistry.Sprachkuerzel, "Anzahl der gesicherten Rezepte") & ": " & CStr(AnzahlKopien), _spZugriff.translateText(1800, AnwECSRegistry.Sprachkuerzel, "alle Rezepte sichern"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.my_rezept_editor.stelleFokusWiederHer()
            Me.Cursor = Cursors.Default
        End If
    End Sub

End Class
