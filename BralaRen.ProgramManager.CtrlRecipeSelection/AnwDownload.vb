' Sends a recipe to a unit by running an external command-line program, then reads it back with
' the same program and compares the two. DownloadStarten writes the recipe into a temporary MDB,
' launches the program, claims the shared device-access flag and starts the download timer. The
' download tick polls status and progress in AnwECSRegistry and on OK_Ende calls UploadStarten,
' whose tick imports the uploaded file, compares it and may load it into the editor. Both ticks
' wait while the status is OK_Start; the upload tick or the download tick's error and timeout
' branches release the flag. beendeAnwendung ends the processes and deletes collected temporary
' files.
Imports System
Imports System.Threading
Imports System.Diagnostics
Imports System.IO
Imports System.ComponentModel.ByteConverter
Imports System.Math

Imports BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry
Imports BralaRen.ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff
Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports BralaRen.ProgramManager.ProgramManagerCommon

Imports C1.Win.C1FlexGrid

Imports DevComponents.DotNetBar.StyleManager

''' <summary>
''' Has only Shared methods plus the nested ICProgramInfo and DownloadStatus. All transfer state
''' lives in the ByRef arguments and in AnwECSRegistry, so callers must pass the same process, timer
''' and file-list variables to the start method and to the matching tick method.
''' </summary>
Public Class AnwDownload
    ''' <summary>
    ''' stoppt den Anwendung-Timer, führt den RecipeDownload via .exe aus und startet den Download-Timer
    ''' </summary>
    ''' <param name="p_program"></param>
    ''' <param name="p_download_timer"></param>
    ''' <param name="p_fg_result"></param>
    ''' <param name="p_ecs_export"></param>
    ''' <param name="p_download_Prozess"></param>
    ''' <param name="zu_loeschende_temporaere_Dateien"></param>
    ''' <param name="pag_buttons_sperren"></param>
    ''' <param name="pgb_fortschritt"></param>
    ''' <param name="p_fernbedienung_sperren"></param>
    ''' <param name="bt_download_starten"></param>
    ''' <param name="parent"></param>
    ''' <param name="betriebsprogramm_aendern"></param>
    ''' <returns></returns>
    ''' <remarks>Version:4.0.0 Start</remarks>
    Public Shared Function DownloadStarten(ByVal p_program As ICProgramInfo, ByRef p_download_timer As HlpTimer, ByRef p_fg_result As ImpFGResult, ByRef p_ecs_export As AnwECSExport, ByRef p_download_Prozess As Process, ByRef zu_loeschende_temporaere_Dateien As List(Of String), ByRef pag_buttons_sperren As DevComponents.DotNetBar.WizardPage, ByRef pgb_fortschritt As DevComponents.DotNetBar.Controls.ProgressBarX, ByRef p_fernbedienung_sperren As Boolean, ByRef bt_download_starten As DevComponents.DotNetBar.ButtonX, ByRef parent As InfAnwendungsstatus, ByVal betriebsprogramm_aendern As Boolean, ByRef p_OPCConnectionKeeper As ECS2000.OPCConnectionKeeper.OPCConnect, ByVal p_multipler_download As Boolean) As Boolean

        ' Puts the download timer into its AnwendungStarten state before any work. Every False
        ' return below stops it again with Fehler, so the timer never keeps running after a failed
        ' start.
        p_download_timer.stopTimer(InfECSTimer.enStatus.AnwendungStarten)

        ' In a multiple download the result grid is shared by several programs, so it is cleared
        ' only for a single download; otherwise rows accumulate.
        If (Not p_multipler_download) Then p_fg_result.clearContent()

        Dim ecs_sprache = ECS_Sprachzugriff.getInstance()
        ' The recipe is filled either from a file or from an XML string, depending on the mode the
        ' ICProgramInfo constructor picked.
        Dim rezept = New AnwRezept()

        If (p_program.Modus = ICProgramInfo.enProgramMode.Dateiname) Then
            ' A file that cannot be read aborts before any device access: result row, modal error
            ' box, Fehler status for the parent and timer stop, then False.
            If (Not rezept.laden(p_program.DateinameInklPfad)) Then
                p_fg_result.addResultRow(False, ecs_sprache.translateText(3501, AnwECSRegistry.Sprachkuerzel, "Die Datei konnte nicht eingelesen werden") & "(Rec)!", p_program.ProgName)
                MessageBox.Show(ecs_sprache.translateText(3501, AnwECSRegistry.Sprachkuerzel, "Die Datei konnte nicht eingelesen werden") & "(Rec)!", ecs_sprache.translateText(1813, AnwECSRegistry.Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                parent.setzteAnwendungsstatus(DownloadStatus.Fehler)
                p_download_timer.stopTimer(InfECSTimer.enStatus.Fehler)
                Return False
            End If
        ElseIf (p_program.Modus = ICProgramInfo.enProgramMode.XML_String) Then
            rezept.importiereXMLRezept(p_program.ProgramAlsXML, False)
        Else
            ' Modus undefiniert is set by the constructor when both the file name and the XML
            ' string are blank; it returns False without a result row or message box.
            p_download_timer.stopTimer(InfECSTimer.enStatus.Fehler)
            Return False
        End If

        ' A failing OPC connection attempt is only logged, and the download continues regardless.
        Try
            If (Not p_OPCConnectionKeeper Is Nothing) Then
                p_OPCConnectionKeeper.Connect(p_program.AnlagenID, p_program.Anlage)
            End If
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
        End Try

        Threading.Thread.Sleep(75)

        ' Status and progress are reset before launch. The tick method treats OK_Start as still
        ' running and only reacts once the status holds another value.
        AnwECSRegistry.RecipeDownloadStatus = enRecipeDownloadStatusCode.OK_Start
        AnwECSRegistry.RecipeDownloadProgress = 0
        ' Progress bar scale: 0 here, 15 after the MDB export, and during the download the tick
        ' shows RecipeDownloadProgress + 15, so progress 40 gives 55.
        pgb_fortschritt.Value = 0

        ' When the operating program is changed, the loading message is left out and the grid
        ' starts with the preparation message.
        If (Not betriebsprogramm_aendern) Then p_fg_result.addResultRow(True, ecs_sprache.translateText(627, AnwECSRegistry.Sprachkuerzel, "Die Rezeptdatei wird geladen") & ".")

        ' *** Ladebalken steht hier bei 0%

        p_fg_result.addResultRow(True, ecs_sprache.translateText(619, AnwECSRegistry.Sprachkuerzel, "Das Programm wird vorbereitet") & ".")

        ' The recipe is written into a file in the temporary folder with the empty-recipe MDB file
        ' name; this same path is passed to the external program after -P.
        Dim pfad_zu_leerer_recipe_mdb = AnwECSRegistry.PfadTemporaerteDateien & "\" & AnwECSRegistry.ECSEmptyRecipeMDBDateiiname

        ' The segment limit comes from the target unit's entry in p_ecs_export, looked up by
        ' AnlagenID.
        If (Not rezept.exportiereRezeptInMDB(pfad_zu_leerer_recipe_mdb, p_ecs_export.OfenByID(p_program.AnlagenID).MaxNumOfSegments)) Then
            p_fg_result.addResultRow(False, ecs_sprache.translateText(3747, AnwECSRegistry.Sprachkuerzel, "Die Rezeptdaten konnten für den Gerätetransfer nicht aufbereitet werden") & "(MDB)!", rezept.ProgrammBezeichnung)
            MessageBox.Show(ecs_sprache.translateText(3747, AnwECSRegistry.Sprachkuerzel, "Die Rezeptdaten konnten für den Gerätetransfer nicht aufbereitet werden") & "(MDB)!", ecs_sprache.translateText(1813, AnwECSRegistry.Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            parent.setzteAnwendungsstatus(DownloadStatus.Fehler)
            p_download_timer.stopTimer(InfECSTimer.enStatus.Fehler)
            Return False
        End If

        ' Registered for deletion only after a successful export and before the launch, so
        ' loescheAlleTemporaerenDateien removes it even when a later step fails.
        zu_loeschende_temporaere_Dateien.Add(pfad_zu_leerer_recipe_mdb)

        ' A missing start button is allowed and simply skipped.
        If Not bt_download_starten Is Nothing Then
            bt_download_starten.Enabled = False
        End If

        ' Set to True through ByRef once the MDB is ready; nothing in this class sets it back.
        p_fernbedienung_sperren = True
        pgb_fortschritt.Value = 15

        p_fg_result.addResultRow(True, ecs_sprache.translateText(620, AnwECSRegistry.Sprachkuerzel, "Das Programm wird zum Gerät gesendet") & ".")

        ' This call may reclaim a stale device-access flag whose timeout has passed. With True it
        ' also shows its own information box when the device is still busy.
        If Not istDownloadModulVerfuegbar(True, AnwECSRegistry.Sprachkuerzel) Then
            p_fg_result.addResultRow(False, ecs_sprache.translateText(3781, AnwECSRegistry.Sprachkuerzel, "Es findet bereits eine Gerätekommunikaqtion statt") & ". " & ecs_sprache.translateText(3782, AnwECSRegistry.Sprachkuerzel, "Warten Sie solange, bis diese beendet ist") & ".", rezept.ProgrammBezeichnung)
            MessageBox.Show(ecs_sprache.translateText(3781, AnwECSRegistry.Sprachkuerzel, "Es findet bereits eine Gerätekommunikaqtion statt") & ". " & ecs_sprache.translateText(3782, AnwECSRegistry.Sprachkuerzel, "Warten Sie solange, bis diese beendet ist") & ".", ecs_sprache.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            parent.setzteAnwendungsstatus(DownloadStatus.Fehler)
            p_download_timer.stopTimer(InfECSTimer.enStatus.Fehler)
            Return False
        Else
            Dim prozess_arg As String
            ' Parts are joined without spaces. For example, unit "U1", ID 3, slot 5 and path
            ' C:\t\e.mdb give -N:"U1"-I:"3"-S:"5"-P:"C:\t\e.mdb".
            prozess_arg = "-N:""" & p_program.Anlage & """-I:""" & p_program.AnlagenID & """-S:""" & p_program.Programspeicherplatz & """-P:""" & pfad_zu_leerer_recipe_mdb & """"
            ' Only slot 0 together with the registry flag for the operating program adds the
            ' running-unit switch.
            If p_program.Programspeicherplatz = 0 And AnwECSRegistry.allowRecipeDownloadToOperatingProgramIfUnitStateIsSomethingLikeRunning Then
                prozess_arg = prozess_arg & """-AllowRunningUnit"""
            End If
            ' While the external program runs, Back and Finish are set to True rather than Auto;
            ' the tick methods return them to Auto when a transfer ends.
            pag_buttons_sperren.BackButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.[True]
            pag_buttons_sperren.FinishButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.[True]

            ' Cancel is forced to True only for a single download; a multiple download leaves it
            ' on Auto.
            If (Not p_multipler_download) Then
                pag_buttons_sperren.CancelButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.[True]
            Else
                pag_buttons_sperren.CancelButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
            End If

            Debug.WriteLine("prozess_arg: " & prozess_arg)
            ' Process.Start returns Nothing when no new process is started, handled below as an
            ' unexpected error. A missing executable throws instead, and no Try surrounds this
            ' call.
            p_download_Prozess = Process.Start(AnwECSRegistry.Pfad_ECS_RecipeDownloadCMDMitDateiname, prozess_arg)

            If p_download_Prozess Is Nothing Then
                p_fg_result.addResultRow(False, ecs_sprache.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), rezept.ProgrammBezeichnung)
                p_download_timer.stopTimer(InfECSTimer.enStatus.Fehler)

                Return False
            Else
                ' aktiviereDownloadModulBenutzung returns False only when the flag is already
                ' taken. After a successful start, the flag is therefore either claimed with a
                ' fresh timestamp or left free.
                If aktiviereDownloadModulBenutzung() = False Then  ' Sperren, da RecipeDownload.exe gestartet ist, bis Slave Timeout abgelaufen ist
                    deaktiviereDownloadModulBenutzung() ' Wenn Slave-Modus nicht enabled, gleich wieder enablen
                End If

                ' The timer carries the program number and name; the tick methods read them back
                ' as Programmnr and Programmname for result rows and for the comparison upload.
                p_download_timer.startTimer(DlgRezeptUpload.RecipeDownloadTimeoutInSekunden, p_program.ProgNo, p_program.ProgName)

                parent.setzteAnwendungsstatus(DownloadStatus.Download_senden_gestartet)
                ' True only means the external program is running. Success or failure is decided
                ' later by DownloadTimerTickMitUploadVergleichStartenBeiErfolg.
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Ende-Kriterien: Timeout, Exit oder Error bei Download; Sonst Start von Download-Timer mit Uebergabe an PLC
    ''' </summary>
    ''' <param name="pgb_fortschritt"></param>
    ''' <param name="p_download_timer"></param>
    ''' <param name="fg_result"></param>
    ''' <param name="p_download_Prozess"></param>
    ''' <param name="p_programmspeicherplatz_nr"></param>
    ''' <param name="zu_loeschende_temporaere_Dateien"></param>
    ''' <param name="p_upload_Prozess"></param>
    ''' <param name="p_upload_timer"></param>
    ''' <param name="bt_download_starten"></param>
    ''' <param name="pag_buttons_enablen"></param>
    ''' <remarks>Version:4.0.0 Start</remarks>
    Public Shared Sub DownloadTimerTickMitUploadVergleichStartenBeiErfolg(ByRef pgb_fortschritt As DevComponents.DotNetBar.Controls.ProgressBarX, ByRef p_download_timer As HlpTimer, ByRef fg_result As ImpFGResult, ByRef p_download_Prozess As Process, ByVal p_programmspeicherplatz_nr As Integer, ByRef zu_loeschende_temporaere_Dateien As List(Of String), ByRef p_upload_Prozess As Process, ByRef p_upload_timer As HlpTimer, ByRef bt_download_starten As DevComponents.DotNetBar.ButtonX, ByRef pag_buttons_enablen As DevComponents.DotNetBar.WizardPage, ByVal anlagen_no As Integer, ByVal anlagebez As String, ByRef parent As InfAnwendungsstatus, ByVal rezept_no As Integer, ByVal rezeptname As String, ByVal ist_Rezeptverwaltung As Boolean, ByVal ist_Anlagenbedienung As Boolean, ByVal username As String, ByVal p_ist_multipler_download As Boolean)

        ' On every tick, before any status check, the bar shows the download from 15 upwards:
        ' progress 60 gives 75.
        pgb_fortschritt.Value = AnwECSRegistry.RecipeDownloadProgress + 15

        Dim ecs_sprache = ECS_Sprachzugriff.getInstance()

        ' OK_Start means still running. Any other status ends the download phase, either as
        ' success (OK_Ende) or as an error code.
        If AnwECSRegistry.RecipeDownloadStatus <> enRecipeDownloadStatusCode.OK_Start Then

            If AnwECSRegistry.RecipeDownloadStatus = enRecipeDownloadStatusCode.OK_Ende Then

                ' Before the comparison upload starts, the upload timer is stopped with status
                ' Aktiv and the download timer with Beendet.
                p_upload_timer.stopTimer(InfECSTimer.enStatus.Aktiv)
                p_download_timer.stopTimer(InfECSTimer.enStatus.Beendet)

                parent.setzteAnwendungsstatus(DownloadStatus.Download_senden_beendet)

                ' The event is written before waiting for the process. Its return value is not
                ' checked, so a failed write does not change the flow.
                schreibeDownloadAlarmEreignis(anlagen_no, rezept_no, rezeptname, ist_Rezeptverwaltung, ist_Anlagenbedienung, username)

                Debug.WriteLine("Download ging -> nu Upload")

                Try
                    ' The external program gets up to 1000 ms to exit after OK_Ende. If it is
                    ' still running, or waiting throws, the transfer counts as failed and no
                    ' comparison upload starts.
                    If Not p_download_Prozess Is Nothing Then  ' sonst ist es wohl ein upload
                        If Not p_download_Prozess.WaitForExit(1000) Then
                            fg_result.addResultRow(False, ecs_sprache.translateText(617, AnwECSRegistry.Sprachkuerzel, "Das Programm konnte nicht gesendet werden") & "!")
                            fg_result.addResultRow(False, ecs_sprache.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!", p_download_timer.Programmname)
                            parent.setzteAnwendungsstatus(DownloadStatus.Fehler)

                            ' These early returns set Back to True and Cancel to Auto; Finish and
                            ' the start button keep their current state.
                            pag_buttons_enablen.BackButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.[True]
                            pag_buttons_enablen.CancelButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
                            Return
                        End If
                    End If
                Catch ex As Exception
                    fg_result.addResultRow(False, ecs_sprache.translateText(617, AnwECSRegistry.Sprachkuerzel, "Das Programm konnte nicht gesendet werden") & "!")
                    fg_result.addResultRow(False, ecs_sprache.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!", p_download_timer.Programmname)
                    parent.setzteAnwendungsstatus(DownloadStatus.Fehler)

                    pag_buttons_enablen.BackButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.[True]
                    pag_buttons_enablen.CancelButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
                    Return
                End Try

                ' Second stop on the same timer, now with UploadStarten, so the timer is left in
                ' that state when the comparison upload begins.
                p_download_timer.stopTimer(InfECSTimer.enStatus.UploadStarten)

                ' *** Upload starten, um Programm nochmals berechnen zu lassen
                UploadStarten(fg_result, p_programmspeicherplatz_nr, zu_loeschende_temporaere_Dateien, p_upload_Prozess, p_upload_timer, pag_buttons_enablen, anlagen_no, anlagebez, parent, True, p_download_timer.Programmnr, p_download_timer.Programmname, p_ist_multipler_download)

            Else ' es ist ein Fehler aufgetreten während Gerätetransfer
                ' Any status other than OK_Start and OK_Ende is an error code from the transfer.
                ' The device-access flag is released here because no comparison upload follows.
                p_download_timer.stopTimer(InfECSTimer.enStatus.Warten_auf_Ende_OK)
                deaktiviereDownloadModulBenutzung()

                parent.setzteAnwendungsstatus(DownloadStatus.Download_senden_beendet)
                fg_result.addResultRow(False, ecs_sprache.translateText(617, AnwECSRegistry.Sprachkuerzel, "Das Programm konnte nicht gesendet werden") & "!")
                ' getRecipeDownloadStatusCodeText turns the error code into a localized reason,
                ' shown under the generic failure row.
                fg_result.addResultRow(False, AnwECSRegistry.getRecipeDownloadStatusCodeText(AnwECSRegistry.RecipeDownloadStatus, AnwECSRegistry.Sprachkuerzel))

                pag_buttons_enablen.BackButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
                ' The start button is re-enabled only for a single download, and only if one was
                ' passed.
                If Not bt_download_starten Is Nothing And Not p_ist_multipler_download Then
                    bt_download_starten.Enabled = True
                End If
                pag_buttons_enablen.FinishButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
            End If

        ElseIf p_download_timer.istTimeoutAbgelaufen Or p_download_Prozess.HasExited Then
            ' Reached while the status is still OK_Start: either the timer ran out or the external
            ' program ended without a result. Both cases are reported as a timeout.
            p_download_timer.stopTimer(InfECSTimer.enStatus.Timeout_abgelaufen)
            deaktiviereDownloadModulBenutzung()

            parent.setzteAnwendungsstatus(DownloadStatus.Download_senden_beendet)
            fg_result.addResultRow(False, ecs_sprache.translateText(648, AnwECSRegistry.Sprachkuerzel, "Timeout abgelaufen") & ".")
            fg_result.addResultRow(False, ecs_sprache.translateText(617, AnwECSRegistry.Sprachkuerzel, "Das Programm konnte nicht gesendet werden") & "!")

            ' Only a program that is still running is killed; one that already exited is left
            ' alone.
            If p_download_Prozess.HasExited = False Then p_download_Prozess.Kill()

            If Not bt_download_starten Is Nothing And Not p_ist_multipler_download Then
                bt_download_starten.Enabled = True
            End If

            pag_buttons_enablen.FinishButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
            pag_buttons_enablen.BackButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
        End If
    End Sub

    ''' <summary>
    ''' starting upload via RecipeDownload.cmd
    ''' </summary>
    ''' <param name="p_programmspeicherplatz_nr"></param>
    ''' <param name="p_prog_name"></param>
    ''' <param name="fg_result"></param>
    ''' <param name="p_zu_loeschende_temporaere_Dateien"></param>
    ''' <param name="p_upload_Prozess"></param>
    ''' <param name="p_upload_timer"></param>
    ''' <param name="pag_buttons_disablen"></param>
    ''' <param name="p_anlagenID"></param>
    ''' <param name="p_anlage"></param>
    ''' <param name="p_parent"></param>
    ''' <param name="p_ist_upload_zum_Vergleich"></param>
    ''' <param name="p_prog_no"></param>
    ''' <returns></returns>
    ''' <remarks>Version:4.0.0 Start; Version:4.0.2 Zuweisung AnwheckeDowlnoadStatus=Upload_empfangen</remarks>
    Public Shared Function UploadStarten(ByRef fg_result As ImpFGResult, ByVal p_programmspeicherplatz_nr As Integer, ByRef p_zu_loeschende_temporaere_Dateien As List(Of String), ByRef p_upload_Prozess As Process, ByRef p_upload_timer As HlpTimer, ByRef pag_buttons_disablen As DevComponents.DotNetBar.WizardPage, ByVal p_anlagenID As Integer, ByVal p_anlage As String, ByRef p_parent As InfAnwendungsstatus, ByVal p_ist_upload_zum_Vergleich As Boolean, ByVal p_prog_no As UInt32, ByVal p_prog_name As String, ByVal p_ist_multipler_download As Boolean) As Boolean

        Dim ecs_sprache = ECS_Sprachzugriff.getInstance()

        ' The result grid is optional for this start message.
        If Not fg_result Is Nothing Then
            fg_result.addResultRow(True, ecs_sprache.translateText(618, AnwECSRegistry.Sprachkuerzel, "Das Programm wird vom Gerät gelesen") & ".")
        End If
        ' Resets the same shared status and progress as the download, so UploadTimerTick waits for
        ' a new result instead of seeing the download's OK_Ende.
        AnwECSRegistry.RecipeDownloadStatus = enRecipeDownloadStatusCode.OK_Start
        AnwECSRegistry.RecipeDownloadProgress = 0

        Dim prozess_arg As String = ""

        ' Both branches give the same text for slot 0. Unit "U1", ID 3 and slot 7 give
        ' -GetProgram-N:"U1"-I:"3"-S:"7", with no spaces between the parts.
        If (p_programmspeicherplatz_nr = 0) Then
            prozess_arg = "-GetProgram-N:""" & p_anlage & """-I:""" & p_anlagenID & """-S:""0"""
        Else
            prozess_arg = "-GetProgram-N:""" & p_anlage & """-I:""" & p_anlagenID & """-S:""" & _
                     p_programmspeicherplatz_nr & """"
        End If

        ' Same executable as the download; only the -GetProgram prefix and the missing -P part
        ' differ from the download arguments.
        p_upload_Prozess = Process.Start(AnwECSRegistry.Pfad_ECS_RecipeDownloadCMDMitDateiname, prozess_arg)

        If p_upload_Prozess Is Nothing Then
            fg_result.addResultRow(False, ecs_sprache.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), p_prog_name)
            p_upload_timer.stopTimer(InfECSTimer.enStatus.Fehler)

            Return False
        End If

        ' The .dev file for this unit and slot is queued for deletion as soon as the program
        ' starts, whether or not the file is ever produced.
        p_zu_loeschende_temporaere_Dateien.Add(AnwUpload.getRezeptUploadFileDateinameMitPfadUndOhneEndung(p_anlagenID, p_programmspeicherplatz_nr) & ".dev")

        ' The status tells the parent whether this upload checks a preceding download or is a
        ' plain read.
        If p_ist_upload_zum_Vergleich Then
            p_parent.setzteAnwendungsstatus(DownloadStatus.Upload_zum_Vergleich_empfangen_gestartet)
        Else
            p_parent.setzteAnwendungsstatus(DownloadStatus.Upload_empfangen_gestartet)
        End If
        ' The upload uses the same timeout setting as the download.
        p_upload_timer.startTimer(DlgRezeptUpload.RecipeDownloadTimeoutInSekunden, p_prog_no, p_prog_name)

        If p_ist_multipler_download Then
            pag_buttons_disablen.CancelButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
        Else
            pag_buttons_disablen.CancelButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.[True]
        End If
        pag_buttons_disablen.BackButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.[True]
        pag_buttons_disablen.FinishButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.[True]

        ' True means only that the program started; UploadTimerTick decides the outcome.
        Return True
    End Function

    ''' <summary>
    ''' handling timeout or exit in upload process
    ''' </summary>
    ''' <param name="pgb_fortschritt"></param>
    ''' <param name="p_ofenID"></param>
    ''' <param name="p_zu_loeschende_temporaere_Dateien"></param>
    ''' <param name="p_programmspeicherplatz_no"></param>
    ''' <param name="p_rezept_DateinamePlusPfad"></param>
    ''' <param name="fg_result"></param>
    ''' <param name="p_upload_Prozess"></param>
    ''' <param name="p_upload_timer"></param>
    ''' <param name="bt_download_starten"></param>
    ''' <param name="pag_buttons_enablen"></param>
    ''' <param name="p_ctrl_editor">wenn related to opened and maybe modified program in ctrl_editor, otherwise null</param>
    ''' <param name="p_procstep_catalog"></param>
    ''' <remarks>Version:4.0.0 Start;Version:4.0.2 download/upload=Übertragung, null value off ctrl_editor checked</remarks>
    Public Shared Sub UploadTimerTick(ByRef pgb_fortschritt As DevComponents.DotNetBar.Controls.ProgressBarX, ByVal p_ofenID As Integer, ByRef p_zu_loeschende_temporaere_Dateien As List(Of String), ByVal p_programmspeicherplatz_no As Integer, ByVal p_rezept_DateinamePlusPfad As String, ByVal p_rezept_DateinamePlusPfad_ist_XML_String As Boolean, ByRef fg_result As ImpFGResult, ByRef p_upload_Prozess As Process, ByRef p_upload_timer As HlpTimer, ByVal bt_download_starten As DevComponents.DotNetBar.ButtonX, ByRef pag_buttons_enablen As DevComponents.DotNetBar.WizardPage, ByRef p_parent As InfAnwendungsstatus, ByRef p_ctrl_editor As CtrlRecipeEditor.CtrlRecipeEditor, ByVal p_procstep_catalog As XMLProcstepCatalog, ByVal p_fuer_Betriebsprogramm_Upload As Boolean, ByVal p_ist_multipler_download As Boolean, Optional ByRef p_uploaded_rezept_nr As Integer = -1, Optional ByRef p_uploaded_rezept_name As String = Nothing)

        ' A comparison upload follows a download, so its bar starts above the download range:
        ' progress 40 shows 155. A plain operating-program upload shows 55 for the same progress.
        If Not p_fuer_Betriebsprogramm_Upload Then
            pgb_fortschritt.Value = AnwECSRegistry.RecipeDownloadProgress + 100 + 15
        Else
            pgb_fortschritt.Value = AnwECSRegistry.RecipeDownloadProgress + 15
        End If

        Dim ecs_sprache = ECS_Sprachzugriff.getInstance()

        ' As in the download tick, OK_Start means still running.
        If AnwECSRegistry.RecipeDownloadStatus <> enRecipeDownloadStatusCode.OK_Start Then

            ' Any end of the upload releases the device-access flag and stops the upload timer
            ' before the result is evaluated.
            deaktiviereDownloadModulBenutzung()
            p_upload_timer.stopTimer(InfECSTimer.enStatus.Beendet)

            If AnwECSRegistry.RecipeDownloadStatus = enRecipeDownloadStatusCode.OK_Ende Then

                Dim download_Rezept As New AnwRezept
                ' The upload is imported without a reference unit. Any result other than
                ' OK is logged and shown as a conversion error, and no comparison
                ' runs.
                Dim importstatus As AnwRezept.enE2000RezeptImport = download_Rezept.importiereECS2000REZRezeptFromUploadOrImport(AnwUpload.getRezeptUploadFileDateinameMitPfadUndEndung(p_ofenID, p_programmspeicherplatz_no), AnwECSRegistry.PfadRecipeUploadDestination, AnwECSExport.ohneReferenzofenID, Nothing, p_procstep_catalog, False)

                If importstatus <> AnwRezept.enE2000RezeptImport.OK Then
                    Se.Monitor.Msg(Se.Monitor.Type.Error, "Recipe-Upload error", importstatus, importstatus.ToString, "No: " & p_programmspeicherplatz_no, "Is operating prg: " & (Not p_ctrl_editor Is Nothing).ToString)
                    fg_result.addResultRow(False, ecs_sprache.translateText(3705, AnwECSRegistry.Sprachkuerzel, "Das Programm konnte nicht konvertiert werden") & "!", p_upload_timer.Programmname)
                Else
                    fg_result.addResultRow(True, ecs_sprache.translateText(623, AnwECSRegistry.Sprachkuerzel, "Der Rezeptvergleich läuft") & ".")

                    Dim download_Rezept_verglichen As Boolean = False

                    ' A source recipe of Nothing skips the comparison and counts as equal, so a
                    ' plain upload goes straight to the editor step.
                    If Not p_rezept_DateinamePlusPfad Is Nothing Then

                        ' The parameter holds either a file path or, when the flag is set, the XML
                        ' text itself.
                        If Not p_rezept_DateinamePlusPfad_ist_XML_String Then

                            Dim auf_ECS_rezept As New AnwRezept

                            ' An unreadable source leaves the comparison False, so it is reported
                            ' as a recipe mismatch rather than as a read error.
                            If Not auf_ECS_rezept.laden(p_rezept_DateinamePlusPfad) Then
                                download_Rezept_verglichen = False
                                Se.Monitor.Msg(Se.Monitor.Type.Error, "Couldn't read Recipe-File for comparison: " & p_rezept_DateinamePlusPfad)
                            Else
                                ' Equality is decided by sindRezeptabschnitteGleich, called on the
                                ' uploaded recipe with the source recipe as argument.
                                download_Rezept_verglichen = download_Rezept.sindRezeptabschnitteGleich(auf_ECS_rezept)
                            End If

                        Else

                            Dim auf_ECS_rezept As New AnwRezept

                            If Not auf_ECS_rezept.importiereXMLRezept(p_rezept_DateinamePlusPfad, False) Then
                                Se.Monitor.Msg(Se.Monitor.Type.Error, "Couldn't read Recipe-XMLString for comparison: " & p_rezept_DateinamePlusPfad)
                                download_Rezept_verglichen = False
                            Else
                                download_Rezept_verglichen = download_Rezept.sindRezeptabschnitteGleich(auf_ECS_rezept)
                            End If

                        End If
                    Else
                        download_Rezept_verglichen = True
                    End If


                    ' Number and name of the uploaded recipe are returned through the optional
                    ' ByRef parameters whether or not the comparison matched.
                    If Not download_Rezept Is Nothing Then
                        p_uploaded_rezept_nr = download_Rezept.ProgrammNr
                        p_uploaded_rezept_name = download_Rezept.ProgrammBezeichnung

                        Debug.WriteLine("*** UploadTimerTick(1) -> ProgNr: " & p_uploaded_rezept_nr & ", ProgName: " & p_uploaded_rezept_name)
                    End If

                    ' *** Hier wird das Rezept geladen
                    If download_Rezept_verglichen Then
                        ' *** Das auf der Anlage hochgeladene Rezept wird in den Editor geladen
                        If Not p_ctrl_editor Is Nothing Then
                            ' With an editor, the uploaded recipe is loaded and shown, and Next is
                            ' enabled. If either step fails, Fehler is set and the method returns
                            ' early, skipping the bar update and the final button changes.
                            If p_ctrl_editor.rezept_laden(download_Rezept) Then
                                If p_ctrl_editor.rezept_anzeigen("") Then
                                    fg_result.addResultRow(True, ecs_sprache.translateText(631, AnwECSRegistry.Sprachkuerzel, "Drücken Sie den Knopf 'Weiter' um das Rezept im Editor bearbeiten zu können") & ".")
                                    pag_buttons_enablen.NextButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
                                Else
                                    fg_result.addResultRow(False, ecs_sprache.translateText(616, AnwECSRegistry.Sprachkuerzel, "Das Programm konnte nicht gelesen werden") & "!")
                                    p_parent.setzteAnwendungsstatus(DownloadStatus.Fehler)

                                    Return
                                End If
                            Else
                                fg_result.addResultRow(False, ecs_sprache.translateText(616, AnwECSRegistry.Sprachkuerzel, "Das Programm konnte nicht gelesen werden") & "!", p_upload_timer.Programmname)
                                fg_result.addResultRow(False, AnwECSRegistry.getRecipeDownloadStatusCodeText(AnwECSRegistry.RecipeDownloadStatus, AnwECSRegistry.Sprachkuerzel))
                                p_parent.setzteAnwendungsstatus(DownloadStatus.Fehler)

                                Return
                            End If
                        Else
                            ' Without an editor, a matched comparison just ends with the all-done
                            ' message.
                            fg_result.addResultRow(True, ecs_sprache.translateText(602, AnwECSRegistry.Sprachkuerzel, "Alle Jobs erledigt") & ".", p_upload_timer.Programmname)
                        End If
                    Else
                        ' A mismatch gets a hint that the device configuration may no longer match
                        ' the ECS configuration; the flow then continues to the normal end.
                        fg_result.addResultRow(False, ecs_sprache.translateText(16, AnwECSRegistry.Sprachkuerzel, "Der Rezeptvergleich ist fehlgeschlagen") & ". ")
                        fg_result.addResultRow(False, ecs_sprache.translateText(624, AnwECSRegistry.Sprachkuerzel, "Die Gerätekonfiguration stimmt wahrscheinlich mit der Konfiguration") & " " & ecs_sprache.translateText(659, AnwECSRegistry.Sprachkuerzel, "im ECS nicht mehr überein") & ".", p_upload_timer.Programmname)
                    End If

                    ' The bar is filled to its maximum whenever the import succeeded and no early
                    ' return happened, matched or not.
                    pgb_fortschritt.Value = pgb_fortschritt.Maximum

                    If Not p_fuer_Betriebsprogramm_Upload Then
                        p_parent.setzteAnwendungsstatus(DownloadStatus.Upload_zum_Vergleich_empfangen_beendet)
                    Else
                        p_parent.setzteAnwendungsstatus(DownloadStatus.Upload_empfangen_beendet)
                    End If

                End If
            Else
                ' The upload ended with an error code: the generic read failure is shown with the
                ' localized reason.
                fg_result.addResultRow(False, ecs_sprache.translateText(616, AnwECSRegistry.Sprachkuerzel, "Das Programm konnte nicht gelesen werden") & "!", p_upload_timer.Programmname)
                fg_result.addResultRow(False, AnwECSRegistry.getRecipeDownloadStatusCodeText(AnwECSRegistry.RecipeDownloadStatus, AnwECSRegistry.Sprachkuerzel))
            End If

            ' Final button state: a comparison upload re-enables Back and Finish, a plain upload
            ' only sets Cancel to Auto.
            If Not p_fuer_Betriebsprogramm_Upload Then
                p_parent.setzteAnwendungsstatus(DownloadStatus.Upload_zum_Vergleich_empfangen_beendet)

                pag_buttons_enablen.BackButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
                pag_buttons_enablen.FinishButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
            Else
                p_parent.setzteAnwendungsstatus(DownloadStatus.Upload_empfangen_beendet)
                pag_buttons_enablen.CancelButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
            End If

            If Not bt_download_starten Is Nothing And Not p_ist_multipler_download Then
                bt_download_starten.Enabled = True
            End If

        ElseIf p_upload_timer.istTimeoutAbgelaufen Or p_upload_Prozess.HasExited Then
            ' The same timeout rule as in the download applies: the timer elapsed, or the program
            ' exited while the status was still OK_Start.
            p_upload_timer.stopTimer(InfECSTimer.enStatus.Timeout_abgelaufen)

            Try
                ' ExitCode and ExitTime can only be read after the process has exited, so they are
                ' logged only in that case. The Try keeps a failing property read from ending the
                ' tick.
                If p_upload_Prozess.HasExited Then
                    Se.Monitor.Msg(Se.Monitor.Type.Info, "Timeout",
                                  "upload_Prozess.ExitCode: " & p_upload_Prozess.ExitCode,
                                  "upload_Prozess.ExitTime: " & p_upload_Prozess.ExitTime,
                                  "upload_Prozess.Id: " & p_upload_Prozess.Id,
                                  "upload_Prozess.HasExited: " & p_upload_Prozess.HasExited.ToString,
                                  "upload_Prozess.ProcessName: " & p_upload_Prozess.ProcessName,
                                  "upload_Prozess.StartTime: " & p_upload_Prozess.StartTime)
                Else
                    Se.Monitor.Msg(Se.Monitor.Type.Info, "Timeout",
                                  "upload_Prozess.Id: " & p_upload_Prozess.Id,
                                  "upload_Prozess.HasExited: " & p_upload_Prozess.HasExited.ToString,
                                  "upload_Prozess.ProcessName: " & p_upload_Prozess.ProcessName,
                                  "upload_Prozess.StartTime: " & p_upload_Prozess.StartTime)
                End If
            Catch ex As Exception
                Debug.WriteLine(ex.ToString)
                Se.Monitor.Write(ex)
            End Try

            ' Releases the device-access flag and reports the end to the parent with the status
            ' for the kind of upload.
            deaktiviereDownloadModulBenutzung()

            If Not p_fuer_Betriebsprogramm_Upload Then
                p_parent.setzteAnwendungsstatus(DownloadStatus.Upload_zum_Vergleich_empfangen_beendet)
            Else
                p_parent.setzteAnwendungsstatus(DownloadStatus.Upload_empfangen_beendet)
            End If

            fg_result.addResultRow(False, ecs_sprache.translateText(648, AnwECSRegistry.Sprachkuerzel, "Timeout abgelaufen") & ".")
            fg_result.addResultRow(False, ecs_sprache.translateText(617, AnwECSRegistry.Sprachkuerzel, "Das Programm konnte nicht gesendet werden") & "!")

            pag_buttons_enablen.BackButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
            pag_buttons_enablen.FinishButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
            If Not bt_download_starten Is Nothing And Not p_ist_multipler_download Then
                bt_download_starten.Enabled = True
            End If


        End If
    End Sub

    ''' <summary>
    ''' Dokumentiert den Gerätedownload als Alarmereignis im ECS-Alarm/Eregnis-Archiv (tabelle olpt_alarmhistory)
    ''' </summary>
    ''' <param name="unitno">Nummer der betroffenen Unit</param>
    ''' <param name="rezeptno">Rezeptnr</param>
    ''' <param name="rezeptname">Rezeptname</param>
    ''' <param name="ist_Rezeptverwaltung">Operation aus der Rezeptverwaltung?</param>
    ''' <param name="ist_Anlagenbedienung">emulier:Operation aus der Anlagenbedienung?</param>
    ''' <param name="ecs_user_name">emulier:Name des ECS-Users unter dem die Operation ausgeführt wurde</param>
    ''' <returns>Bei Erfolg true, bei Fehler false</returns>
    ''' <remarks>Version:4.0.0 start</remarks>
    Public Shared Function schreibeDownloadAlarmEreignis(ByVal unitno As Integer, ByVal rezeptno As Integer, ByVal rezeptname As String, ByVal ist_Rezeptverwaltung As Boolean, ByVal ist_Anlagenbedienung As Boolean, ByVal ecs_user_name As String) As Boolean

        Try

            Const AlarmTyp As Byte = 9 ' EreignisTyp: 0=Alarmende, 1=Alarmanfang, 9=Dokumentieren, siehe ECS_ProcessEvent.ECS_EREIGNIS_TYP
            Dim ecs_write_event As ECS_ProcessEvent.ECS_WriteEvent = New ECS_ProcessEvent.ECS_WriteEventClass
            Dim sz = ECS_Sprachzugriff.getInstance
            Dim ereignistext As String
            Dim rc As Boolean

            ' With the default texts, program 12 named Hard sent from the program manager gives
            ' "Programm 12 / Hard gesendet (Programm-Manager)". Both suffixes are appended when
            ' both flags are set.
            ereignistext = sz.translateText(3723, AnwECSRegistry.Sprachkuerzel, "Programm") & " " & rezeptno _
                & " / " & rezeptname & " " & sz.translateText(4000, AnwECSRegistry.Sprachkuerzel, "gesendet")
            If ist_Anlagenbedienung Then ereignistext &= " (" & sz.translateText(4001, AnwECSRegistry.Sprachkuerzel, "Anlagenbedienung") & ")"
            If ist_Rezeptverwaltung Then ereignistext &= " (" & sz.translateText(3806, AnwECSRegistry.Sprachkuerzel, "Programm-Manager") & ")"

            ' The timestamp is the local time as an OLE Automation date, and WriteEvent's result
            ' becomes the function's result.
            rc = ecs_write_event.WriteEvent(Now.ToOADate, ereignistext, ecs_user_name, AlarmTyp, 1190, 0, unitno, "")

            Debug.WriteLine("schreibeDownloadAlarmEreignis = " & rc.ToString & ", unit_no: " & unitno & ", text: " & ereignistext)
            Return rc

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
        End Try

        ' Reached only when building or writing the event threw.
        Return False

    End Function


    ''' <summary>
    ''' Prozess stoppen, Timer stoppen und temporäre Dateien löschen
    ''' </summary>
    ''' <param name="download_Prozess"></param>
    ''' <param name="upload_Prozess"></param>
    ''' <param name="download_timer"></param>
    ''' <param name="upload_timer"></param>
    ''' <param name="zu_loeschende_temporaere_Dateien"></param>
    ''' <param name="p_multiple_schleife"></param>
    ''' <remarks>Version:4.0.0 Start</remarks>
    Public Shared Sub beendeAnwendung(ByRef download_Prozess As Process, ByRef upload_Prozess As Process, ByRef download_timer As HlpTimer, ByRef upload_timer As HlpTimer, ByRef zu_loeschende_temporaere_Dateien As List(Of String), ByVal p_multiple_schleife As HlpTimer)

        ' Each process is handed to its own timer's terminateProcess. The multiple-download timer
        ' has no process of its own and gets Nothing.
        upload_timer.terminateProcess(upload_Prozess)
        download_timer.terminateProcess(download_Prozess)
        If Not p_multiple_schleife Is Nothing Then
            p_multiple_schleife.terminateProcess(Nothing)
        End If

        ' Temporary files are deleted last, after the processes have been handed to
        ' terminateProcess.
        loescheAlleTemporaerenDateien(zu_loeschende_temporaere_Dateien)
    End Sub

    ''' <summary>
    ''' prüft ob die Datei RecipeDownload.exe existiert
    ''' </summary>
    ''' <returns>True: vorhanden, False: nicht vorhanden</returns>
    ''' <remarks>Version:4.0.0 Start</remarks>
    Public Shared Function istDownloadCMDExeVorhanden() As Boolean

        ' Only checks that a file exists at the configured path; the program is neither started
        ' nor inspected.
        Return File.Exists(AnwECSRegistry.Pfad_ECS_RecipeDownloadCMDMitDateiname)
    End Function

    ''' <summary>
    ''' prüft, ob empty_Recipe.mdb existiert
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Version:4.0.0 Start</remarks>
    Public Shared Function istEmptyRecipeMDBVorhanden() As Boolean

        Return File.Exists(AnwECSRegistry.PfadECSEmptyRecipeMDBmitDateiiname)
    End Function

    ''' <summary>
    ''' löscht temporaere Dateien
    ''' </summary>
    ''' <param name="zu_loeschende_temporaere_Dateien">Pfad + Dateiname</param>
    ''' <remarks>Version:4.0.0 Start</remarks>
    Public Shared Sub loescheAlleTemporaerenDateien(ByRef zu_loeschende_temporaere_Dateien As List(Of String))
        ' Each delete has its own Try, so one locked file does not stop the others. File.Delete
        ' does not throw for a file that no longer exists.
        For Each temp_datei_name In zu_loeschende_temporaere_Dateien
            Try
                File.Delete(temp_datei_name)
                Debug.WriteLine("loescheAlleTemporaerenDateien: " & temp_datei_name)
            Catch ex As Exception
                Debug.WriteLine("loescheAlleTemporaerenDateien ging nicht!!!: " & temp_datei_name)
                Debug.WriteLine(ex.ToString)
                Se.Monitor.Write(ex)
            End Try
        Next

        ' The list is cleared even for files that could not be deleted, so they are not tried
        ' again.
        zu_loeschende_temporaere_Dateien.Clear()
    End Sub

    ''' <summary>
    ''' aktuellen Zugriffsstatus des DownloadModuls erfragen
    ''' </summary>
    ''' <param name="zeig_MsgBox_wenn_nicht"></param>
    ''' <param name="ecs_sprachkuerzel">für MessageBox</param>
    ''' <returns></returns>
    ''' <remarks>Version:4.0.0 Start</remarks>
    Public Shared Function istDownloadModulVerfuegbar(ByVal zeig_MsgBox_wenn_nicht As Boolean, ByVal ecs_sprachkuerzel As String) As Boolean

        ' The flag and its timestamp act as a lock with expiry: a flag that has been claimed for
        ' longer than DownloadModulTimeout seconds counts as stale and is reclaimed.
        If (Not AnwECSRegistry.DownloadModulVerfuegbar) Then

            ' A configured timeout below the minimum is raised to the minimum and written back to
            ' AnwECSRegistry.
            If (AnwECSRegistry.DownloadModulTimeout < AnwECSRegistry.DownloadModulTimeoutDefaultMindestSekunden) Then AnwECSRegistry.DownloadModulTimeout = AnwECSRegistry.DownloadModulTimeoutDefaultMindestSekunden

            ' Example: timeout 30 s, flag claimed at t. At t+45 s, t+30 is earlier than now, so
            ' the flag is freed with a new timestamp and True is returned; at t+20 s the device
            ' still counts as busy.
            If (AnwECSRegistry.DownloadModulLetzteStatusAendung.AddSeconds(AnwECSRegistry.DownloadModulTimeout) < DateTime.Now) Then
                AnwECSRegistry.DownloadModulLetzteStatusAendung = DateTime.Now
                AnwECSRegistry.DownloadModulVerfuegbar = True

                Return True
            ElseIf zeig_MsgBox_wenn_nicht Then
                Dim sz As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

                ' The box is only informational; the caller decides what to do with the False
                ' result.
                MessageBox.Show(sz.translateText(3759, ecs_sprachkuerzel, "Es wird zu Zeit schon ein Gerätezugriff ausgeführt") & ". " & sz.translateText(3760, ecs_sprachkuerzel, "Bitte warten Sie bis dieser beendet wurde") & ".", sz.translateText(1813, ecs_sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Information)

                Return False
            Else
                Return False
            End If
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Gerätezugriff für weitere Aufgaben sperren, und aktuellen Status sichern
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Version:4.0.0 Start</remarks>
    Public Shared Function aktiviereDownloadModulBenutzung() As Boolean

        ' Claiming fails without side effects when the flag is already taken; recovering a stale
        ' flag is left to istDownloadModulVerfuegbar.
        If (Not AnwECSRegistry.DownloadModulVerfuegbar) Then Return False

        ' This timestamp starts the expiry window checked by istDownloadModulVerfuegbar.
        AnwECSRegistry.DownloadModulLetzteStatusAendung = DateTime.Now
        AnwECSRegistry.DownloadModulVerfuegbar = False

        Return True

    End Function

    ''' <summary>
    ''' Gerätezugriff nach Abschluss freigeben, aktuellen Status sichern
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Version:4.0.0 Start</remarks>
    Public Shared Function deaktiviereDownloadModulBenutzung() As Boolean

        ' Frees the flag unconditionally, even if it was never claimed, and always returns False.
        AnwECSRegistry.DownloadModulLetzteStatusAendung = DateTime.Now
        AnwECSRegistry.DownloadModulVerfuegbar = True

        Return False
    End Function

    ''' <summary>
    ''' Spezifiert und verarbeitet Rezeptinformation, die in die Programmverwaltungen der Units geladen und in Ausführung gebracht werden sollen
    ''' </summary>
    ''' <remarks>Version:4.0.0 Signature geändert</remarks>
    Public Class ICProgramInfo

#Region "Variablen und Properties deklarieren"

        ''' <summary>
        ''' Unit name and ID end up in the -N and -I arguments of the external program.
        ''' </summary>
        Private _ofen As String = ""
        Private _ofenID As Integer
        Private _program_no As UInt32
        Private _program_name As String = ""
        Private _dateiname_inkl_pfad As String = ""
        Private _program_xml_string As String = ""
        Private _modus As enProgramMode = enProgramMode.undefiniert
        Private _program_speicherplatz As UInt32 ' Speicherplatznummer in PLC, wohin Programm hier downgeloadet wird
        Private _ist_Versuchsrezept As Boolean = False
        Private _anlagengruppe As String = ""

        Public ReadOnly Property ProgramAlsXML As String
            Get
                Return _program_xml_string
            End Get
        End Property
        Public ReadOnly Property DateinameInklPfad As String
            Get
                Return _dateiname_inkl_pfad
            End Get
        End Property
#End Region

        ''' <summary>
        ''' Hält die Rezeptinformation, die in die Programmverwaltungen einer oder mehrerer Units geladen und in Ausführung gebracht werden soll(en)
        ''' </summary>
        ''' <param name="p_ofen"></param>
        ''' <param name="p_ofenID"></param>
        ''' <param name="p_prog_no"></param>
        ''' <param name="p_progname"></param>
        ''' <param name="p_dateiname_inkl_pfad"></param>
        ''' <param name="p_program_als_xml"></param>
        ''' <param name="p_program_speicherplatz"></param>
        ''' <param name="p_ist_versuchsrezept"></param>
        ''' <remarks>Version:4.0.0 start</remarks>
        Sub New(ByVal p_ofen As String, ByVal p_ofenID As Integer, ByVal p_prog_no As UInt32, ByVal p_progname As String, ByVal p_dateiname_inkl_pfad As String, ByVal p_program_als_xml As String, ByVal p_program_speicherplatz As UInt32, ByVal p_ist_versuchsrezept As Boolean, ByVal p_anlagengruppe As String)
            _dateiname_inkl_pfad = p_dateiname_inkl_pfad
            _ofen = p_ofen
            _ofenID = p_ofenID
            _program_no = p_prog_no
            _program_name = p_progname
            _program_xml_string = p_program_als_xml
            _program_speicherplatz = p_program_speicherplatz
            _ist_Versuchsrezept = p_ist_versuchsrezept
            _anlagengruppe = p_anlagengruppe

            ' Mode choice: a file name wins when it is not blank after trimming trailing spaces,
            ' then a non-blank XML string, otherwise undefiniert. File "   " with XML "<r/>" gives
            ' XML_String.
            If Not _dateiname_inkl_pfad Is Nothing Then
                If _dateiname_inkl_pfad.TrimEnd(" "c).Length > 0 Then
                    _modus = enProgramMode.Dateiname
                    Return
                End If
            End If
            If Not _program_xml_string Is Nothing Then
                If _program_xml_string.TrimEnd(" "c).Length > 0 Then
                    _modus = enProgramMode.XML_String
                    Return
                End If
            End If

            _modus = enProgramMode.undefiniert
        End Sub

        ''' <summary>
        ''' liefert den Namen der Anlagengruppe, wonach die Rezeptquelle gefiltert wurde
        ''' benötigt als Link zu den Programmdateien
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Version:4.0.0 Start</remarks>
        Public ReadOnly Property Anlagengruppe() As String
            Get
                Return _anlagengruppe
            End Get
        End Property

        ''' <summary>
        ''' Gibt an, ob es sich um ein Versuchsprogrammm handelt (true) oder um ein Standardprogramm (false)
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Version:4.0.0 start</remarks>
        Public ReadOnly Property IstVersuchsprogramm() As Boolean
            Get
                Return _ist_Versuchsrezept
            End Get
        End Property

        ''' <summary>
        ''' hält die Nummer des Speicherplatzes aus dem das Programm gesendet werden soll bzw. in den ein Programm hochgeladen werden soll
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Version:4.0.0 start</remarks>
        Public Property Programspeicherplatz() As UInt32
            Get
                ' Slot 0 is the one DownloadStarten treats specially when adding the running-unit
                ' switch.
                Return _program_speicherplatz
            End Get
            Set(ByVal value As UInt32)
                _program_speicherplatz = value
            End Set
        End Property

        ''' <summary>
        ''' Spezifiert den Modus zur Angabe des zu veränderten Rezepts/Betriebsprogramms
        ''' </summary>
        ''' <remarks>Version:4.0.0 start</remarks>
        Public Enum enProgramMode
            undefiniert = 0 'nicht spezifiziert, ungültig
            XML_String = 1
            Dateiname = 2
        End Enum

        ''' <summary>
        ''' gibt den Modus des Rezepts/Betriebsprogramms zurück
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Version:4.0.0 start</remarks>
        Public ReadOnly Property Modus() As enProgramMode
            Get
                Return _modus
            End Get
        End Property
        ''' <summary>
        ''' liefert die Programmnummer
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Version:4.0.0 start</remarks>
        Public ReadOnly Property ProgNo() As UInt32
            Get
                Return _program_no
            End Get
        End Property

        ''' <summary>
        ''' bezeichnet die ID der zu ladenden Anlage
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Version:4.0.0 start</remarks>
        Public Property AnlagenID() As Integer
            Get
                Return _ofenID
            End Get
            Set(ByVal value As Integer)
                _ofenID = value
            End Set
        End Property

        ''' <summary>
        ''' bezeichnet die Bezeichnung der zu ladenden Anlage
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Version:4.0.0 start</remarks>
        Public Property Anlage() As String
            Get
                Return _ofen
            End Get
            Set(ByVal value As String)
                _ofen = value
            End Set
        End Property

        ''' <summary>
        ''' liefert den Programmnamen
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Version:4.0.0 start</remarks>
        Public ReadOnly Property ProgName() As String
            Get
                Return _program_name
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Byte-based status passed to the parent through setzteAnwendungsstatus. The numbers do not
    ''' follow the flow order: Fehler is 5, between the upload states, and Init is 99.
    ''' </summary>
    Public Enum DownloadStatus As Byte

        Init = 99 '* Anwendung

        Anwendungsstart = 0
        Download_senden_gestartet = 1
        Download_senden_beendet = 2
        Upload_zum_Vergleich_empfangen_gestartet = 3
        Upload_zum_Vergleich_empfangen_beendet = 4
        Upload_empfangen_gestartet = 6
        Upload_empfangen_beendet = 7

        Fehler = 5 '* Anwendung

        ' The names the transfer programs (LorviRex, SeldaTix) give these states, in the order AnwDownload raises them.
        Uploadstart = Init
        ''' <summary>
        ''' Every alias here shares the value of a base member, so an alias compares equal to its
        ''' base. ToString on such a value may return any of its names.
        ''' </summary>
        noDownloadRunning = Init
        Abgebrochen = Init
        Leerlauf = Anwendungsstart
        NothingMeansNothing = Anwendungsstart
        SendeDownload = Download_senden_gestartet
        SchreibstartRueckmeldung = Download_senden_gestartet
        downloadStartetLoescheSteuerwort1und2 = Download_senden_gestartet
        VergleicheDownload = Download_senden_beendet
        downloadAktivSendeDatenAllerFGaufDB20 = Download_senden_beendet
        SendeUpload = Upload_zum_Vergleich_empfangen_gestartet
        TransferingPreviousProgramFromUnitToPC = Upload_zum_Vergleich_empfangen_gestartet
        RezeptVedgleichAktiv = Upload_zum_Vergleich_empfangen_gestartet
        senteDatenAufSteuerungWirdAufKorrektheituntersucht = Upload_zum_Vergleich_empfangen_gestartet
        DownloadErfolgreich = Upload_zum_Vergleich_empfangen_beendet
        downloadFertigSetzeAnwDownloadStatusAufNoDownloadRunning = Upload_zum_Vergleich_empfangen_beendet
        ButForSureAndBecauSECSIsCrassSomeErrorHasAccured = Fehler
        DownloadFehlgeschlagen = Fehler
        AbgebrocheneUebertragung = Fehler
        waehrendUploadAufSteuerungWurdeAbgebrochen = Fehler
        UploadAktiv = Upload_empfangen_gestartet
        uploadStartetSendeSteuerwort1auf80 = Upload_empfangen_gestartet
        uploadAktivLoescheSteuerwort1und2 = Upload_empfangen_beendet

    End Enum
End Class
