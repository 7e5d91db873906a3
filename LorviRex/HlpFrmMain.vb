' Helper routines for the download wizard form; each one takes the form instance and works
' directly on its controls, timers and fields. A startup check uses a named mutex and the process
' list to find a second running copy. getECSAnlagenParameter reads the unit number and name from
' the command line, checks them against the form's export object, stores them in the shared
' registry and then loads the active recipe control for that unit. initControls prepares the grid,
' the recipe control, the timers and the progress bar. changeSprache fills in all wizard texts,
' and setzteAnwendungsstatus maps each download status to timer, button and remote-lock changes.
Option Strict On
Imports BralaRen

Public Class HlpFrmMain

    ''' <summary>
    ''' Returns True when another process with the given name is found, and False on timeout or on
    ''' any exception, which is written to the monitor. The check is serialised across processes by
    ''' a named mutex that is waited on for up to 5 seconds.
    ''' </summary>
    Public Shared Function IsAnotherInstanceRunning(ByVal sProcessToSearch As String) As Boolean
        Dim bFound As Boolean = False
        Dim m As System.Threading.Mutex = Nothing
        Try
            ' The mutex is created without initial ownership, so WaitOne decides who owns it;
            ' because the name is shared machine-wide, two copies starting together run the check
            ' one after the other.
            m = New System.Threading.Mutex(False, "ECS_OnlinePGMDownload")
            ' WaitOne(5000) waits at most 5000 ms; on timeout the Else branch does nothing, bFound
            ' stays False and the method reports no other instance.
            If m.WaitOne(5000) Then
                Try
                    Dim myActivateProcs As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcessesByName(sProcessToSearch)
                    ' When the caller itself has the searched name, it appears in the list too, so
                    ' only a count above 1 means another copy; for example, two matching processes
                    ' give True.
                    If System.Diagnostics.Process.GetCurrentProcess.ProcessName = sProcessToSearch Then
                        If myActivateProcs.Length > 1 Then
                            bFound = True

                            Dim myProcess As System.Diagnostics.Process
                            ' The process list is fetched again here, so it can differ from
                            ' myActivateProcs; the caller is skipped by comparing Ids, and only
                            ' the first other process is activated before the loop exits.
                            For Each myProcess In System.Diagnostics.Process.GetProcessesByName(sProcessToSearch)
                                If myProcess.Id = System.Diagnostics.Process.GetCurrentProcess.Id Then
                                Else
                                    Try
                                        ' The window is activated by its title; if that fails, the
                                        ' error is only logged and the result stays True.
                                        AppActivate(myProcess.MainWindowTitle)
                                    Catch ex As Exception
                                        Se.Monitor.Write(ex)
                                    End Try
                                    Exit For
                                End If
                            Next myProcess
                        End If
                    Else
                        'Wenn keine Anwendung letztes Mal "nicht sauber beendet wurde", darf nach dem Start 
                        'dieser Anwendung keine Instanz derselben Anwendung existieren
                        If myActivateProcs.Length > 0 Then
                            ' Here the caller is not among the searched processes, so a single
                            ' match is enough to report another instance.
                            bFound = True
                        End If
                    End If

                Finally
                    ' Releasing in Finally returns ownership even if the process enumeration
                    ' throws, so other processes waiting on the same name can go on.
                    m.ReleaseMutex()
                End Try

            Else
                'Timeout -> nicht behandeln
            End If
            ' Returning from inside Try still runs the outer Finally, so the mutex handle is
            ' closed on this path as well.
            Return bFound
        Catch ex As Exception
            Se.Monitor.Write(ex)
            Return False
        Finally
            ' m is still Nothing if the Mutex constructor threw, so the handle is closed only when
            ' it was actually created.
            If Not m Is Nothing Then
                m.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Setzt bzw stellt den Anwendungsstatus sowie den Anwendungsfortschritt dar
    ''' </summary>
    ''' <param name="fernbedienung_sperren">dient als vorgabeparameter (Referenz)</param>
    Public Shared Sub setzteAnwendungsstatus(ByVal new_anw_status As BralaRen.ProgramManager.CtrlRecipeSelection.AnwDownload.DownloadStatus, ByVal p_frmMain As frmMain, ByRef fernbedienung_sperren As Boolean)
        ' The ByRef flag is set True only for SendeDownload and SendeUpload and False for every
        ' other listed status; a status without a Case leaves the flag and the form unchanged.
        Select Case new_anw_status
            ' After a cancel, the result grid is cleared, the progress bar goes back to 0, the
            ' remote timer runs again, the send and compare timers stop, and Next is enabled on
            ' pages 2 and 4.
            Case BralaRen.ProgramManager.CtrlRecipeSelection.AnwDownload.DownloadStatus.Abgebrochen
                fernbedienung_sperren = False
                p_frmMain.fg_result.clearContent()
                p_frmMain.tim_fernbedienung.Enabled = True
                p_frmMain.tim_fernbedienung.Start()
                p_frmMain.tim_senden.Stop()
                p_frmMain.tim_empfang_vergleich.Stop()
                p_frmMain.pag4_betriebsspeicher_warnung.NextButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True
                p_frmMain.pgb_fortschritt.Value = 0
                p_frmMain.pag2_rezept_auswaehlen.NextButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True

            ' Idle resets the same controls as a cancel, but it leaves the remote timer as it is
            ' and additionally enables Back on page 2.
            Case BralaRen.ProgramManager.CtrlRecipeSelection.AnwDownload.DownloadStatus.Leerlauf
                fernbedienung_sperren = False
                p_frmMain.fg_result.clearContent()
                p_frmMain.tim_senden.Stop()
                p_frmMain.tim_empfang_vergleich.Stop()
                p_frmMain.pag4_betriebsspeicher_warnung.NextButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True
                p_frmMain.pgb_fortschritt.Value = 0
                p_frmMain.pag2_rezept_auswaehlen.NextButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True
                p_frmMain.pag2_rezept_auswaehlen.BackButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True

            Case BralaRen.ProgramManager.CtrlRecipeSelection.AnwDownload.DownloadStatus.SendeDownload
                fernbedienung_sperren = True
                p_frmMain.tim_fernbedienung.Stop() 'ja oder nein?
                ' This shared registry flag marks a download as running; in this method it is
                ' reset to False only by DownloadErfolgreich and DownloadFehlgeschlagen.
                BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.AnlagensteuerungDownloadInProgress = True
                p_frmMain.tim_empfang_vergleich.Stop()
                ' While sending, only the send timer runs and the receive/compare timer is
                ' stopped; SendeUpload swaps the two, so this method never leaves both of them
                ' started.
                p_frmMain.tim_senden.Start()
                p_frmMain.bt_download_starten.Enabled = False

            Case BralaRen.ProgramManager.CtrlRecipeSelection.AnwDownload.DownloadStatus.VergleicheDownload
                fernbedienung_sperren = False
                p_frmMain.tim_empfang_vergleich.Stop()
                p_frmMain.tim_senden.Stop()
                p_frmMain.tim_empfang_vergleich.Stop()
                p_frmMain.bt_download_starten.Enabled = True

            ' For the upload phase the send timer stops and the receive/compare timer starts;
            ' remote operation stays locked and the start button stays disabled.
            Case BralaRen.ProgramManager.CtrlRecipeSelection.AnwDownload.DownloadStatus.SendeUpload
                fernbedienung_sperren = True
                p_frmMain.tim_senden.Stop()
                p_frmMain.tim_empfang_vergleich.Start()
                p_frmMain.bt_download_starten.Enabled = False

            ' On success the remote timer resumes, the registry flag is cleared and the start
            ' button can be used again.
            Case BralaRen.ProgramManager.CtrlRecipeSelection.AnwDownload.DownloadStatus.DownloadErfolgreich
                fernbedienung_sperren = False
                p_frmMain.tim_senden.Stop()
                p_frmMain.tim_empfang_vergleich.Stop() 'ja oder nein?
                p_frmMain.tim_fernbedienung.Start()
                BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.AnlagensteuerungDownloadInProgress = False
                p_frmMain.bt_download_starten.Enabled = True

            ' On failure the whole wizard and the start button are disabled, so the user cannot
            ' retry from within the wizard.
            Case BralaRen.ProgramManager.CtrlRecipeSelection.AnwDownload.DownloadStatus.DownloadFehlgeschlagen
                fernbedienung_sperren = False
                p_frmMain.tim_fernbedienung.Start()
                BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.AnlagensteuerungDownloadInProgress = False
                p_frmMain.tim_senden.Stop()
                p_frmMain.tim_empfang_vergleich.Stop()
                p_frmMain.bt_download_starten.Enabled = False
                p_frmMain.wiz_download.Enabled = False
                ' Any upload or download child process still running is killed; an exception from
                ' this, for example if a process exits between the check and Kill, only goes to
                ' debug output.
                Try
                    If p_frmMain.UploadProzess IsNot Nothing Then
                        If Not p_frmMain.UploadProzess.HasExited Then
                            p_frmMain.UploadProzess.Kill()
                        End If
                    End If
                    If p_frmMain.DownloadProzess IsNot Nothing Then
                        If Not p_frmMain.DownloadProzess.HasExited Then
                            p_frmMain.DownloadProzess.Kill()
                        End If
                    End If
                Catch ex As Exception
                    Debug.WriteLine(ex.ToString)
                End Try

            Case Else
                'nothing to do; 

        End Select

    End Sub

    ''' <summary>
    ''' Returns False as soon as the initialisation of the selected recipe control fails, and True
    ''' once the timers and the progress bar are set up. Which of the two recipe controls is
    ''' initialised depends on whether the group-search tab is visible; the other control is left
    ''' untouched.
    ''' </summary>
    Public Shared Function initControls(ByVal p_frmMain As frmMain, ByVal procstel_catalog As BralaRen.ProgramManager.CtrlRecipeEditor.XMLProcstepCatalog, ByVal p_loginlevel As Integer) As Boolean

        'FlexGrid / Fortschrittsbalken
        p_frmMain.fg_result.init(11, ProgramManager.ProgramManagerCommon.InfFGResult.enModus.modusRezeptVergleich)

        ' getECSAnlagenParameter makes the same visibility test, so both methods act on the same
        ' recipe control only if the tab's visibility does not change between the two calls.
        If p_frmMain.ti_gruppensuche.Visible Then
            If Not p_frmMain.my_gruppensuche.initCtrlOpt(p_frmMain.m_ECS_Export, _
                                                 p_frmMain, _
                                                 BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, _
                                                 False, _
                                                 p_frmMain.AktuellerUsername, _
                                                 Nothing, _
                                                 procstel_catalog, _
                                                 p_loginlevel, _
                                                 "", _
                                                 False, _
                                                 False) Then
                Return False
            End If
        Else
            ' The export object is handed to the recipe control before initCtrlParameter, so the
            ' control already has it during initialisation.
            p_frmMain.my_rezeptverwaltung.setECSExport(p_frmMain.m_ECS_Export)
            If Not p_frmMain.my_rezeptverwaltung.initCtrlParameter(p_frmMain, _
                                                                BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, _
                                                                True, _
                                                                False, _
                                                                p_frmMain.AktuellerUsername, _
                                                                Nothing, _
                                                                procstel_catalog, _
                                                                p_loginlevel, _
                                                                "", _
                                                                False, _
                                                                False) Then
                Return False
            End If
        End If


        'Timer
        p_frmMain.tim_senden.Interval = 100
        p_frmMain.tim_senden.Enabled = True 'ist Quatsch-> da nach disable kein trigger
        ' Both timers end up stopped with a 100 ms interval and only run once
        ' setzteAnwendungsstatus starts them for a send or upload phase.
        p_frmMain.tim_senden.Stop()
        p_frmMain.tim_empfang_vergleich.Interval = 100 'schneller senden & checken als beim OPC = Flasche leer
        p_frmMain.tim_empfang_vergleich.Enabled = True 'ist Quatsch-> da nach disable kein trigger
        p_frmMain.tim_empfang_vergleich.Stop()

        'Fortschrittsprozess Init
        p_frmMain.pgb_fortschritt.Minimum = 0
        ' Any value set on the progress bar later must stay within 0 to 200.
        p_frmMain.pgb_fortschritt.Maximum = 200 '(2*100) '2 Mal 100%

        Return True


    End Function

    ''' <summary>
    ''' Sets the wizard's button texts, the window title, and the titles, labels and images of each
    ''' page. Every text comes from the translation instance using a numeric id, the registry's
    ''' language code and a German text.
    ''' </summary>
    Public Shared Sub changeSprache(ByVal p_frmMain As frmMain)

        Dim myTrans As ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff = ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff.getInstance()

        p_frmMain.wiz_download.CancelButtonText = myTrans.translateText(300, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Abbrechen")
        p_frmMain.wiz_download.BackButtonText = myTrans.translateText(303, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Zurück")
        p_frmMain.wiz_download.FinishButtonText = myTrans.translateText(3410, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Schließen")
        p_frmMain.wiz_download.NextButtonText = myTrans.translateText(653, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Weiter")
        p_frmMain.wiz_download.HelpButtonVisible = False


        p_frmMain.Text = myTrans.translateText(4662, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Programm in den Programmgeber senden")

        'Willkommen / Intro
        p_frmMain.lb_willkommen.Text = myTrans.translateText(654, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Willkommen")
        ' Sentences are built from several translated parts joined with punctuation added here, so
        ' the punctuation is the same in every language.
        p_frmMain.lb_willkommen_zum_assistenten.Text = myTrans.translateText(655, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Willkommen beim Assistenten zum Download von Programmen") & ". " & myTrans.translateText(608, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Bitte folgen Sie Schritt für Schritt den Anweisungen") & "."

        'Rezept auswählen (Page 2)
        p_frmMain.pag2_rezept_auswaehlen.PageTitle = myTrans.translateText(22, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Rezept auswählen") & " ..."
        p_frmMain.pag2_rezept_auswaehlen.PageDescription = myTrans.translateText(14, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Bitte wählen Sie das Rezept aus das in die Anlage gesendet werden soll") & "."
        p_frmMain.ti_rezept_aussuchen.Text = myTrans.translateText(1718, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Rezeptverwaltung")
        ' Both tabs get the same caption; which of their controls is used depends on the
        ' group-search tab's visibility.
        p_frmMain.ti_gruppensuche.Text = myTrans.translateText(1718, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Rezeptverwaltung")

        'Programmspeicherplatz auswählen (Page 3)
        p_frmMain.pb_programmplatz.Image = My.Resources.Resources.Pic_Programminhaltsverzeichnis
        p_frmMain.pag3_programmspeicherplatz_auswaehlen.PageTitle = myTrans.translateText(644, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Programmspeicherplatz auswählen")
        p_frmMain.pag3_programmspeicherplatz_auswaehlen.PageDescription = myTrans.translateText(610, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Bitte wähle Sie den Programmspeicherplatz im Gerät aus") & "."
        p_frmMain.lb_programmplatz.Text = myTrans.translateText(643, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Programmspeicherplatz") & ":"

        'Betriebsspeicher (Page 4) Freigabe (Raute), Reaktiontext
        p_frmMain.pb_betriebsspeicher.Image = My.Resources.Resources.Pic_Betriebsprog_Warnung
        p_frmMain.pag4_betriebsspeicher_warnung.PageTitle = myTrans.translateText(607, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Betriebsspeicher") & " ..."
        p_frmMain.pag4_betriebsspeicher_warnung.PageDescription = myTrans.translateText(13, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Bitte überprüfen Sie nochmals Ihre Eingaben und verifizieren Sie Ihren Download") & "."
        ' The warning is built from four translated parts, with blank lines (vbCrLf twice) between
        ' the statement, the question and the request to press Freigabe.
        p_frmMain.lb_betriebsspeicher.Text = myTrans.translateText(23, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Sie sind sich bewusst, dass Änderungen am laufenden Betriebsprogramm") & " " & myTrans.translateText(26, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "direkten Einfluss auf Ihren laufenden Prozess haben") & ". " & vbCrLf & vbCrLf & _
        myTrans.translateText(24, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Wollen Sie trotzdem das Programm in den Betriebsspeicher der Anlage senden") & "? " & vbCrLf & vbCrLf & myTrans.translateText(12, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Bitte bestätigen Sie dies durch Drücken auf die Taste Freigabe") & "!"
        p_frmMain.bt_freigabe.Text = myTrans.translateText(20, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Freigabe")

        'Übersicht (Page 5)
        p_frmMain.pag4_download_uebersicht.PageTitle = myTrans.translateText(629, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Download starten") & " ..."
        p_frmMain.pag4_download_uebersicht.PageDescription = myTrans.translateText(609, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Bitte überprüfen Sie nochmals Ihre Eingaben") & "! " & myTrans.translateText(636, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Mit der Taste 'Download starten' wird das Rezept ins Gerät gesendet") & "."
        p_frmMain.lb_anlage2.Text = myTrans.translateText(603, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Anlage") & ":"
        p_frmMain.lb_programm_nr.Text = myTrans.translateText(104, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Programm Nr.") & ":"
        p_frmMain.lb_programm_name.Text = myTrans.translateText(641, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Programmname") & ":"
        p_frmMain.lb_programm_speicher.Text = myTrans.translateText(640, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Programm-Speicher") & ":"
        p_frmMain.pb_freigabe.Image = My.Resources.Resources.Pic_Programminhaltsverzeichnis_mit_Geraet

        'Überblick mit Testfeld Download Status (Page 6)
        p_frmMain.pag5_download_status.PageTitle = myTrans.translateText(600, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Aktueller Downloadstatus") & " ..."
        ' Text id 636 is also used in the description of the overview page, so both pages show the
        ' same instruction.
        p_frmMain.pag5_download_status.PageDescription = myTrans.translateText(636, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Mit der Taste Download starten wird das Rezept ins Geraet gesendet") & "."
        p_frmMain.bt_download_starten.Text = myTrans.translateText(629, ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Download starten")


    End Sub

    ''' <summary>
    ''' Reads -unitno and -unitname into the form and writes them to the registry only if the number
    ''' parses and the export object accepts the pair as a current unit. Otherwise the registry is
    ''' reset to 0 and "" and False is returned. On success the active recipe control is loaded for
    ''' that unit number, and its failure also returns False.
    ''' </summary>
    Public Shared Function getECSAnlagenParameter(ByVal p_frmMain As frmMain) As Boolean

        'Parameter aus Commandozeile auslesen...ECS-Info
        Dim iAnlagenNr As Integer
        ' If parsing fails or the argument is missing, iAnlagenNr stays 0 and is still stored on
        ' the form; for example, -unitno=abc gives AnlagenNr 0 with bAnlagenNrOk False.
        Dim bAnlagenNrOk As Boolean = Integer.TryParse(p_GetCommandLineArg("-unitno"), iAnlagenNr)
        p_frmMain.AnlagenNr = iAnlagenNr
        p_frmMain.AnlagenName = p_GetCommandLineArg("-unitname")

        ' AndAlso skips the export check entirely when the number did not parse.
        If bAnlagenNrOk AndAlso p_frmMain.m_ECS_Export.entsprechenParameterEinerAktuellenAnlage(p_frmMain.AnlagenNr, p_frmMain.AnlagenName) Then
            ProgramManager.ProgramManagerCommon.AnwECSRegistry.AnlagenNrFuerBetriebsprogrammAnlagenbedienungsFernsteuerung = CType(p_frmMain.AnlagenNr, System.UInt32)
            ProgramManager.ProgramManagerCommon.AnwECSRegistry.AnlagenNameFuerBetriebsprogrammAnlagenbedienungsFernsteuerung = p_frmMain.AnlagenName
        Else
            Debug.WriteLine("getECSAnlagenParameterAndReset() -> Keine gültigen ECS-Paramter gesetzt!!!")
            ProgramManager.ProgramManagerCommon.AnwECSRegistry.AnlagenNrFuerBetriebsprogrammAnlagenbedienungsFernsteuerung = CType(0, System.UInt32)
            ProgramManager.ProgramManagerCommon.AnwECSRegistry.AnlagenNameFuerBetriebsprogrammAnlagenbedienungsFernsteuerung = ""
            Return False
        End If

        'Alle Ctrls mit diesen Parametern initialisieren
        If p_frmMain.ti_gruppensuche.Visible Then
            ' The group-search control is filled using the export object and the unit number just
            ' accepted.
            If Not p_frmMain.my_gruppensuche.fillWithData(p_frmMain.m_ECS_Export, p_frmMain.AnlagenNr) Then
                Debug.WriteLine("getECSAnlagenParameterAndReset() -> GrpRezeptverltungscontrol streikt")
                Return False
            End If

        Else
            ' The standard recipe control gets the unit number as a fixed search parameter; the
            ' True argument is passed along with it.
            If Not p_frmMain.my_rezeptverwaltung.setFixeAnlagenSuchParamter(True, p_frmMain.AnlagenNr) Then
                Debug.WriteLine("getECSAnlagenParameterAndReset() -> Rezeptverltungscontrol streikt")
                Return False
            End If
        End If

        Return True

    End Function


    ''' <summary>
    ''' Finds an argument whose part before the first "=" matches sName, ignoring case, and returns
    ''' the text between the first and second "=" with double quotes trimmed from both ends. If
    ''' several arguments match, the last one wins; if none matches, "" is returned. For example,
    ''' -UNITNO=12 with sName "-unitno" gives "12", and -unitname=a=b gives "a".
    ''' </summary>
    Public Shared Function p_GetCommandLineArg(ByVal sName As String) As String
        ' Assigning to the function name sets the return value, which stays "" unless a matching
        ' argument overwrites it.
        p_GetCommandLineArg = ""

        If My.Application.CommandLineArgs.Count > 0 Then
            For Each text As String In My.Application.CommandLineArgs
                ' The Contains check keeps a bare argument without "=" from matching, because
                ' Split would give it only one element and index 1 would not exist.
                If text.ToLower.Split("="c)(0) = sName.ToLower AndAlso text.Contains("=") Then _
                    p_GetCommandLineArg = text.Split("="c)(1).Trim(New Char() {Chr(34)}) 'Chr(34) = Anführungszeichen
            Next
        End If

    End Function




End Class
