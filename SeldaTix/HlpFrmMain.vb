' Shared helpers for the main wizard form: a cross-process single-instance check, a status switch
' that sets the form's timers, wizard buttons and remote-control lock for each download status, a
' refresh of every wizard text in the current language, control setup, and reading of the unit
' number and name from "name=value" command-line arguments. initControls sets every timer to 100
' ms and leaves it stopped, and each branch of setzteAnwendungsstatus then starts at most one of
' the four timers. Unit parameters found valid are copied into AnwECSRegistry, and on failure
' those entries are cleared.
Option Explicit On 

Imports System.Diagnostics
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.CtrlRecipeSelection

Public Class HlpFrmMain

	''' <summary>
	''' Returns True when another process named sProcessToSearch exists. If the current process has
	''' that name it also brings the first other such process to the front. Returns False on timeout
	''' or on any exception, so callers cannot tell "none running" from "check failed".
	''' </summary>
	Public Shared Function IsAnotherInstanceRunning(ByVal sProcessToSearch As String) As Boolean
		Dim bRet As Boolean = False
		Dim mutSinlge As System.Threading.Mutex = Nothing
		Try
			' The mutex is named, so every process that opens this name shares it. Passing False
			' for initial ownership only opens or creates it, and WaitOne below does the locking.
			mutSinlge = New System.Threading.Mutex(False, "ECS_OnlinePGMDownload")
			' If the 5000 ms wait times out, bRet stays False and the function reports no other
			' instance.
			If mutSinlge.WaitOne(5000) Then 'Es darf nur gewartet werden bis ein Programm fertig mit prüfen ist

				Dim plist_append() As Process
				Dim p_a As Process
				Dim plist() As Process
				Try
					plist = System.Diagnostics.Process.GetProcessesByName(sProcessToSearch)
					' When the names match, the current process is itself in plist, so only a
					' count above 1 means another instance, for example 2 entries means one other.
					If System.Diagnostics.Process.GetCurrentProcess.ProcessName = sProcessToSearch Then
						If plist.Length > 1 Then
							bRet = True
							' Takes a fresh process list and activates only the first entry whose
							' Id differs from the current process.
							plist_append = System.Diagnostics.Process.GetProcessesByName(sProcessToSearch)
							For Each p_a In plist_append
								If p_a.Id <> Process.GetCurrentProcess.Id Then
									Try
										' A failed activation is only logged, and Exit For still
										' ends the loop after that first other process.
										AppActivate(p_a.MainWindowTitle)
									Catch e As Exception
										Se.Monitor.Write(e)
									End Try
									Exit For
								End If
							Next
						End If
					Else
						' If the caller passes another program's name, any running process with
						' that name counts as another instance.
						If plist.Length > 0 Then
							bRet = True
						End If
					End If
				Finally
					' Releasing in Finally lets the next waiting process enter even if the process
					' query throws.
					mutSinlge.ReleaseMutex()
				End Try
			Else
			End If
			Return (bRet)
		Catch e As Exception
			Se.Monitor.Write(e)
			' Exceptions from creating or waiting on the mutex also end up here and yield False.
			Return (False)
		Finally
			If Not mutSinlge Is Nothing Then
				' Close only drops this process's handle. A handle that stays open in another
				' process keeps the named mutex alive.
				mutSinlge.Close()
			End If
		End Try
	End Function

	''' <summary>
	''' Moves the form into the given download status. fernbedienung_sperren is ByRef, so the
	''' caller's lock flag is overwritten in every branch except Case Else.
	''' AnwECSRegistry.AnlagensteuerungDownloadInProgress is set True when an upload or download
	''' starts and False when it ends or is aborted. Branches that do not touch it leave the
	''' previous value.
	''' </summary>
	Public Shared Sub setzteAnwendungsstatus(ByVal new_anw_status As AnwDownload.DownloadStatus, ByRef p_frmMain As frmMain, ByRef fernbedienung_sperren As Boolean)
		Dim my_Sprachzugriff As ECS_Sprachzugriff
		Debug.WriteLine("setzteAnwendungsstatus: " & new_anw_status.ToString)
		Select Case new_anw_status
			' Idle state: both result grids are cleared, the upload instruction row is written
			' with the same text ids 25 and 27 as the page description in changeSprache, wizard
			' buttons are re-enabled and both progress bars go back to 0.
			Case AnwDownload.DownloadStatus.noDownloadRunning
				my_Sprachzugriff = ECS_Sprachzugriff.getInstance()
				fernbedienung_sperren = False
				p_frmMain.fg_status_download.clearContent()
				p_frmMain.fg_status_betriebsprogramm_laden.clearContent()
				p_frmMain.fg_status_betriebsprogramm_laden.addResultRow(True, my_Sprachzugriff.translateText(25, AnwECSRegistry.Sprachkuerzel, "Laden Sie durch betätigen der Taste 'Upload starten'") & " " & my_Sprachzugriff.translateText(27, AnwECSRegistry.Sprachkuerzel, "das aktuelle Betriebsprogramm von der Anlage") & ".")
				p_frmMain.tim_empfangen.Stop()
				p_frmMain.tim_fernbedienung.Enabled = True
				p_frmMain.tim_fernbedienung.Start()
				p_frmMain.tim_senden.Stop()
				p_frmMain.tim_empfang_vergleich.Stop()
				With p_frmMain.pag1_betriebsprogramm_laden
					.NextButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True
					.FinishButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True
				End With
				With p_frmMain.pag3_download_freigeben
					.NextButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True
					.CancelButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True
				End With
				p_frmMain.pgr_download.Value = 0
				p_frmMain.pgb_upload.Value = 0
				p_frmMain.bt_upload_starten.Enabled = True
			' Upload start: remote control is locked and only the receive timer runs.
			Case AnwDownload.DownloadStatus.uploadStartetSendeSteuerwort1auf80
				fernbedienung_sperren = True
				p_frmMain.tim_empfangen.Start()
				p_frmMain.tim_fernbedienung.Stop()
				AnwECSRegistry.AnlagensteuerungDownloadInProgress = True
				p_frmMain.tim_senden.Stop()
				p_frmMain.tim_empfang_vergleich.Stop()
				p_frmMain.bt_upload_starten.Enabled = False
				With p_frmMain.pag1_betriebsprogramm_laden
					.NextButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True
					.FinishButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True
				End With
			' Upload active: the lock and the in-progress flag are cleared and remote polling
			' resumes, but the upload button stays disabled.
			Case AnwDownload.DownloadStatus.uploadAktivLoescheSteuerwort1und2
				fernbedienung_sperren = False
				p_frmMain.tim_empfangen.Stop()
				p_frmMain.tim_fernbedienung.Start()
				AnwECSRegistry.AnlagensteuerungDownloadInProgress = False
				p_frmMain.tim_senden.Stop()
				p_frmMain.tim_empfang_vergleich.Stop()
				p_frmMain.bt_upload_starten.Enabled = False
			' Download start: only the send timer runs, and both start buttons are disabled.
			Case AnwDownload.DownloadStatus.downloadStartetLoescheSteuerwort1und2
				p_frmMain.bt_upload_starten.Enabled = False
				fernbedienung_sperren = True
				p_frmMain.tim_empfangen.Stop()
				p_frmMain.tim_fernbedienung.Stop()
				AnwECSRegistry.AnlagensteuerungDownloadInProgress = True
				p_frmMain.tim_empfang_vergleich.Stop()
				p_frmMain.tim_senden.Start()
				p_frmMain.bt_download_starten.Enabled = False
			' tim_fernbedienung and the in-progress flag are left as set by the previous status.
			' The download button is enabled again.
			Case AnwDownload.DownloadStatus.downloadAktivSendeDatenAllerFGaufDB20
				fernbedienung_sperren = False
				p_frmMain.bt_upload_starten.Enabled = False
				p_frmMain.tim_empfangen.Stop()
				p_frmMain.tim_senden.Stop()
				p_frmMain.tim_empfang_vergleich.Stop()
				p_frmMain.bt_download_starten.Enabled = True
			' Sent data is being checked: only the comparison timer runs.
			Case AnwDownload.DownloadStatus.senteDatenAufSteuerungWirdAufKorrektheituntersucht
				fernbedienung_sperren = True
				p_frmMain.tim_empfangen.Stop()
				p_frmMain.tim_senden.Stop()
				p_frmMain.tim_empfang_vergleich.Start()
				p_frmMain.bt_download_starten.Enabled = False
			Case AnwDownload.DownloadStatus.downloadFertigSetzeAnwDownloadStatusAufNoDownloadRunning
				fernbedienung_sperren = False
				p_frmMain.tim_empfangen.Stop()
				p_frmMain.tim_fernbedienung.Start()
				AnwECSRegistry.AnlagensteuerungDownloadInProgress = False
				p_frmMain.tim_senden.Stop()
				p_frmMain.tim_empfang_vergleich.Stop()
				p_frmMain.bt_download_starten.Enabled = True
			' Abort: the whole wizard and both start buttons are disabled, and then any child
			' upload or download process still running is killed.
			Case AnwDownload.DownloadStatus.waehrendUploadAufSteuerungWurdeAbgebrochen
				fernbedienung_sperren = False
				p_frmMain.tim_empfangen.Stop()
				p_frmMain.tim_fernbedienung.Start()
				AnwECSRegistry.AnlagensteuerungDownloadInProgress = False
				p_frmMain.tim_senden.Stop()
				p_frmMain.tim_empfang_vergleich.Stop()
				p_frmMain.bt_download_starten.Enabled = False
				p_frmMain.bt_upload_starten.Enabled = False
				p_frmMain.wiz_betriebprogramm.Enabled = False

				'Prozess killen, da nicht gelungen im Core funktion DB_Stop up zu implementieren, daher hier das Programm nach dem Senden relativ brutal abschiessen:
				Try
					If Not p_frmMain.UploadProzess Is Nothing Then
						' HasExited is checked first so Kill is only tried on a live process. Any
						' exception here is only written to debug output.
						If Not p_frmMain.UploadProzess.HasExited Then
							p_frmMain.UploadProzess.Kill()
						End If
					End If
				
					If Not p_frmMain.DownloadProzess Is Nothing Then
						If Not p_frmMain.DownloadProzess.HasExited Then
							p_frmMain.DownloadProzess.Kill()
						End If
					End If
				Catch ex As Exception
					Debug.WriteLine(ex.ToString())
				End Try
			Case Else
				' Any status value without a branch throws.
				Throw New Exception("unbekannter Anwendungsstatus: " & new_anw_status)
		End Select
	End Sub

	''' <summary>
	''' Rewrites every window, page, label and button text. Each translateText call passes a text
	''' id, the current language code from AnwECSRegistry and a fallback text.
	''' </summary>
	Public Shared Sub changeSprache(ByVal p_frmMain As frmMain)
		Dim my_Sprachzugriff As ECS_Sprachzugriff
		Debug.WriteLine("todo HlpFrmMain.changeSprache: SprachID verarbeiten")

		my_Sprachzugriff = ECS_Sprachzugriff.getInstance()
		p_frmMain.Text = my_Sprachzugriff.translateText(4663, AnwECSRegistry.Sprachkuerzel, "Betriebsprogramm ändern")
		p_frmMain.pag1_betriebsprogramm_laden.PageTitle = my_Sprachzugriff.translateText(11, AnwECSRegistry.Sprachkuerzel, "Betriebsprogramm laden") & " ..."
		p_frmMain.pag1_betriebsprogramm_laden.PageDescription = my_Sprachzugriff.translateText(25, AnwECSRegistry.Sprachkuerzel, "Laden Sie durch betätigen der Taste 'Upload starten'") & " " & my_Sprachzugriff.translateText(27, AnwECSRegistry.Sprachkuerzel, "das aktuelle Betriebsprogramm von der Anlage") & "."
		p_frmMain.bt_upload_starten.Text = my_Sprachzugriff.translateText(650, AnwECSRegistry.Sprachkuerzel, "Upload starten")

		p_frmMain.pag2_editor.PageTitle = my_Sprachzugriff.translateText(10, AnwECSRegistry.Sprachkuerzel, "Betriebsprogramm ändern") & " ..."
		p_frmMain.pag2_editor.PageDescription = my_Sprachzugriff.translateText(21, AnwECSRegistry.Sprachkuerzel, "Führen Sie Ihre gewünschten Programmänderungen durch") & "."

		p_frmMain.pag3_download_freigeben.PageTitle = my_Sprachzugriff.translateText(18, AnwECSRegistry.Sprachkuerzel, "Download freigeben") & " ..."
		p_frmMain.pag3_download_freigeben.PageDescription = my_Sprachzugriff.translateText(13, AnwECSRegistry.Sprachkuerzel, "Bitte überpruefen Sie nochmals Ihre Eingaben und verifizieren Sie Ihren_Download") & "."
		' The confirmation text is built from four translated parts, with blank lines (two vbLf)
		' between the warning, the question and the instruction.
		p_frmMain.lb_download_freigeben.Text = my_Sprachzugriff.translateText(23, AnwECSRegistry.Sprachkuerzel, "Sie sind sich bewusst, dass Änderungen am laufenden Betriebsprogramm") & " " & my_Sprachzugriff.translateText(26, AnwECSRegistry.Sprachkuerzel, "direkten Einfluss auf Ihren laufenden Prozess haben") & "." & vbLf & vbLf & my_Sprachzugriff.translateText(24, AnwECSRegistry.Sprachkuerzel, "Wollen Sie trotzdem das Programm in den Betriebsspeicher der Anlage senden") & "?" & vbLf & vbLf & my_Sprachzugriff.translateText(12, AnwECSRegistry.Sprachkuerzel, "Bitte bestätigen Sie dies durch Drücken auf die Taste 'Freigabe'") & "."
		p_frmMain.bt_freigabe.Text = my_Sprachzugriff.translateText(20, AnwECSRegistry.Sprachkuerzel, "Freigabe")

		p_frmMain.pag4_download.PageTitle = my_Sprachzugriff.translateText(629, AnwECSRegistry.Sprachkuerzel, "Download starten") & " ..."
		p_frmMain.pag4_download.PageDescription = my_Sprachzugriff.translateText(636, AnwECSRegistry.Sprachkuerzel, "Mit der Taste 'Download starten' wird das Rezept ins Gerät gesendet") & "."
		p_frmMain.bt_download_starten.Text = my_Sprachzugriff.translateText(629, AnwECSRegistry.Sprachkuerzel, "Download starten")

		p_frmMain.wiz_betriebprogramm.CancelButtonText = my_Sprachzugriff.translateText(300, AnwECSRegistry.Sprachkuerzel, "Abbrechen")
		p_frmMain.wiz_betriebprogramm.BackButtonText = my_Sprachzugriff.translateText(303, AnwECSRegistry.Sprachkuerzel, "Zurück")
		p_frmMain.wiz_betriebprogramm.FinishButtonText = my_Sprachzugriff.translateText(3410, AnwECSRegistry.Sprachkuerzel, "Schliessen")
		p_frmMain.wiz_betriebprogramm.NextButtonText = my_Sprachzugriff.translateText(653, AnwECSRegistry.Sprachkuerzel, "Weiter")
	End Sub

	''' <summary>
	''' Sets up the editor, both result grids, the timers and the progress bars.
	''' </summary>
	Public Shared Sub initControls(ByVal p_frmMain As frmMain)
		p_frmMain.my_editor.initControl(AnwECSRegistry.Sprachkuerzel, p_frmMain.m_DORDANOR_Export, p_frmMain, True)

		p_frmMain.fg_status_download.init(11, InfFGResult.enModus.einModusNurAnzeigenTabellarisch)
		p_frmMain.fg_status_betriebsprogramm_laden.init(11, InfFGResult.enModus.einModusNurAnzeigenTabellarisch)

		' Each timer is enabled and then stopped, leaving it stopped with a 100 ms interval until
		' a status change starts it.
		p_frmMain.tim_senden.Interval = 100
		p_frmMain.tim_senden.Enabled = True
		p_frmMain.tim_senden.Stop()
		p_frmMain.tim_empfangen.Interval = 100
		p_frmMain.tim_empfangen.Enabled = True
		p_frmMain.tim_empfangen.Stop()
		p_frmMain.tim_empfang_vergleich.Interval = 100
		p_frmMain.tim_empfang_vergleich.Enabled = True
		p_frmMain.tim_empfang_vergleich.Stop()
		p_frmMain.tim_fernbedienung.Interval = 100
		p_frmMain.tim_fernbedienung.Enabled = True
		p_frmMain.tim_fernbedienung.Stop()

		' The range 0 to 100 matches the reset to 0 in the idle status.
		p_frmMain.pgb_upload.Minimum = 0
		p_frmMain.pgb_upload.Maximum = 100

		p_frmMain.pgr_download.Minimum = 0
		p_frmMain.pgr_download.Maximum = 100
	End Sub

	''' <summary>
	''' Returns True only when "-unitno" parses as an Integer and the export object accepts the
	''' number together with "-unitname". A failed parse still stores 0 in AnlagenNr, and AndAlso
	''' then skips the export check.
	''' </summary>
	Public Shared Function getECSAnlagenParameter(ByVal p_frmMain As frmMain) As Boolean
		' An empty or non-numeric "-unitno" counts as invalid parameters.
		Dim iAnlagenNr As Integer
		Dim bAnlagenNrOk As Boolean = Integer.TryParse(p_GetCommandLineArg("-unitno"), iAnlagenNr)
		p_frmMain.AnlagenNr = iAnlagenNr
		p_frmMain.AnlagenName = p_GetCommandLineArg("-unitname")

		If bAnlagenNrOk AndAlso p_frmMain.m_DORDANOR_Export.entsprechenParameterEinerAktuellenAnlage(p_frmMain.AnlagenNr, p_frmMain.AnlagenName) = True Then
			' Only accepted parameters reach the registry. The number is converted to UInt32
			' there.
			AnwECSRegistry.AnlagenNrFuerBetriebsprogrammAnlagenbedienungsFernsteuerung = CType(p_frmMain.AnlagenNr, UInt32)
			AnwECSRegistry.AnlagenNameFuerBetriebsprogrammAnlagenbedienungsFernsteuerung = p_frmMain.AnlagenName
		Else
			Debug.WriteLine("getECSAnlagenParameterAndReset() -> Keine gültigen ECS-Paramter gesetzt!!!")
			' Clears the registry entries so values left from an earlier run are not used.
			AnwECSRegistry.AnlagenNrFuerBetriebsprogrammAnlagenbedienungsFernsteuerung = 0
			AnwECSRegistry.AnlagenNameFuerBetriebsprogrammAnlagenbedienungsFernsteuerung = ""

			Return (False)
		End If
		Return True
	End Function

	''' <summary>
	''' Looks up a "name=value" argument: the text before the first "=" must equal sName without
	''' regard to case, and surrounding double quotes are trimmed from the value. For example,
	''' -UnitNo="12" returns 12. A later matching argument overwrites an earlier one, and a missing
	''' or "="-less argument gives "".
	''' </summary>
	Public Shared Function p_GetCommandLineArg(ByVal sName As String) As String

		Dim sValue As String = ""
		' My.Application.CommandLineArgs holds only the arguments, without the program path.
		For Each sCurrent As String In My.Application.CommandLineArgs
			If sCurrent.ToLower.Split(New Char() {"="c})(0) = sName.ToLower AndAlso sCurrent.Contains("=") Then
				' Text after a second "=" is dropped.
				sValue = sCurrent.Split(New Char() {"="c})(1).Trim(New Char() {""""c})
			End If
		Next
		Return sValue
	End Function
End Class
