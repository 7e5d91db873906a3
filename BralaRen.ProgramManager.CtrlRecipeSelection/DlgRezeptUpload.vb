' Runs a wizard dialog that reads one or more recipes from a selected plant device and stores each
' one as a new recipe. The constructor picks the page sequence: a program-slot page when the
' device list is not used, and a device program-list page otherwise. The selection handlers fill
' the plant, group and slot choices. An external process is started for the program list and for
' each recipe, and two polling timers watch the progress and status values in AnwECSRegistry. A
' third loop timer works through the queue m_program_plaetze_oder_nrs, starting the next upload
' whenever m_upload_timer reports a finished or failed run, and every exit path stops the timers
' and processes, deletes the registered temporary files and releases the download module.
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.CtrlRecipeEditor


''' <summary>
''' Holds the wizard state for one run. Callers read Rezept after the dialog closes, because the
''' Finish path and most failure paths all close with DialogResult.OK, so the result code alone does
''' not show whether a recipe was stored.
''' </summary>
Public Class DlgRezeptUpload
    ''' <summary>
    ''' Gibt die Anzahl in Sekunden für einen Rezeptupload zurück
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function RecipeDownloadTimeoutInSekunden() As UInt32
        ' Used by pag_programmliste_BeforePageDisplayed as the first argument to
        ' m_progliste_timer.startTimer when the device program list is requested.
        Return 120
    End Function

    ''' <summary>
    ''' Source of the plant configuration: it supplies the plant list, the groups of each plant,
    ''' each plant's configuration and the reference plant for a group.
    ''' </summary>
    Private m_ecs_export As AnwECSExport
    ''' <summary>
    ''' External upload process; it is handed to AnwUpload.starteUpload, and it is killed on
    ''' timeout, on error or when the dialog ends.
    ''' </summary>
    Private m_upload_Prozess As System.Diagnostics.Process
    ''' <summary>
    ''' External process that produces the device program list; it is checked for exit while polling
    ''' and killed on timeout.
    ''' </summary>
    Private m_progliste_Prozess As System.Diagnostics.Process
    ''' <summary>
    ''' The constructor requires it and throws when it is Nothing; all its connections are closed
    ''' when the form closes.
    ''' </summary>
    Private m_OPCConnectionKeeper As ECS2000.OPCConnectionKeeper.OPCConnect = Nothing
    ''' <summary>
    ''' True selects the device program-list mode with multi-selection, and False selects the single
    ''' program-slot mode. It decides the page sequence, which control the program number is read
    ''' from and how the upload queue is filled.
    ''' </summary>
    Private m_auswahl_ueber_geraeteliste As Boolean
    ''' <summary>
    ''' Language code passed to every translateText call and to the upload and download helpers.
    ''' </summary>
    Private m_ECS_Sprachkuerzel As String
    ''' <summary>
    ''' Set only after a recipe has been read and saved successfully. Each later success overwrites
    ''' it, so after several uploads it holds the last stored recipe.
    ''' </summary>
    Private m_upgeloadetes_rezept As HlpRezeptInfo = Nothing
    Private m_ctrl_initialisiert As Boolean = False 'etwas ausschlussmechamenissmus, weil bei Wizard Form getestet wird... und dann die Events gleich losgehen, selbst bei InitializeComponent die gleich Daten einfügen/ändern!
    ''' <summary>
    ''' Files to delete when the dialog ends. The program list file is added when the list is
    ''' requested, and AnwUpload.starteUpload receives this list as well.
    ''' </summary>
    Private m_zu_loeschende_temporaere_Dateien As New List(Of String)
    ''' <summary>
    ''' Passed through unchanged to AnwUpload.leseRezeptEin for every recipe that is read.
    ''' </summary>
    Private m_procstep_catalog As XMLProcstepCatalog
    ''' <summary>
    ''' Queue of uploads still to run. It is filled when the result page appears and consumed from
    ''' the front by getNextToUpload.
    ''' </summary>
    Private m_program_plaetze_oder_nrs As New List(Of ICUploadProgram)
    ''' <summary>
    ''' Set by the constructor on failure; DlgRezeptUpload_Load checks it and runs the common
    ''' shutdown.
    ''' </summary>
    Private m_close_frm As Boolean = False


    ''' <summary>
    ''' Builds the wizard: it stores the inputs, installs the page sequence for the chosen mode,
    ''' resets the two polling timers, fills the plant list and selects the first plant. Any
    ''' failure, including an empty plant list, only hides the form and sets m_close_frm; the actual
    ''' shutdown happens in DlgRezeptUpload_Load.
    ''' </summary>
    Public Sub New(ByVal p_ecs_export As AnwECSExport, _
                    ByVal p_auswahl_ueber_geraeteliste As Boolean, _
                    ByVal p_ecs_sprachkuerzel As String, _
                    ByVal p_OPCConnectionKeeper As ECS2000.OPCConnectionKeeper.OPCConnect, _
                    ByRef p_procstep_catalog As XMLProcstepCatalog)


        Try
            InitializeComponent()

            ' tim_leseberechtigung is kept stopped here, and it is stopped again in Load.
            tim_leseberechtigung.Enabled = False
            tim_leseberechtigung.Stop()
            ' Keeps the SelectedIndexChanged handlers idle while the controls are being filled, so
            ' that filling the lists triggers no dependent work.
            m_ctrl_initialisiert = False


            ' A missing connection keeper ends construction through the Catch below, which marks
            ' the form for closing.
            If p_OPCConnectionKeeper Is Nothing Then Throw New Exception("Couldn't get an instance to OPCConnectionKeeper")
            m_OPCConnectionKeeper = p_OPCConnectionKeeper
            m_ECS_Sprachkuerzel = p_ecs_sprachkuerzel
            m_auswahl_ueber_geraeteliste = p_auswahl_ueber_geraeteliste
            m_procstep_catalog = p_procstep_catalog


            ' Pages added in the designer are discarded so that only the six pages of the chosen
            ' mode remain, in this order. The two sequences differ only in their third page.
            Me.wiz_upload.WizardPages.Clear()
            If Not p_auswahl_ueber_geraeteliste Then
                Me.wiz_upload.WizardPages.Add(Me.pag_willkommen)
                Me.wiz_upload.WizardPages.Add(Me.pag_anlage_aussuchen)
                Me.wiz_upload.WizardPages.Add(Me.pag_programmplatz)
                Me.wiz_upload.WizardPages.Add(Me.pag_ofengruppe)
                Me.wiz_upload.WizardPages.Add(Me.pag_freigabe)
                Me.wiz_upload.WizardPages.Add(Me.pag_resultat)
            Else
                Me.wiz_upload.WizardPages.Add(Me.pag_willkommen)
                Me.wiz_upload.WizardPages.Add(Me.pag_anlage_aussuchen)
                Me.wiz_upload.WizardPages.Add(Me.pag_programmliste)
                Me.wiz_upload.WizardPages.Add(Me.pag_ofengruppe)
                Me.wiz_upload.WizardPages.Add(Me.pag_freigabe)
                Me.wiz_upload.WizardPages.Add(Me.pag_resultat)

            End If


            m_ecs_export = p_ecs_export

            ' Stopping with undefiniert sets the upload timer to the status that
            ' m_schleifen_timer_Tick checks to start the first upload of a run.
            Me.m_upload_timer.Interval = 100
            Me.m_upload_timer.Enabled = True
            Me.m_upload_timer.stopTimer(ProgramManagerCommon.InfECSTimer.enStatus.undefiniert)

            ' The program list timer gets the same interval and reset; it is only started once the
            ' program list page requests the list.
            Me.m_progliste_timer.Interval = 100
            Me.m_progliste_timer.Enabled = True
            Me.m_progliste_timer.stopTimer(ProgramManagerCommon.InfECSTimer.enStatus.undefiniert)


            Me.pgb_upload.Minimum = 0
            Me.pgb_upload.Maximum = 100

            ' The list bar runs to 105 because 5 is added to the reported progress. The request
            ' sets the bar to 5, and a reported 100 then ends it at 105.
            Me.pgr_programmliste.Minimum = 0
            Me.pgr_programmliste.Maximum = 105

            'Init ResultTable
            fg_result.init(11, InfFGResult.enModus.SingleUse)


            'Anlagen abholen...
            Me.cob_anlagen.Items.Clear()


            ' Each plant is copied into a new HlpIntInfo with the same index and label.
            ' aktuelleGewaehlteAnlagenID and aktuellGewaehlteAnlage later read Index and
            ' Bezeichnung back from these copies.
            For Each ofen As HlpIntInfo In p_ecs_export.OfenListe
                Me.cob_anlagen.Items.Add(New HlpIntInfo(ofen.Index, ofen.Bezeichnung, False))
            Next


            Dim spr As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
            ' Without any plant the wizard cannot continue, so the form is hidden and marked for
            ' closing instead of being used.
            If Me.cob_anlagen.Items.Count <= 0 Then
                MessageBox.Show(spr.translateText(3724, m_ECS_Sprachkuerzel, "Es konnte keine Anlagen-Konfiguration gefunden werden") + "!", spr.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Visible = False
                m_close_frm = True
                Return
            End If

            pag_resultat.FinishButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True
            ' The flag is set just before the first plant is selected, so that this selection,
            ' unlike the filling above, runs cob_anlagen_SelectedIndexChanged and loads the groups
            ' and slots.
            m_ctrl_initialisiert = True
            If Me.cob_anlagen.Items.Count > 0 Then Me.cob_anlagen.SelectedIndex = 0
        Catch ex As Exception
            ' Every failure in construction ends the same way: it is logged, the form is hidden
            ' and marked, and the closing is left to Load.
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            Me.Visible = False
            m_close_frm = True
        End Try


    End Sub
    ''' <summary>
    ''' Completes the setup once the form loads. It closes at once when the constructor marked a
    ''' failure; otherwise it sets the size and the translated texts of all pages. It then requires
    ''' the download module to be free and the needed files to exist, and closes the dialog if
    ''' either check fails.
    ''' </summary>
    Private Sub DlgRezeptUpload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If m_close_frm Then
                beendeAllesSoGutWieMoeglich()
                Exit Sub
            End If
            Me.Size = New Drawing.Size(721, 500)


            Dim spr As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
            ' Each text is looked up in the language table by its number for m_ECS_Sprachkuerzel,
            ' with the German text as fallback.
            Me.Text = spr.translateText(649, m_ECS_Sprachkuerzel, "Upload-Assistent")
            Me.wiz_upload.CancelButtonText = spr.translateText(300, m_ECS_Sprachkuerzel, "Abbrechen")
            Me.wiz_upload.BackButtonText = spr.translateText(303, m_ECS_Sprachkuerzel, "Zurück")
            Me.wiz_upload.FinishButtonText = spr.translateText(645, m_ECS_Sprachkuerzel, "Schliessen")
            Me.wiz_upload.NextButtonText = spr.translateText(653, m_ECS_Sprachkuerzel, "Weiter")
            Me.wiz_upload.HelpButtonVisible = False

            Me.lb_willkomnen_header.Text = spr.translateText(654, m_ECS_Sprachkuerzel, "Willkommen")

            ' The welcome text is the same in both modes. Only the description of the plant page
            ' differs: it names the recipe in slot mode and the device program list in list mode.
            If Not m_auswahl_ueber_geraeteliste Then
                Me.lb_willkommen.Text = spr.translateText(656, m_ECS_Sprachkuerzel, "Willkommen beim Assistenten zum Upload von Programmen") + ". " + spr.translateText(608, m_ECS_Sprachkuerzel, "Bitte folgen Sie Schritt für Schritt den Anweisungen") + "."
                Me.pag_anlage_aussuchen.PageDescription = spr.translateText(614, m_ECS_Sprachkuerzel, "Bitte wählen Sie die Anlage aus, von der das Rezept geladen werden soll") + "."
            Else
                Me.lb_willkommen.Text = spr.translateText(656, m_ECS_Sprachkuerzel, "Willkommen beim Assistenten zum Upload von Programmen") + ". " + spr.translateText(608, m_ECS_Sprachkuerzel, "Bitte folgen Sie Schritt für Schritt den Anweisungen") + "."
                Me.pag_anlage_aussuchen.PageDescription = spr.translateText(613, m_ECS_Sprachkuerzel, "Bitte wählen Sie die Anlage aus,") + " " + spr.translateText(658, m_ECS_Sprachkuerzel, "von der das Geräteinhaltsverzeichnis geladen werden soll") + "."

            End If
            Me.pag_anlage_aussuchen.PageTitle = spr.translateText(604, m_ECS_Sprachkuerzel, "Anlage auswählen") + " ..."


            Me.pb_anlage.Image = My.Resources.Pic_Geraete
            Me.lb_anlage2.Text = spr.translateText(603, m_ECS_Sprachkuerzel, "Anlage")


            Me.pag_programmliste.PageTitle = spr.translateText(634, m_ECS_Sprachkuerzel, "Geräteinhaltsverzeichnis einlesen") + " ..."
            Me.pag_programmliste.PageDescription = spr.translateText(625, m_ECS_Sprachkuerzel, "Das Geräteprogrammliste wird eingelesen") + ". " + spr.translateText(611, m_ECS_Sprachkuerzel, "Bitte wählen Sie ein Programmspeicherplatz aus,") + " " + spr.translateText(657, m_ECS_Sprachkuerzel, "wenn Sie das Programm vom Gerät laden möchten") + "."

            Me.lb_programmliste.Text = spr.translateText(633, m_ECS_Sprachkuerzel, "Geräteinhaltsverzeichnis") + ":"
            Me.pb_programmliste.Image = My.Resources.Pic_Programminhaltsverzeichnis

            Me.pag_programmplatz.PageTitle = spr.translateText(644, m_ECS_Sprachkuerzel, "Programmspeicherplatz auswählen") + " ..."
            Me.pag_programmplatz.PageDescription = spr.translateText(610, m_ECS_Sprachkuerzel, "Bitte wählen Sie den Programmspeicherplatz im Gerät aus") + "."
            Me.pb_programmplatz.Image = My.Resources.Pic_Programminhaltsverzeichnis
            Me.lb_programm_speicher.Text = spr.translateText(643, m_ECS_Sprachkuerzel, "Programmspeicherplatz") + ":"

            Me.lb_programmplatz.Text = spr.translateText(643, m_ECS_Sprachkuerzel, "Programmspeicherplatz")

            Me.pag_ofengruppe.PageTitle = spr.translateText(638, m_ECS_Sprachkuerzel, "Ofengruppe zuweisen") + " ..."
            Me.pag_ofengruppe.PageDescription = spr.translateText(652, m_ECS_Sprachkuerzel, "Wählen Sie eine Anlagengruppe der das Rezept zugeordnet werden soll") + "."
            Me.lb_anlagengruppe2.Text = spr.translateText(100, m_ECS_Sprachkuerzel, "Anlagengruppe") + ":"

            Me.lb_anlage.Text = spr.translateText(603, m_ECS_Sprachkuerzel, "Anlage") + ":"

            Me.pag_freigabe.PageTitle = spr.translateText(650, m_ECS_Sprachkuerzel, "Upload starten") + " ..."
            Me.pag_freigabe.PageDescription = spr.translateText(609, m_ECS_Sprachkuerzel, "Bitte überprüfen Sie nochmals Ihre Eingaben") + "! "
            Me.lb_anlage2.Text = spr.translateText(603, m_ECS_Sprachkuerzel, "Anlage") + ":"
            Me.lb_anlagengruppe.Text = spr.translateText(100, m_ECS_Sprachkuerzel, "Anlagengruppe") + ":"

            ' Load runs after the constructor's first plant selection, so this text replaces the
            ' one cob_anlagen_SelectedIndexChanged set there. It is set again whenever the plant
            ' changes.
            Me.lb_programm_speicher.Text = spr.translateText(640, m_ECS_Sprachkuerzel, "Programm-Speicher") + ":"
            Me.pb_freigabe.Image = My.Resources.Pic_Programminhaltsverzeichnis_mit_Geraet

            Me.pag_resultat.PageTitle = spr.translateText(601, m_ECS_Sprachkuerzel, "Aktueller Uploadstatus") + " ..."
            Me.pag_resultat.PageDescription = spr.translateText(651, m_ECS_Sprachkuerzel, "Upload wird ausgefuehrt")


            ' If another device communication holds the download module, the user is told and the
            ' dialog closes before any page runs.
            If Not AnwDownload.istDownloadModulVerfuegbar(True, m_ECS_Sprachkuerzel) Then
                MessageBox.Show(spr.translateText(3781, m_ECS_Sprachkuerzel, "Es findet bereits eine Gerätekommunikaqtion statt") + ". " + spr.translateText(3782, m_ECS_Sprachkuerzel, "Warten Sie solange, bis diese beendet ist") + ".", spr.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.beendeAllesSoGutWieMoeglich()
                Exit Sub
            End If


            'initialisierbare vorraussetzungen?
            If Not AnwUpload.pruefeObAlleNotwendigenFilesExistierenUndBereiteSchliessenDerAnwendungVor(m_ECS_Sprachkuerzel) Then
                Me.beendeAllesSoGutWieMoeglich()
                Exit Sub
            End If


            'Reset
            tim_leseberechtigung.Enabled = False
            tim_leseberechtigung.Stop()

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            ' Any exception during loading also ends the dialog through the common shutdown.
            Me.beendeAllesSoGutWieMoeglich()
        End Try


    End Sub

    ''' <summary>
    ''' Closes all OPC connections on every kind of close, including the shutdown paths. A failure
    ''' here is only logged, so it cannot stop the form from closing.
    ''' </summary>
    Private Sub DlgRezeptUpload_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Not m_OPCConnectionKeeper Is Nothing Then
            Try
                m_OPCConnectionKeeper.CloseAllConnections(True)
            Catch ex As Exception
                Debug.WriteLine(ex.ToString)
                Se.Monitor.Write(ex)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Returns False when there is no configuration source, no plant is selected, or no
    ''' configuration exists for the selected index; otherwise it returns the plant's ist6xxerGeraet
    ''' flag. In cob_anlagen_SelectedIndexChanged the result decides whether slots 1 to MaxProgramms
    ''' or program numbers 1 to 9999 are offered.
    ''' </summary>
    Private Function ist6xxerGeraetAusgewaehlt() As Boolean
        'wenn irgendein fehler auftritt, is das eh kein 6xxer
        If m_ecs_export Is Nothing Or Me.cob_anlagen.SelectedIndex < 0 Then Return False
        If Not m_ecs_export.OfenByID(CType(Me.cob_anlagen.SelectedItem, BralaRen.ProgramManager.ProgramManagerCommon.HlpIntInfo).Index) Is Nothing Then
            Return m_ecs_export.OfenByID(CType(Me.cob_anlagen.SelectedItem, BralaRen.ProgramManager.ProgramManagerCommon.HlpIntInfo).Index).ist6xxerGeraet


        Else
            Return False
        End If
    End Function



    ''' <summary>
    ''' liefert immer nothing, wenn es nicht erfolgreich ausgeführt wurde...
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Rezept() As HlpRezeptInfo
        Get
            ' Nothing after a cancel, before the first successful save, and again after
            ' initUploadeMehrereRezepte resets it for a new run.
            Return m_upgeloadetes_rezept
        End Get
    End Property

    ''' <summary>
    ''' Common shutdown for Finish, failures and unusable configuration. It stops the loop timer and
    ''' both polling timers together with their processes, deletes the temporary files, releases the
    ''' download module and closes with DialogResult.OK. The Catch also closes with OK, so the form
    ''' closes even when a step fails.
    ''' </summary>
    Private Sub beendeAllesSoGutWieMoeglich()
        Try

            ' The loop timer has no process of its own, so it is given Nothing.
            m_multiple_rezepte_schleife_timer.terminateProcess(Nothing)
            m_upload_timer.terminateProcess(m_upload_Prozess)

            m_progliste_timer.terminateProcess(m_progliste_Prozess)

            loescheAlleTemporaerenDateien()
            AnwDownload.deaktiviereDownloadModulBenutzung()
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Also called directly with Nothing arguments from cob_anlagen_SelectedIndexChanged, to close
    ''' the dialog when the plant setup is unusable.
    ''' </summary>
    Private Sub wiz_download_FinishButtonClick(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles wiz_upload.FinishButtonClick
        beendeAllesSoGutWieMoeglich()
    End Sub

    ''' <summary>
    ''' Differs from the shared shutdown in two ways: it clears Rezept first and closes with
    ''' DialogResult.Cancel. A recipe saved earlier in this run is therefore no longer reported to
    ''' the caller.
    ''' </summary>
    Private Sub wiz_download_CancelButtonClick(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles wiz_upload.CancelButtonClick


        m_upgeloadetes_rezept = Nothing
        m_multiple_rezepte_schleife_timer.terminateProcess(Nothing)
        m_progliste_timer.terminateProcess(m_progliste_Prozess)
        m_upload_timer.terminateProcess(m_upload_Prozess)
        AnwDownload.deaktiviereDownloadModulBenutzung()
        loescheAlleTemporaerenDateien()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' In slot mode it returns the Index of the selected HlpIntInfo in cob_programmspeicherplatz,
    ''' so an entry must be selected. In list mode it reads the selected list item and then throws,
    ''' so the initial 2 is never returned; pag_resultat_Displayed calls it only in slot mode.
    ''' </summary>
    Private Function getProgrammNrNachAuswahl() As UInt32
        Dim prognr As UInt32 = 2
        If Not m_auswahl_ueber_geraeteliste Then
            prognr = CUInt(CType(Me.cob_programmspeicherplatz.SelectedItem, HlpIntInfo).Index)
        Else
            prognr = CType(Me.lbo_programmliste.SelectedItem, AnwUpload.ICProgrammItem).Nr
            Throw New Exception("Depreceated!")
        End If
        Return prognr
    End Function

    ''' <summary>
    ''' Returns the label of the selected slot entry, for example Betriebsprogramm for entry 0. Like
    ''' getProgrammNrNachAuswahl, in list mode it throws after reading the list item.
    ''' </summary>
    Private Function getProgrammNrTextNachAuswahl() As String
        Dim proname As String = ""
        If Not m_auswahl_ueber_geraeteliste Then
            proname = CType(Me.cob_programmspeicherplatz.SelectedItem, HlpIntInfo).Bezeichnung
        Else
            proname = CType(Me.lbo_programmliste.SelectedItem, AnwUpload.ICProgrammItem).Name
            Throw New Exception("Depreceated!")
        End If
        Return proname
    End Function

    ''' <summary>
    ''' Deletes each registered file inside its own Try, so one failing file does not stop the rest.
    ''' The list is cleared afterwards in every case, so a file that could not be deleted is not
    ''' tried again by a later call.
    ''' </summary>
    Private Sub loescheAlleTemporaerenDateien()
        For Each temp_datei_name As String In m_zu_loeschende_temporaere_Dateien
            Try
                System.IO.File.Delete(temp_datei_name)
                System.Diagnostics.Debug.WriteLine("loescheAlleTemporaerenDateien: " & temp_datei_name)
            Catch ex As Exception
                System.Diagnostics.Debug.WriteLine("loescheAlleTemporaerenDateien ging nicht!!!: " & temp_datei_name)
                Debug.WriteLine(ex.ToString)
                Se.Monitor.Write(ex)
            End Try
        Next
        m_zu_loeschende_temporaere_Dateien.Clear()
    End Sub

    ''' <summary>
    ''' Requires a selected group. The name returned is the string that
    ''' cob_anlagen_SelectedIndexChanged added to cob_ofengruppen.
    ''' </summary>
    Private Function aktuelleGewaehlteOfengruppe() As String
        Return Me.cob_ofengruppen.SelectedItem.ToString
    End Function

    ''' <summary>
    ''' Index of the HlpIntInfo copy chosen in cob_anlagen. It serves as the plant ID for the
    ''' connection, the list file path, the upload and the recipe import.
    ''' </summary>
    Private Function aktuelleGewaehlteAnlagenID() As Integer
        Return CType(Me.cob_anlagen.SelectedItem, HlpIntInfo).Index
    End Function


    Private Function aktuellGewaehlteAnlage() As String
        Return CType(Me.cob_anlagen.SelectedItem, HlpIntInfo).Bezeichnung
    End Function

    ''' <summary>
    ''' Rebuilds everything that depends on the plant: the plant text box, the group list and, in
    ''' slot mode, the slot list. It runs only after construction has finished, and it closes the
    ''' wizard when the plant has no groups, no configuration or no usable slots.
    ''' </summary>
    Private Sub cob_anlagen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cob_anlagen.SelectedIndexChanged
        If Not m_ctrl_initialisiert Then Exit Sub
        If Not Me.cob_anlagen.SelectedItem Is Nothing Then
            Dim spr As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
            Me.tb_anlage.Text = aktuellGewaehlteAnlage()


            'Ofengruppe abholen
            Me.cob_ofengruppen.Items.Clear()
            System.Diagnostics.Debug.WriteLine("OfenNo: " & CType(Me.cob_anlagen.SelectedItem, HlpIntInfo).Index)
            ' The chosen plant's group names fill the group combo. Selecting the first one runs
            ' cob_ofengruppen_SelectedIndexChanged, which copies it into tb_anlagengruppe.
            For Each ofengruppe As String In m_ecs_export.OfenByID(CType(Me.cob_anlagen.SelectedItem, HlpIntInfo).Index).Gruppen
                Me.cob_ofengruppen.Items.Add(ofengruppe)
            Next
            ' Without a group the recipe has no target, so the Finish handler is used to close
            ' through the common shutdown.
            If Me.cob_ofengruppen.Items.Count > 0 Then
                Me.cob_ofengruppen.SelectedIndex = 0
            Else
                MessageBox.Show(spr.translateText(3727, m_ECS_Sprachkuerzel, "Dieser Anlage sind keine Anlagengruppen zugeordnet") + "!", spr.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.wiz_download_FinishButtonClick(Nothing, Nothing)
                Return

            End If
            'Programmspeicherorte abholen
            Me.cob_programmspeicherplatz.Items.Clear()
            ' Entry 0 is present in both modes. In list mode it is the only entry, because the
            ' numbered entries below are added only in slot mode.
            Me.cob_programmspeicherplatz.Items.Add(New HlpIntInfo(0, spr.translateText(606, m_ECS_Sprachkuerzel, "Betriebsprogramm"), False))

            If m_ecs_export.OfenByID(CType(Me.cob_anlagen.SelectedItem, HlpIntInfo).Index) Is Nothing Then
                MessageBox.Show(spr.translateText(3724, m_ECS_Sprachkuerzel, "Es konnte keine Anlagen-Konfiguration gefunden werden") + "!", spr.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.wiz_download_FinishButtonClick(Nothing, Nothing)
                Return
            End If
            Dim konfig As AnwECSRecipeAndConfig = m_ecs_export.OfenByID(CType(Me.cob_anlagen.SelectedItem, HlpIntInfo).Index).Config
            Try
                If Not Me.m_auswahl_ueber_geraeteliste Then
                    If Not ist6xxerGeraetAusgewaehlt() Then
                        ' A configuration that reports fewer than one program slot cannot offer a
                        ' target slot, so the wizard closes.
                        If konfig.MaxProgramms < 1 Then
                            System.Diagnostics.Debug.WriteLine("konfig.getMaxProgramsAnzahl: " & konfig.MaxProgramms)
                            MessageBox.Show(spr.translateText(3725, m_ECS_Sprachkuerzel, "Die Anzahl der möglichen Programmplätze konnte nicht ermittelt werden") + "!", spr.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Me.wiz_download_FinishButtonClick(Nothing, Nothing)
                            Return
                        End If
                        System.Diagnostics.Debug.WriteLine("Anzahl ermittelter Programmplätze: " & konfig.MaxProgramms)

                        Me.lb_programm_speicher.Text = spr.translateText(643, m_ECS_Sprachkuerzel, "Programmspeicherplatz") + ":"
                        Me.lb_programmplatz.Text = spr.translateText(643, m_ECS_Sprachkuerzel, "Programmspeicherplatz") + ":"
                        'Anzahl abholen und aufblähen
                        For i As Integer = 1 To konfig.MaxProgramms
                            ' Entries 1 to MaxProgramms follow entry 0. For example, MaxProgramms
                            ' 3 gives four entries with indexes 0, 1, 2 and 3.
                            Me.cob_programmspeicherplatz.Items.Add(New HlpIntInfo(i, i, False))
                        Next
                    Else
                        ' For this device type the combo offers program numbers 1 to 9999 instead
                        ' of a slot count from the configuration, and both labels read
                        ' Programm-Nr.
                        Me.lb_programm_speicher.Text = spr.translateText(104, m_ECS_Sprachkuerzel, "Programm-Nr") + ":"
                        Me.lb_programmplatz.Text = spr.translateText(104, m_ECS_Sprachkuerzel, "Programm-Nr") + ":"
                        For i As Integer = 1 To 9999
                            Me.cob_programmspeicherplatz.Items.Add(New HlpIntInfo(i, i, False))
                        Next
                    End If


                    ' Index 1 is chosen so that the default is the first numbered entry rather
                    ' than entry 0; with MaxProgramms 3 the default is slot 1. A count of one
                    ' means only entry 0 exists, and the wizard closes.
                    If Me.cob_programmspeicherplatz.Items.Count > 1 Then
                        Me.cob_programmspeicherplatz.SelectedIndex = 1
                    Else
                        System.Diagnostics.Debug.WriteLine("Me.cob_programmspeicherplatz.Items.Count: " & Me.cob_programmspeicherplatz.Items.Count)
                        MessageBox.Show(spr.translateText(3726, m_ECS_Sprachkuerzel, "Es können keine Programmplätze belegt werden") + "!", spr.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.wiz_download_FinishButtonClick(Nothing, Nothing)
                        Return

                    End If

                End If
            Catch ex As Exception
                ' Unlike the other failure paths in this handler, an exception closes with
                ' DialogResult.Cancel and bypasses the common shutdown.
                Se.Monitor.Write(ex)
                System.Diagnostics.Debug.WriteLine(ex.ToString)
                MessageBox.Show(spr.translateText(3725, m_ECS_Sprachkuerzel, "Die Anzahl der möglichen Programmplätze konnte nicht ermittelt werden") + "!", spr.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
                Return
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Copies the selected slot's label into tb_programmspeicher for the review page. The text
    ''' comes from getProgrammNrTextNachAuswahl, which ends with an exception in list mode.
    ''' </summary>
    Private Sub cob_programmspeicherplatz_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cob_programmspeicherplatz.SelectedIndexChanged
        If Not m_ctrl_initialisiert Then Exit Sub
        If Not Me.cob_programmspeicherplatz.SelectedItem Is Nothing Then
            Me.tb_programmspeicher.Text = getProgrammNrTextNachAuswahl()
        End If
    End Sub

    ''' <summary>
    ''' Keeps tb_anlagengruppe equal to the selected group. aktuelleGewaehlteOfengruppe reads the
    ''' combo itself, not this text box.
    ''' </summary>
    Private Sub cob_ofengruppen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cob_ofengruppen.SelectedIndexChanged
        If Not m_ctrl_initialisiert Then Exit Sub
        If Not Me.cob_ofengruppen.SelectedItem Is Nothing Then
            Me.tb_anlagengruppe.Text = Me.cob_ofengruppen.SelectedItem.ToString
        End If
    End Sub

    ''' <summary>
    ''' Polls one recipe upload started by starteUpload, with the bar following
    ''' RecipeDownloadProgress. While RecipeDownloadStatus equals &amp;H7FFFFFFF it only checks the
    ''' timeout; any other status ends the run. An ok status reads the recipe with leseRezeptEin,
    ''' saves it under a new number and fills Rezept. Every outcome ends with stopTimer, and the
    ''' status passed there is what m_schleifen_timer_Tick evaluates to decide on the next upload.
    ''' </summary>
    Private Sub m_upload_timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_upload_timer.Tick
        Try
            Me.pgb_upload.Value = AnwECSRegistry.RecipeDownloadProgress


            Dim spr As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
            ' Any status other than &H7FFFFFFF ends this run, so the download module is released
            ' before the status is evaluated, whether it reports ok or an error.
            If AnwECSRegistry.RecipeDownloadStatus <> &H7FFFFFFF Then
                'hier wird angenommen das nicht hängt.
                'wenn alles in ordnung


                AnwDownload.deaktiviereDownloadModulBenutzung()

                If AnwECSRegistry.RecipeDownloadStatus = AnwECSRegistry.enRecipeDownloadStatusCode.ok Then
                    Debug.WriteLine("m_upload_timer_Tick - Timer stoppt...")


                    ' The name and number come from m_upload_timer, which AnwUpload.starteUpload
                    ' received for this run. They label the result rows and select the program to
                    ' read.
                    Dim resultInfo As AnwUpload.ICLeseRezeptEinResult = Nothing

                    'Punkt gaaaaaaaanz wichtig für Statusmeldungen.
                    Dim prognamen As String = Me.m_upload_timer.Programmname
                    fg_result.addResultRow(True, spr.translateText(626, m_ECS_Sprachkuerzel, "Die Konfigurationsdaten werden geladen") + ".")
                    ' Reads the uploaded program for the selected plant and group, together with
                    ' the reference plant of that group, using the catalog given to the
                    ' constructor.
                    resultInfo = AnwUpload.leseRezeptEin(aktuelleGewaehlteAnlagenID(), _
                                        Me.m_upload_timer.Programmnr, _
                                        aktuelleGewaehlteOfengruppe, _
                                        m_ECS_Sprachkuerzel, _
                                        Me.m_ecs_export.getReferenzofenIDByGruppe(Me.aktuelleGewaehlteOfengruppe), _
                                        m_procstep_catalog)


                    Debug.WriteLine("m_upload_timer_Tick - result...")

                    If resultInfo.ProgrammImportResult = AnwRezept.enE2000RezeptImport.OK Then
                        ' Of the extended results, only the diffusion exception stops the run. The
                        ' other named variants and any further value fall through to saving.
                        If resultInfo.ExtendedResult <> AnwUpload.ICLeseRezeptEinResult.enExtResult.undefiniert Then


                            If resultInfo.ExtendedResult() = AnwUpload.ICLeseRezeptEinResult.enExtResult.ExceptionBeiAktualisiereDiffusionsabschnitteOhneZuOptimieren Then
                                fg_result.addResultRow(False, spr.translateText(616, m_ECS_Sprachkuerzel, "Das Programm konnte nicht gelesen werden") & " (Diff)!", prognamen)
                                Me.m_upload_timer.stopTimer(ProgramManagerCommon.InfECSTimer.enStatus.fehlerbeiDenDiffusionsabschnitten)

                                Return
                            ElseIf resultInfo.ExtendedResult() = AnwUpload.ICLeseRezeptEinResult.enExtResult.AufkohlprogrammMitPCOptimierung Then
                                'angeblich alles in Ordnung... hier könnte man ggf. noch mal nachfragen ob es ok ist?!
                            ElseIf resultInfo.ExtendedResult() = AnwUpload.ICLeseRezeptEinResult.enExtResult.AufkohlungsprogrammAufManuelleAbschnittszeitenEingabeGesetzt Then

                            End If
                        End If


                        Try
                            ' neuer_name is handed to speichereRezeptMitNeuerNummer and is then
                            ' used as the stored name in Rezept.
                            Dim neuer_name As String = ""
                            Dim act_result_info As AnwUpload.ICLeseRezeptEinResult = resultInfo

                            ' A False result means the recipe was not stored: Rezept stays unset
                            ' and the run ends with a failure status.
                            If Not AnwRezeptverwaltung.speichereRezeptMitNeuerNummer(act_result_info.Programm, m_ecs_export, False, neuer_name) Then
                                fg_result.addResultRow(False, spr.translateText(3780, m_ECS_Sprachkuerzel, "Das Programm konnte nicht gespeichert werden") & ".", prognamen)
                                Me.m_upload_timer.stopTimer(ProgramManagerCommon.InfECSTimer.enStatus.fehlerbeiDenDiffusionsabschnitten)
                                Return
                            End If

                            'Ok, jetzt alles abschliessende Arbeiten wegen verwaltungsdaten machen ...
                            'Reihenfolge wichtig!
                            fg_result.addResultRow(True, spr.translateText(621, m_ECS_Sprachkuerzel, "Das Rezept wurde gespeichert") + ".", prognamen)

                            fg_result.addResultRow(True, spr.translateText(602, m_ECS_Sprachkuerzel, "Alle Jobs erledigt") + ".")


                            ' Rezept takes the ID, number, label and group from the read program,
                            ' plus the new stored name and the reference plant looked up for the
                            ' program's own Anlagengruppe rather than for the combo selection.
                            m_upgeloadetes_rezept = New BralaRen.ProgramManager.ProgramManagerCommon.HlpRezeptInfo(resultInfo.Programm.ID, _
                                                                                                                neuer_name, _
                                                                                                                resultInfo.Programm.ProgrammNr, _
                                                                                                                resultInfo.Programm.ProgrammBezeichnung, _
                                                                                                                resultInfo.Programm.Anlagengruppe, _
                                                                                                                Me.m_ecs_export.getReferenzofenIDByGruppe(resultInfo.Programm.Anlagengruppe), _
                                                                                                                False)


                            ' erledigt is the status m_schleifen_timer_Tick waits for before it
                            ' moves to the next queued program or finishes.
                            Me.m_upload_timer.stopTimer(ProgramManagerCommon.InfECSTimer.enStatus.erledigt)

                        Catch ex1 As Exception
                            Se.Monitor.Write(ex1)
                            ' Any exception while saving is reported with the suffix (Sav) and
                            ' ends the run like the other read failures.
                            fg_result.addResultRow(False, spr.translateText(616, m_ECS_Sprachkuerzel, "Das Programm konnte nicht gelesen werden") & " (Sav)!", prognamen)
                            Me.m_upload_timer.stopTimer(ProgramManagerCommon.InfECSTimer.enStatus.fehlerbeiDenDiffusionsabschnitten)
                            Return

                        End Try
                    Else
                        ' A failed import is logged with its code and shown with the suffix
                        ' (Konf).
                        Se.Monitor.Msg(Se.Monitor.Type.Error, "Recipe.Upload Error: " & resultInfo.ProgrammImportResult.ToString())

                        fg_result.addResultRow(False, spr.translateText(616, m_ECS_Sprachkuerzel, "Das Programm konnte nicht gelesen werden") & " (Konf)!", Me.m_upload_timer.Programmname)
                        Me.m_upload_timer.stopTimer(ProgramManagerCommon.InfECSTimer.enStatus.fehlerbeiDenDiffusionsabschnitten)
                        Return
                    End If


                Else
                    ' A finished transfer with a status other than ok ends the run, and the result
                    ' row shows the translated text for that status code.
                    Me.m_upload_timer.stopTimer(ProgramManagerCommon.InfECSTimer.enStatus.fehlerbeiDenDiffusionsabschnitten)

                    Se.Monitor.Msg(Se.Monitor.Type.Error, "Download-Status: " & AnwECSRegistry.RecipeDownloadStatus.ToString())

                    fg_result.addResultRow(False, AnwECSRegistry.getRecipeDownloadStatusCodeText(AnwECSRegistry.RecipeDownloadStatus, m_ECS_Sprachkuerzel))

                End If
                Exit Sub
            Else

                'Timeout abgelaufen
                If Me.m_upload_timer.istTimeoutAbgelaufen Then

                    ' Only when the timeout has passed while the status is still &H7FFFFFFF is the
                    ' run abandoned: the module is released, the process is killed if it is still
                    ' running and two failure rows are added.
                    AnwDownload.deaktiviereDownloadModulBenutzung()

                    If Not Me.m_upload_Prozess Is Nothing Then
                        If Not m_upload_Prozess.HasExited() Then Me.m_upload_Prozess.Kill()
                    End If
                    Me.m_upload_timer.stopTimer(ProgramManagerCommon.InfECSTimer.enStatus.timeout)
                    fg_result.addResultRow(False, spr.translateText(648, m_ECS_Sprachkuerzel, "Timeout abgelaufen") + ".")
                    fg_result.addResultRow(False, spr.translateText(616, m_ECS_Sprachkuerzel, "Das Programm konnte nicht gelesen werden") + "!")
                    pag_resultat.FinishButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
                End If

            End If

        Catch ex As Exception
            ' Any exception while polling ends the run with OPCGeraeteFehler. The nested Try keeps
            ' a failure of the process check inside this handler, and stopTimer is called again
            ' after it in either case.
            Se.Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)

            Try

                pag_resultat.FinishButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
                Me.m_upload_timer.stopTimer(ProgramManagerCommon.InfECSTimer.enStatus.OPCGeraeteFehler)

                If Not m_upload_Prozess.HasExited Then m_upload_Prozess.Kill()
            Catch ex2 As Exception
                Se.Monitor.Write(ex)
                Debug.WriteLine(ex.ToString)
            End Try
            Me.m_upload_timer.stopTimer(ProgramManagerCommon.InfECSTimer.enStatus.OPCGeraeteFehler)
        End Try
    End Sub

    ''' <summary>
    ''' In list mode, shows the name of the selected program item in tb_programmspeicher, the same
    ''' box that slot mode fills from the slot combo.
    ''' </summary>
    Private Sub lbo_programmliste_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbo_programmliste.SelectedIndexChanged

        If Not m_ctrl_initialisiert Then Exit Sub
        If Not Me.lbo_programmliste.SelectedItem Is Nothing Then
            Me.tb_programmspeicher.Text = CType(Me.lbo_programmliste.SelectedItem, AnwUpload.ICProgrammItem).Name
        End If

    End Sub


    ''' <summary>
    ''' Handles AfterPageDisplayed despite its name. It requests the device program list only in
    ''' list mode and only while the list box is empty, so moving back and forth between pages does
    ''' not start another transfer.
    ''' </summary>
    Private Sub pag_programmliste_BeforePageDisplayed(ByVal sender As System.Object, ByVal e As DevComponents.DotNetBar.WizardPageChangeEventArgs) Handles pag_programmliste.AfterPageDisplayed

        If Me.m_auswahl_ueber_geraeteliste And Me.lbo_programmliste.Items.Count = 0 Then 'und keine Liste geladen ist.
            Me.Cursor = Cursors.WaitCursor
            Try
                If Not m_OPCConnectionKeeper Is Nothing Then
                    ' A connection failure is only logged; the list request still goes ahead.
                    m_OPCConnectionKeeper.Connect(aktuelleGewaehlteAnlagenID, aktuellGewaehlteAnlage)
                End If

            Catch ex As Exception
                Debug.WriteLine(ex.ToString)
                Se.Monitor.Write(ex)
            End Try
            System.Threading.Thread.Sleep(75)


            'Likely status is not set in the case of ThreadChunk...
            AnwECSRegistry.RecipeDownloadStatus = AnwECSRegistry.enRecipeDownloadStatusCode.unknown
            AnwECSRegistry.RecipeDownloadProgress = 0

            Debug.WriteLine("getprogdir... before ecs_recipe_download: " & CUInt(AnwECSRegistry.RecipeDownloadStatus))
            ' The download module must be free; otherwise the user is told and the dialog closes.
            If Not AnwDownload.istDownloadModulVerfuegbar(True, AnwECSRegistry.Sprachkuerzel) Then
                Me.Cursor = Cursors.Default
                Dim spr As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
                MessageBox.Show(spr.translateText(3781, m_ECS_Sprachkuerzel, "Es findet bereits eine Gerätekommunikaqtion statt") & ". " & spr.translateText(3782, m_ECS_Sprachkuerzel, "Warten Sie solange, bis diese beendet ist") & ".", spr.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.beendeAllesSoGutWieMoeglich()
                Return
            End If

            pag_programmliste.BackButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True
            pag_programmliste.NextButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True
            pag_programmliste.CancelButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto


            ' Example: a plant named Ofen "A" with ID 3 gives -GetProgDir-N:"Ofen A"-I:"3". Quotes
            ' are removed from the name so that it cannot end the quoted value early.
            Dim prozess_arg As String = "-GetProgDir-N:""" & aktuellGewaehlteAnlage().Replace("""", "") & """-I:""" & aktuelleGewaehlteAnlagenID() & """"

            ' The list is produced by an external program whose path comes from AnwECSRegistry;
            ' this dialog only watches the registry status and the process exit.
            m_progliste_Prozess = System.Diagnostics.Process.Start(AnwECSRegistry.Pfad_ECS_RecipeDownloadCMDMitDateiname, prozess_arg)
            Debug.WriteLine("prozess_arg: " & prozess_arg)
            ' The module is marked as in use after the process starts; if marking fails, it is
            ' released again.
            If Not AnwDownload.aktiviereDownloadModulBenutzung Then AnwDownload.deaktiviereDownloadModulBenutzung()
            ' The list file for this plant ID is registered for deletion on close;
            ' m_progliste_timer_Tick reads the same path.
            m_zu_loeschende_temporaere_Dateien.Add(AnwUpload.getProgrammlistenFilePfadAndName(aktuelleGewaehlteAnlagenID))
            ' Polling starts with the value 120 from RecipeDownloadTimeoutInSekunden, and the bar
            ' starts at 5 of 105.
            m_progliste_timer.startTimer(RecipeDownloadTimeoutInSekunden(), 0, "")

            Me.pgr_programmliste.Value = 5
            Me.Cursor = Cursors.Default


        End If
    End Sub

    ''' <summary>
    ''' Polls the program list transfer. The bar shows the reported progress plus 5, so 40 becomes
    ''' 45 and 100 becomes the maximum of 105. A status other than &amp;H7FFFFFFF ends polling: ok
    ''' reads the list file into lbo_programmliste, and anything else shows an error. A status still
    ''' at &amp;H7FFFFFFF is abandoned once the timeout has passed or the process has exited.
    ''' </summary>
    Private Sub m_progliste_timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_progliste_timer.Tick
        Me.pgr_programmliste.Value = AnwECSRegistry.RecipeDownloadProgress + 5

        Dim spr As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
        If AnwECSRegistry.RecipeDownloadStatus <> &H7FFFFFFF Then
            'hier wird angenommen das nicht hängt.
            'wenn alles in ordnung
            AnwDownload.deaktiviereDownloadModulBenutzung()
            m_progliste_timer.stopTimer(ProgramManagerCommon.InfECSTimer.enStatus.erledigt)

            If AnwECSRegistry.RecipeDownloadStatus = AnwECSRegistry.enRecipeDownloadStatusCode.ok Then
                ' readProgrammlisteAndFillListbox reports success as True, so fehler holds the
                ' inverted result. The path is the same one that was registered for deletion when
                ' the list was requested.
                Dim fehler As Boolean = Not AnwUpload.readProgrammlisteAndFillListbox(Me.lbo_programmliste, AnwUpload.getProgrammlistenFilePfadAndName(CType(Me.cob_anlagen.SelectedItem, HlpIntInfo).Index))
                ' After a read error Next is set to True; on success it is set to Auto.
                If fehler Then
                    MessageBox.Show(spr.translateText(615, m_ECS_Sprachkuerzel, "Das Geräteinhaltsverzeichnis konnte nicht gelesen werden") & "!", spr.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.pag_programmliste.NextButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True
                Else
                    Me.pag_programmliste.NextButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
                End If
            Else
                MessageBox.Show(spr.translateText(615, m_ECS_Sprachkuerzel, "Das Geräteinhaltsverzeichnis konnte nicht gelesen werden") & "!", spr.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.pag_programmliste.NextButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True
            End If

            Me.pag_programmliste.CancelButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
            Me.pag_resultat.FinishButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
        Else
            ' A process that has exited without changing the status is handled like a timeout, so
            ' polling ends without waiting for the full timeout.
            If Me.m_progliste_timer.istTimeoutAbgelaufen() Or m_progliste_Prozess.HasExited() Then

                AnwDownload.deaktiviereDownloadModulBenutzung()
                m_progliste_timer.stopTimer(ProgramManagerCommon.InfECSTimer.enStatus.timeout)
                MessageBox.Show(spr.translateText(648, m_ECS_Sprachkuerzel, "Timeout abgelaufen") & ". " & spr.translateText(615, m_ECS_Sprachkuerzel, "Das Geräteinhaltsverzeichnis konnte nicht gelesen werden") & "!", spr.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                If Not m_progliste_Prozess.HasExited Then m_progliste_Prozess.Kill()
                pag_programmliste.NextButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True
                pag_programmliste.FinishButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
                pag_programmliste.CancelButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto

            End If

        End If
    End Sub

    ''' <summary>
    ''' Each selection combo is enabled when its page is shown and disabled when Next is pressed, so
    ''' the choice is fixed on later pages. Going back shows the page again and enables the combo.
    ''' </summary>
    Private Sub pag_anlage_aussuchen_BeforePageDisplayed(ByVal sender As System.Object, ByVal e As DevComponents.DotNetBar.WizardCancelPageChangeEventArgs) Handles pag_anlage_aussuchen.BeforePageDisplayed
        Me.cob_anlagen.Enabled = True
    End Sub
    Private Sub pag_anlage_aussuchen_NextButtonClick(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles pag_anlage_aussuchen.NextButtonClick
        Me.cob_anlagen.Enabled = False

    End Sub
    Private Sub pag_programmplatz_BeforePageDisplayed(ByVal sender As System.Object, ByVal e As DevComponents.DotNetBar.WizardCancelPageChangeEventArgs) Handles pag_programmplatz.BeforePageDisplayed
        Me.cob_programmspeicherplatz.Enabled = True
    End Sub
    Private Sub pag_programmplatz_NextButtonClick(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles pag_programmplatz.NextButtonClick
        Me.cob_programmspeicherplatz.Enabled = False

    End Sub

    ''' <summary>
    ''' When more than one program is selected in the list, the review page is removed from the
    ''' wizard, so Next leads straight to the result page.
    ''' </summary>
    Private Sub pag_ofengruppe_AfterPageDisplayed(ByVal sender As System.Object, ByVal e As DevComponents.DotNetBar.WizardPageChangeEventArgs) Handles pag_ofengruppe.AfterPageDisplayed
        If Me.lbo_programmliste.SelectedItems.Count > 1 Then
            Me.wiz_upload.WizardPages.Remove(Me.pag_freigabe)
        End If

    End Sub
    Private Sub pag_ofengruppe_BeforePageDisplayed(ByVal sender As System.Object, ByVal e As DevComponents.DotNetBar.WizardCancelPageChangeEventArgs) Handles pag_ofengruppe.BeforePageDisplayed

        Me.cob_ofengruppen.Enabled = True


    End Sub
    Private Sub pag_ofengruppe_NextButtonClick(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles pag_ofengruppe.NextButtonClick
        Me.cob_ofengruppen.Enabled = False

    End Sub

    Private Sub tim_leseberechtigung_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tim_leseberechtigung.Tick

    End Sub

    ''' <summary>
    ''' Starts the upload run when the result page appears. In list mode the queue is built from
    ''' every selected list item; in slot mode it holds only the chosen slot. The result table is
    ''' then reset and the loop timer started with interval 125 and the value 120.
    ''' </summary>
    Private Sub pag_resultat_Displayed(ByVal sender As System.Object, ByVal e As DevComponents.DotNetBar.WizardPageChangeEventArgs) Handles pag_resultat.AfterPageDisplayed
        Me.m_program_plaetze_oder_nrs.Clear()
        If m_auswahl_ueber_geraeteliste Then
            For Each item As AnwUpload.ICProgrammItem In Me.lbo_programmliste.SelectedItems
                m_program_plaetze_oder_nrs.Add(New ICUploadProgram(item.Nr, item.Name))
            Next

        Else
            m_program_plaetze_oder_nrs.Add(New ICUploadProgram(Me.getProgrammNrNachAuswahl, Me.getProgrammNrTextNachAuswahl))
        End If

        ' Stopping the loop timer first resets any earlier run on this page before the new queue
        ' starts.
        Me.m_multiple_rezepte_schleife_timer.stopTimer(ProgramManagerCommon.InfECSTimer.enStatus.undefiniert)
        initUploadeMehrereRezepte()
        Me.m_multiple_rezepte_schleife_timer.Interval = 125
        Me.m_multiple_rezepte_schleife_timer.startTimer(120, 0, "")

    End Sub
    ''' <summary>
    ''' Initialisiert das Result-Fenster, um das Aufzeichnen von mehreren Rezepten vorzubereiten.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub initUploadeMehrereRezepte()
        ' The table mode depends on the queue length: one slot gives SingleUse, while three
        ' selected list items give Multiuse. Rezept is cleared so that only a recipe stored in
        ' this run is reported.
        fg_result.Counter = 0
        If m_program_plaetze_oder_nrs.Count = 1 Then
            fg_result.init(11, InfFGResult.enModus.SingleUse)
        Else
            fg_result.init(11, InfFGResult.enModus.Multiuse)
        End If
        fg_result.clearContent()
        pag_resultat.CancelButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
        pag_resultat.FinishButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True
        pag_resultat.BackButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True
        Me.m_upgeloadetes_rezept = Nothing
    End Sub
    ''' <summary>
    ''' oberste aus der Liste nehmen und als nächstes zurückgeben
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getNextToUpload() As ICUploadProgram
        ' Copies the front entry, updates the name label, removes the entry from the queue and
        ' refreshes the counter. On an empty queue it returns Nothing, which the first-start
        ' branch of m_schleifen_timer_Tick uses to finish.
        If m_program_plaetze_oder_nrs.Count > 0 Then
            Dim ubeu As New ICUploadProgram(m_program_plaetze_oder_nrs(0).No, m_program_plaetze_oder_nrs(0).Name)

            ' The name label is shown only when more than one list item is selected; single
            ' uploads leave it empty.
            If Me.lbo_programmliste.SelectedItems.Count > 1 Then
                Me.lb_akt_rezeptname.Text = ubeu.Name + " ..."
            Else
                Me.lb_akt_rezeptname.Text = ""
            End If

            m_program_plaetze_oder_nrs.RemoveAt(0)


            updateFortschrittsLabel()
            Return ubeu
        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' Starts one upload through AnwUpload.starteUpload, handing it the plant, the connection
    ''' keeper, the upload process and timer, the mode, the program number and name, and the
    ''' temporary file list. Only the ok code counts as started. Any other code adds a row and
    ''' returns False, after which the caller stops m_upload_timer with prozessStartFehler.
    ''' </summary>
    Private Function starteUpload(ByVal t_progno As UInt32, ByVal t_progname As String) As Boolean


        Select Case AnwUpload.starteUpload(Me.m_ECS_Sprachkuerzel, Me.aktuelleGewaehlteAnlagenID, Me.aktuellGewaehlteAnlage, Me.m_OPCConnectionKeeper, Me.m_upload_Prozess, Me.m_upload_timer, Me.m_auswahl_ueber_geraeteliste, t_progno, t_progname, m_zu_loeschende_temporaere_Dateien)
            Case AnwUpload.enstarteUploadReturnCode.ok
                Return True
            Case Else
                'ist bereits im Fehlerhandling mitbehandelt worden!
                fg_result.addResultRow(False, "Upload startet nicht!", t_progname)
                Return False
        End Select
    End Function


    ''' <summary>
    ''' ausserhalb von Timerabfrage kann der Timer einen Fehler bekommen haben,
    ''' soll das ausgewertet werden?
    ''' Dieses ist meistens genau einmalig nach Abbruch vom Prozess ein starteUploadTimer aufgerufen worden
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub doUploadTimerFehlerauswertung(ByVal t_progno As UInt32, ByVal t_progname As String)
        ' Adds a result row for a run that ended without erledigt. A passed timeout is reported
        ' first. Otherwise erledigt adds nothing, while the four listed statuses and any other
        ' status except prozessGestartet add the generic error row and a log entry. For example, a
        ' read failure stopped with fehlerbeiDenDiffusionsabschnitten falls into Case Else, so it
        ' gets this row after the specific row already added by m_upload_timer_Tick.
        Dim spr As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

        If Me.m_upload_timer.istTimeoutAbgelaufen Then
            fg_result.addResultRow(False, spr.translateText(648, m_ECS_Sprachkuerzel, "Timeout abgelaufen") + ".", t_progname)
            Se.Monitor.Msg(Se.Monitor.Type.Error, "Upload.Error.BralaRen.ProgramManager.ProgramManagerCommon.InfECSTimer.enStatus", m_upload_timer.Status.ToString(), "Timeout: " + m_upload_timer.istTimeoutAbgelaufen.ToString)
        Else
            Select Case Me.m_upload_timer.Status
                Case ProgramManagerCommon.InfECSTimer.enStatus.erledigt

                    'Irgendwas ist hier nicht in Ordnung...
                Case ProgramManagerCommon.InfECSTimer.enStatus.undefiniert, ProgramManagerCommon.InfECSTimer.enStatus.timeout, ProgramManagerCommon.InfECSTimer.enStatus.datenbankfehler, ProgramManagerCommon.InfECSTimer.enStatus.OPCGeraeteFehler
                    fg_result.addResultRow(False, spr.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") + "!", t_progname)
                    Se.Monitor.Msg(Se.Monitor.Type.Error, "Upload.Error.BralaRen.ProgramManager.ProgramManagerCommon.InfECSTimer.enStatus", m_upload_timer.Status.ToString(), "Timeout: " + m_upload_timer.istTimeoutAbgelaufen.ToString)
                Case Else

                    'hier passiert manchmal was komisches...
                    If Not (Me.m_upload_timer.Status = ProgramManagerCommon.InfECSTimer.enStatus.prozessGestartet) Then

                        fg_result.addResultRow(False, spr.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") + "!", t_progname)
                        Se.Monitor.Msg(Se.Monitor.Type.Error, "Upload.Error.BralaRen.ProgramManager.ProgramManagerCommon.InfECSTimer.enStatus", m_upload_timer.Status.ToString(), "Timeout: " + m_upload_timer.istTimeoutAbgelaufen.ToString)
                    Else
                        System.Diagnostics.Debug.WriteLine("Und hier!?")
                    End If

            End Select

        End If
    End Sub

    ''' <summary>
    ''' Shows done / total for a multi-selection in the list. For example, with 3 items selected and
    ''' 2 still queued it shows 1 / 3 right after the first is taken. With one selection the label
    ''' stays empty. The total is the current selection count of lbo_programmliste.
    ''' </summary>
    Private Sub updateFortschrittsLabel()
        Dim start_menge As Integer = Me.lbo_programmliste.SelectedItems.Count
        Dim rest_menge As Integer = m_program_plaetze_oder_nrs.Count
        If Me.lbo_programmliste.SelectedItems.Count > 1 Then
            Me.lb_rezeptstatus.Text = (start_menge - rest_menge).ToString() + " / " + start_menge.ToString()
        Else
            lb_rezeptstatus.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Drives the upload queue from the status of m_upload_timer. Undefiniert starts the first
    ''' entry, erledigt starts the next entry or finishes on an empty queue, and prozessGestartet
    ''' waits. Every other status is evaluated by doUploadTimerFehlerauswertung, after which the
    ''' next entry starts or the run finishes. Finishing stops this timer with erledigt and sets the
    ''' Finish button to Auto.
    ''' </summary>
    Private Sub m_schleifen_timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_multiple_rezepte_schleife_timer.Tick

        Dim spr As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

        ' The constructor stopped m_upload_timer with undefiniert, so the first tick after the
        ' result page appears lands here.
        If m_upload_timer.Status = ProgramManagerCommon.InfECSTimer.enStatus.undefiniert Then
            System.Diagnostics.Debug.WriteLine("Der Erste! Oder Startet nicht")

            fg_result.addResultRow(True, spr.translateText(618, m_ECS_Sprachkuerzel, "Das Programm wird vom Gerät gelesen") & ".")

            'annahme erster!
            Dim ubeu As ICUploadProgram = getNextToUpload()
            ' An empty queue, such as a list-mode run with no selected item, finishes at once
            ' without starting any upload.
            If ubeu Is Nothing Then
                m_multiple_rezepte_schleife_timer.stopTimer(ProgramManagerCommon.InfECSTimer.enStatus.erledigt)
                pag_resultat.FinishButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
                Return
            End If
            If Not starteUpload(ubeu.No, ubeu.Name) Then
                ' A failed start stops m_upload_timer with prozessStartFehler, a status that none
                ' of the branches here names, so a later tick handles it in the error branch.
                m_upload_timer.stopTimer(ProgramManagerCommon.InfECSTimer.enStatus.prozessStartFehler)
            Else
                'timer wird sowieso durch starteUpload GESTARTET
            End If
            Return
        ElseIf m_upload_timer.Status = ProgramManagerCommon.InfECSTimer.enStatus.erledigt Then

            'Fall 1 ok aber letzter...
            If m_program_plaetze_oder_nrs.Count = 0 Then
                'aha ok aber ENDE!
                System.Diagnostics.Debug.WriteLine("ok aber Ende")
                'Durchlauf fertig - Ende
                m_multiple_rezepte_schleife_timer.stopTimer(ProgramManagerCommon.InfECSTimer.enStatus.erledigt)
                pag_resultat.FinishButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto

            Else
                'Durchlauf fertig aber es gibt noch andere
                'aha starte neuen
                System.Diagnostics.Debug.WriteLine("Fertig und der nächste!")
                ' The queue is known to be non-empty here, so getNextToUpload returns an entry.
                Dim ubeu As ICUploadProgram = getNextToUpload()
                If Not starteUpload(ubeu.No, ubeu.Name) Then
                    m_upload_timer.stopTimer(ProgramManagerCommon.InfECSTimer.enStatus.prozessStartFehler)
                Else
                    'timer wird sowieso durch starteUpload GESTARTET
                End If
                Return
            End If

        ElseIf m_upload_timer.Status = ProgramManagerCommon.InfECSTimer.enStatus.prozessGestartet Then
            'Fall 2 noch nicht abgeschlossen
            Return
        Else

            'Fall 3 Fehler
            'aha mach innen at mal fehlerauswertung und entscheide dann hier wann der nächste gestartet wird...
            If m_program_plaetze_oder_nrs.Count = 0 Then
                'ahs letzer Fehler
                System.Diagnostics.Debug.WriteLine("Fehler und Ende")
                ' The evaluation runs first, while m_upload_timer still carries the number, name
                ' and status of the failed run.
                doUploadTimerFehlerauswertung(Me.m_upload_timer.Programmnr, Me.m_upload_timer.Programmname)
                'Durchlauf fertig - Ende
                m_multiple_rezepte_schleife_timer.stopTimer(ProgramManagerCommon.InfECSTimer.enStatus.erledigt)
                pag_resultat.FinishButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto

            Else
                'war ein Fehler aber es gibt noch andere
                'aha mach innen at mal fehlerauswertung und entscheide dann hier wann der nächste gestartet wird...
                System.Diagnostics.Debug.WriteLine("Fehler... der nächste!")
                ' The evaluation must come before starteUpload, which is handed m_upload_timer for
                ' the next run; until then the timer still describes the failed run.
                doUploadTimerFehlerauswertung(Me.m_upload_timer.Programmnr, Me.m_upload_timer.Programmname)

                Dim ubeu As ICUploadProgram = getNextToUpload()
                If Not starteUpload(ubeu.No, ubeu.Name) Then
                    m_upload_timer.stopTimer(ProgramManagerCommon.InfECSTimer.enStatus.prozessStartFehler)
                Else
                    'timer wird sowieso durch starteUpload GESTARTET
                End If
                Return
            End If

        End If
    End Sub



    ''' <summary>
    ''' Immutable pair of program number and name for one queued upload. In slot mode the number is
    ''' the slot or program number chosen in the combo; in list mode it is the Nr of a selected list
    ''' item.
    ''' </summary>
    Public Class ICUploadProgram

        Private _no As UInt32
        Private _name As String = ""

        Public Sub New(ByVal p_no As UInt32, ByVal p_name As String)
            _no = p_no
            _name = p_name
        End Sub

        Public ReadOnly Property No() As UInt32
            Get
                Return _no
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return _name
            End Get
        End Property
    End Class


End Class
