' Runs a wizard that reads the current operating program from a plant controller, lets the user
' edit it in my_editor, requires an explicit release, downloads it, and then reads it back for
' comparison. Progress is tracked in m_status. Each of the three polling timers acts only in its
' own status, and FormClosing refuses to close while any of those three statuses is active.
' Startup failures in the constructor do not throw. They set the two close flags, and Load then
' closes the form. The form passes itself to the AnwDownload routines and implements
' InfAnwendungsstatus, so status changes can come back through setzteAnwendungsstatus1.
Imports CalleBex
Imports CalleBexTypes
Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports BralaRen.ProgramManager.CtrlRecipeSelection.AnwDownload.DownloadStatus
Imports DORDANOR2000.OPCConnectionKeeper
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.CtrlRecipeSelection
Imports DevComponents.DotNetBar

''' <summary>
''' Ribbon form that hosts the wizard. It implements the recipe editor callbacks: both status
''' callbacks are empty here, and UserLoginLevel exposes the logged-in level. It also implements the
''' status setter used by the transfer routines.
''' </summary>
Public Class frmMain : Inherits DevComponents.DotNetBar.Office2007RibbonForm
    Implements InfRezeptEditorEvents
    Implements InfAnwendungsstatus

    ''' <summary>
    ''' Process handles for the external upload and download runs. They are kept here so that every
    ''' AnwDownload call, including beendeAnwendung on finish or cancel, works on the same objects.
    ''' </summary>
    Private m_upload_Prozess As Diagnostics.Process
    Private m_download_Prozess As Diagnostics.Process
    Private m_own_maximal_timeout As Double = 120 'sek möglich.

    Private m_opc_connection_keeper_info As New HlpOPCConnectInfo
    ''' <summary>
    ''' Temporary files collected by the upload and download calls. The list is handed to
    ''' beendeAnwendung when the wizard finishes or is cancelled.
    ''' </summary>
    Private m_zu_loeschende_temporaere_Dateien As New List(Of String)

    ''' <summary>
    ''' XML export of the edited recipe, taken when the download starts. The comparison tick reuses
    ''' it so the program read back can be checked against what was sent.
    ''' </summary>
    Private m_xml_rezept_editorExport As String = ""
    ''' <summary>
    ''' Starts True. It is passed to the status helper and to DownloadStarten, and
    ''' tim_fernbedienung_Tick chooses its branch by it.
    ''' </summary>
    Private m_fernbedienung_sperren As Boolean = True

    ''' <summary>
    ''' When True, FormClosing skips both the busy-status check and the confirmation prompt. It is
    ''' set on every failure path and on Finish, so the application can close without asking.
    ''' </summary>
    Private m_keine_Nachfrage_fuer_Anwendung_schliessen As Boolean = False
    ''' <summary>
    ''' Set by any startup or licence failure. Load closes the form at once when it is set, and the
    ''' upload button stops after its checks when it is set.
    ''' </summary>
    Private m_beende_die_Anwendung_sobald_wie_moeglich As Boolean = False

    ''' <summary>
    ''' Decides which timer tick does any work and whether closing is refused. It changes only
    ''' through setzteAnwendungsstatus, or through setzteAnwendungsstatus1, which forwards to it.
    ''' </summary>
    Private m_status As AnwDownload.DownloadStatus = AnwDownload.DownloadStatus.Uploadstart


    Private m_anlage_name As String = ""
    Private m_anlage_nr As Integer = 0

    Private m_DORDANOR_is_initialized As Boolean = False

    ''' <summary>
    ''' Refreshed by UpdateCurrentUser in the login handler and before each download tick.
    ''' UserLoginLevel and the user name sent with the download are read from it.
    ''' </summary>
    Private m_DORDANOR_CurUserData As Type_CurrentUser
    Private m_CalleBex As cLoginLevel
    ''' <summary>
    ''' Declared WithEvents so that its LoginStatus event reaches m_cLoginLevelInfo_LoginStatus.
    ''' </summary>
    Private WithEvents m_CalleBexInfo As cLoginLevelInfo


    '*********************************
    ' Meta Daten des Rezeptverzeichnisses 
    '*********************************
    Private m_prog_nr As Integer = 0
    Private m_prog_name As String = ""

    ''' <summary>
    ''' Filled by leseAnlagenUndRezepteEin when upload starts. It is then used to validate the
    ''' procstep catalog and to perform the download.
    ''' </summary>
    Friend m_DORDANOR_Export As New AnwECSExport

    '*********************************
    ' member variable
    '*********************************
    Private m_sdt_procstep_catalog As New XMLProcstepCatalog

#Region "Properties"
    ''' <summary>
    ''' The plant name and number used by upload and download are written only through these two
    ''' properties, so they must be set before starteEmpfangen runs.
    ''' </summary>
    Public Property AnlagenName() As String
        Get
            Return m_anlage_name
        End Get
        Set(ByVal Value As String)
            m_anlage_name = Value
        End Set
    End Property

    Public Property AnlagenNr() As Integer
        Get
            Return m_anlage_nr
        End Get
        Set(ByVal value As Integer)
            m_anlage_nr = value
        End Set
    End Property

    Public ReadOnly Property UploadProzess() As Diagnostics.Process
        Get
            Return m_upload_Prozess
        End Get
    End Property

    Public ReadOnly Property DownloadProzess() As Diagnostics.Process
        Get
            Return m_download_Prozess
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Does the setup in a fixed order: single-instance check, login classes, registry keys,
    ''' language database, then controls. A failure in any step after the instance check only shows
    ''' a message and sets both close flags, and Load then closes the form.
    ''' </summary>
    Public Sub New()
        MyBase.new()
        ' If another process of either name is running, the End statement terminates the whole
        ' application immediately, before any control exists.
        If Not HlpFrmMain.IsAnotherInstanceRunning("LorviRex") Then
            If Not HlpFrmMain.IsAnotherInstanceRunning("SeldaTix") Then
                System.Windows.Forms.Application.EnableVisualStyles()
                Se.Monitor.Initialize()
            Else
                End
            End If
        Else
            End
        End If

        '**** Neues Login-Level-Konpzept  ****
        Try
            ' If either login class cannot be created, a message is shown and the form is marked
            ' to close without asking.
            m_CalleBexInfo = New cLoginLevelInfoClass
            m_CalleBex = New cLoginLevelClass
        Catch ex As Exception
            Diagnostics.Debug.WriteLine(ex.ToString)
            MessageBox.Show("VB-CLASS_ID error!?", "Unexpected error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_keine_Nachfrage_fuer_Anwendung_schliessen = True
            m_beende_die_Anwendung_sobald_wie_moeglich = True
        End Try
        '**** Vorbereitungen für die Registry für die gesamte Rezeptverwaltung vornehmend *****
        Try
            Dim error_source As String = ""
            ' error_source is added to the message so the user sees which registry access failed.
            If Not AnwECSRegistry.initRegistryKeysFuerRezeptverwaltung(error_source) Then
                MessageBox.Show("You have no access to the Windows Registry database! (" & error_source & ")", "Unexpected error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                m_beende_die_Anwendung_sobald_wie_moeglich = True
            End If
        Catch ex As Exception
            Se.Monitor.Write(ex)
            Diagnostics.Debug.WriteLine(ex.ToString)
            m_keine_Nachfrage_fuer_Anwendung_schliessen = True
            m_beende_die_Anwendung_sobald_wie_moeglich = True
        End Try
        Try
            ' A Nothing instance and a thrown exception are handled separately, but both show a
            ' message and mark the form to close.
            Dim sprach_z As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
            If sprach_z Is Nothing Then
                Se.Monitor.Msg(Se.Monitor.Type.ErrorMsg, "The DORDANOR-Language-Database of this application is not available! (" & AnwECSRegistry.getSprachMDBDateiname & ")")
                MessageBox.Show("The DORDANOR-Language-Database of this application is not available!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                m_beende_die_Anwendung_sobald_wie_moeglich = True
            End If
        Catch ex As Exception
            Se.Monitor.Write(ex)
            MessageBox.Show("The DORDANOR-Language-Database of this application is not available! (" & AnwECSRegistry.getSprachMDBDateiname & ")", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_keine_Nachfrage_fuer_Anwendung_schliessen = True
            m_beende_die_Anwendung_sobald_wie_moeglich = True
        End Try

        Try
            Call InitializeComponent()

            ' The timer is stopped right after it is created. Load stops and disables it again.
            tim_leseberechtigung.Stop()

        Catch ex As Exception
            Se.Monitor.Write(ex)
            MessageBox.Show(ex.ToString, "Unexpected error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_keine_Nachfrage_fuer_Anwendung_schliessen = True
            m_beende_die_Anwendung_sobald_wie_moeglich = True
            Exit Sub
        End Try

        Debug.WriteLine("4) " & DateTime.Now.Minute & ":" & DateTime.Now.Second & ":" & DateTime.Now.Millisecond)

    End Sub

    ''' <summary>
    ''' Closes at once if the constructor flagged a failure. Otherwise it installs files, prepares
    ''' controls and language, applies login rights, and sets the status to Uploadstart. Any
    ''' unexpected error aborts the transfer and runs the cancel routine.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sprach_z As ECS_Sprachzugriff
        Try
            If m_beende_die_Anwendung_sobald_wie_moeglich Then
                Me.Close()
                Exit Sub
            End If
            sprach_z = ECS_Sprachzugriff.getInstance
            ' If the required directories and files cannot be created, the close prompt is
            ' suppressed and a close is requested.
            If Not AnwInstallation.installiereAnwendungUndSimulation Then
                MessageBox.Show(sprach_z.translateText(3700, AnwECSRegistry.Sprachkuerzel, "Die Rechte reichen nicht aus,") & " " & sprach_z.translateText(3701, AnwECSRegistry.Sprachkuerzel, "um die notwendigen Verzeichnisse und Dateien zu erzeugen") & "!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                Me.Close()
            End If
            HlpFrmMain.initControls(Me)

            HlpFrmMain.changeSprache(Me)

            ' Setting TopMost on and then off brings the window to the front without keeping it
            ' above other windows.
            Me.TopMost = True
            Me.TopMost = False

            tim_leseberechtigung.Enabled = False
            tim_leseberechtigung.Stop()

            Try 'Korrektheit der Bedienerrechte prüfen und die Berechtigung bei Bedarf (Gruppenwechsel) neu einstellen
                ' Applies the login rights through the same handler as the LoginStatus event,
                ' which enables or disables the wizard.
                initDORDANORBenutzerRechte()
            Catch ex As Exception
                Se.Monitor.Write(ex)
                Diagnostics.Debug.WriteLine(ex.ToString)
                m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                m_beende_die_Anwendung_sobald_wie_moeglich = True
                Me.Close()
                Exit Sub
            End Try

            If m_beende_die_Anwendung_sobald_wie_moeglich = True Then Exit Sub

            ' Clears any close request left in the registry, so that tim_fernbedienung_Tick does
            ' not act on an old request.
            AnwECSRegistry.BetriebsprogrammAendernSchliessen = False

            ' The upload itself does not begin here. It waits until bt_upload_starten is clicked.
            setzteAnwendungsstatus(AnwDownload.DownloadStatus.Uploadstart)

        Catch ex As Exception
            Diagnostics.Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            MessageBox.Show(ex.ToString, "Critical Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_keine_Nachfrage_fuer_Anwendung_schliessen = True
            setzteAnwendungsstatus(AnwDownload.DownloadStatus.AbgebrocheneUebertragung)
            ' The status is set to aborted before the cancel routine runs, and that routine ends
            ' the processes and timers and then closes the form.
            wiz_betriebprogramm_CancelButtonClick(sender, Nothing)
            Exit Sub
        End Try


    End Sub

    ''' <summary>
    ''' Runs the checks in order: dongle and licence, required files, plant and recipe data,
    ''' procstep catalog, plant parameters. Only after all of them pass does it call
    ''' starteEmpfangen. Each failure shows a message and stops.
    ''' </summary>
    Private Sub bt_upload_starten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_upload_starten.Click
        Dim sprach_z As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        Try
            AnwECSRegistry.AnlagensteuerungDownloadInProgress = True

            Dim Query As New CLS_SWModuleQuery
            ' Zero is passed as the OEM mask to the dongle query.
            Dim dwOemMask As UInt32 = &H0

            ' Query dongle and modules
            If Query.Query(dwOemMask) Then
                ' Check for purchase of a module 'Online recipe download'
                If Not Query.CheckModule(CLS_SWModuleQuery.ENUM_ApplicationBit.SB_Online_Recipe_Download) Then
                    MessageBox.Show(sprach_z.translateText(3604, AnwECSRegistry.Sprachkuerzel, "Keine gültige Lizenz") & "!", sprach_z.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                    m_beende_die_Anwendung_sobald_wie_moeglich = True
                    Exit Sub
                End If
            Else
                MessageBox.Show(sprach_z.translateText(3605, AnwECSRegistry.Sprachkuerzel, "Kein Dongle vorhanden, oder ein ungültiger Dongle") & "!", sprach_z.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                m_beende_die_Anwendung_sobald_wie_moeglich = True
                Me.Close()
                Exit Sub
            End If

        Catch ex As Exception
            Se.Monitor.Write(ex)
            Diagnostics.Debug.WriteLine(ex.ToString)
            Me.Close()
            Exit Sub
        End Try

        If m_beende_die_Anwendung_sobald_wie_moeglich Then Exit Sub

        If Not pruefeObAlleNotwendigenFilesExistierenUndBereiteSchliessenDerAnwendungVor() Then
            Exit Sub
        End If

        Try
            ' Any result other than RezeptAnlageLoadOK closes the form and ends the monitor.
            If Not AnwRezeptverwaltung.leseAnlagenUndRezepteEin(m_DORDANOR_Export, False, False, my_editor, Nothing, Nothing) = AnwRezeptverwaltung.enFillRezeptverwaltung.RezeptAnlageLoadOK Then
                MessageBox.Show(sprach_z.translateText(4660, AnwECSRegistry.Sprachkuerzel, "Error while reading Unit-configuration and programms") & "!", sprach_z.translateText(1813, AnwECSRegistry.Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Close()
                Se.Monitor.Terminate()
                Exit Sub
            End If

            Try
                ' If the catalog cannot be read, this is only logged and the upload continues. If
                ' it is read, procsteps that fail the check against the loaded configuration are
                ' invalidated.
                m_sdt_procstep_catalog = New XMLProcstepCatalog
                If Not m_sdt_procstep_catalog.readCatalog(XMLProcstepCatalog.StandardPathAndFilename) Then
                    Debug.WriteLine("readCatalog -> fehlgeschlagen")
                Else
                    Dim count_procstep_inv_changes As UInt16 = m_sdt_procstep_catalog.invalidateAllProcstepsIfCheckRegardingConfigFails(m_DORDANOR_Export)
                End If

            Catch ex As Exception
                Se.Monitor.Write(ex)
                Diagnostics.Debug.WriteLine(ex.ToString)
            End Try

            Debug.WriteLine("7) " & DateTime.Now.Minute & ":" & DateTime.Now.Second & ":" & DateTime.Now.Millisecond)

            ' If the plant parameters cannot be read, the transfer is marked aborted and the form
            ' closes without a prompt.
            If Not HlpFrmMain.getECSAnlagenParameter(Me) Then
                setzteAnwendungsstatus(AnwDownload.DownloadStatus.AbgebrocheneUebertragung)
                m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                MessageBox.Show(sprach_z.translateText(17, AnwECSRegistry.Sprachkuerzel, "Die Parameter für die Anlagensteuerung konnten nicht ausgelesen werden") & ".", sprach_z.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Close()
                Se.Monitor.Terminate()
                Exit Sub
            End If

        Catch ex As Exception
            Se.Monitor.Write(ex)
            MessageBox.Show(ex.ToString, "Critical Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Diagnostics.Debug.WriteLine(ex.ToString)
            Me.Close()
            Se.Monitor.Terminate()
            Exit Sub
        End Try


        Me.Cursor = System.Windows.Forms.Cursors.Default

        starteEmpfangen()
        Debug.WriteLine("Editor NurLesemodus: " & my_editor.NurLesemodus & ", enabled: " & my_editor.Enabled)
    End Sub


    ''' <summary>
    ''' Forwards to the editor's size handler so the tab layout is worked out at the form's final
    ''' size once it is visible.
    ''' </summary>
    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Call my_editor.tab_ctrl_SizeChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Handles three cases. With the no-prompt flag set, closing goes ahead. During download
    ''' feedback, upload or comparison, closing is refused. Otherwise a user close asks for
    ''' confirmation, and the monitor is ended.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        If m_keine_Nachfrage_fuer_Anwendung_schliessen Then
            'nichts machen, auf alle legitimen Fälle wird so reagiert, als seien alle individuellen Aufforderungen zum Schliessen der Anwendung schon erfolgt
        ElseIf m_status = AnwDownload.DownloadStatus.SchreibstartRueckmeldung Or m_status = AnwDownload.DownloadStatus.UploadAktiv Or m_status = AnwDownload.DownloadStatus.RezeptVedgleichAktiv Then
            e.Cancel = True
            Debug.WriteLine("Falscher Status: " & CByte(m_status))
        Else
            Dim sprach_z As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()


            If Not m_keine_Nachfrage_fuer_Anwendung_schliessen Then

                ' Only a user close asks for confirmation. Closes for other reasons, such as a
                ' system shutdown, go ahead without asking.
                If e.CloseReason = CloseReason.UserClosing Then
                    ' Corrects the combobox selection before the dialog takes focus, and the focus
                    ' is restored afterwards.
                    my_editor.korrigiereSelektionBeiComboboxFokus()

                    If MessageBox.Show(sprach_z.translateText(53, AnwECSRegistry.Sprachkuerzel, "Wollen Sie die Anwendung wirklich beenden") & "?", sprach_z.translateText(50, AnwECSRegistry.Sprachkuerzel, "Anwendung beenden"), System.Windows.Forms.MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then e.Cancel = True
                    my_editor.stelleFokusWiederHer()
                End If
            End If


            Try

            Catch ex As Exception
                Se.Monitor.Write(ex)
            End Try

            Try
                ' Any error from ending the monitor is swallowed, so it cannot block the close.
                Se.Monitor.Terminate()
            Catch ex As Exception

            End Try
        End If
    End Sub

#Region "unterprogramme_undfunktionen_fuer_upload"

    ''' <summary>
    ''' Ends the processes, timers and temporary files, then closes with OK and no confirmation
    ''' prompt.
    ''' </summary>
    Private Sub wiz_betriebprogramm_FinishButtonClick(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles wiz_betriebprogramm.FinishButtonClick
        AnwDownload.beendeAnwendung(m_download_Prozess, m_upload_Prozess, tim_senden, tim_empfangen, m_zu_loeschende_temporaere_Dateien, Nothing)
        m_keine_Nachfrage_fuer_Anwendung_schliessen = True
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Does the same cleanup as Finish but does not set the no-prompt flag. A user cancel is
    ''' therefore still confirmed in FormClosing, while every caller in this form sets the flag
    ''' first.
    ''' </summary>
    Private Sub wiz_betriebprogramm_CancelButtonClick(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles wiz_betriebprogramm.CancelButtonClick
        AnwDownload.beendeAnwendung(m_download_Prozess, m_upload_Prozess, tim_senden, tim_empfangen, m_zu_loeschende_temporaere_Dateien, Nothing)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Keeps a local copy for the timer and close checks, and lets the helper update the UI using
    ''' the remote-lock flag.
    ''' </summary>
    Private Sub setzteAnwendungsstatus(ByVal new_anw_status As AnwDownload.DownloadStatus)
        m_status = new_anw_status

        HlpFrmMain.setzteAnwendungsstatus(new_anw_status, Me, m_fernbedienung_sperren)
    End Sub

    Private Sub starteEmpfangen()
        Dim sptach_z As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

        ' Clears the status grid and stops the receive timer before UploadStarten is given that
        ' timer. The progress bar starts at 15.
        fg_status_betriebsprogramm_laden.clearContent()

        tim_empfangen.Stop()
        pgb_upload.Value = 15
        Call AnwDownload.UploadStarten(fg_status_betriebsprogramm_laden, 0, m_zu_loeschende_temporaere_Dateien, m_upload_Prozess, tim_empfangen, pag1_betriebsprogramm_laden, m_anlage_nr, m_anlage_name, Me, False, 0UI, "", False)
    End Sub

    ''' <summary>
    ''' Acts only while the status is UploadAktiv. It passes my_editor and the catalog, so the
    ''' program read is shown in the editor.
    ''' </summary>
    Private Sub tim_empfangen_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tim_empfangen.Tick
        If m_status = AnwDownload.DownloadStatus.UploadAktiv Then
            Call AnwDownload.UploadTimerTick(pgb_upload, m_anlage_nr, m_zu_loeschende_temporaere_Dateien, 0, Nothing, True, fg_status_betriebsprogramm_laden, m_upload_Prozess, tim_empfangen, Nothing, pag1_betriebsprogramm_laden, Me, my_editor, m_sdt_procstep_catalog, True, False, m_prog_nr, m_prog_name)
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Empty implementation. Status events from the editor are ignored here.
    ''' </summary>
    Public Sub aktualisiereStatus(ByVal status As AnwECSRegistry.enAnwStatus, ByVal RezeptDatenWurdenGeaendert As Boolean, ByRef p_recipe As AnwRezept) Implements InfRezeptEditorEvents.aktualisiereStatus

    End Sub

    Public Sub updateStatuslleiste(ByVal rezept_no As String, ByVal rezept_name As String) Implements InfRezeptEditorEvents.updateStatuslleiste

    End Sub



    ''' <summary>
    ''' Setting the button to Auto re-enables Next on the release page. Entering that page sets it
    ''' to False, so the user must click release every time before moving on to the download page.
    ''' </summary>
    Private Sub bt_freigabe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_freigabe.Click
        pag3_download_freigeben.NextButtonEnabled = eWizardButtonState.Auto
    End Sub

    Private Sub pag3_download_freigeben_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pag3_download_freigeben.Enter
        pag3_download_freigeben.NextButtonEnabled = eWizardButtonState.False
    End Sub

    ''' <summary>
    ''' Checks the files, exports the edited recipe to XML, and, unless the registry allows
    ''' downloads while the plant runs, requires the plant to be in End or Reset state. It then
    ''' builds the program info and starts the download.
    ''' </summary>
    Private Sub bt_download_starten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_download_starten.Click
        If Not pruefeObAlleNotwendigenFilesExistierenUndBereiteSchliessenDerAnwendungVor() Then
            Exit Sub
        End If

        m_xml_rezept_editorExport = my_editor.rezept_als_XML_exportieren(m_prog_nr, m_prog_name)
        If (Not AnwECSRegistry.allowRecipeDownloadToOperatingProgramIfUnitStateIsSomethingLikeRunning) Then
            If Not AnwGeraeteConnection.istAnlagenStatusAufEndeOderResetPruefen(m_anlage_nr) Then
                Dim sprach_z As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
                MessageBox.Show(sprach_z.translateText(4662, AnwECSRegistry.Sprachkuerzel, "Der Anlagenstatus erlaubt es im Moment nicht, ein Programm an die Anlage zu senden") & "!", sprach_z.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If

        Diagnostics.Debug.WriteLine("*** bt_download_starten_Click -> ProgNr: " & m_prog_nr & ", ProgName: " & m_prog_name)
        ' CType to UInt32 throws an OverflowException if m_prog_nr is negative.
        Dim download_info As New AnwDownload.ICProgramInfo(m_anlage_name, m_anlage_nr, CType(m_prog_nr, UInt32), m_prog_name, Nothing, m_xml_rezept_editorExport, 0, False, my_editor.ProgrammAnlagengruppe)

        AnwDownload.DownloadStarten(download_info, tim_senden, fg_status_download, m_DORDANOR_Export, m_download_Prozess, m_zu_loeschende_temporaere_Dateien, pag4_download, pgr_download, m_fernbedienung_sperren, Me.bt_download_starten, Me, True, Nothing, False)

    End Sub

    ''' <summary>
    ''' Acts only while the status is SchreibstartRueckmeldung. The user data is refreshed first so
    ''' that the current user name is sent with the download.
    ''' </summary>
    Private Sub tim_senden_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tim_senden.Tick
        If m_status = AnwDownload.DownloadStatus.SchreibstartRueckmeldung Then
            ' Aktualisiert die Informationen über den Aktuellen User
            m_CalleBex.UpdateCurrentUser(m_DORDANOR_CurUserData)

            ' tim_empfang_vergleich is handed over here for the read-back that compares the sent
            ' program.
            AnwDownload.DownloadTimerTickMitUploadVergleichStartenBeiErfolg(pgr_download, tim_senden, fg_status_download, m_download_Prozess, 0, m_zu_loeschende_temporaere_Dateien, m_upload_Prozess, tim_empfang_vergleich, Nothing, pag4_download, m_anlage_nr, m_anlage_name, Me, m_prog_nr, m_prog_name, False, True, m_DORDANOR_CurUserData.UserName, False)
        End If
    End Sub

    Private Sub tim_empfang_vergleich_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tim_empfang_vergleich.Tick
        ' The upload page's progress bar is reset on every tick, whatever the status.
        pgb_upload.Value = 0
        If m_status = AnwDownload.DownloadStatus.RezeptVedgleichAktiv Then
            ' Passes the exported XML, no editor and -1 as the program number, so the program read
            ' back is compared against what was sent rather than loaded into the editor.
            AnwDownload.UploadTimerTick(pgr_download, m_anlage_nr, m_zu_loeschende_temporaere_Dateien, 0, m_xml_rezept_editorExport, True, fg_status_download, m_upload_Prozess, tim_empfang_vergleich, Nothing, pag4_download, Me, Nothing, m_sdt_procstep_catalog, False, False, -1, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' When the remote lock is off, it watches the registry close request. When the lock is on, it
    ''' only logs a configured remote-control plant.
    ''' </summary>
    Private Sub tim_fernbedienung_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tim_fernbedienung.Tick
        If Not m_fernbedienung_sperren Then
            Dim sprach_z As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()


            Try
                ' The request is cleared before aborting, so one request leads to exactly one
                ' cancel.
                If AnwECSRegistry.BetriebsprogrammAendernSchliessen Then
                    Diagnostics.Debug.WriteLine("--- BetriebsprogrammAendernSchliessen --- entry")
                    AnwECSRegistry.BetriebsprogrammAendernSchliessen = False
                    setzteAnwendungsstatus(AnwDownload.DownloadStatus.AbgebrocheneUebertragung)
                    Diagnostics.Debug.WriteLine("--- BetriebsprogrammAendernSchliessen --- after state")
                    m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                    wiz_betriebprogramm_CancelButtonClick(Nothing, Nothing)
                    Diagnostics.Debug.WriteLine("--- BetriebsprogrammAendernSchliessen --- after done")
                    Exit Sub
                End If
            Catch ex As Exception
                Se.Monitor.Write(ex)
                Diagnostics.Debug.WriteLine(ex.ToString)
                m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                wiz_betriebprogramm_CancelButtonClick(Nothing, Nothing)
                Exit Sub
            End Try
        Else


            Try

                ' Not binds more loosely than =, so this logs only when the number is not 0 and
                ' the name is not empty. For example, number 3 with name "" logs nothing.
                If Not AnwECSRegistry.AnlagenNrFuerBetriebsprogrammAnlagenbedienungsFernsteuerung = 0 And Not AnwECSRegistry.AnlagenNameFuerBetriebsprogrammAnlagenbedienungsFernsteuerung = "" Then
                    Diagnostics.Debug.WriteLine("tim_fernbedienung_Tick: NICHT FREIGEGEBEN!!! " & AnwECSRegistry.AnlagenNrFuerBetriebsprogrammAnlagenbedienungsFernsteuerung & ", " & AnwECSRegistry.AnlagenNameFuerBetriebsprogrammAnlagenbedienungsFernsteuerung)
                End If
            Catch ex As Exception
                Se.Monitor.Write(ex)
                Diagnostics.Debug.WriteLine(ex.ToString)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Forwards the interface call to the private setter, which updates both m_status and the UI.
    ''' </summary>
    Public Sub setzteAnwendungsstatus1(ByVal status As AnwDownload.DownloadStatus) Implements InfAnwendungsstatus.setzteAnwendungsstatus
        Call setzteAnwendungsstatus(status)
    End Sub


    ''' <summary>
    ''' Adds one hint row each time the page is about to be shown.
    ''' </summary>
    Private Sub pag4_download_BeforePageDisplayed(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.WizardCancelPageChangeEventArgs) Handles pag4_download.BeforePageDisplayed
        Dim sprach_z As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        fg_status_download.addResultRow(True, sprach_z.translateText(636, AnwECSRegistry.Sprachkuerzel, "Mit der Taste 'Download starten' wird das Rezept ins Gerät gesendet") & ".")
    End Sub

    Private Sub tim_leseberechtigung_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tim_leseberechtigung.Tick
        Throw New Exception("Dat ma überdenken")
    End Sub

    ''' <summary>
    ''' The user's rights at start: the login state is read and applied as on a LoginStatus event.
    ''' </summary>
    Private Sub initDORDANORBenutzerRechte()
        ' The handler never reads enuStatus, so the value passed here only satisfies the
        ' signature.
        m_cLoginLevelInfo_LoginStatus(LLEVENTCONST.TIMER_TICKED)
    End Sub

    ''' <summary>
    ''' The wizard is enabled only when UpdateCurrentUser succeeds, a user is logged in, and
    ''' APP_Online is neither DISABLED nor INVISIBLE. Every other outcome, including an exception,
    ''' disables it.
    ''' </summary>
    Private Sub m_cLoginLevelInfo_LoginStatus(ByRef enuStatus As LLEVENTCONST) Handles m_CalleBexInfo.LoginStatus
        Debug.WriteLine("Event -> m_cLoginLevelInfo_LoginStatus")
        Try


            If m_CalleBex.UpdateCurrentUser(m_DORDANOR_CurUserData) Then

                If Not m_DORDANOR_CurUserData.UserLoggedIn = 0 Then
                    If m_CalleBex.Status("APP_Online", -1) = LLOBJSTATUS.DISABLED Or _
                    m_CalleBex.Status("APP_Online", -1) = LLOBJSTATUS.INVISIBLE Then
                        Me.wiz_betriebprogramm.Enabled = False
                    Else
                        Me.wiz_betriebprogramm.Enabled = True
                    End If
                Else
                    Me.wiz_betriebprogramm.Enabled = False

                End If
            Else
                Me.wiz_betriebprogramm.Enabled = False
            End If
        Catch ex As Exception
            Diagnostics.Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            ' The nested Try keeps a failure to disable the wizard from escaping the event
            ' handler.
            Try
                Me.wiz_betriebprogramm.Enabled = False
            Catch ex2 As Exception
                Diagnostics.Debug.WriteLine(ex.ToString)
                Se.Monitor.Write(ex)
            End Try
        End Try

    End Sub


    ''' <summary>
    ''' If either the download command executable or the empty recipe database is missing, it shows
    ''' the file name, runs the cancel routine without a prompt, and returns False so the caller
    ''' stops.
    ''' </summary>
    Private Function pruefeObAlleNotwendigenFilesExistierenUndBereiteSchliessenDerAnwendungVor() As Boolean

        Dim sprach_z As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

        If Not AnwDownload.istDownloadCMDExeVorhanden() Then
            MessageBox.Show(sprach_z.translateText(4661, AnwECSRegistry.Sprachkuerzel, "Die folgende Datei konnte nicht gefunden werden") & ": " & AnwECSRegistry.ECS_RecipeDownloadCMDDateiname, sprach_z.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_keine_Nachfrage_fuer_Anwendung_schliessen = True
            wiz_betriebprogramm_CancelButtonClick(Nothing, Nothing)
            Return False
        End If
        If Not AnwDownload.istEmptyRecipeMDBVorhanden() Then
            MessageBox.Show(sprach_z.translateText(4661, AnwECSRegistry.Sprachkuerzel, "Die folgende Datei konnte nicht gefunden werden") & ": " & AnwECSRegistry.ECSEmptyRecipeMDBDateiiname, sprach_z.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_keine_Nachfrage_fuer_Anwendung_schliessen = True
            wiz_betriebprogramm_CancelButtonClick(Nothing, Nothing)
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' Gives the editor keyboard focus as its page opens.
    ''' </summary>
    Private Sub pag2_editor_BeforePageDisplayed(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.WizardCancelPageChangeEventArgs) Handles pag2_editor.BeforePageDisplayed
        my_editor.Focus()
    End Sub


#Region "Triggered Events"
    ''' <summary>
    ''' Reflects m_DORDANOR_CurUserData only as of the last UpdateCurrentUser call.
    ''' </summary>
    Public ReadOnly Property UserLoginLevel() As Integer Implements InfRezeptEditorEvents.UserLoginLevel
        Get
            Return m_DORDANOR_CurUserData.UserLoginLevel
        End Get
    End Property

#End Region

End Class
