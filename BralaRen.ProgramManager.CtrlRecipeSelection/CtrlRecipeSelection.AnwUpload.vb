' Starts and evaluates a recipe upload from a furnace device. It checks that the download
' command-line tool and the empty recipe database exist, starts that tool as its own process with
' an argument naming unit and program, and starts the caller's timeout timer. Once the tool has
' written its .dev file, leseRezeptEin imports it into an AnwRezept. For carburizing programs it
' compares segment times and lets the user choose simulated or manual times. All file names are
' built from the registry upload path plus "U_", a 2-digit unit number and an 8-digit program
' number, so starteUpload, leseRezeptEin and the path helpers must keep to that scheme.
Imports System.IO
Imports System.Text
Imports System.Globalization.CultureInfo
Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports System.Threading
Imports System.Diagnostics 'fuer das Debug.WriteLine
Imports Se.Monitor

Public Class AnwUpload

	''' <summary>
	''' Checks the tool first, then the database, and stops at the first missing file, showing its
	''' registry file name in the message and returning False.
	''' </summary>
	Public Shared Function pruefeObAlleNotwendigenFilesExistierenUndBereiteSchliessenDerAnwendungVor(ByVal p_DORDANOR_Sprachkuerzel As String) As Boolean
		Dim dordanor_sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
		If AnwDownload.istDownloadCMDExeVorhanden = False Then
			MessageBox.Show(dordanor_sprache.translateText(3783, p_DORDANOR_Sprachkuerzel, "Die folgende Datei konnte nicht gefunden werden") & ": " & AnwECSRegistry.ECS_RecipeDownloadCMDDateiname _
				, dordanor_sprache.translateText(1705, p_DORDANOR_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") _
				, MessageBoxButtons.OK, MessageBoxIcon.Information)
			Return False
		End If
		If AnwDownload.istEmptyRecipeMDBVorhanden = False Then
			MessageBox.Show(dordanor_sprache.translateText(3783, p_DORDANOR_Sprachkuerzel, "Die folgende Datei konnte nicht gefunden werden") & ": " & AnwECSRegistry.ECSEmptyRecipeMDBDateiiname _
				, dordanor_sprache.translateText(1705, p_DORDANOR_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") _
				, MessageBoxButtons.OK, MessageBoxIcon.Information)
			Return False
		End If
		Return True
	End Function

	''' <summary>
	''' Every non-ok exit of starteUpload stops the timer with status Aus before returning its code,
	''' so callers need not stop it themselves.
	''' </summary>
	Public Enum enstarteUploadReturnCode
		ok = 1
		pruefeObAlleNotwendigenFilesExistierenUndBereiteSchliessenDerAnwendungVor = 2
		OPCConnectionKeeper = 3
		DownloadModulNichtVerfuegbar = 4
		Exception = 5
		upload_Prozess_is_nothing = 6
	End Enum

	''' <summary>
	''' The order of steps is: file check, an optional OPC connect, timer stop with Ok, availability
	''' check, reset of the shared download status, argument build, process start, marking the
	''' module busy, registering the .dev file for deletion, then the timer start. The started
	''' process is handed back ByRef so the caller can watch it.
	''' </summary>
	Public Shared Function starteUpload(ByVal p_DORDANOR_Sprachkuerzel As String _
			, ByVal p_anlagen_nr As Integer, ByVal p_anlagen_name As String, ByVal p_OPCConnectionKeeper As ECS2000.OPCConnectionKeeper.OPCConnect _
			, ByRef p_upload_Prozess As Process, ByRef p_upload_timer As HlpTimer _
			, ByVal p_auswahl_ueber_geraeteliste As Boolean, ByVal p_programmnr As UInt32, ByVal p_programmname As String _
			, ByRef p_zu_loeschende_temporaere_Dateien As List(Of String) _
			) As enstarteUploadReturnCode
		Try
			If pruefeObAlleNotwendigenFilesExistierenUndBereiteSchliessenDerAnwendungVor(p_DORDANOR_Sprachkuerzel) = False Then
				p_upload_timer.stopTimer(InfECSTimer.enStatus.Aus)
				Return enstarteUploadReturnCode.pruefeObAlleNotwendigenFilesExistierenUndBereiteSchliessenDerAnwendungVor
			End If

			Try
				' A failing OPC connect is only logged; the upload goes on without it.
				If p_OPCConnectionKeeper Is Nothing = False Then
					p_OPCConnectionKeeper.Connect(p_anlagen_nr, p_anlagen_name)
				End If
			Catch ex As Exception
				Debug.WriteLine(ex.ToString)
				Se.Monitor.Write(ex)
			End Try
			p_upload_timer.stopTimer(InfECSTimer.enStatus.Ok)

			Dim dordanor_sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

			If AnwDownload.istDownloadModulVerfuegbar(True, p_DORDANOR_Sprachkuerzel) = False Then
				MessageBox.Show(dordanor_sprache.translateText(3781, p_DORDANOR_Sprachkuerzel, "Es findet bereits eine Gerätekommunikaqtion statt") & ". " _
					& dordanor_sprache.translateText(3782, p_DORDANOR_Sprachkuerzel, "Warten Sie solange, bis diese beendet ist") & "." _
					, dordanor_sprache.translateText(1705, p_DORDANOR_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") _
					, MessageBoxButtons.OK, MessageBoxIcon.Error)
				p_upload_timer.stopTimer(InfECSTimer.enStatus.Aus)
				Return enstarteUploadReturnCode.DownloadModulNichtVerfuegbar
			End If

			' Resets the shared registry status and progress so that values read later belong to
			' this run and not to an earlier one.
			AnwECSRegistry.RecipeDownloadStatus = AnwECSRegistry.enRecipeDownloadStatusCode.undefiniert
			AnwECSRegistry.RecipeDownloadProgress = 0

			Dim upload_arg As String = ""
			'Wenn abgeleitet vom Button oder der Shortcut-Taste
			If p_auswahl_ueber_geraeteliste = False Then
				If p_programmnr = 0 Then
					' Example: unit 3 named Ofen1 with program 12 gives
					' -GetProgram-N:"Ofen1"-I:"3"-S:"12"; with program 0 the S value is "0".
					upload_arg = "-GetProgram-" & "N:""" & p_anlagen_name & """" & "-I:""" & p_anlagen_nr & """" & "-S:""0"""
				Else
					upload_arg = "-GetProgram-" & "N:""" & p_anlagen_name & """" & "-I:""" & p_anlagen_nr & """" & "-S:""" & p_programmnr & """"
				End If
			Else
				'Wenn die Taste F5 (Laden / Upload) in der Geraeteliste gedrueckt wurde
				upload_arg = "-GetProgram-" & "N:""" & p_anlagen_name & """" & "-I:""" & p_anlagen_nr & """" & "-S:""" & p_programmnr & """"
			End If
			Debug.WriteLine("upload_arg: " & upload_arg)

			' Process.Start returns Nothing when no new process was started, which is handled as
			' its own return code below.
			p_upload_Prozess = Process.Start(AnwECSRegistry.Pfad_ECS_RecipeDownloadCMDMitDateiname, upload_arg)

			If p_upload_Prozess Is Nothing Then
				p_upload_timer.stopTimer(InfECSTimer.enStatus.Aus)
				Return enstarteUploadReturnCode.upload_Prozess_is_nothing
			End If

			'Solangeder Upload-Prozess laueft kann kein weiteres Modul gestartet werden
			If AnwDownload.aktiviereDownloadModulBenutzung = False Then
				AnwDownload.deaktiviereDownloadModulBenutzung()
			End If

			' This is the same path that leseRezeptEin later imports from. CInt throws for program
			' numbers above Integer.MaxValue, which ends in the Exception return code.
			p_zu_loeschende_temporaere_Dateien.Add(AnwUpload.getRezeptUploadFileDateinameMitPfadUndOhneEndung(p_anlagen_nr, CInt(p_programmnr)) & ".dev")
			Thread.Sleep(75)
			' The timer gets the dialog's timeout in seconds together with the program number and
			' name.
			p_upload_timer.startTimer(DlgRezeptUpload.RecipeDownloadTimeoutInSekunden, p_programmnr, p_programmname)
			Thread.Sleep(25)

			Return enstarteUploadReturnCode.ok
		Catch ex As Exception
			Se.Monitor.Write(ex)
			Debug.WriteLine(ex.ToString)
			p_upload_timer.stopTimer(InfECSTimer.enStatus.Aus)
			Return enstarteUploadReturnCode.Exception
		End Try
	End Function

	''' <summary>
	''' Carries the import outcome and the result of the carburizing time check. The defaults are
	''' undefiniert and an empty AnwRezept, so Programm is set even on a failed or aborted read.
	''' </summary>
	Public Class ICLeseRezeptEinResult
		Private _programm_import_result As AnwRezept.enE2000RezeptImport = AnwRezept.enE2000RezeptImport.undefiniert
		Private _rezept As AnwRezept = New AnwRezept
		Public Property ProgrammImportResult() As AnwRezept.enE2000RezeptImport
			Get
				Return _programm_import_result
			End Get
			Set(ByVal Value As AnwRezept.enE2000RezeptImport)
				_programm_import_result = Value
			End Set
		End Property
		Private _ext_result As enExtResult = AnwUpload.ICLeseRezeptEinResult.enExtResult.undefiniert
		Public Property ExtendedResult() As enExtResult
			Get
				Return _ext_result
			End Get
			Set(ByVal Value As enExtResult)
				_ext_result = Value
			End Set
		End Property
		Public Enum enExtResult
			undefiniert = 0
			ExceptionBeiAktualisiereDiffusionsabschnitteOhneZuOptimieren = 2
			AufkohlungsprogrammAufManuelleAbschnittszeitenEingabeGesetzt = 3
			AufkohlprogrammMitPCOptimierung = 4
		End Enum
		Public Property Programm() As AnwRezept
			Get
				Return _rezept
			End Get
			Set(ByVal Value As AnwRezept)
				_rezept = Value
			End Set
		End Property
	End Class

	''' <summary>
	''' Reads the .dev file that the upload tool produced for this unit and program and imports it.
	''' For carburizing programs it checks the diffusion segment times against the allowed deviation
	''' in percent and minutes from the registry. Only an OK import reaches that check.
	''' </summary>
	Public Shared Function leseRezeptEin(ByVal p_anlagen_nr As Integer, ByVal p_programm_nr As UInt32, ByVal p_ofengruppe As String, ByVal p_DORDANOR_Sprachkuerzel As String _
			, ByVal p_referenzofen_id As Integer _
			, ByRef p_procstep_catalog As XMLProcstepCatalog _
			) As ICLeseRezeptEinResult

		Try
			Dim dordanor_sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
			Debug.WriteLine("Upload.File: " & getRezeptUploadFileDateinameMitPfadUndOhneEndung(p_anlagen_nr, CInt(p_programm_nr)) _
				& ", anlagennr: " & p_anlagen_nr & ", prognr: " & p_programm_nr)

			Dim result As ICLeseRezeptEinResult = New ICLeseRezeptEinResult

			' The file name is rebuilt from unit and program number exactly as in starteUpload;
			' the temporary directory, reference furnace, furnace group and step catalog are
			' passed through.
			result.ProgrammImportResult = result.Programm.importiereECS2000REZRezeptFromUploadOrImport( _
				getRezeptUploadFileDateinameMitPfadUndOhneEndung(p_anlagen_nr, CInt(p_programm_nr)) & ".dev" _
				, AnwECSRegistry.PfadTemporaerteDateien _
				, p_referenzofen_id, p_ofengruppe, p_procstep_catalog, False)
			Debug.WriteLine("importiereECS2000REZRezeptFromUploadOrImport.result: " & result.ProgrammImportResult.ToString)

			If result.ProgrammImportResult = AnwRezept.enE2000RezeptImport.OK Then
				Dim is_recipe_of_typ_carb As Boolean = result.Programm.istAufkohlProgramm
				Dim diff_time_and_to_high_or_low As Boolean = False
				Dim sichtbares_ergebnis As HlpRecipeSegmentComparison.enQuestionResult = HlpRecipeSegmentComparison.enQuestionResult.None
				Dim histeress_abschnitte As HlpRecipeSegmentComparison = New HlpRecipeSegmentComparison
				If is_recipe_of_typ_carb Then
					' Starts as True and is read back after the call; a False value counts as a
					' time difference beyond the allowed limits, and histeress_abschnitte receives
					' the compared segments for the dialog.
					Dim segments_time_difference_hidden_check As Boolean = True
					Try
						result.Programm.aktualisiereDiffusionsabschnitteOhneZuOptimieren(True _
							, AnwECSRegistry.AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInPercent _
							, AnwECSRegistry.AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInMinutes _
							, segments_time_difference_hidden_check, histeress_abschnitte)
						diff_time_and_to_high_or_low = Not segments_time_difference_hidden_check
						If diff_time_and_to_high_or_low = True Then
							Se.Monitor.Msg(Se.Monitor.Type.Error, result.Programm.ID.ToString, "Recipe-Carb Time-Diff after upload")
						End If
					Catch ex As Exception
						Debug.WriteLine(ex.ToString)
						Se.Monitor.Msg(Se.Monitor.Type.Error, ex.ToString, result.Programm.ID.ToString)
						' An error during the comparison is treated like a time difference, so the
						' user is still asked.
						diff_time_and_to_high_or_low = True
					End Try
				End If
				' diff_time_and_to_high_or_low can only become True inside the carburizing branch,
				' so the dialog appears only for carburizing programs.
				If diff_time_and_to_high_or_low = True And is_recipe_of_typ_carb Then
					Dim dlg As DlgProgrammAbschnittszeitenVergleich = New DlgProgrammAbschnittszeitenVergleich(p_DORDANOR_Sprachkuerzel, histeress_abschnitte)
					' Yes recomputes the segments with the check flag True and no comparison
					' object, which the log records as adopting the simulated times; any other
					' answer switches the program to manual segment time input.
					If dlg.ShowDialog = DialogResult.Yes Then
						Try
							result.Programm.aktualisiereDiffusionsabschnitteOhneZuOptimieren(True _
																						 , AnwECSRegistry.AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInPercent _
																						 , AnwECSRegistry.AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInMinutes _
																						 , True, Nothing)
						Catch ex As Exception
							' Any error in the recomputation is shown with the dongle message and
							' ends the read with
							' ExceptionBeiAktualisiereDiffusionsabschnitteOhneZuOptimieren.
							Dim msg As MyMsgBox = New MyMsgBox(dordanor_sprache.translateText(3605, AnwECSRegistry.Sprachkuerzel _
								, "Kein Dongle vorhanden, oder ein ungültiger Dongle") & "!", MyMsgBox.enMsgBoxType.Error _
								, dordanor_sprache.translateText(1705, AnwECSRegistry.Sprachkuerzel _
								, "Es ist ein unerwarteter Fehler aufgetreten"), p_DORDANOR_Sprachkuerzel)
							msg.ShowDialog()
							result.ExtendedResult = AnwUpload.ICLeseRezeptEinResult.enExtResult.ExceptionBeiAktualisiereDiffusionsabschnitteOhneZuOptimieren
							Return result
						End Try
						result.ExtendedResult = AnwUpload.ICLeseRezeptEinResult.enExtResult.AufkohlprogrammMitPCOptimierung
						Se.Monitor.Msg(Se.Monitor.Type.Info, "Recipe-Carb Time-Diff after uploading from device.", result.Programm.ID.ToString _
							, result.Programm.Anlagengruppe, result.Programm.ProgrammNr, result.Programm.ProgrammBezeichnung, "Set Segments to Sim-Times")
					Else
						result.ExtendedResult = AnwUpload.ICLeseRezeptEinResult.enExtResult.AufkohlungsprogrammAufManuelleAbschnittszeitenEingabeGesetzt
						result.Programm.setzeAufkohlungsprogrammAufManuelleAbschnittszeitenEingabe()
						Se.Monitor.Msg(Se.Monitor.Type.Info, "Recipe-Carb Time-Diff after uploading from device.", result.Programm.ID.ToString _
							, result.Programm.Anlagengruppe, result.Programm.ProgrammNr, result.Programm.ProgrammBezeichnung, "Set Segments to Manual-Time-Input")
					End If
				End If
				Return result
			End If
			' Non-OK results are returned as they are, with ExtendedResult still
			' undefiniert.
			Se.Monitor.Msg(Se.Monitor.Type.Error, "Recipe.Upload Error: " & result.ProgrammImportResult.ToString _
				& ", Download-Status: " & AnwECSRegistry.RecipeDownloadStatus.ToString)
			Return result
		Catch ex As Exception
			Se.Monitor.Write(ex)
			Debug.WriteLine(ex.ToString)
			' An unexpected error returns a fresh result whose ProgrammImportResult is
			' undefiniert, so it can be told apart from a failed import.
			Return New ICLeseRezeptEinResult
		End Try
	End Function

	''' <summary>
	''' Example: unit 5 gives &lt;upload path&gt;\U_05_ProgDir.txt.
	''' </summary>
	Public Shared Function getProgrammlistenFilePfadAndName(ByVal unit_no As Integer) As String
		Return AnwECSRegistry.PfadRecipeUploadDestination _
				& "\" & "U_" & fillNoTo2Digits(unit_no) & "_" & "ProgDir.txt"
	End Function

	''' <summary>
	''' Example: unit 12 with program 345 gives &lt;upload path&gt;\U_12_00000345.dev.
	''' </summary>
	Public Shared Function getRezeptUploadFileDateinameMitPfadUndEndung(ByVal unit_no As Integer, ByVal prog_no As Integer) As String
		Return AnwECSRegistry.PfadRecipeUploadDestination _
				& "\" & "U_" & fillNoTo2Digits(unit_no) & "_" & fillNoTo8Digits(prog_no) & ".dev"
	End Function
	Public Shared Function getRezeptUploadFileDateinameMitPfadUndOhneEndung(ByVal unit_no As Integer, ByVal prog_no As Integer) As String
		Return AnwECSRegistry.PfadRecipeUploadDestination _
						& "\" & "U_" & fillNoTo2Digits(unit_no) & "_" & fillNoTo8Digits(prog_no)
	End Function
	Public Shared Function getRezeptUploadFileDateinameOhnePfadUndOhneEndung(ByVal unit_no As Integer, ByVal prog_no As Integer) As String
		Return "U_" & fillNoTo2Digits(unit_no) & "_" & fillNoTo8Digits(prog_no)
	End Function

	''' <summary>
	''' Pads single digits with one zero, for example 7 becomes "07"; 100 or more stays as it is,
	''' for example "123".
	''' </summary>
	Public Shared Function fillNoTo2Digits(ByVal nr As Integer) As String
		If nr < 10 Then
			Return "0" & nr
		Else
			Return nr.ToString
		End If
	End Function
	''' <summary>
	''' Pads to at least eight digits by adding zeros in front according to magnitude; 345 becomes
	''' "00000345", and nine-digit numbers stay unchanged.
	''' </summary>
	Public Shared Function fillNoTo8Digits(ByVal nr As Integer) As String
		If nr < 10 Then
			Return "0000000" & nr
		ElseIf nr < 100 Then
			Return "000000" & nr
		ElseIf nr < 1000 Then
			Return "00000" & nr
		ElseIf nr < 10000 Then
			Return "0000" & nr
		ElseIf nr < 100000 Then
			Return "000" & nr
		ElseIf nr < 1000000 Then
			Return "00" & nr
		ElseIf nr < 10000000 Then
			Return "0" & nr
		Else
			Return nr.ToString
		End If
	End Function

	''' <summary>
	''' Fills the ListBox from a program directory file read as UTF-7, selects the first entry and
	''' returns True when at least one entry was added. An empty file, a missing file or an
	''' unparsable line returns False. After a parse error the items read so far stay in the list.
	''' </summary>
	Public Shared Function readProgrammlisteAndFillListbox(ByVal lbo As ListBox, ByVal dateipfad_und_name As String) As Boolean
		Try
			Dim sr As StreamReader = New StreamReader(dateipfad_und_name, System.Text.Encoding.UTF7)
			Dim zeile As String
			Dim zeile_trimmed As String
			Dim prog_nr As UInt32
			Dim prog_name As String

			lbo.Items.Clear()
			Try
				While sr.EndOfStream = False
					zeile = sr.ReadLine
					' Only trailing spaces are removed, so a line with a leading space gives an
					' empty number part, CUInt throws and the whole read returns False.
					zeile_trimmed = zeile.TrimEnd(" "c)
					If zeile_trimmed <> "" Then
						prog_nr = 0
						prog_name = ""
						' Example: "12 Aufkohlen 930" gives number 12 and name "Aufkohlen 930",
						' since only the first space splits; "12" alone gives an empty name.
						If zeile_trimmed.IndexOf(" ") < 0 Then
							prog_nr = CUInt(zeile_trimmed)
							prog_name = ""
						Else
							prog_nr = CUInt(zeile_trimmed.Substring(0, zeile_trimmed.IndexOf(" ")))
							' The length is everything after the first space up to the end of the
							' trimmed line.
							prog_name = zeile_trimmed.Substring(zeile_trimmed.IndexOf(" ") + 1, zeile_trimmed.Length - 1 - zeile_trimmed.IndexOf(" "))
						End If
						lbo.Items.Add(New ICProgrammItem(prog_nr, prog_name))
					End If
				End While
			Finally
				' Closes the reader even when a line fails to parse, before the exception reaches
				' the outer handler.
				sr.Close()
			End Try
			If lbo.Items.Count > 0 Then
				lbo.SelectedIndex = 0
				Return True
			Else
				Return False
			End If
		Catch ex As Exception
			Se.Monitor.Write(ex)
			Debug.WriteLine(ex.ToString)
			Return False
		End Try
	End Function

	''' <summary>
	''' ListBox entry holding a program number and name; ToString gives the displayed text.
	''' </summary>
	Public Class ICProgrammItem
		Private m_nr As UInteger
		Private m_name As String
		Public Sub New(ByVal nr As UInteger, ByVal name As String)
			m_nr = nr
			m_name = name
		End Sub
		Public ReadOnly Property Nr() As UInteger
			Get
				Return m_nr
			End Get
		End Property
		Public ReadOnly Property Name() As String
			Get
				Return m_name
			End Get
		End Property
		Public Overrides Function ToString() As String
			' Example: number 7 with name Test is shown as "007" followed by five spaces and Test.
			Return fillNoTo3Digits(m_nr) & "     " & m_name
		End Function
		''' <summary>
		''' Pads to three digits, for example 7 becomes "007" and 42 becomes "042"; 1000 and above
		''' are returned unchanged.
		''' </summary>
		Public Shared Function fillNoTo3Digits(ByVal nr As UInteger) As String
			If nr < 10 Then
				Return "00" & nr
			ElseIf nr < 100 Then
				Return "0" & nr
			ElseIf nr < 1000 Then
				Return CStr(nr)
			Else
				Return nr.ToString
			End If
		End Function
	End Class

End Class
