' Hosts the wizard that sends one recipe from the PC to a selected unit. The constructor and Load
' handler check single-instance rules, registry access, the language database and installed files.
' The welcome page's Next click then checks the licence, loads units, recipes and the process-step
' catalog, and applies the user's rights. A recipe selection fills the program-slot combo, which
' rebuilds the later wizard pages. The download button starts AnwDownload, and two timers drive
' the transfer and the upload comparison. Failures set two flags that FormClosing and Load read,
' and Finish or Cancel stop processes and timers before closing.
Option Explicit On
Option Strict On

Imports System.ComponentModel

Imports BralaRen.ProgramManager.ProgramManagerCommon

Imports BralaRen.ProgramManager.CtrlRecipeSelection.AnwDownload
Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports BralaRen.ProgramManager
Imports ECS2000
Imports DevComponents.DotNetBar
Imports Monitor = Se.Monitor


''' <summary>
''' Das Hauptformular
''' </summary>
''' <remarks></remarks>
Public Class frmMain
    Implements CtrlRecipeSelection.InfRezepteSuchenEvents, CtrlRecipeSelection.InfAnwendungsstatus

#Region "Member-Variablen"
    ''' <summary>
    ''' Upload and download processes are handed to the AnwDownload calls and to beendeAnwendung;
    ''' this class never assigns them itself, and it exposes them through UploadProzess and
    ''' DownloadProzess.
    ''' </summary>
    Private m_upload_Prozess As Process
    Private m_download_Prozess As Process

    Private m_own_maximal_timeout As Double = 120

    ''' <summary>
    ''' Created only for HOT projects, so it may stay Nothing; every use in Finish and Cancel checks
    ''' for Nothing first, and its RecipeSyncRequest event can only arrive once it exists.
    ''' </summary>
    Private WithEvents m_CPASyncWatch As CrossSiteECSInfo.WizardInterface

    Private m_opc_connection_keeper_info As New CtrlRecipeSelection.HlpOPCConnectInfo

    ''' <summary>
    ''' Temporary file paths shared with the AnwDownload download and upload helpers, and handed to
    ''' beendeAnwendung on Finish or Cancel.
    ''' </summary>
    Private m_zu_loeschende_temporaere_Dateien As New System.Collections.Generic.List(Of String)

    ''' <summary>
    ''' Replaced by a freshly read instance on the welcome page's Next click, then passed to
    ''' HlpFrmMain.initControls and to the upload timer.
    ''' </summary>
    Private m_sdt_procstep_catalog As New XMLProcstepCatalog

    ''' <summary>
    ''' Filled with units and recipes by AnwRezeptverwaltung.leseAnlagenUndRezepteEin; units are
    ''' looked up in it by m_anlage_nr.
    ''' </summary>
    Friend m_ECS_Export As AnwECSExport = New AnwECSExport

    ''' <summary>
    ''' Starts True and is only read in this class; it is handed to
    ''' HlpFrmMain.setzteAnwendungsstatus and to DownloadStarten, and tim_fernbedienung_Tick checks
    ''' the registry close request only while it is False.
    ''' </summary>
    Private m_fernbedienung_sperren As Boolean = True
    ''' <summary>
    ''' When True, FormClosing returns at once and skips Monitor.Terminate, so paths that set it and
    ''' still need the monitor stopped call Monitor.Terminate themselves.
    ''' </summary>
    Private m_keine_Nachfrage_fuer_Anwendung_schliessen As Boolean = False
    ''' <summary>
    ''' Set by constructor failures so that Load closes the form before any other setup, and by
    ''' Next-click failures so that later steps return early.
    ''' </summary>
    Private m_beende_die_Anwendung_sobald_wie_moeglich As Boolean = False

    ''' <summary>
    ''' Last status applied through setzteAnwendungsstatus; tim_upload_Tick works only while it
    ''' equals TransferingPreviousProgramFromUnitToPC.
    ''' </summary>
    Private m_status As CtrlRecipeSelection.AnwDownload.DownloadStatus = CtrlRecipeSelection.AnwDownload.DownloadStatus.NothingMeansNothing

    ''' <summary>
    ''' While True, cob_programmspeicherplatz_SelectedIndexChanged ignores the event, so filling the
    ''' combo in RezeptSelektiert does not rebuild wizard pages for each added item.
    ''' </summary>
    Private m_sperre_controlevents As Boolean = False

    Private m_ECS_is_initialized As Boolean = False

    ''' <summary>
    ''' Refreshed by every UpdateCurrentUser call; its UserLoginLevel feeds initControls and the
    ''' trial-program permission check.
    ''' </summary>
    Private m_ECS_CurUserData As CalleBex.Type_CurrentUser
    Private m_CalleBex As CalleBex.cLoginLevel

    Private WithEvents m_CalleBexInfo As CalleBex.cLoginLevelInfo

    ''' <summary>
    ''' Unit name and number are set from outside through AnlagenName and AnlagenNr; a number of 0
    ''' or below leaves the slot combo empty, and a negative one makes ist6xxerGeraetAusgewaehlt
    ''' return False.
    ''' </summary>
    Private m_anlage_name As String = ""
    Private m_anlage_nr As Integer = 0
#End Region

#Region "Hilfsworker"
    ''' <summary>
    ''' Macht alle nötigen Handlungen wie z.B. setzen von Variablen etc, errechnet alle config-Vergleiche etc
    ''' bei einer statusänderung
    ''' </summary>
    ''' <param name="new_anw_status"></param>
    ''' <remarks></remarks>
    Private Sub setzteAnwendungsstatus(ByVal new_anw_status As CtrlRecipeSelection.AnwDownload.DownloadStatus)
        ' m_status is stored before the helper runs, so the timers read the new value even if the
        ' helper throws.
        m_status = new_anw_status

        HlpFrmMain.setzteAnwendungsstatus(new_anw_status, Me, m_fernbedienung_sperren)
    End Sub
#End Region

#Region "Init"
    ''' <summary>
    ''' c'tor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' End stops the process at once, so a second LorviRex instance never builds this form.
        If HlpFrmMain.IsAnotherInstanceRunning("LorviRex") Then
            ' Beendet den gestarteten Vorgang.
            End
        End If
        ' Also refuses to start while SeldaTix runs. Visual styles and the
        ' monitor are only set up when startup continues.
        If HlpFrmMain.IsAnotherInstanceRunning("SeldaTix") = False Then
            Application.EnableVisualStyles()
            Se.Monitor.Initialize()
        Else
            End
        End If

        ' If either login object cannot be created, the flags make Load close the form before
        ' m_CalleBex is used.
        Try
            m_CalleBexInfo = New CalleBex.cLoginLevelInfoClass
            m_CalleBex = New CalleBex.cLoginLevelClass
        Catch ex As Exception
            'RAISE ERROR
            Diagnostics.Debug.WriteLine(ex.ToString)
            MessageBox.Show("VB-CLASS_ID error!?", "Unexpected error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_keine_Nachfrage_fuer_Anwendung_schliessen = True
            m_beende_die_Anwendung_sobald_wie_moeglich = True
        End Try

        Try

            Dim the_error_text As String = ""
            ' Both a False result and an exception mark the application for closing without the
            ' close prompt; the helper's error text is shown only in the False case.
            If Not AnwECSRegistry.initRegistryKeysFuerRezeptverwaltung(the_error_text) Then
                MessageBox.Show("You have no access to the Windows Registry database! (" + the_error_text + ")", "Unexpected error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                m_beende_die_Anwendung_sobald_wie_moeglich = True
            End If

        Catch ex As Exception
            Monitor.Write(ex)
            Diagnostics.Debug.WriteLine(ex.ToString)
            MessageBox.Show("You have no access to the Windows Registry database!", "Unexpected error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_keine_Nachfrage_fuer_Anwendung_schliessen = True
            m_beende_die_Anwendung_sobald_wie_moeglich = True
        End Try

        Dim hlp_ecs_spache As ECS_Sprachzugriff
        Try
            ' A Nothing instance is handled like an exception, since every later message
            ' translation goes through this singleton.
            hlp_ecs_spache = ECS_Sprachzugriff.getInstance()
            If hlp_ecs_spache Is Nothing Then
                Monitor.Msg(CType(2, Se.Monitor.Type), "The ECS-Language-Database of this application is not available! (" + AnwECSRegistry.getSprachMDBDateiname + ")")
                MessageBox.Show("The ECS-Language-Database of this application is not available! (" + AnwECSRegistry.getSprachMDBDateiname + ")", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                m_beende_die_Anwendung_sobald_wie_moeglich = True
            End If
        Catch ex As Exception
            Monitor.Write(ex)
            MessageBox.Show("The ECS-Language-Database of this application is not available!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_keine_Nachfrage_fuer_Anwendung_schliessen = True
            m_beende_die_Anwendung_sobald_wie_moeglich = True
        End Try

        Try
            ' A failure here is only logged; the rest of the form treats a missing watcher as a
            ' non-HOT project.
            If AnwECSRegistry.IstEinHOTProjekt Then
                m_CPASyncWatch = New CrossSiteECSInfo.WizardInterface(True)
            End If
        Catch ex As Exception
            Monitor.Write(ex)
        End Try

        Try

            ' Any failure in the designer setup returns early with both flags set, leaving Load to
            ' close the form. On success the read-permission timer stays stopped and the group
            ' search tab is the visible one; that visibility later decides which control supplies
            ' the selected recipes.
            Me.InitializeComponent()

            tim_leseberechtigung.Stop()
            Me.ti_gruppensuche.Visible = True
            Me.ti_rezept_aussuchen.Visible = False
        Catch ex As Exception
            Monitor.Write(ex)
            MessageBox.Show(ex.ToString, "Unexpected error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_keine_Nachfrage_fuer_Anwendung_schliessen = True
            m_beende_die_Anwendung_sobald_wie_moeglich = True
            Return
        End Try

        hlp_ecs_spache = Nothing
    End Sub
#End Region

#Region "Form Ereignisse"

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Constructor failures land here; because the close-prompt flag was set as well,
            ' FormClosing skips Monitor.Terminate on this path.
            If m_beende_die_Anwendung_sobald_wie_moeglich Then
                Me.Close()
                Return
            End If

            Dim hlp_ecs_spache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

            HlpFrmMain.changeSprache(Me)

            ' A failed installation closes the form without setting the shutdown flag; only the
            ' prompt flag is set.
            If Not AnwInstallation.installiereAnwendungUndSimulation Then
                Me.m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                MessageBox.Show(hlp_ecs_spache.translateText(3700, AnwECSRegistry.Sprachkuerzel, "Die Rechte reichen nicht aus,") + " " + hlp_ecs_spache.translateText(3701, AnwECSRegistry.Sprachkuerzel, "um die notwendigen Verzeichnisse und Dateien zu erzeugen") + "!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Close()
                Return
            End If

            'MOVE TO FRONT 
            Me.TopMost = True
            ' Setting TopMost and clearing it again brings the window to the front without keeping
            ' it above other windows.
            Me.TopMost = False

            ' prüfe ob alle notwendigen Dateien existieren
            If Not pruefeObAlleNotwendigenFilesExistierenUndBereiteSchliessenDerAnwendungVor() Then
                Me.setzteAnwendungsstatus(CtrlRecipeSelection.AnwDownload.DownloadStatus.ButForSureAndBecauSECSIsCrassSomeErrorHasAccured)
                Return
            End If
            ' ab nun ist es kein Problem in dieser Anwendung mehr, dass das OB-Programm sich beendet!
            AnwECSRegistry.AnlagensteuerungDownloadSchliessen = False

            'reset sperre fernbedienung
            Me.setzteAnwendungsstatus(CType(99, CtrlRecipeSelection.AnwDownload.DownloadStatus))

            ' The read-permission timer is configured to 250 ms but left disabled; login changes
            ' arrive through the LoginStatus event instead.
            tim_leseberechtigung.Interval = 250
            tim_leseberechtigung.Enabled = False
            tim_leseberechtigung.Stop()

        Catch ex As Exception
            Diagnostics.Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
            MessageBox.Show(ex.ToString, "Critical Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_keine_Nachfrage_fuer_Anwendung_schliessen = True
            Me.setzteAnwendungsstatus(CtrlRecipeSelection.AnwDownload.DownloadStatus.ButForSureAndBecauSECSIsCrassSomeErrorHasAccured)
            ' The cancel handler stops processes and timers and closes the form with
            ' DialogResult.Cancel.
            Me.wiz_download_CancelButtonClick(sender, Nothing)
        End Try

    End Sub

    Public ReadOnly Property AktuellerUsername() As String
        Get
            ' Queries the login object on each read, so the name is current at the moment it is
            ' used, for example on every download timer tick; any failure yields the text "Error"
            ' instead of an exception.
            Try
                Me.m_CalleBex.UpdateCurrentUser(m_ECS_CurUserData)
                Return Me.m_ECS_CurUserData.UserName
            Catch ex As Exception
                Diagnostics.Debug.WriteLine(ex.ToString)
                Monitor.Write(ex)
                Return "Error"
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Runs the real startup in order: licence check, unit and recipe loading, catalog loading,
    ''' user rights, control setup, unit parameters and the recipe search. Each fatal step sets both
    ''' flags and closes the form; the flag checks after the catalog and rights steps stop the
    ''' handler once an earlier step has requested shutdown.
    ''' </summary>
    Private Sub pag1_willkommen_NextButtonClick(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles pag1_willkommen.NextButtonClick
        Diagnostics.Debug.WriteLine("-initen bei Next-Click")
        Me.Cursor = Cursors.WaitCursor


        Try
            Dim hlp_ecs_spache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

            'suche nach Anlagen und Rezeptdaten
            Try
                Dim module_query As New CLS_SWModuleQuery()
                Dim licence_level As UInteger = 0
                ' Query reports whether a dongle could be read; CheckModule then tests the
                ' LorviRex bit. A valid dongle without that bit sets the flags and returns without
                ' closing; a missing dongle closes the form.
                If module_query.Query(licence_level) Then
                    If Not module_query.CheckModule(ProgramManagerCommon.CLS_SWModuleQuery.ENUM_ApplicationBit.LorviRex) Then
                        MessageBox.Show(hlp_ecs_spache.translateText(3604, AnwECSRegistry.Sprachkuerzel, "Keine gültige Lizenz") & "!", hlp_ecs_spache.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                        Me.m_beende_die_Anwendung_sobald_wie_moeglich = True
                        Return
                    End If
                Else
                    MessageBox.Show(hlp_ecs_spache.translateText(3605, AnwECSRegistry.Sprachkuerzel, "Kein Dongle vorhanden, oder ein ungültiger Dongle") & "!", hlp_ecs_spache.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                    Me.m_beende_die_Anwendung_sobald_wie_moeglich = True
                    Me.Close()
                    Return
                End If
            Catch ex As Exception
                Monitor.Write(ex)
                Diagnostics.Debug.WriteLine(ex.ToString)
                Me.m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                Me.m_beende_die_Anwendung_sobald_wie_moeglich = True
                Me.Close()
                Return
            End Try

            ' Any result other than gesamteinlesung_geklappt counts as failure. Monitor.Terminate
            ' is called here because the close-prompt flag makes FormClosing skip it.
            If Not AnwRezeptverwaltung.leseAnlagenUndRezepteEin(Me.m_ECS_Export, False, True, Nothing, Nothing, Nothing) = AnwRezeptverwaltung.enFillRezeptverwaltung.gesamteinlesung_geklappt Then
                MessageBox.Show(hlp_ecs_spache.translateText(4660, AnwECSRegistry.Sprachkuerzel, "Error while reading Unit-configuration and programms") + "!", hlp_ecs_spache.translateText(1813, AnwECSRegistry.Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Monitor.Terminate()
                Me.m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                Me.m_beende_die_Anwendung_sobald_wie_moeglich = True
                Me.Close()
                Return
            End If

            Try
                ' in dieser Methode wird später auch das komplette XML-File ausgelesen
                Me.m_sdt_procstep_catalog = New XMLProcstepCatalog
                ' A catalog that cannot be read ends the application; exceptions in this block are
                ' only logged, and startup then continues with whatever catalog instance exists.
                If Not Me.m_sdt_procstep_catalog.readCatalog(XMLProcstepCatalog.StandardPathAndFilename) Then
                    Diagnostics.Debug.WriteLine("readCatalog -> fehlgeschlagen")
                    Monitor.Terminate()
                    Me.m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                    Me.m_beende_die_Anwendung_sobald_wie_moeglich = True
                    Me.Close()
                    Return
                End If

                ' Procsteps are checked against the unit configuration just loaded into
                ' m_ECS_Export, so this must follow leseAnlagenUndRezepteEin.
                Me.m_sdt_procstep_catalog.invalidateAllProcstepsIfCheckRegardingConfigFails(Me.m_ECS_Export)
            Catch ex As Exception
                Monitor.Write(ex)
                Diagnostics.Debug.WriteLine(ex.ToString)
            End Try

            If Me.m_beende_die_Anwendung_sobald_wie_moeglich Then
                Return
            End If

            Try
                ' Applies the current login state once at startup; later changes arrive through
                ' the LoginStatus event.
                Me.initECSBenutzerRechte()
            Catch ex As Exception
                Monitor.Write(ex)
                Diagnostics.Debug.WriteLine(ex.ToString)
                Me.m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                Me.m_beende_die_Anwendung_sobald_wie_moeglich = True
                Me.Close()
                Return
            End Try

            If Me.m_beende_die_Anwendung_sobald_wie_moeglich Then
                Return
            End If

            'Hier werden nun die Rechte aufgrund der oben eingestellten Einstellungen geprüft
            Me.m_CalleBex.UpdateCurrentUser(m_ECS_CurUserData)

            ' Refreshing the user first gives initControls the current login level. A False result
            ' closes without the prompt flag, so FormClosing still terminates the monitor.
            If Not HlpFrmMain.initControls(Me, Me.m_sdt_procstep_catalog, m_ECS_CurUserData.UserLoginLevel) Then
                Me.Close()
                Return
            End If

            If Not HlpFrmMain.getECSAnlagenParameter(Me) Then
                Me.setzteAnwendungsstatus(CtrlRecipeSelection.AnwDownload.DownloadStatus.ButForSureAndBecauSECSIsCrassSomeErrorHasAccured)
                Me.m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                MessageBox.Show(hlp_ecs_spache.translateText(17, AnwECSRegistry.Sprachkuerzel, "Die Parameter für die Anlagensteuerung konnten nicht ausgelesen werden") & ".", hlp_ecs_spache.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Close()
                Return
            End If
            ' With group search visible nothing is searched here; otherwise the recipe list
            ' control runs its search now.
            If Me.ti_gruppensuche.Visible Then

            Else

                Me.my_rezeptverwaltung.sucheRezepte()
            End If
            Me.Cursor = Cursors.Default

            ' Reached only when every step succeeded; this clears the wait cursor and sets the
            ' normal idle status.
            Me.setzteAnwendungsstatus(CtrlRecipeSelection.AnwDownload.DownloadStatus.NothingMeansNothing)
        Catch ex As Exception
            Diagnostics.Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
            MessageBox.Show(ex.ToString, "Critical Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_keine_Nachfrage_fuer_Anwendung_schliessen = True
            Me.wiz_download_CancelButtonClick(sender, Nothing)
        End Try
    End Sub

    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

    End Sub

    Private Sub frmMain_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Validated

    End Sub

    ''' <summary>
    ''' Wird beim Schließen der Anwendung ausgeführt.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Every error path sets this flag, and so does Finish, so in those cases Monitor.Terminate
        ' runs only where the code calls it explicitly; a plain Cancel, or a failed initControls,
        ' lets it run here.
        If m_keine_Nachfrage_fuer_Anwendung_schliessen Then
            Return
        End If

        Try
            Monitor.Terminate()
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "subs, die allgemein verwendet werden können"
    ''' <summary>
    ''' 1) prüft ob die für den Dateidownload und die Datenspeicherung Programm notwendigen Dateien existieren.
    ''' 2) prüft auch ob die Datei Leer.mdb im vorgesehenen Verzeichnis liegt
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function pruefeObAlleNotwendigenFilesExistierenUndBereiteSchliessenDerAnwendungVor() As Boolean
        ' Called at Load and again before each download. On a missing file it shows the name,
        ' cancels the wizard (which closes the form) and returns False, so callers only need to
        ' return.
        Dim hlp_ecs_sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        If Not CtrlRecipeSelection.AnwDownload.istDownloadCMDExeVorhanden Then
            MessageBox.Show(hlp_ecs_sprache.translateText(4661, AnwECSRegistry.Sprachkuerzel, "Die folgende Datei konnte nicht gefunden werden") + ": " + AnwECSRegistry.ECS_RecipeDownloadCMDDateiname, hlp_ecs_sprache.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_keine_Nachfrage_fuer_Anwendung_schliessen = True
            Me.wiz_download_CancelButtonClick(Nothing, Nothing)
            Return False
        End If

        If Not CtrlRecipeSelection.AnwDownload.istEmptyRecipeMDBVorhanden Then
            MessageBox.Show(hlp_ecs_sprache.translateText(4661, AnwECSRegistry.Sprachkuerzel, "Die folgende Datei konnte nicht gefunden werden") + ": " + AnwECSRegistry.ECSEmptyRecipeMDBDateiiname, hlp_ecs_sprache.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_keine_Nachfrage_fuer_Anwendung_schliessen = True
            Me.wiz_download_CancelButtonClick(Nothing, Nothing)
            Return False
        End If

        Return True
    End Function
#End Region

#Region "Button-Events"
    Private Sub wiz_download_FinishButtonClick(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles wiz_download.FinishButtonClick
        ' beendeAnwendung receives both processes, both transfer timers and the temporary file
        ' list so it can stop the transfer and clean up before the form closes with OK.
        CtrlRecipeSelection.AnwDownload.beendeAnwendung(Me.m_download_Prozess, Me.m_upload_Prozess, Me.tim_senden, Me.tim_empfang_vergleich, Me.m_zu_loeschende_temporaere_Dateien, Nothing)
        If Not Me.m_CPASyncWatch Is Nothing Then
            Me.m_CPASyncWatch.Terminate()
        End If
        ' Set after cleanup so FormClosing skips Monitor.Terminate on a normal finish.
        m_keine_Nachfrage_fuer_Anwendung_schliessen = True

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Also used as the common abort path by Load, the download button and the remote-control
    ''' timer; unlike Finish it does not set the close-prompt flag itself, so callers set it when
    ''' needed.
    ''' </summary>
    Private Sub wiz_download_CancelButtonClick(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles wiz_download.CancelButtonClick
        CtrlRecipeSelection.AnwDownload.beendeAnwendung(Me.m_download_Prozess, Me.m_upload_Prozess, Me.tim_senden, Me.tim_empfang_vergleich, Me.m_zu_loeschende_temporaere_Dateien, Nothing)

        If Not Me.m_CPASyncWatch Is Nothing Then
            Me.m_CPASyncWatch.Terminate()
        End If

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
#End Region

    Public Sub RezeptSelektiertUndOKgedrueckt() Implements CtrlRecipeSelection.InfRezepteSuchenEvents.RezeptSelektiertUndOKgedrueckt

    End Sub

    Private Sub cob_programmspeicherplatz_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cob_programmspeicherplatz.SelectedIndexChanged
        If Me.m_sperre_controlevents Then
            Return
        End If

        Dim hlp_ecs_sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

        ' Index 0 is the operating program and shows "-" as the number. For a 6xx unit the number
        ' shown is the recipe's own number; for other units it is the slot index.
        If CType(Me.cob_programmspeicherplatz.SelectedItem, HlpIntInfo).Index = 0 Then
            Me.tb_programmnr.Text = "-"
            Me.tb_programm_speicher.Text = hlp_ecs_sprache.translateText(606, AnwECSRegistry.Sprachkuerzel, "Betriebsprogramm")
        Else

            If Me.ist6xxerGeraetAusgewaehlt Then
                Me.tb_programmnr.Text = CStr(Me.selektiertesRezept.RezeptNo)
            Else
                Me.tb_programmnr.Text = CStr(CType(Me.cob_programmspeicherplatz.SelectedItem, HlpIntInfo).Index)
            End If
            Me.tb_programm_speicher.Text = hlp_ecs_sprache.translateText(643, AnwECSRegistry.Sprachkuerzel, "Programmspeicherplatz")
        End If


        ' Keeps the first three wizard pages and rebuilds the rest. For example, 6 pages shrink to
        ' 3; choosing the operating program then adds the warning page, overview and status (6
        ' pages), while any other slot adds only the overview and status (5 pages).
        While Me.wiz_download.WizardPages.Count >= 4
            Me.wiz_download.WizardPages.RemoveAt(Me.wiz_download.WizardPages.Count - 1)
        End While

        If CType(Me.cob_programmspeicherplatz.SelectedItem, HlpIntInfo).Index = 0 Then
            Me.wiz_download.WizardPages.Add(Me.pag4_betriebsspeicher_warnung)
            Me.wiz_download.WizardPages.Add(Me.pag4_download_uebersicht)
            Me.wiz_download.WizardPages.Add(Me.pag5_download_status)
        Else
            Me.wiz_download.WizardPages.Add(Me.pag4_download_uebersicht)
            Me.wiz_download.WizardPages.Add(Me.pag5_download_status)
        End If
    End Sub

    Private Function ist6xxerGeraetAusgewaehlt() As Boolean
        ' Or evaluates both sides; either a missing export or a negative unit number gives False,
        ' as does a unit ID not present in the export.
        If Me.m_ECS_Export Is Nothing Or Me.m_anlage_nr < 0 Then
            Return False
        End If

        If Me.m_ECS_Export.OfenByID(Me.m_anlage_nr) Is Nothing Then
            Return False
        End If

        Return Me.m_ECS_Export.OfenByID(Me.m_anlage_nr).ist6xxerGeraet
    End Function

    Public Sub RezeptSelektiert() Implements CtrlRecipeSelection.InfRezepteSuchenEvents.RezeptSelektiert
        ' Fires on selection changes in the recipe controls; only acts while the recipe page is
        ' shown and a list exists. It fills the program fields and the slot combo and decides
        ' whether Next is enabled.
        Diagnostics.Debug.WriteLine("istEinRezeptSelektiert = " + Me.istEinRezeptSelektiert.ToString)
        Me.tb_anlage.Text = Me.m_anlage_name

        If Me.wiz_download.SelectedPage Is pag2_rezept_auswaehlen Then
            If Me.istEinRezeptSelektiert() Then
                Dim hlp_ecs_sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

                Diagnostics.Debug.WriteLine("rezepte: " + CStr(Me.selektierteRezeptAnzahl))

                If Me.selektierteRezeptAnzahl > 0 Then
                    ' Only HOT projects restrict trial recipes; without permission Next stays
                    ' disabled and the slot combo is left as it was.
                    If Me.selektiertesRezept.Versuchsrezept And AnwECSRegistry.IstEinHOTProjekt Then
                        If Not AnwECSRegistry.darfVersuchsprogrammAnsGeraetSenden(Me.m_ECS_CurUserData.UserLoginLevel) Then
                            MessageBox.Show(hlp_ecs_sprache.translateText(9999999, AnwECSRegistry.Sprachkuerzel, "Sie haben nicht die Berechtigung um ein Versuchsprogramm ans Gerät zu senden") + "!", hlp_ecs_sprache.translateText(1813, AnwECSRegistry.Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Diagnostics.Debug.WriteLine("Versuchrezept selektiert aber darf nicht!!!")
                            Me.pag2_rezept_auswaehlen.NextButtonEnabled = eWizardButtonState.False
                            Return
                        End If
                    End If

                    Me.tb_programmnr.Text = CStr(Me.selektiertesRezept.RezeptNo)

                    Me.tb_programm_name.Text = Me.selektiertesRezept.Rezeptname
                    Me.cob_programmspeicherplatz.Items.Clear()

                    ' Slots are offered only for a unit number above 0; event handling on the
                    ' combo is locked while items are added.
                    If Me.m_anlage_nr > 0 Then
                        Diagnostics.Debug.WriteLine("Rezept selektiert: allowRecipeDownloadToOperatingProgram: " + AnwECSRegistry.allowRecipeDownloadToOperatingProgramIfUnitStateIsSomethingLikeRunning.ToString)
                        Me.m_sperre_controlevents = True
                        Me.cob_programmspeicherplatz.Items.Add(New ProgramManagerCommon.HlpIntInfo(0, hlp_ecs_sprache.translateText(606, AnwECSRegistry.Sprachkuerzel, "Betriebsprogramm"), False))


                        Dim ofen_config_xml As String = Me.m_ECS_Export.OfenByID(Me.m_anlage_nr).ConfigXML
                        Dim ist_erfolgreich As Boolean = False
                        Dim m_anlagenkonfiguration As New AnwKonfiguration
                        ' Builds the unit configuration from the unit's XML to learn how many
                        ' program slots it has; failure or fewer than one slot cancels and closes
                        ' the whole form.
                        m_anlagenkonfiguration.initKonfigAndBuildTMSStep(ofen_config_xml, False, AnwECSRegistry.Sprachkuerzel, ist_erfolgreich, Nothing, True, False)

                        If Not ist_erfolgreich Or m_anlagenkonfiguration.getMaxProgramsAnzahl < 1 Then
                            Me.m_sperre_controlevents = False
                            MessageBox.Show(hlp_ecs_sprache.translateText(3702, AnwECSRegistry.Sprachkuerzel, "Die Anzahl der möglichen Programmplätze konnte nicht ermittelt werden") + "!", hlp_ecs_sprache.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)

                            Me.DialogResult = Windows.Forms.DialogResult.Cancel
                            Me.Close()
                            Return
                        End If

                        ' A 6xx unit gets only two entries, the operating program and one slot
                        ' numbered by the recipe; unlocking events before selecting index 0 lets
                        ' the change handler fill the fields and pages.
                        If Me.ist6xxerGeraetAusgewaehlt Then
                            Me.cob_programmspeicherplatz.Items.Add(New ProgramManagerCommon.HlpIntInfo(Me.selektiertesRezept.RezeptNo, hlp_ecs_sprache.translateText(643, AnwECSRegistry.Sprachkuerzel, "Programmspeicherplatz"), False))
                            Me.m_sperre_controlevents = False
                            Me.cob_programmspeicherplatz.SelectedIndex = 0
                        Else
                            ' For other units item i is slot i, so selecting the recipe number
                            ' picks the matching slot. With 8 slots there are 9 items: recipe 5
                            ' selects slot 5, while recipe 9 (9 >= 9) falls back to the operating
                            ' program at index 0.
                            For i As Integer = 1 To m_anlagenkonfiguration.getMaxProgramsAnzahl
                                Me.cob_programmspeicherplatz.Items.Add(New ProgramManagerCommon.HlpIntInfo(i, hlp_ecs_sprache.translateText(104, AnwECSRegistry.Sprachkuerzel, "Programm-Nr.") + ".: " + CStr(i), False))
                            Next
                            Me.m_sperre_controlevents = False

                            If Me.selektiertesRezept.RezeptNo >= cob_programmspeicherplatz.Items.Count Then
                                Me.cob_programmspeicherplatz.SelectedIndex = 0
                            Else
                                Me.cob_programmspeicherplatz.SelectedIndex = Me.selektiertesRezept.RezeptNo
                            End If
                        End If

                    End If

                    Me.pag2_rezept_auswaehlen.NextButtonEnabled = eWizardButtonState.True

                Else
                    Diagnostics.Debug.WriteLine("Kein Rezept selektiert!!!")
                    Me.pag2_rezept_auswaehlen.NextButtonEnabled = eWizardButtonState.False
                End If


            End If
        End If

    End Sub

    Private Sub bt_freigabe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_freigabe.Click
        ' Together with the Enter handler below, the operating-program warning page can only be
        ' left after the release button is pressed.
        Me.pag4_betriebsspeicher_warnung.NextButtonEnabled = eWizardButtonState.True
        Return
    End Sub
    Private Sub pag4_betriebsspeicher_warnung_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pag4_betriebsspeicher_warnung.Enter
        Me.pag4_betriebsspeicher_warnung.NextButtonEnabled = eWizardButtonState.False
        Return
    End Sub

    ''' <summary>
    ''' Validates files again, checks the unit status when writing to the operating program, then
    ''' derives the target number and starts the download through AnwDownload.
    ''' </summary>
    Private Sub bt_download_starten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_download_starten.Click
        Try

            If Not pruefeObAlleNotwendigenFilesExistierenUndBereiteSchliessenDerAnwendungVor() Then
                Return
            End If

            Dim hlp_ecs_sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

            If CType(Me.cob_programmspeicherplatz.SelectedItem, HlpIntInfo).Index = 0 Then
                ' Writing to the operating program (index 0) requires the unit status check to
                ' pass unless the registry allows downloads while the unit is running; failure
                ' cancels the whole form.
                If Not AnwECSRegistry.allowRecipeDownloadToOperatingProgramIfUnitStateIsSomethingLikeRunning Then
                    If Not AnwGeraeteConnection.istAnlagenStatusAufEndeOderResetPruefen(Me.m_anlage_nr) Then
                        MessageBox.Show(hlp_ecs_sprache.translateText(4609, AnwECSRegistry.Sprachkuerzel, "Der Anlagenstatus erlaubt es derzeit nicht, ein Programm an die Anlage zu senden") + "!", hlp_ecs_sprache.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                        Me.wiz_download_CancelButtonClick(sender, Nothing)
                        Return
                    End If
                End If
            End If

            ' Target number: for a 6xx unit, 0 for the operating program, otherwise the recipe
            ' number; for other units, the combo index. For example, a non-6xx unit with slot 3
            ' selected sends to 3. tim_download_Tick repeats this rule and must stay in step with
            ' it.
            Dim prozessy_nr_im_directory As Integer = 1
            If Me.ist6xxerGeraetAusgewaehlt Then
                If CType(Me.cob_programmspeicherplatz.SelectedItem, HlpIntInfo).Index = 0 Then
                    prozessy_nr_im_directory = 0
                Else
                    prozessy_nr_im_directory = Me.selektiertesRezept.RezeptNo
                End If
            Else
                prozessy_nr_im_directory = CType(Me.cob_programmspeicherplatz.SelectedItem, HlpIntInfo).Index
            End If

            Dim rezept_download_info As New CtrlRecipeSelection.AnwDownload.ICProgramInfo(Me.m_anlage_name _
                , Me.m_anlage_nr _
                , CUInt(Me.selektiertesRezept.RezeptNo) _
                , Me.selektiertesRezept.Rezeptname _
                , Me.selektiertesRezept.DateinamePlusPfad _
                , Nothing _
                , CUInt(prozessy_nr_im_directory) _
                , Me.selektiertesRezept.Versuchsrezept _
                , Me.selektiertesRezept.Ofengruppe)

            ' A False result cancels and closes the form; exceptions only set the error status and
            ' leave the form open.
            If Not CtrlRecipeSelection.AnwDownload.DownloadStarten(rezept_download_info, Me.tim_senden, Me.fg_result, Me.m_ECS_Export, Me.m_download_Prozess, Me.m_zu_loeschende_temporaere_Dateien, Me.pag5_download_status, Me.pgb_fortschritt, Me.m_fernbedienung_sperren, Nothing, Me, False, Nothing, False) Then
                Me.m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                Me.wiz_download_CancelButtonClick(sender, Nothing)
                Return
            End If
        Catch ex As Exception
            Diagnostics.Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
            Me.setzteAnwendungsstatus(CtrlRecipeSelection.AnwDownload.DownloadStatus.ButForSureAndBecauSECSIsCrassSomeErrorHasAccured)
        End Try
    End Sub


    Public Function istEinRezeptSelektiert() As Boolean
        ' The visible tab decides the source control; selektierteRezeptAnzahl and
        ' selektiertesRezept use the same test, so all three refer to the same list.
        If Me.ti_gruppensuche.Visible Then
            Return Not (Me.my_gruppensuche.Rezepte Is Nothing)
        Else
            Return Not (Me.my_rezeptverwaltung.Rezepte Is Nothing)
        End If
    End Function
    Public ReadOnly Property selektierteRezeptAnzahl() As Integer
        Get
            If Me.ti_gruppensuche.Visible Then
                Return Me.my_gruppensuche.Rezepte.Count
            Else
                Return Me.my_rezeptverwaltung.Rezepte.Count
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the first entry only, so callers need a non-empty list; RezeptSelektiert checks the
    ''' count before using it.
    ''' </summary>
    Public ReadOnly Property selektiertesRezept() As ProgramManagerCommon.HlpRezeptInfo
        Get
            If Me.ti_gruppensuche.Visible Then
                Return Me.my_gruppensuche.Rezepte(0)
            Else
                Return Me.my_rezeptverwaltung.Rezepte(0)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Recomputes the target number on every tick with the same rule as the download button, and
    ''' passes the current user name, which queries the login object each time.
    ''' </summary>
    Private Sub tim_download_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tim_senden.Tick
        Try
            Dim prozessy_nr_im_directory As Integer = 1
            If Me.ist6xxerGeraetAusgewaehlt Then
                If CType(Me.cob_programmspeicherplatz.SelectedItem, HlpIntInfo).Index = 0 Then
                    prozessy_nr_im_directory = 0
                Else
                    prozessy_nr_im_directory = Me.selektiertesRezept.RezeptNo
                End If
            Else
                prozessy_nr_im_directory = CType(Me.cob_programmspeicherplatz.SelectedItem, HlpIntInfo).Index
            End If

            CtrlRecipeSelection.AnwDownload.DownloadTimerTickMitUploadVergleichStartenBeiErfolg(Me.pgb_fortschritt, Me.tim_senden, Me.fg_result, Me.m_download_Prozess, prozessy_nr_im_directory, Me.m_zu_loeschende_temporaere_Dateien, Me.m_upload_Prozess, Me.tim_empfang_vergleich, Nothing, Me.pag5_download_status _
                                                                                                  , Me.m_anlage_nr, Me.m_anlage_name, Me, Me.selektiertesRezept.RezeptNo, Me.selektiertesRezept.Rezeptname, False _
                                                                                                  , True, _
                                                                                                  Me.AktuellerUsername, False)

        Catch ex As Exception
            Diagnostics.Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
            Me.setzteAnwendungsstatus(CtrlRecipeSelection.AnwDownload.DownloadStatus.ButForSureAndBecauSECSIsCrassSomeErrorHasAccured)
        End Try
    End Sub

    Private Sub tim_upload_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tim_empfang_vergleich.Tick
        ' Acts only while AnwDownload reports the previous program is being transferred back to
        ' the PC; the combo item's Index is passed as the program number.
        If Me.m_status = DownloadStatus.TransferingPreviousProgramFromUnitToPC Then
            Try
                CtrlRecipeSelection.AnwDownload.UploadTimerTick(Me.pgb_fortschritt, Me.m_anlage_nr, Me.m_zu_loeschende_temporaere_Dateien, CType(Me.cob_programmspeicherplatz.SelectedItem, HlpIntInfo).Index, Me.selektiertesRezept.DateinamePlusPfad, False, Me.fg_result, Me.m_upload_Prozess, Me.tim_empfang_vergleich, Me.bt_download_starten, Me.pag5_download_status, Me, Nothing, Me.m_sdt_procstep_catalog, False, False, -1, Nothing)
            Catch ex As Exception
                Diagnostics.Debug.WriteLine(ex.ToString)
                Monitor.Write(ex)
                Me.setzteAnwendungsstatus(CtrlRecipeSelection.AnwDownload.DownloadStatus.ButForSureAndBecauSECSIsCrassSomeErrorHasAccured)
            End Try
        End If
    End Sub
    Private Sub tim_fernbedienung_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tim_fernbedienung.Tick
        Dim intervall_timer As Double = 15 '(in Sekunden)
        ' Logs only during the first 110 ms of seconds 0, 15, 30 and 45, so how often a line
        ' appears depends on the timer interval.
        If ((Date.Now.Second Mod intervall_timer) = 0) And (Date.Now.Millisecond < 110) Then
            Diagnostics.Debug.WriteLine("tim_fernbedienung_Tick -> m_fernbedienung_sperren: " + CStr(Me.m_fernbedienung_sperren) + " -> status: " + CStr(CByte(Me.m_status)))
        End If

        If Not Me.m_fernbedienung_sperren Then
            ' fernbedienung muss bei zeitlich ablaufendem Programm nicht gesperrt werden!
            Try
                ' Load resets this registry flag to False, so only a later request to close the
                ' download makes the form cancel itself here.
                If BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.AnlagensteuerungDownloadSchliessen Then
                    Me.setzteAnwendungsstatus(CtrlRecipeSelection.AnwDownload.DownloadStatus.ButForSureAndBecauSECSIsCrassSomeErrorHasAccured)
                    m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                    Me.wiz_download_CancelButtonClick(Nothing, Nothing)
                    Return
                End If
            Catch ex As Exception
                Monitor.Write(ex)
                Diagnostics.Debug.WriteLine(ex.ToString)
            End Try
        Else

            Try
                ' While the remote-control lock is set, a monitor message is written on every
                ' tick.
                Monitor.Msg(CType(1, Se.Monitor.Type), "tim_fernbedienung_Tick: NICHT FREIGEGEBEN!!! ")
            Catch ex As Exception
                Monitor.Write(ex)
                Diagnostics.Debug.WriteLine(ex.ToString)
            End Try

        End If
    End Sub

    Private Sub tim_userrechte_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tim_userrechte.Tick

    End Sub

    Private Sub pag5_download_status_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pag5_download_status.BeforePageDisplayed
        ' Handles BeforePageDisplayed, so the result grid is cleared and the start hint added
        ' every time the status page is about to show.
        Me.fg_result.clearContent()

        Dim hlp_ecs_sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        Me.fg_result.addResultRow(True, hlp_ecs_sprache.translateText(636, AnwECSRegistry.Sprachkuerzel, "Mit der Taste 'Download starten' wird das Rezept ins Gerät gesendet") + ".")
    End Sub

    ''' <summary>
    ''' Interface entry that routes external status reports into the private setter, keeping
    ''' m_status and the form's state in step.
    ''' </summary>
    Public Sub setzteAnwendungsstatus1(ByVal status As CtrlRecipeSelection.AnwDownload.DownloadStatus) Implements CtrlRecipeSelection.InfAnwendungsstatus.setzteAnwendungsstatus
        Me.setzteAnwendungsstatus(status)
    End Sub

    Public Property AnlagenName() As String
        Get
            Return Me.m_anlage_name
        End Get
        Set(ByVal value As String)
            Me.m_anlage_name = value
        End Set
    End Property

    Public Property AnlagenNr() As Integer
        Get
            Return Me.m_anlage_nr
        End Get
        Set(ByVal value As Integer)
            Me.m_anlage_nr = value
        End Set
    End Property


    Public ReadOnly Property UploadProzess() As System.Diagnostics.Process
        Get
            Return Me.m_upload_Prozess
        End Get
    End Property


    Public ReadOnly Property DownloadProzess() As System.Diagnostics.Process
        Get
            Return Me.m_download_Prozess
        End Get
    End Property

#Region "events für ECS-User-Lese-Berechtigung - prüfung, ob LEVEL_12/11 eigeloggt sind bzw. der user für upload-download-Vorgang berechtigt ist"
    Private Sub tim_leseberechtigung_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tim_leseberechtigung.Tick
        ' vom Timer wird nun kein Check der Leseberechtigung mehr durchgeführt, da nur Methode aufgerufen wird, welche ein Event feuert
        ' das auf einen Usereinloggstatusänderung abprüft!!!!
        Throw New System.Exception("Besser ma überdenken")
    End Sub

    ''' <summary>
    ''' The user's rights at start: the login state is read and applied as on a LoginStatus event.
    ''' </summary>
    Private Sub initECSBenutzerRechte()
        ' Reuses the event handler with TIMER_TICKED so that startup and later login changes
        ' follow the same rules.
        Me.m_cLoginLevelInfo_LoginStatus(CalleBexTypes.LLEVENTCONST.TIMER_TICKED)
    End Sub

    Private Sub m_cLoginLevelInfo_LoginStatus(ByRef enuStatus As CalleBexTypes.LLEVENTCONST) Handles m_CalleBexInfo.LoginStatus
        Diagnostics.Debug.WriteLine("Event -> m_cLoginLevelInfo_LoginStatus")

        Try
            ' The wizard is enabled only if the user could be read, someone is logged in, and the
            ' APP_Online status is neither 10 nor 11; every other outcome, including an exception,
            ' disables it.
            If Me.m_CalleBex.UpdateCurrentUser(m_ECS_CurUserData) Then
                If Me.m_ECS_CurUserData.UserLoggedIn <> 0 Then
                    If Me.m_CalleBex.Status("APP_Online") = 11 Or Me.m_CalleBex.Status("APP_Online") = 10 Then
                        'user muss am online programm abgelehnt sein

                        Me.wiz_download.Enabled = False
                    Else
                        Me.wiz_download.Enabled = True
                    End If
                Else
                    'keiner eingeloggt

                    Me.wiz_download.Enabled = False
                End If
            Else
                Me.wiz_download.Enabled = False
            End If
        Catch ex As Exception
            Diagnostics.Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)

            Try
                Me.wiz_download.Enabled = False
            Catch ex1 As Exception
                Diagnostics.Debug.WriteLine(ex1.ToString)
                Monitor.Write(ex1)
            End Try

        End Try
    End Sub

#End Region
    Private Sub m_CPASyncWatch_RecipeSyncRequest() Handles m_CPASyncWatch.RecipeSyncRequest
        ' Using disposes the sync dialog in both branches. Yes answers the request, stops the
        ' watcher and closes this form with OK without the close prompt; No only sends the
        ' negative answer and leaves the wizard open.
        Using frm_rezept_sync As New frmRezeptSync(AnwECSRegistry.Sprachkuerzel)

        If frm_rezept_sync.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.m_keine_Nachfrage_fuer_Anwendung_schliessen = True
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.m_CPASyncWatch.RecipeSyncRequestAnswer(CrossSiteECSInfo.WizardInterface.ENUM_SyncRequestAnswer.syncRequestTypeAnswerYes)
            Me.m_CPASyncWatch.Terminate()
            Me.Close()
        Else
            Me.m_CPASyncWatch.RecipeSyncRequestAnswer(CrossSiteECSInfo.WizardInterface.ENUM_SyncRequestAnswer.syncRequestTypeAnswerNo)
        End If
        End Using
    End Sub


End Class
