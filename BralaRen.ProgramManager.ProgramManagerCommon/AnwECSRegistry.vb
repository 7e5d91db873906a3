' Gives the program manager static access to its settings and picks one of two stores on every
' call. When the registry value MajorVersion is 4 or higher, values live in the configuration file
' reached through CLS_File under dotted keys such as rallavo.language. Otherwise they live under
' HKEY_LOCAL_MACHINE below ECSBaseKey. initRegistryKeysFuerRezeptverwaltung fills missing defaults
' in whichever store applies and has to run before the legacy getters, several of which expect
' those values to exist. The path members build folder and file names from base paths in the same
' store, and the download members expose status, progress and step mask entries. Each Win7-branch
' access opens a fresh CLS_File, and the class holds no fields besides constants.
Imports Monitor = Se.Monitor

Public Class AnwECSRegistry

    ''' <summary>
    ''' Root of the legacy registry layout under HKEY_LOCAL_MACHINE; the System, System\Path,
    ''' System\Option, System\Printer and upload-destination keys used below all sit beneath it,
    ''' although many members spell the full path out as a literal instead of using this constant.
    ''' </summary>
    Private Const ECSBaseKey As String = "SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0"
    ''' <summary>
    ''' This is the registry key for the program manager's own values. It is ECSBaseKey with
    ''' "\RallaVo" appended.
    ''' </summary>
    Private Const cRezeptverwaltungWinXPMainKey As String = ECSBaseKey + "\" + "RallaVo"

    Private Const cDiffSimulationKeyName As String = "CarboDiSRecipes"
    ''' <summary>
    ''' Folder name appended to PfadECSBasis when the legacy path value for the PfadDiffSiumulation
    ''' recipes is missing at first run; the Win7 branch uses a numbered subfolder of the recipes
    ''' path instead.
    ''' </summary>
    Private Const cDiffSimulationPathName As String = "CarboDiSRecipes"

    Private Const cRezeptverwaltungKeyName As String = "ProgramManager"
    ''' <summary>
    ''' Folder name appended to PfadECSBasis for the legacy ProgramManager_Recipes default, e.g. a
    ''' base of C:\Base gives C:\Base\Recipes.
    ''' </summary>
    Private Const cRezeptverwaltungPathName As String = "Recipes"

    ''' <summary>
    ''' Constant False; no store is consulted behind this flag.
    ''' </summary>
    Public Shared Function istAufkohlenFuerDiesesReleasGesperrt() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Any exception from the existence test is written to Monitor and the debug output and then
    ''' turned into False.
    ''' </summary>
    Shared Function istECSohneEldetixLogos() As Boolean
        Try
            Return IO.File.Exists("")
        Catch ex As Exception
            Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Makes sure every value the program manager needs at start exists, and writes a default only
    ''' where a value is absent, so repeated calls keep user changes. error_txt reports the outcome:
    ''' "OK" on success, "Path" if the path check fails, "PM-Key" if the main key cannot be created,
    ''' and "Excep" for any exception. The Boolean result is True only together with "OK". On Win7
    ''' installations the whole job goes to the configuration-file variant, and its result is passed
    ''' back unchanged.
    ''' </summary>
    Public Shared Function initRegistryKeysFuerRezeptverwaltung(ByRef error_txt As String) As Boolean
        Try
            ' Cleared first so a caller that reuses the ByRef variable never sees a stale code
            ' from an earlier call.
            error_txt = ""

            ' The version test must come first: the registry steps below assume the legacy layout,
            ' and the Win7 variant uses PfadECSStandardWin7Recipes, which throws outside that
            ' branch.
            If istECS2000VersionFuerWindows7() Then
                Return initRegistryKeysFuerRezeptverwaltungWindows7(error_txt)
            End If

            'hier erzeugen wir nur die Keys in der Registry, in denen etwas stehen muss, um das PM starten zu können
            If Not sindAlleNotwendigenECSPfadeKorrektUndVorhanden(False) Then
                Debug.WriteLine("sindAlleNotwendigenECSPfadeKorrektUndVorhanden = false")
                error_txt = "Path"
                Return False
            End If

            Dim k As Microsoft.Win32.RegistryKey

            'System\Path
            k = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(ECSBaseKey + "\System\Path", True)
            ' OpenSubKey with True opens the key for writing. If the System\Path key does not
            ' exist, k is Nothing and this call throws, and the Catch then reports "Excep".
            If k.GetValue("CarboDiSRecipes") Is Nothing Then
                ' Example: with Base = C:\Base the default becomes C:\Base\CarboDiSRecipes.
                ' PfadECSBasis reads the Base value from the same System\Path key, so that value
                ' must already exist.
                k.SetValue("CarboDiSRecipes", AnwECSRegistry.PfadECSBasis + "\" + cDiffSimulationPathName, Microsoft.Win32.RegistryValueKind.String)
            End If

            If k.GetValue("ProgramManager_Recipes") Is Nothing Then
                ' Same pattern for the program manager recipe folder; the legacy getter of
                ' PfadRezeptverwaltung returns exactly this value.
                k.SetValue("ProgramManager_Recipes", AnwECSRegistry.PfadECSBasis + "\" + cRezeptverwaltungPathName, Microsoft.Win32.RegistryValueKind.String)
            End If

            'HKEY_LOCAL_MACHINE\Software\ELDETIX Elektronik GmbH\ECS 2000\1.0\RallaVo
            k = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey, True)
            ' On first run the RallaVo key does not exist yet, so it is created here.
            ' If creation fails, "PM-Key" is returned before any value is written.
            If k Is Nothing Then
                Dim rez_key As Microsoft.Win32.RegistryKey = Nothing
                ' CreateSubKey opens or creates the key for writing. Without write access to
                ' HKEY_LOCAL_MACHINE it throws instead of returning Nothing, which ends in "Excep"
                ' rather than "PM-Key".
                rez_key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(cRezeptverwaltungWinXPMainKey)
                If Not rez_key Is Nothing Then
                    k = rez_key
                Else
                    error_txt = "PM-Key"
                    Return False
                End If
            End If


            ' The default language code comes from
            ' XMLLanguages.getSprachkuerzelFromCurrentCulture. The legacy getter of Sprachkuerzel
            ' returns the stored value with no fallback, so it relies on this entry.
            If k.GetValue("Language") Is Nothing Then
                k.SetValue("Language", XMLLanguages.getSprachkuerzelFromCurrentCulture(), Microsoft.Win32.RegistryValueKind.String)
            End If


            ' Flags are DWords holding 1 or 0. The matching legacy getters compare with 1 or test
            ' for a value above 0, and a missing value converts to 0, which reads as False.
            If k.GetValue("UserMayChangeRecipes") Is Nothing Then
                k.SetValue("UserMayChangeRecipes", 1, Microsoft.Win32.RegistryValueKind.DWord)
            End If

            ' First-run unit number 0 and, below, an empty unit label; the legacy getters of the
            ' AnlagenNr and AnlagenName properties return these values as stored.
            If k.GetValue("UnitNo") Is Nothing Then
                k.SetValue("UnitNo", 0, Microsoft.Win32.RegistryValueKind.DWord)
            End If

            If k.GetValue("UnitLabel") Is Nothing Then
                k.SetValue("UnitLabel", "", Microsoft.Win32.RegistryValueKind.String)
            End If

            If k.GetValue("ShowOperatingProgramEditor") Is Nothing Then
                k.SetValue("ShowOperatingProgramEditor", 0, Microsoft.Win32.RegistryValueKind.DWord)
            End If

            If k.GetValue("ShowOnlineRecipeDownload") Is Nothing Then
                k.SetValue("ShowOnlineRecipeDownload", 0, Microsoft.Win32.RegistryValueKind.DWord)
            End If

            If k.GetValue("DownloadModulAvailable") Is Nothing Then
                k.SetValue("DownloadModulAvailable", 1, Microsoft.Win32.RegistryValueKind.DWord)
            End If

            If k.GetValue("DownloadModulTimeoutInSeconds") Is Nothing Then
                ' DownloadModulTimeoutDefaultMindestSekunden yields 6 × 60 = 360, so a first run
                ' stores 360 seconds as a DWord.
                k.SetValue("DownloadModulTimeoutInSeconds", AnwECSRegistry.DownloadModulTimeoutDefaultMindestSekunden, Microsoft.Win32.RegistryValueKind.DWord)
            End If


            If k.GetValue("DownloadModulStateChanged") Is Nothing Then
                ' Stored as text in the current culture's date format.
                ' DownloadModulLetzteStatusAendung parses it back with Date.TryParse under the
                ' culture active at read time, so a culture change between write and read can make
                ' that parse fail.
                k.SetValue("DownloadModulStateChanged", Date.Now.ToString, Microsoft.Win32.RegistryValueKind.String)
            End If

            If k.GetValue("CloseOperatingProgramEditor") Is Nothing Then
                k.SetValue("CloseOperatingProgramEditor", 0, Microsoft.Win32.RegistryValueKind.DWord)
            End If

            If k.GetValue("CloseOnlineRecipeDownload") Is Nothing Then
                k.SetValue("CloseOnlineRecipeDownload", 0, Microsoft.Win32.RegistryValueKind.DWord)
            End If


            If k.GetValue("AlwaysOverwriteMappingsAndConfigs") Is Nothing Then
                ' Written as the String "1", while the legacy setter of
                ' AlwaysOverwriteMappingsAndConfigs writes a DWord. The getter's CType to UInt32
                ' accepts both forms, so either reads as True.
                k.SetValue("AlwaysOverwriteMappingsAndConfigs", 1, Microsoft.Win32.RegistryValueKind.String)
            End If

            If k.GetValue("Allowed % From Case Depth-Difference between PC and Device[%]") Is Nothing Then
                ' The Double 1.5 is written with the String kind, which turns it into text in the
                ' current culture, e.g. "1.5" or "1,5". The legacy percent getter swaps the
                ' decimal separator to match the culture before converting, so both spellings read
                ' back as 1.5.
                k.SetValue("Allowed % From Case Depth-Difference between PC and Device[%]", AnwECSRegistry.DefaultPercentFromCaseDepthDifferenceInPercent(), Microsoft.Win32.RegistryValueKind.String)
            End If

            If k.GetValue("Allowed % From Case Depth-Difference between PC and Device[min]") Is Nothing Then
                ' The minutes default is 0, written as a DWord; the setter of the minutes property
                ' limits stored values to 0..250.
                k.SetValue("Allowed % From Case Depth-Difference between PC and Device[min]", AnwECSRegistry.DefaultPercentFromCaseDepthDifferenceInMinutes(), Microsoft.Win32.RegistryValueKind.DWord)
            End If


            ' The upload destination lives in its own key. When that key is missing, it is created
            ' and the temporary-files path is stored. Otherwise the value is written only when it
            ' is missing or empty, so a configured destination survives.
            If Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\OptiPro") Is Nothing Then
                Dim k_optipro As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\OptiPro")
                k_optipro.SetValue("RecipeUploadDestination", AnwECSRegistry.PfadTemporaerteDateien, Microsoft.Win32.RegistryValueKind.String)
            Else
                ' CreateSubKey on an existing key opens it for writing, so here it serves as a
                ' writable open.
                Dim k_optipro As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\OptiPro")
                If k_optipro.GetValue("RecipeUploadDestination") Is Nothing Then
                    k_optipro.SetValue("RecipeUploadDestination", AnwECSRegistry.PfadTemporaerteDateien, Microsoft.Win32.RegistryValueKind.String)
                Else
                    ' An empty string counts as unset, just like a missing value. The legacy
                    ' getter of PfadRecipeUploadDestination calls ToString on this value and needs
                    ' it to be present.
                    If k_optipro.GetValue("RecipeUploadDestination").ToString.Equals("") Then
                        k_optipro.SetValue("RecipeUploadDestination", AnwECSRegistry.PfadTemporaerteDateien, Microsoft.Win32.RegistryValueKind.String)
                    End If
                End If
            End If

            ' The wallpaper flag defaults to 1, which is on.
            If k.GetValue("showEldetixWallpaper") Is Nothing Then
                k.SetValue("showEldetixWallpaper", 1, Microsoft.Win32.RegistryValueKind.DWord)
            End If


            ' Reached only after every default above is in place. An exception on the way jumps to
            ' the Catch, and values already written stay in the registry because nothing is rolled
            ' back.
            error_txt = "OK"
            Return True
        Catch ex As Exception
            Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)
            error_txt = "Excep"
        End Try
        ' Only the Catch path arrives here, after error_txt has been set to "Excep".
        Return False
    End Function

    ''' <summary>
    ''' Default allowed case-depth difference in percent. It is written at first run in the legacy
    ''' store and passed as the read default by the Win7 percent getter.
    ''' </summary>
    Public Shared Function DefaultPercentFromCaseDepthDifferenceInPercent() As Double
        Return 1.5
    End Function

    ''' <summary>
    ''' Default allowed difference in minutes, 0, used in the same two places as the percent
    ''' default.
    ''' </summary>
    Public Shared Function DefaultPercentFromCaseDepthDifferenceInMinutes() As UInt32
        Return 0
    End Function

    ''' <summary>
    ''' Win7 counterpart of the registry initialisation, working on one CLS_File instance for the
    ''' whole run. Only the two recipe folders, the language, the unit label and the upload
    ''' destination are filled in when missing. The flags userMayChangeRecipes and
    ''' downloadModulAvailable are forced to True on every call. The codes follow the legacy method:
    ''' "OK" on success and "Excep" after any exception.
    ''' </summary>
    Private Shared Function initRegistryKeysFuerRezeptverwaltungWindows7(ByRef error_txt As String) As Boolean

        Try

            Dim cfile As New ECS2000.Config.CLS_File()
            ' Writes the result of GetConfigFolder to the debug output, which shows which
            ' configuration folder this run works on.
            Debug.WriteLine(String.Concat("*** WIN7.Folder: ", cfile.GetConfigFolder, " ***"))

            If cfile.StrValue("system.path.carbodisrecipes", "") Is Nothing Then
                ' Example: with system.path.recipes = D:\Recipes this stores D:\Recipes\1003.
                ' PfadECSStandardWin7Recipes throws outside the Win7 branch, which is why it
                ' appears only in this method.
                cfile.StrValue("system.path.carbodisrecipes", "") = AnwECSRegistry.PfadECSStandardWin7Recipes + "\1003"
            End If


            If cfile.StrValue("system.path.programmanager_recipes", "") Is Nothing Then
                ' Together with PfadAlteECS2000Rezepte the numbered subfolders of the recipes path
                ' are 1001 for the old recipes, 1002 for PfadRezeptverwaltung and 1003 for
                ' PfadDiffSiumulation.
                cfile.StrValue("system.path.programmanager_recipes", "") = AnwECSRegistry.PfadECSStandardWin7Recipes + "\1002"
            End If


            ' Unlike the other checks, this read passes the culture language as its default; the
            ' write then stores that same culture code.
            If cfile.StrValue("rallavo.language", XMLLanguages.getSprachkuerzelFromCurrentCulture) Is Nothing Then
                cfile.StrValue("rallavo.language", "") = XMLLanguages.getSprachkuerzelFromCurrentCulture

            End If

            ' Set without any condition, so a False written through UserDarfRezepteBearbeiten is
            ' replaced by True at the next initialisation in this branch.
            cfile.BoolValue("rallavo.userMayChangeRecipes", False) = True
            ' Also forced to True. DownloadModulVerfuegbar returns True in either branch whatever
            ' is stored.
            cfile.BoolValue("rallavo.downloadModulAvailable", False) = True

            If Not cfile.IntValue("rallavo.unitNo", 0) = 0 Then

            End If


            If cfile.StrValue("rallavo.unitLabel", "") Is Nothing Then
                cfile.StrValue("rallavo.unitLabel", "") = ""
            End If

            If Not cfile.BoolValue("rallavo.showOperatingProgramEditor", False) Then

            End If

            If Not cfile.BoolValue("rallavo.showOnlineRecipeDownload", False) Then

            End If

            If cfile.BoolValue("rallavo.closeOperatingProgramEditor", False) Then

            End If

            If cfile.BoolValue("rallavo.downloadinprogress", False) Then

            End If

            If cfile.BoolValue("rallavo.closeOnlineRecipeDownload", False) Then

            End If

            If cfile.IntValue("rallavo.downloadModulTimeoutInSeconds", AnwECSRegistry.DownloadModulTimeoutDefaultMindestSekunden) >
                AnwECSRegistry.DownloadModulTimeoutDefaultMindestSekunden Then

            End If

            If Not cfile.StrValue("rallavo.downloadModulStateChanged", Date.Now.ToString) = "" Then

            End If

            If cfile.BoolValue("rallavo.alwaysOverwriteMappingsAndConfigs", True) Then

            End If

            If cfile.BoolValue("rallavo.is_cpa_servicecenter", False) Then

            End If

            ' The destination is replaced by the temporary-files path when the read yields
            ' Nothing, when it is empty, or when it names a folder that does not exist. The
            ' download then gets the temp folder as target whenever the configured one cannot be
            ' used.
            If cfile.StrValue("ecs_recipedownloadcmd.RecipeUploadDestination", AnwECSRegistry.PfadTemporaerteDateien) Is Nothing Then
                cfile.StrValue("ecs_recipedownloadcmd.RecipeUploadDestination", "") = AnwECSRegistry.PfadTemporaerteDateien
            Else
                ' Or, unlike OrElse, evaluates both sides, so the directory test runs even when
                ' the emptiness test is already true; either result being true triggers the reset.
                If cfile.StrValue("ecs_recipedownloadcmd.RecipeUploadDestination", "").Equals("") _
                Or (Not IO.Directory.Exists(cfile.StrValue("ecs_recipedownloadcmd.RecipeUploadDestination", ""))) Then
                    cfile.StrValue("ecs_recipedownloadcmd.RecipeUploadDestination", "") = _
                        AnwECSRegistry.PfadTemporaerteDateien
                End If

            End If


            If cfile.DblValue("rallavo.Allowed_Percent_From_CaseDepth_Difference_between_PC_and_Device_in_Percent", AnwECSRegistry.DefaultPercentFromCaseDepthDifferenceInPercent) <= 0 Then

            End If

            If cfile.IntValue("rallavo.Allowed_Percent_From_CaseDepth_Difference_between_PC_and_Device_in_Min", AnwECSRegistry.DefaultPercentFromCaseDepthDifferenceInMinutes) <= 0 Then

            End If

            If cfile.BoolValue("rallavo.showEldetixWallpaper", True) Then

            End If

            error_txt = "OK"

            ' Clear is called on the CLS_File before the success result is returned, the same
            ' pattern the accessors below follow.
            cfile.Clear()

            Return True

        Catch ex As Exception
            Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)
            error_txt = "Excep"
        End Try

        Return False

    End Function

    'X.Alle notwendigen Pfade vorhanden Anfang
    Public Shared Function sindAlleNotwendigenECSPfadeKorrektUndVorhanden(ByVal show_msg_box As Boolean, Optional ByRef fehlertext As String = "") As Boolean
        ' Returns True without inspecting any path; show_msg_box and fehlertext are left as passed
        ' in.
        Try
            Return True 'keine_Fehler
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
            Return False
        End Try
    End Function
    'X.Alle notwendigen Pfade vorhanden Ende

    Shared Function istAdministratorLoginLevel(ByVal loginlevel As Integer) As Boolean
        ' Login levels 0 and 1, and any negative level, count as administrator; 2 and higher do
        ' not.
        Return loginlevel <= 1
    End Function

    Shared Function darfVersuchsprogrammAnsGeraetSenden(ByVal loginlevel As Integer) As Boolean
        ' Same threshold as istAdministratorLoginLevel: level 1 may send a trial program to the
        ' device, level 2 may not.
        Return loginlevel <= 1
    End Function

    ''' <summary>
    ''' Reads the configuration-transfer timeout from the configuration file in every version, with
    ''' no Win7 test. The read passes 0 as its default; the 7200 seconds, two hours, are returned
    ''' only when the read throws.
    ''' </summary>
    Shared Function getCPAConfigurationTransferTimeoutInSeconds() As Integer
        Try
            Dim cfile As New ECS2000.Config.CLS_File()
            Dim liRetCheckValue As Integer = cfile.IntValue("ecs_centralizedprogramassembler.cpa_configuration_transfer_timeout_in_seconds", 0)
            cfile.Clear()
            Return liRetCheckValue
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
            Return 7200
        End Try
    End Function

    ''' <summary>
    ''' Same scheme for the program-transfer timeout: 0 is passed as the read default, and 7200
    ''' seconds are returned only after an exception.
    ''' </summary>
    Shared Function getCPAProgramTransferTimeoutInSeconds() As Integer
        Try
            Dim cfile As New ECS2000.Config.CLS_File()
            Dim liRetCheckValue As Integer = cfile.IntValue("ecs_centralizedprogramassembler.cpa_program_transfer_timeout_in_seconds", 0)
            cfile.Clear()
            Return liRetCheckValue
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
            Return 7200
        End Try
    End Function

    ''' <summary>
    ''' Reads rallavo.is_cpa_servicecenter from the configuration file regardless of version, with
    ''' False as default; an exception also gives False.
    ''' </summary>
    Shared Function IstEinHOTProjekt() As Boolean
        Try
            Dim cfile As New ECS2000.Config.CLS_File()
            Dim ret_value As Boolean = cfile.BoolValue("rallavo.is_cpa_servicecenter", False)
            cfile.Clear()
            Return ret_value
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Looks up one named entry in the system font list, opened read-only, and reports whether that
    ''' value exists. With no Try here, a Fonts key that cannot be opened leaves key as Nothing and
    ''' the GetValue call throws to the caller.
    ''' </summary>
    Shared Function istArialUnicodeVerfuegbar() As Boolean
        Dim key As Microsoft.Win32.RegistryKey = _
        Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion\Fonts", False)

        Return Not key.GetValue("Arial Unicode MS Standard (TrueType)") Is Nothing

    End Function

    ''' <summary>
    ''' Debug helper that prints the value names of rkey, taken from GetValueNames, under a header
    ''' with the key's full name. recursiveCalls only counts printed names; once it reaches 50 the
    ''' method exits, so at most 50 names are written and no recursion takes place.
    ''' </summary>
    Private Shared Sub PrintKeys(ByVal rkey As Microsoft.Win32.RegistryKey)
        Dim subkeys As String() = rkey.GetValueNames()
        Dim recursiveCalls As Integer = 0

        Debug.WriteLine("Subkeys of " + rkey.Name)
        Debug.WriteLine("-----------------------------------------------")

        For Each keyName As String In subkeys
            Debug.WriteLine(keyName)
            recursiveCalls += 1
            If recursiveCalls >= 50 Then
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Every dual-store member branches on this test, and MajorVersion is read again from the
    ''' registry on each call. Example: 3 selects the registry, 4 or 5 selects the configuration
    ''' file. A missing value converts to 0 and also selects the registry.
    ''' </summary>
    Public Shared Function istECS2000VersionFuerWindows7() As Boolean

        Return MajorVersion >= 4
    End Function

    ''' <summary>
    ''' The editor (HlpRezeptEditor.aktualisiereStatus) and the main window (RallaVo's
    ''' initFrmMain.aktualisiereStatus) each know only the six states 0-5, and the editor hands every
    ''' status on to the window, so each further name equals one of them. A new recipe (4) stays
    ''' new while it is edited (3) in both, and entering 4 clears the editor's fields. Names that are
    ''' only compared, or are Case labels of their own, have values of their own.
    ''' </summary>
    Public Enum enAnwStatus As Byte
        ''' <summary>
        ''' Because several names share each value, Enum.ToString and the debugger show only one of
        ''' them for a given number, and no comparison can tell the aliases apart. The Byte base
        ''' limits members to 0..255.
        ''' </summary>
        Fehler = 0
        AnwStatusFehler = 0
        unbestimmt = 0
        nicht_definiert = 0
        beliebig = 0
        keinRezeptVorhanden = 1
        ohneRezeptOderKeinRezeptAusgesucht = 1
        AnwStatus_UnsicherOderKeinRezept = 1
        KeinRezeptGeladen = 1
        leer = 1
        Uninitialisiert = 1
        Unbekannt = 1
        undefiniert = 1
        GoodMorning = 1
        Initialisiert = 1
        Rezeptschliessen_Daten_verwerfen = 1
        waitingForInput = 1
        ProgrammVerwaltung = 1
        geladeneKonfig = 1
        RezeptUnverändert = 2
        RezeptGeladen = 2
        AnwStatusUnveraendert = 2
        geladen = 2
        geladenesRezept = 2
        Manuell_gesperrt = 2
        RezeptGeaendert = 3
        RezeptAbgespeichert = 3
        AnwStatusGeaendert = 3
        Geaendert = 3
        Modified = 3
        modified_by_user = 3
        ungespeichert = 3
        nichtGespeichert = 3
        iUmparametrierung_DIN_Material = 3
        optimiert = 3
        AbschnittEinfuegen = 3
        WerkstoffAendern = 3
        waitingForSave = 3
        waitingForEditRecipe = 3
        formatfehler = 3
        RezeptNeu = 4
        RezeptEditiert = 4
        editiertesRezept = 4
        AnwStatusGeaendertKopiert = 4
        NeuesRezept = 4
        Neues_Rezept_manuell_angelegt = 4
        waitingForCreateRecipe = 4
        Init = 5
        neues_Rezept_Initialzustand = 5
        AnwStatusDrucken = 6
        BetriebsprogrammLoeschen = 7
        Rezeptverwaltung_Editor = 8
        Rezeptverwaltung_ReadOnlyEditor = 9
        Stopp = 10
        EditAPC_Recipe = 11
        Simulation_Button_ist_unsichtbar = 12
    End Enum

#Region "Pfade + Dateinamen"

    ''' <summary>
    ''' Legacy installations use the System folder as configuration folder, while Win7 reads
    ''' system.path.config; the MDB path members below join their file names to the same folder.
    ''' </summary>
    Public Shared Function getECSConfigurationsPfad() As String
        If Not AnwECSRegistry.istECS2000VersionFuerWindows7 Then
            Return AnwECSRegistry.PfadECSSystem
        End If

        Dim cfile As New ECS2000.Config.CLS_File()

        Dim s As String = cfile.StrValue("system.path.config", "")
        cfile.Clear()
        Return s

    End Function

    Public Shared Function getECSConfigMDBDateiname() As String
        Return "ECS_CONFIG.MDB"
    End Function
    Public Shared Function getECSInstrumentsMDBDateiname() As String
        Return "ECS_Instruments.MDB"
    End Function

    ''' <summary>
    ''' Template database path: Win7 puts Empty_CPA_Config.MDB in the system.path.config folder, and
    ''' legacy uses the System folder, e.g. C:\Sys\Empty_CPA_Config.MDB.
    ''' </summary>
    Public Shared Function getEmptyECSConfigMDBDateinamePlusPfad() As String

        If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
            Dim cfile As New ECS2000.Config.CLS_File()
            Dim erg As String = String.Concat(cfile.StrValue("system.path.config", ""), "\", "Empty_CPA_Config.MDB")
            cfile.Clear()
            Return erg
        Else
            Return AnwECSRegistry.PfadECSSystem + "\" + "Empty_CPA_Config.MDB"
        End If
    End Function

    ''' <summary>
    ''' Same split as the empty config template, with Empty_CPA_Instruments.MDB as the file name.
    ''' </summary>
    Public Shared Function getEmptyECSInstrumentsMDBDateinamePlusPfad() As String
        If AnwECSRegistry.istECS2000VersionFuerWindows7 Then

            Dim cfile As New ECS2000.Config.CLS_File()
            Dim erg As String = String.Concat(cfile.StrValue("system.path.config", ""), "\", "Empty_CPA_Instruments.MDB")
            cfile.Clear()
            Return erg

        Else
            Return AnwECSRegistry.PfadECSSystem + "\" + "Empty_CPA_Instruments.MDB"
        End If
    End Function

    ''' <summary>
    ''' Win7 joins system.path.config with getECSConfigMDBDateiname; legacy joins the System folder
    ''' with the same file name written out as a literal.
    ''' </summary>
    Public Shared Function getECSConfigMDBDateinamePlusPfad(Optional ByVal ecs_system_pfad As String = "") As String
        If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
            Dim cfile As New ECS2000.Config.CLS_File()
            Dim erg As String = String.Concat(cfile.StrValue("system.path.config", ""), "\", getECSConfigMDBDateiname)
            cfile.Clear()
            Return erg
        Else
            Return AnwECSRegistry.PfadECSSystem + "\" + "ECS_CONFIG.MDB"
        End If
    End Function

    ''' <summary>
    ''' Unlike the config database, the legacy instruments database sits in the InstrManager folder
    ''' rather than the System folder; Win7 keeps both databases in the configuration folder.
    ''' </summary>
    Public Shared Function getECSInstrumentsMDBDateinamePlusPfad(Optional ByVal ecs_system_pfad As String = "") As String
        If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
            Dim cfile As New ECS2000.Config.CLS_File()
            Dim erg As String = String.Concat(cfile.StrValue("system.path.config", ""), "\", getECSInstrumentsMDBDateiname)
            cfile.Clear()
            Return erg
        Else
            Return AnwECSRegistry.PfadECSInstrumentsManager + "\" + "ECS_Instruments.MDB"
        End If
    End Function

    Public Shared Function getSprachMDBDateiname() As String
        Return "TXT_ProgramManager.mdb"
    End Function

    ''' <summary>
    ''' Joins the language-database folder from PfadECSSprachen, chosen by version, with
    ''' TXT_ProgramManager.mdb.
    ''' </summary>
    Public Shared Function getSprachMDBDateinameUndPfad() As String
        Return PfadECSSprachen + "\" + getSprachMDBDateiname()
    End Function

    ''' <summary>
    ''' Win7 reads system.path.security. Legacy builds the folder below the Program Files directory
    ''' reported by My.Computer.FileSystem.SpecialDirectories, with no registry lookup.
    ''' </summary>
    Shared ReadOnly Property PfadLoginLevelSecurity() As String
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim s As String = cfile.StrValue("system.path.security", "")
                cfile.Clear()
                Return s
            Else

                Return My.Computer.FileSystem.SpecialDirectories.ProgramFiles + "\ECS 2000\Security"

            End If

        End Get
    End Property

    ''' <summary>
    ''' Recipe folder of the program manager. The Win7 getter writes a default into an empty entry
    ''' before reading, so reading has a lasting side effect: with system.path.recipes = D:\Recipes,
    ''' an empty entry becomes D:\Recipes\1002 and stays stored. The legacy getter returns the
    ''' ProgramManager_Recipes value created by initRegistryKeysFuerRezeptverwaltung.
    ''' </summary>
    Public Shared Property PfadRezeptverwaltung() As String
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                If cfile.StrValue("system.path.programmanager_recipes", "").Equals("") Then
                    cfile.StrValue("system.path.programmanager_recipes", "") = cfile.StrValue("system.path.recipes", "") + "\1002"
                End If

                Dim s As String = cfile.StrValue("system.path.programmanager_recipes", "")
                cfile.Clear()
                Return s
            Else
                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Path").GetValue("ProgramManager_Recipes"), String)
            End If
        End Get
        Set(ByVal value As String)
            ' Only existing directories are accepted. Any other value, including a path not yet
            ' created, throws an Exception whose message carries the rejected path, and nothing is
            ' written.
            If IO.Directory.Exists(value) Then
                If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                    Dim cfile As New ECS2000.Config.CLS_File()
                    cfile.StrValue("system.path.programmanager_recipes", "") = value
                    cfile.Clear()
                Else
                    CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Path", True), Microsoft.Win32.RegistryKey).SetValue("ProgramManager_Recipes", value)
                End If
            Else
                Throw New Exception("AnwECSRegistry.PfadRezeptverwaltung -> Änderung nicht möglich! Pfad: [" + value + "]")
            End If
        End Set
    End Property


    ''' <summary>
    ''' Same scheme as PfadRezeptverwaltung for the second recipe folder: the Win7 default is
    ''' subfolder 1003 of system.path.recipes, and the legacy value sits under its own name in
    ''' System\Path.
    ''' </summary>
    Public Shared Property PfadDiffSiumulation() As String
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                If cfile.StrValue("system.path.carbodisrecipes", "").Equals("") Then
                    cfile.StrValue("system.path.carbodisrecipes", "") = cfile.StrValue("system.path.recipes", "") + "\1003"
                End If

                Dim s As String = cfile.StrValue("system.path.carbodisrecipes", "")
                cfile.Clear()
                Return s
            Else
                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Path").GetValue("CarboDiSRecipes"), String)
            End If
        End Get
        Set(ByVal value As String)
            ' Existing directories only; anything else throws an Exception carrying the path, and
            ' neither store changes.
            If IO.Directory.Exists(value) Then
                If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                    Dim cfile As New ECS2000.Config.CLS_File()
                    cfile.StrValue("system.path.carbodisrecipes", "") = value
                    cfile.Clear()
                Else
                    CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Path", True), Microsoft.Win32.RegistryKey).SetValue("CarboDiSRecipes", value)
                End If
            Else
                Throw New Exception("AnwECSRegistry.PfadDiffSiumulation -> Änderung nicht möglich! Pfad: [" + value + "]")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The Win7 read passes False as default. The legacy value must equal exactly 1, and a missing
    ''' value converts to 0, giving False.
    ''' </summary>
    Public Shared ReadOnly Property showEldetixWallpaper() As Boolean
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim b As Boolean = cfile.BoolValue("rallavo.showEldetixWallpaper", False)
                cfile.Clear()
                Return b
            Else
                Return CType(CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey), Microsoft.Win32.RegistryKey).GetValue("showEldetixWallpaper"), UInt32) = 1
            End If
        End Get
    End Property

    ''' <summary>
    ''' Recipe editing permission. Legacy writes 1 or 0 as a DWord and reads True only for exactly
    ''' 1, so a stored 2 reads as False. In the Win7 branch initialisation forces the flag back to
    ''' True on each run.
    ''' </summary>
    Public Shared Property UserDarfRezepteBearbeiten() As Boolean
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim b As Boolean = cfile.BoolValue("rallavo.userMayChangeRecipes", False)
                cfile.Clear()
                Return b
            Else
                Return CType(CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey), Microsoft.Win32.RegistryKey).GetValue("UserMayChangeRecipes"), UInt32) = 1
            End If
        End Get
        Set(ByVal value As Boolean)
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                cfile.BoolValue("rallavo.userMayChangeRecipes", False) = value
                cfile.Clear()
            Else
                If value = True Then
                    CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey, True), Microsoft.Win32.RegistryKey).SetValue("UserMayChangeRecipes", 1)
                Else
                    CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey, True), Microsoft.Win32.RegistryKey).SetValue("UserMayChangeRecipes", 0)
                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' Language code. The Win7 getter fills an empty entry from the current culture and stores it
    ''' before reading. The legacy getter returns the Language value with no fallback, so it is
    ''' Nothing if initialisation never ran.
    ''' </summary>
    Public Shared Property Sprachkuerzel() As String
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                If cfile.StrValue("rallavo.language", "").Equals("") Then
                    cfile.StrValue("rallavo.language", "") = XMLLanguages.getSprachkuerzelFromCurrentCulture
                End If

                Dim s As String = cfile.StrValue("rallavo.language", "")
                cfile.Clear()
                Return s
            Else
                Return CType(CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey), Microsoft.Win32.RegistryKey).GetValue("Language"), String)
            End If
        End Get
        Set(ByVal value As String)
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                cfile.StrValue("rallavo.language", "") = value
                cfile.Clear()
            Else
                CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey, True), Microsoft.Win32.RegistryKey).SetValue("Language", value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unit number. The Win7 read passes 0 as default, and the legacy getter turns a missing UnitNo
    ''' into 0 through CType.
    ''' </summary>
    Public Shared Property AnlagenNrFuerBetriebsprogrammAnlagenbedienungsFernsteuerung() As UInt32
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim anlag_nr As UInt32 = cfile.IntValue("rallavo.unitNo", 0)
                cfile.Clear()
                Return anlag_nr
            Else
                Return CType(CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey), Microsoft.Win32.RegistryKey).GetValue("UnitNo"), UInt32)
            End If
        End Get
        Set(ByVal value As UInt32)
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                cfile.IntValue("rallavo.unitNo", 0) = value
                cfile.Clear()
            Else
                CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey, True), Microsoft.Win32.RegistryKey).SetValue("UnitNo", value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unit label, stored as plain text in both branches; the first-run legacy default is an empty
    ''' label.
    ''' </summary>
    Public Shared Property AnlagenNameFuerBetriebsprogrammAnlagenbedienungsFernsteuerung() As String
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim s As String = cfile.StrValue("rallavo.unitLabel", "")
                cfile.Clear()
                Return s
            Else
                Return CType(CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey), Microsoft.Win32.RegistryKey).GetValue("UnitLabel"), String)
            End If
        End Get
        Set(ByVal value As String)
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                cfile.StrValue("rallavo.unitLabel", "") = value
                cfile.Clear()
            Else
                CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey, True), Microsoft.Win32.RegistryKey).SetValue("UnitLabel", value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Flag for a running download. The legacy getter treats any nonzero DWord as True, so a stored
    ''' 2 counts as well, and a missing value reads as False. The setter writes 1 or 0 explicitly as
    ''' a DWord so the getter's test stays valid.
    ''' </summary>
    Public Shared Property AnlagensteuerungDownloadInProgress() As Boolean
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim b As Boolean = cfile.BoolValue("rallavo.downloadinprogress", False)
                cfile.Clear()
                Return b
            Else
                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey).GetValue("DownloadInProgress"), UInt32) > 0
            End If
        End Get
        Set(ByVal value As Boolean)
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                cfile.BoolValue("rallavo.downloadinprogress", False) = value
                cfile.Clear()
            Else
                CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey, True), Microsoft.Win32.RegistryKey).SetValue("DownloadInProgress", If(value, 1, 0), Microsoft.Win32.RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Close request for the operating-program editor, stored like
    ''' AnlagensteuerungDownloadInProgress: nonzero means True, and writes are 1 or 0 as a DWord.
    ''' </summary>
    Public Shared Property BetriebsprogrammAendernSchliessen() As Boolean
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim b As Boolean = cfile.BoolValue("rallavo.closeOperatingProgramEditor", False)
                cfile.Clear()
                Return b
            Else
                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey).GetValue("CloseOperatingProgramEditor"), UInt32) > 0
            End If
        End Get
        Set(ByVal value As Boolean)
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                cfile.BoolValue("rallavo.closeOperatingProgramEditor", False) = value
                cfile.Clear()
            Else
                CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey, True), Microsoft.Win32.RegistryKey).SetValue("CloseOperatingProgramEditor", If(value, 1, 0), Microsoft.Win32.RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Close request for the online recipe download, with the same nonzero-is-True reading and
    ''' 1-or-0 DWord writing as the two flags above.
    ''' </summary>
    Public Shared Property AnlagensteuerungDownloadSchliessen() As Boolean
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim b As Boolean = cfile.BoolValue("rallavo.closeOnlineRecipeDownload", False)
                cfile.Clear()
                Return b
            Else
                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey).GetValue("CloseOnlineRecipeDownload"), UInt32) > 0
            End If
        End Get
        Set(ByVal value As Boolean)
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                cfile.BoolValue("rallavo.closeOnlineRecipeDownload", False) = value
                cfile.Clear()
            Else
                CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey, True), Microsoft.Win32.RegistryKey).SetValue("CloseOnlineRecipeDownload", If(value, 1, 0), Microsoft.Win32.RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns True whatever the stores hold for download-module availability. The setter discards
    ''' its argument, so neither store is written through this property.
    ''' </summary>
    Public Shared Property DownloadModulVerfuegbar() As Boolean
        Get
            Return True 'Ab 07.08.2006 Download-Modul standardmäßig an
        End Get
        Set(ByVal value As Boolean)
            'unverändert!
        End Set
    End Property

    ''' <summary>
    ''' Time of the last download-module state change, stored as culture-formatted text.
    ''' Date.TryParse always assigns its out argument, so text that does not parse yields
    ''' Date.MinValue, not the Date.Now set beforehand. The legacy branch calls ToString on the
    ''' value and therefore needs the entry that initialisation creates.
    ''' </summary>
    Public Shared Property DownloadModulLetzteStatusAendung() As Date
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim old_date As New Date
                old_date = Date.Now
                Date.TryParse(cfile.StrValue("rallavo.downloadModulStateChanged", Date.Now.ToString), old_date)
                cfile.Clear()
                Return old_date
            Else
                Dim old_date As New Date
                old_date = Date.Now
                Date.TryParse(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey).GetValue("DownloadModulStateChanged").ToString, old_date)
                Return old_date
            End If
        End Get
        Set(ByVal value As Date)
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                cfile.StrValue("rallavo.downloadModulStateChanged", Date.Now.ToString) = value.ToString
                cfile.Clear()
            Else
                CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey, True), Microsoft.Win32.RegistryKey).SetValue("DownloadModulStateChanged", value.ToString, Microsoft.Win32.RegistryValueKind.String)
            End If
        End Set
    End Property

    ''' <summary>
    ''' 360 seconds. Used as the first-run legacy value and as the read default of the Win7 timeout
    ''' getter.
    ''' </summary>
    Public Shared Function DownloadModulTimeoutDefaultMindestSekunden() As UInt32
        'Ab 07.08.2006 Standard = 6 Minuten, da 5 Minuten so manche Anlage nicht geschafft hat. 5+1 Minuten
        Return 6 * 60 'Sekunden
    End Function

    ''' <summary>
    ''' The Win7 getter passes 360 as its read default. The legacy getter returns the DWord as
    ''' stored, so there a missing value gives 0, not 360.
    ''' </summary>
    Public Shared Property DownloadModulTimeout() As UInt32
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim uint_value As UInt32 = cfile.IntValue("rallavo.downloadModulTimeoutInSeconds", DownloadModulTimeoutDefaultMindestSekunden)
                cfile.Clear()
                Return uint_value
            Else
                Return CType(CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey), Microsoft.Win32.RegistryKey).GetValue("DownloadModulTimeoutInSeconds"), UInt32)
            End If
        End Get
        Set(ByVal value As UInt32)
            If (value >= 0) Then
                If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                    Dim cfile As New ECS2000.Config.CLS_File()
                    cfile.IntValue("rallavo.downloadModulTimeoutInSeconds", DownloadModulTimeoutDefaultMindestSekunden) = value
                    cfile.Clear()
                Else
                    CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey, True), Microsoft.Win32.RegistryKey).SetValue("DownloadModulTimeoutInSeconds", value)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Allowed case-depth difference in minutes. The Win7 read passes
    ''' DefaultPercentFromCaseDepthDifferenceInMinutes (0) as its default, and both getters finally
    ''' return the value read from the store.
    ''' </summary>
    Public Shared Property AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInMinutes() As UInt32
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim UintDiff As UInt32 = cfile.IntValue("rallavo.Allowed_Percent_From_CaseDepth_Difference_between_PC_and_Device_in_Min", DefaultPercentFromCaseDepthDifferenceInMinutes)
                If UintDiff < 0 Or UintDiff > 250 Then
                    AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInMinutes = 0
                End If

                Dim value As UInt32 = cfile.IntValue("rallavo.Allowed_Percent_From_CaseDepth_Difference_between_PC_and_Device_in_Min", DefaultPercentFromCaseDepthDifferenceInMinutes)
                cfile.Clear()
                Return value
            Else
                Dim UintDiff As UInt32 = CType(CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey), Microsoft.Win32.RegistryKey).GetValue("Allowed % From Case Depth-Difference between PC and Device[min]"), UInt32)
                If UintDiff < 0 Or UintDiff > 250 Then
                    AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInMinutes = 0
                End If

                Return CType(CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey), Microsoft.Win32.RegistryKey).GetValue("Allowed % From Case Depth-Difference between PC and Device[min]"), UInt32)
            End If
        End Get
        Set(ByVal value As UInt32)
            ' Range rule of the setter: 251 or more is stored as 0, and 250 is kept as it is.
            If value < 0 Or value > 250 Then
                value = 0
            End If

            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                cfile.IntValue("rallavo.Allowed_Percent_From_CaseDepth_Difference_between_PC_and_Device_in_Min", 0) = value
                cfile.Clear()
            Else
                CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey, True), Microsoft.Win32.RegistryKey).SetValue("Allowed % From Case Depth-Difference between PC and Device[min]", value, Microsoft.Win32.RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Allowed case-depth difference in percent. The legacy branch keeps the number as
    ''' culture-formatted text, and the Win7 branch keeps it as a Double entry read with DblValue.
    ''' </summary>
    Public Shared Property AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInPercent() As Double
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim DblDiff As Double = cfile.DblValue("rallavo.Allowed_Percent_From_CaseDepth_Difference_between_PC_and_Device_in_Percent", DefaultPercentFromCaseDepthDifferenceInPercent)
                If DblDiff < 0 Or DblDiff > 100 Then
                    AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInPercent = 0
                End If

                Dim value As Double = cfile.DblValue("rallavo.Allowed_Percent_From_CaseDepth_Difference_between_PC_and_Device_in_Percent", DefaultPercentFromCaseDepthDifferenceInPercent)
                cfile.Clear()
                Return value
            Else
                Dim double_value As Double = 0
                Dim dblcase_diff As String
                Try
                    ' The text read here may use either decimal separator, because it was written
                    ' under whatever culture was active at write time.
                    dblcase_diff = CType(CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey), Microsoft.Win32.RegistryKey).GetValue("Allowed % From Case Depth-Difference between PC and Device[%]"), String)

                    ' Swaps the separator to the current culture's before conversion. With "." as
                    ' separator, "1,5" becomes "1.5"; with ",", "1.5" becomes "1,5". CType then
                    ' parses under the current culture and gives 1.5 in both cases, and cultures
                    ' with any other separator skip both swaps.
                    If My.Application.Culture.NumberFormat.NumberDecimalSeparator.Equals(".") Then
                        dblcase_diff = dblcase_diff.Replace(",", ".")
                    End If
                    If My.Application.Culture.NumberFormat.NumberDecimalSeparator.Equals(",") Then
                        dblcase_diff = dblcase_diff.Replace(".", ",")
                    End If

                    ' Any failure while reading or converting is caught and written to Monitor,
                    ' and double_value keeps its initial 0, which is then returned.
                    double_value = CType(dblcase_diff, Double)
                    AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInPercent = double_value
                Catch ex As Exception
                    Monitor.Write(ex)
                    AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInPercent = 0
                End Try

                If double_value < 0 Or double_value > 100 Then
                    AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInPercent = 0
                End If

                Return double_value
            End If
        End Get
        Set(ByVal value As Double)
            ' Values outside 0..100 are stored as 0, and the same limit applies in both stores.
            If value < 0 Or value > 100 Then
                value = 0
            End If

            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                cfile.DblValue("rallavo.Allowed_Percent_From_CaseDepth_Difference_between_PC_and_Device_in_Percent", 0) = value
                cfile.Clear()
            Else
                ' value.ToString uses the current culture, e.g. 1.5 becomes "1,5" under a comma
                ' culture; the getter's separator swap reads either form back.
                CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey, True), Microsoft.Win32.RegistryKey).SetValue("Allowed % From Case Depth-Difference between PC and Device[%]", value.ToString, Microsoft.Win32.RegistryValueKind.String)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Excel export button flag. The Win7 read passes False as default. Legacy stores 1 or 0 as a
    ''' DWord and reads True only for exactly 1, so a missing value gives False.
    ''' </summary>
    Public Shared Property DiffExcelExportButton() As Boolean
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim dobut As Boolean = cfile.BoolValue("rallavo.diffExcelExportButton", False)
                cfile.Clear()
                Return dobut
            Else
                Return CType(CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey), Microsoft.Win32.RegistryKey).GetValue("DiffExcelExportButton"), UInt32) = 1
            End If
        End Get
        Set(ByVal value As Boolean)
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                cfile.BoolValue("rallavo.diffExcelExportButton", False) = value
                cfile.Clear()
            Else
                If value = True Then
                    CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey, True), Microsoft.Win32.RegistryKey).SetValue("DiffExcelExportButton", 1, Microsoft.Win32.RegistryValueKind.DWord)
                Else
                    CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey, True), Microsoft.Win32.RegistryKey).SetValue("DiffExcelExportButton", 0, Microsoft.Win32.RegistryValueKind.DWord)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The Win7 read passes True as default. In the legacy branch a missing value reads as False,
    ''' and first-run initialisation stores the value as the String "1", which still converts to 1.
    ''' </summary>
    Public Shared Property AlwaysOverwriteMappingsAndConfigs() As Boolean
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim re As Boolean = cfile.BoolValue("rallavo.alwaysOverwriteMappingsAndConfigs", True)
                cfile.Clear()
                Return re
            Else
                Return CType(CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey), Microsoft.Win32.RegistryKey).GetValue("AlwaysOverwriteMappingsAndConfigs"), UInt32) = 1
            End If
        End Get
        Set(ByVal value As Boolean)
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                cfile.BoolValue("rallavo.alwaysOverwriteMappingsAndConfigs", True) = value
                cfile.Clear()
            Else
                If value = True Then
                    CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey, True), Microsoft.Win32.RegistryKey).SetValue("AlwaysOverwriteMappingsAndConfigs", 1, Microsoft.Win32.RegistryValueKind.DWord)
                Else
                    CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cRezeptverwaltungWinXPMainKey, True), Microsoft.Win32.RegistryKey).SetValue("AlwaysOverwriteMappingsAndConfigs", 0, Microsoft.Win32.RegistryValueKind.DWord)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Init, OK_Start, unknown and undefiniert share &amp;H7FFFFFFF, and Erfolg, OK_Ende and ok
    ''' share 0, so a Case on any alias matches all names of that value. &amp;H7FFFFFFF equals
    ''' Int32.MaxValue and is the largest member, so every member fits the Int32 used by the Win7
    ''' store.
    ''' </summary>
    Public Enum enRecipeDownloadStatusCode As UInteger
        Init = &H7FFFFFFF ' Init 
        OK_Start = &H7FFFFFFF
        unknown = &H7FFFFFFF
        undefiniert = &H7FFFFFFF
        Erfolg = &H0  'Sauber
        OK_Ende = &H0
        ok = &H0

        CMD_Schalter_MANUAL_angegeben_ohne_Schalter_ShowForm_Unzulaessig = 100
        CMD_Schalter_fehlerhaft = 101
        Proginfo_Recordset_nicht_oeffenbar = 150
        Sollwert_Recordset_nicht_oeffenbar = 151
        Tracks_Recordset_nicht_oeffenbar = 152
        Schleifen_Recordset_nicht_oeffenbar = 153
        Datenbankzugriff_nicht_möglich = 154

        Erzeugen_des_Datenformates_für_Confserver_fehlgeschlagen = 160
        Illegaler_Prog_Inforecordset_bzw_Tabelle_leer = 161	'Record - Set enthält keine Records 
        Illegaler_Prog_Inforecordset_bzw_Kein_Programm_Name = 162 'Record - Set enthält keinen Programmnamen 

        ECS_Anlagenkonfiguration_nicht_lesbar = 200
        ECS_Anlage_nicht_gefunden = 201 'Ressource nicht gefunden 
        Anlagenname_und_Nummer_stimmen_nicht_überein = 202 'Name und Nummer passen nicht zusammen 
        Ungueltige_Anlagennummer = 203
        Keine_Anlagenname_angegeben = 204
        Rezeptpfad_nicht_angegeben = 205
        Zu_sendendes_Rezept_nicht_gefunden = 206
        Ungueltige_Programplatznummer = 207

        Anlagenstatus_unbekannt = 300
        Programmgeber_weder_Reset_noch_Ende = 301

        Ursache_unbekannt = 400
        Uebernahme_ins_Betriebsprogramm_gescheitert = 402	'Programm nicht zu übersetzen oder in andere Subsysteme geladen 

        Programgeber_konnte_nicht_gestartet_werden = 500

        Busy = 1000 'Status OPC-Server IsBusy 

        ProgDir_Upload_hat_nicht_geklappt = 2000

        ProgDir_Ausgabedatei_existiert_bereits_Loeschen_fehlgeschlagen = 2001
        ProgDir_Ausgabedatei_konnte_nicht_erstellt_werden = 2002

        Keine_Kommunikation_zum_Geraet_moeglich = 2003
        Zielverzeichnis_fuer_Upload_nicht_konfiguriert = 2004
        Zielverzeichnis_konnte_nicht_angelegt_werden = 2005
        REZ_konnte_nicht_in_Zielverz_kopiert_werden = 2006
        Vorbereiten_der_Dummy_ECS_Prog_Mdb_hat_nicht_geklappt_SQL_Delete_Fehler = 2010
        Die_REZ_Datei_konnte_nicht_erstellt_werden = 2011
        Dummy_ECS_Prog_Mdb_oeffnen_fehlgeschlagen = 2012
        Temppfad_anlegen_fehlgeschlagen = 2013


        ECS_DeviceInterface_nicht_verfuegbar = 3000
        Geraetetyp_wird_im_Zusammenhang_mit_SendBatchNo_nicht_unterstuetzt = 3001
        OPC_SyncWite_BatchNo_fehlgeschlagen = 3002
        BatchNo_Vergleich_fehlgeschlagen = 3003
        Fuenfer_Geraet_hat_zu_niedrige_SW_Revison = 3004


    End Enum

    ''' <summary>
    ''' Single-bit flags that can be combined: e.g. 1 + 4 = 5 means SENDPROG together with
    ''' COMPAREPROG. RecipeDownloadStepMask tests them against the stored mask.
    ''' </summary>
    Public Enum enRecipeDownloadStepMaskResult As UInt32
        BIT_SENDPROG = 1
        BIT_READPROG = 2
        BIT_COMPAREPROG = 4
        BIT_SENDBATCHID = 8
        BIT_MOVEBTR = 16
    End Enum

    ''' <summary>
    ''' Status of the recipe download. Win7 keeps it under ecs_recipedownloadcmd, and legacy keeps
    ''' it in the upload-destination key. Registry key names ignore case, so the different
    ''' capitalisation of that key here and in initialisation refers to the same key.
    ''' </summary>
    Public Shared Property RecipeDownloadStatus() As enRecipeDownloadStatusCode
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                ' The read passes 0 as default, which corresponds to Erfolg, OK_Ende and ok.
                Dim lires As enRecipeDownloadStatusCode = CType(cfile.IntValue("ecs_recipedownloadcmd.RecipeDownloadStatus", 0), AnwECSRegistry.enRecipeDownloadStatusCode)
                cfile.Clear()
                Return lires
            Else
                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\Optipro").GetValue("RecipeDownloadStatus"), UInt32)
            End If
        End Get
        Set(ByVal value As enRecipeDownloadStatusCode)
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                ' The conversion to Int32 cannot overflow, since the largest member, &H7FFFFFFF,
                ' equals Int32.MaxValue.
                cfile.IntValue("ecs_recipedownloadcmd.RecipeDownloadStatus", 0) = CType(value, Int32)
                cfile.Clear()
            Else
                CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\Optipro", True), Microsoft.Win32.RegistryKey).SetValue("RecipeDownloadStatus", CType(value, UInt32))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Download progress, written and read as an unsigned number in both stores, with no range
    ''' limit applied here.
    ''' </summary>
    Public Shared Property RecipeDownloadProgress() As UInt32
        Get 'Prozent
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim uint_value As UInt32 = cfile.IntValue("ecs_recipedownloadcmd.RecipeDownloadProgress", 0)
                cfile.Clear()
                Return uint_value
            Else
                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\Optipro").GetValue("RecipeDownloadProgress"), UInt32)
            End If
        End Get
        Set(ByVal value As UInt32)
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                cfile.IntValue("ecs_recipedownloadcmd.RecipeDownloadProgress", 0) = value
                cfile.Clear()
            Else
                CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\Optipro", True), Microsoft.Win32.RegistryKey).SetValue("RecipeDownloadProgress", value, Microsoft.Win32.RegistryValueKind.DWord)
            End If
        End Set
    End Property

    ''' <summary>
    ''' True only when every bit of result is set in the stored mask. Example: with mask 5,
    ''' BIT_COMPAREPROG (4) gives 5 And 4 = 4, so True; BIT_READPROG (2) gives 0, so False. Passing
    ''' combined bits such as 3 requires both bits.
    ''' </summary>
    Public Shared ReadOnly Property RecipeDownloadStepMask(ByVal result As enRecipeDownloadStepMaskResult) As Boolean
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim bool_value As Boolean = (cfile.IntValue("ecs_recipedownloadcmd.RecipeDownloadStepMask", 0) And result) = result
                cfile.Clear()
                Return bool_value
            Else
                Return (CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\Optipro").GetValue("RecipeDownloadStepMask"), UInt32) And result) = result
            End If
        End Get
    End Property

    ''' <summary>
    ''' Target folder for recipe uploads. The Win7 read passes the temporary-files path as default.
    ''' The legacy getter calls ToString on the value and so needs the entry that initialisation
    ''' creates.
    ''' </summary>
    Public Shared Property PfadRecipeUploadDestination() As String
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim s As String = cfile.StrValue("ecs_recipedownloadcmd.RecipeUploadDestination", AnwECSRegistry.PfadTemporaerteDateien)
                cfile.Clear()
                Return s
            Else
                Return Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\Optipro").GetValue("RecipeUploadDestination").ToString
            End If
        End Get
        Set(ByVal value As String)
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                cfile.StrValue("ecs_recipedownloadcmd.RecipeUploadDestination", AnwECSRegistry.PfadTemporaerteDateien) = value
                cfile.Clear()
            Else
                CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\Optipro", True), Microsoft.Win32.RegistryKey).SetValue("RecipeUploadDestination", value, Microsoft.Win32.RegistryValueKind.String)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Inverts the RecipeDownload option, so True means the option is off. A missing legacy value
    ''' converts to False, so the property then returns True. The Win7 read passes True as default,
    ''' which yields False when that default applies.
    ''' </summary>
    Public Shared ReadOnly Property allowRecipeDownloadToOperatingProgramIfUnitStateIsSomethingLikeRunning() As Boolean
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim b As Boolean = Not (cfile.BoolValue("system.option.recipedownload", True))
                cfile.Clear()
                Return b
            Else
                Return Not (CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Option").GetValue("RecipeDownload"), Boolean))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Legacy converts the stored value to Boolean: any nonzero value is True, and a missing one is
    ''' False. The Win7 read passes False as default.
    ''' </summary>
    Public Shared ReadOnly Property GradienteneingabeBeiStandardrezeptenSichtbar() As Boolean
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then

                Dim cfile As New ECS2000.Config.CLS_File()
                Dim bolval As Boolean = cfile.BoolValue("system.option.recipecalculator", False)
                cfile.Clear()

                Return bolval

            Else

                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Option").GetValue("RecipeCalculator"), Boolean)

            End If
        End Get
    End Property

    ''' <summary>
    ''' Win7 reads system.path.option showcompanylogo with False as default. Legacy reads the
    ''' Settings value of System\Option and is True only for exactly 1.
    ''' </summary>
    Public Shared ReadOnly Property EldetixLogoInDruckFusszeileAusblenden() As Boolean
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then

                Dim cfile As New ECS2000.Config.CLS_File()
                Dim bolval As Boolean = cfile.BoolValue("system.option.showcompanylogo", False)
                cfile.Clear()

                Return bolval
            Else

                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Option").GetValue("Settings"), UInt32) = 1

            End If
        End Get
    End Property

#Region "Hilfe"

    ''' <summary>
    ''' The code is lower-cased before the comparison, so "DEU" and "deu" take the same branch; a
    ''' Nothing code throws at ToLower.
    ''' </summary>
    Public Shared Function getCPAHilfeDokumentAlsDateiPfad(ByVal ecs_kuerzel As String) As String
        If ecs_kuerzel.ToLower.Equals("deu") Then

            Return PfadOnlineHilfedateien & "\Centralized-Program-Assembler_DEU.xps"

        Else

            Return PfadOnlineHilfedateien & "\Centralized-Program-Assembler_DEU.xps"

        End If
    End Function

    ''' <summary>
    ''' Returns the _deu document for "deu" in any letter case and the _eng document for every other
    ''' code, both in the help folder from PfadOnlineHilfedateien.
    ''' </summary>
    Public Shared Function getPSWKonfiguratorHilfeDokumentAlsDateiPfad(ByVal ecs_kuerzel As String) As String
        If ecs_kuerzel.ToLower.Equals("deu") Then

            Return PfadOnlineHilfedateien & "\ECS ProcessStepWizard_deu.xps"

        Else

            Return PfadOnlineHilfedateien & "\ECS ProcessStepWizard_eng.xps"

        End If
    End Function

    ''' <summary>
    ''' Same language rule as the configurator help, with the program-manager help documents.
    ''' </summary>
    Public Shared Function getECS2000AllgemeinesHilfeDokumentAlsDateiPfad(ByVal ecs_kuerzel As String) As String
        If ecs_kuerzel.ToLower.Equals("deu") Then

            Return PfadOnlineHilfedateien & "\ECS Programm-Manager_deu.xps"

        Else

            Return PfadOnlineHilfedateien & "\ECS Programm-Manager_eng.xps"

        End If
    End Function

#End Region

    ''' <summary>
    ''' procstep.xml inside the folder from PfadTemporaerteDateien, which is chosen by version.
    ''' </summary>
    Public Shared ReadOnly Property PfadProcstepTempFTPDateinameInklPfad() As String
        Get
            Return PfadTemporaerteDateien & "\procstep.xml"
        End Get
    End Property

    Public Shared ReadOnly Property PfadProcstepGeraeteDateinameInklPfad(ByVal logical_unit_no As Integer) As String
        'Really: "C:\ECS_2000\CONF\IMPORT\PSWCNF" + logical_unit_no.ToString + ".XML"
        Get
            ' The folder is fixed and independent of version. Add0ToNoStr pads the unit number, so
            ' unit 7 gives PSWCNF07.XML and unit 12 gives PSWCNF12.XML.
            Return "C:\ECS_2000\CONF\IMPORT\PSWCNF" + Add0ToNoStr(logical_unit_no) + ".XML"
        End Get

    End Property

    ''' <summary>
    ''' Pads only numbers below 10 with a leading zero; 10 and above are returned as they are, e.g.
    ''' 123 stays 123.
    ''' </summary>
    Private Shared Function Add0ToNoStr(ByVal p_no As Integer) As String
        If p_no < 10 Then
            Return "0" + p_no.ToString
        Else
            Return p_no.ToString
        End If
    End Function


    ''' <summary>
    ''' Base folder: Win7 reads system.path.base, legacy reads the Base value in System\Path. Legacy
    ''' initialisation and several legacy paths build on it.
    ''' </summary>
    Public Shared ReadOnly Property PfadECSBasis() As String
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim s As String = cfile.StrValue("system.path.base", "")
                cfile.Clear()
                Return s
            Else
                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Path").GetValue("Base"), String)
            End If
        End Get
    End Property

    ''' <summary>
    ''' System folder, the parent of the legacy configuration databases and of the download
    ''' executable.
    ''' </summary>
    Public Shared ReadOnly Property PfadECSSystem() As String
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim s As String = cfile.StrValue("system.path.system", "")
                cfile.Clear()
                Return s
            Else
                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Path").GetValue("System"), String)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Valid only in the Win7 branch; elsewhere it throws Exception("No Win7!?"), so callers must
    ''' test istECS2000VersionFuerWindows7 first.
    ''' </summary>
    Public Shared ReadOnly Property PfadECSStandardWin7Recipes() As String
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim s As String = cfile.StrValue("system.path.recipes", "")
                cfile.Clear()
                Return s
            End If
            Throw New Exception("No Win7!?")
        End Get
    End Property

    ''' <summary>
    ''' The proxy folder sits below the system folder in the Win7 branch and below the base folder
    ''' in the legacy branch, and its folder name differs between the two.
    ''' </summary>
    Public Shared ReadOnly Property PfadFTPProxy() As String
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim s As String = cfile.StrValue("system.path.system", "") + "\ECS_FTPProxy"
                cfile.Clear()
                Return s
            Else
                Return PfadECSBasis + "\FTPProxy"
            End If
        End Get
    End Property

    Public Shared ReadOnly Property PfadECSInstrumentsManager() As String
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim s As String = cfile.StrValue("system.path.InstrManager", "")
                cfile.Clear()
                Return s
            Else
                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Path").GetValue("InstrManager"), String)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Help folder used by the three help-document builders above.
    ''' </summary>
    Public Shared ReadOnly Property PfadOnlineHilfedateien() As String
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim s As String = cfile.StrValue("system.path.help", "")
                cfile.Clear()
                Return s
            Else
                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Path").GetValue("Help"), String)
            End If
        End Get
    End Property

    Public Shared ReadOnly Property ECSEmptyRecipeMDBDateiiname() As String
        Get
            Return "EmptyRecipe_V4.mdb"
        End Get
    End Property

    ''' <summary>
    ''' Empty recipe template: Win7 looks in the configuration folder, legacy in the ProgramManager
    ''' subfolder of the base folder.
    ''' </summary>
    Public Shared ReadOnly Property PfadECSEmptyRecipeMDBmitDateiiname() As String
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim s As String = cfile.StrValue("system.path.config", "") + "\" + ECSEmptyRecipeMDBDateiiname
                cfile.Clear()
                Return s
            Else
                Return PfadECSBasis + "\ProgramManager\" + ECSEmptyRecipeMDBDateiiname
            End If
        End Get
    End Property

    ''' <summary>
    ''' Old recipes: Win7 uses subfolder 1001 of system.path.recipes, while legacy reads its own
    ''' Rezepte value rather than a subfolder.
    ''' </summary>
    Public Shared ReadOnly Property PfadAlteECS2000Rezepte() As String
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim s As String = cfile.StrValue("system.path.recipes", "") + "\1001"
                cfile.Clear()
                Return s
            Else
                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Path").GetValue("Rezepte"), String)
            End If
        End Get
    End Property

    Public Shared ReadOnly Property ECS_RecipeDownloadCMDDateiname() As String
        Get
            Return "ECS_RecipeDownloadCMD.exe"
        End Get
    End Property

    ''' <summary>
    ''' Win7 adds a subfolder named after the executable below the system folder; legacy puts the
    ''' executable straight into the System folder.
    ''' </summary>
    Public Shared ReadOnly Property Pfad_ECS_RecipeDownloadCMDMitDateiname() As String
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then

                Dim cfile As New ECS2000.Config.CLS_File()
                Dim s As String = cfile.StrValue("system.path.system", "") + "\ECS_RecipeDownloadCMD\" + ECS_RecipeDownloadCMDDateiname
                cfile.Clear()
                Return s
            Else
                Return PfadECSSystem() + "\" + ECS_RecipeDownloadCMDDateiname
            End If
        End Get
    End Property

    Public Shared ReadOnly Property PfadECSSprachen() As String
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim s As String = cfile.StrValue("system.path.languagedatabases", "")
                cfile.Clear()
                Return s
            Else
                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Path").GetValue("LanguageDatabases"), String)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Temporary folder, read in legacy from the Work value. It serves as default and fallback for
    ''' the upload destination and as the folder of procstep.xml.
    ''' </summary>
    Public Shared ReadOnly Property PfadTemporaerteDateien() As String
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim s As String = cfile.StrValue("system.path.temp", "")
                cfile.Clear()
                Return s
            Else
                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Path").GetValue("Work"), String)
            End If
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Checks for the PNG logo in the layout folder; an exception while building the path or
    ''' testing it gives False.
    ''' </summary>
    Shared Function existsCustomerLogo() As Boolean
        Try
            Return IO.File.Exists(AnwECSRegistry.LayoutCustomerLogoDateinamePlusPfad)
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same check for the BMP print logo.
    ''' </summary>
    Shared Function existsCustomerPrintLogo() As Boolean
        Try
            Return IO.File.Exists(AnwECSRegistry.LayoutCustomerPrintLogoDateinamePlusPfad)
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
            Return False
        End Try
    End Function

    Shared Function blendeAlleEldetixLogosAusUndErsetzeMitCustomer() As Boolean
        Try
            ' Registry-only option in every version, True only when the value equals 1. A missing
            ' value converts to 0, and a key that cannot be opened ends in the Catch; both give
            ' False.
            Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Option").GetValue("ReplaceAllEldetixByCustomerLogos"), UInt32) = 1
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The print logo is a BMP and the screen logo of LayoutCustomerLogoDateinamePlusPfad is a PNG,
    ''' both in the layout folder.
    ''' </summary>
    Shared ReadOnly Property LayoutCustomerPrintLogoDateinamePlusPfad() As String
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim s As String = cfile.StrValue("system.path.layout", "") + "\CustomerPrintLogo.bmp"
                cfile.Clear()
                Return s
            Else
                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Path").GetValue("Layout"), String) + "\CustomerPrintLogo.bmp"
            End If
        End Get
    End Property

    Shared ReadOnly Property LayoutCustomerLogoDateinamePlusPfad() As String
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim s As String = cfile.StrValue("system.path.layout", "") + "\CustomerLogo.png"
                cfile.Clear()
                Return s
            Else
                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Path").GetValue("Layout"), String) + "\CustomerLogo.png"
            End If
        End Get
    End Property

    Public Shared ReadOnly Property MajorVersion() As UInt32
        Get
            ' Read straight from the registry in every version, because this value decides which
            ' store the other members use. A missing System key makes the call throw, and a
            ' missing value gives 0.
            Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System").GetValue("MajorVersion"), UInt32)
        End Get
    End Property

    ''' <summary>
    ''' Printer margins as Single: the Win7 read passes 0 as default, and legacy converts the
    ''' registry value with CType, so a missing value becomes 0.
    ''' </summary>
    Shared ReadOnly Property PrinterLandscapeBottom() As Single
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim liret As Single = cfile.SngValue("system.printer.LandscapeBottom", 0)
                cfile.Clear()
                Return liret
            Else
                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Printer").GetValue("LandscapeBottom"), Single)
            End If
        End Get
    End Property

    Shared ReadOnly Property PrinterLandscapeLeft() As Single
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim liret As Single = cfile.SngValue("system.printer.LandscapeLeft", 0)
                cfile.Clear()
                Return liret
            Else
                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Printer").GetValue("LandscapeLeft"), Single)
            End If
        End Get
    End Property

    Shared ReadOnly Property PrinterLandscapeRight() As Single
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim liret As Single = cfile.SngValue("system.printer.LandscapeRight", 0)
                cfile.Clear()
                Return liret
            Else
                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Printer").GetValue("LandscapeRight"), Single)
            End If
        End Get
    End Property

    Shared ReadOnly Property PrinterLandscapeTop() As Single
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim liret As Single = cfile.SngValue("system.printer.LandscapeTop", 0)
                cfile.Clear()
                Return liret
            Else
                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Printer").GetValue("LandscapeTop"), Single)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Portrait margins follow the same scheme as the landscape ones, reading
    ''' system.printer.Portrait* or the Portrait* registry values.
    ''' </summary>
    Shared ReadOnly Property PrinterPortraitBottom() As Single
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim liret As Single = cfile.SngValue("system.printer.PortraitBottom", 0)
                cfile.Clear()
                Return liret
            Else
                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Printer").GetValue("PortraitBottom"), Single)
            End If
        End Get
    End Property

    Shared ReadOnly Property PrinterPortraitLeft() As Single
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim liret As Single = cfile.SngValue("system.printer.PortraitLeft", 0)
                cfile.Clear()
                Return liret
            Else
                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Printer").GetValue("PortraitLeft"), Single)
            End If
        End Get
    End Property

    Shared ReadOnly Property PrinterPortraitRight() As Single
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim liret As Single = cfile.SngValue("system.printer.PortraitRight", 0)
                cfile.Clear()
                Return liret
            Else
                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Printer").GetValue("PortraitRight"), Single)
            End If
        End Get
    End Property

    Shared ReadOnly Property PrinterPortraitTop() As Single
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7 Then
                Dim cfile As New ECS2000.Config.CLS_File()
                Dim liret As Single = cfile.SngValue("system.printer.PortraitTop", 0)
                Return liret
            Else
                Return CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Printer").GetValue("PortraitTop"), Single)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Maps a download status code to a translated message through ECS_Sprachzugriff, passing a
    ''' text number, the language code and a German fallback text. Each message ends with the
    ''' numeric code, since &amp; turns the enum into its number: code 206 gives the text for 3923
    ''' followed by ". (206)".
    ''' </summary>
    Public Shared Function getRecipeDownloadStatusCodeText(ByVal code As enRecipeDownloadStatusCode, ByVal ecs_sprachkuerzel As String) As String
        Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
        Select Case code
            Case enRecipeDownloadStatusCode.ECS_Anlagenkonfiguration_nicht_lesbar
                Return sprache.translateText(3921, ecs_sprachkuerzel, "Die ECS-Anlagenkonfiguration ist nicht lesbar") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.ECS_Anlage_nicht_gefunden
                Return sprache.translateText(3922, ecs_sprachkuerzel, "Die ECS-Anlage konnte nicht gefunden werden") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.Zu_sendendes_Rezept_nicht_gefunden
                Return sprache.translateText(3923, ecs_sprachkuerzel, "Das zu sendende Rezept wurde nicht gefunden") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.Ungueltige_Programplatznummer
                Return sprache.translateText(3924, ecs_sprachkuerzel, "Die Programmplatznummer ist ungültig") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.Keine_Anlagenname_angegeben
                Return sprache.translateText(3925, ecs_sprachkuerzel, "Es wurde kein Anlagenname angegeben") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.Rezeptpfad_nicht_angegeben
                Return sprache.translateText(3926, ecs_sprachkuerzel, "Der Programmpfad wurde nicht angegeben") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.Ungueltige_Anlagennummer
                Return sprache.translateText(3927, ecs_sprachkuerzel, "Die Anlagennummer ist ungültig") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.Anlagenname_und_Nummer_stimmen_nicht_überein
                Return sprache.translateText(3928, ecs_sprachkuerzel, "Die Anlagennummer und der Anlagenname stimmen nicht überein") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.Datenbankzugriff_nicht_möglich
                Return sprache.translateText(3929, ecs_sprachkuerzel, "Der Datenbankzugriff ist gescheitert") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.Erzeugen_des_Datenformates_für_Confserver_fehlgeschlagen
                Return sprache.translateText(3930, ecs_sprachkuerzel, "Das Erzeugen des Datenformates für den Conf-Server ist fehlegeschlagen") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.Illegaler_Prog_Inforecordset_bzw_Tabelle_leer
                Return sprache.translateText(3931, ecs_sprachkuerzel, "Der Prog-Inforecordset bzw. die Tabelle ist leer") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.Illegaler_Prog_Inforecordset_bzw_Kein_Programm_Name
                Return sprache.translateText(3932, ecs_sprachkuerzel, "Der Prog-Inforecordset enthält keinen Programmnamen") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.Schleifen_Recordset_nicht_oeffenbar
                Return sprache.translateText(3933, ecs_sprachkuerzel, "Der Schleifen-Recordset konnte nicht geöffnet werden") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.Tracks_Recordset_nicht_oeffenbar
                Return sprache.translateText(3934, ecs_sprachkuerzel, "Der Steuerspuren-Recordset konnte nicht geöffnet werden") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.Sollwert_Recordset_nicht_oeffenbar
                Return sprache.translateText(3935, ecs_sprachkuerzel, "Der Sollwerte-Recordset konnte nicht geöffnet werden") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.Proginfo_Recordset_nicht_oeffenbar
                Return sprache.translateText(3936, ecs_sprachkuerzel, "Der Proginfo-Recordset konnte nicht geöffnet werden") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.CMD_Schalter_fehlerhaft
                Return sprache.translateText(3937, ecs_sprachkuerzel, "Der CMD-Schalter ist fehlerhaft") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.CMD_Schalter_MANUAL_angegeben_ohne_Schalter_ShowForm_Unzulaessig
                Return sprache.translateText(3938, ecs_sprachkuerzel, "Der CMD-Schalter MANUAL ist ohne den Schalter SHOWFORM unzulässig") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.Anlagenstatus_unbekannt
                Return sprache.translateText(3900, ecs_sprachkuerzel, "Der Anlagenstatus kann nicht ermittelt werden") + ". (" & code & ")"
            ' Ursache_unbekannt uses text 1705 like the Case Else branch but keeps the "! (400)"
            ' ending.
            Case enRecipeDownloadStatusCode.Ursache_unbekannt
                Return sprache.translateText(1705, ecs_sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") + "! (" & code & ")"
            Case enRecipeDownloadStatusCode.Programgeber_konnte_nicht_gestartet_werden
                Return sprache.translateText(3902, ecs_sprachkuerzel, "Der Programmgeber konnte nicht gestartet werden") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.Keine_Kommunikation_zum_Geraet_moeglich
                Return sprache.translateText(3904, ecs_sprachkuerzel, "Keine Kommunikation zum Gerät möglich") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.Die_REZ_Datei_konnte_nicht_erstellt_werden
                Return sprache.translateText(3905, ecs_sprachkuerzel, "Die REZ-Datei konnte nicht erstellt werden") + ". (" & code & ")"

            Case enRecipeDownloadStatusCode.ECS_DeviceInterface_nicht_verfuegbar
                Return sprache.translateText(3906, ecs_sprachkuerzel, "Das ECS-DeviceInterface ist nicht verfügbar") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.Geraetetyp_wird_im_Zusammenhang_mit_SendBatchNo_nicht_unterstuetzt
                Return sprache.translateText(3907, ecs_sprachkuerzel, "Der Gerätetyp wird im Zusammenhang mit SendBatchNo nicht unterstuetzt") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.BatchNo_Vergleich_fehlgeschlagen
                Return sprache.translateText(3908, ecs_sprachkuerzel, "Der BatchNo-Vergleich ist fehlgeschlagen") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.Fuenfer_Geraet_hat_zu_niedrige_SW_Revison
                Return sprache.translateText(3909, ecs_sprachkuerzel, "Das 5xx-er Gerät hat eine zu niedrige Software-Revision") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.OPC_SyncWite_BatchNo_fehlgeschlagen
                Return sprache.translateText(3910, ecs_sprachkuerzel, "Der OPC_SyncWite-BatchNo ist fehlgeschlagen") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.Programmgeber_weder_Reset_noch_Ende
                Return sprache.translateText(3901, ecs_sprachkuerzel, "Der Programmgeber steht weder auf Reset noch auf Ende") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.Uebernahme_ins_Betriebsprogramm_gescheitert
                Return sprache.translateText(3911, ecs_sprachkuerzel, "Die Übernahme ins Betriebsprogramm ist gescheitert") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.Zielverzeichnis_fuer_Upload_nicht_konfiguriert
                Return sprache.translateText(3912, ecs_sprachkuerzel, "Das Zielverzeichnis für den Upload ist nicht konfiguriert") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.Zielverzeichnis_konnte_nicht_angelegt_werden
                Return sprache.translateText(3913, ecs_sprachkuerzel, "Das Zielverzeichnis konnte nicht angelegt werden") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.REZ_konnte_nicht_in_Zielverz_kopiert_werden
                Return sprache.translateText(3914, ecs_sprachkuerzel, "Das REZ-Programm konnte nicht ins Zielverzeichnis kopiert werden") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.ProgDir_Ausgabedatei_existiert_bereits_Loeschen_fehlgeschlagen
                Return sprache.translateText(3915, ecs_sprachkuerzel, "Die Progdir-Ausgabedatei existiert bereits und konnte nicht gelöscht werden") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.Vorbereiten_der_Dummy_ECS_Prog_Mdb_hat_nicht_geklappt_SQL_Delete_Fehler
                Return sprache.translateText(3916, ecs_sprachkuerzel, "Das Vorbereiten der Rezept-MDB ist aufgrund eines SQL-Delete-Fehlers gescheitert") + ". (" & code & ")"

            Case enRecipeDownloadStatusCode.Temppfad_anlegen_fehlgeschlagen
                Return sprache.translateText(3917, ecs_sprachkuerzel, "Der temporäre Pfad konnte nicht angelegt werden") + ". (" & code & ")"
            Case enRecipeDownloadStatusCode.ProgDir_Upload_hat_nicht_geklappt
                Return sprache.translateText(3918, ecs_sprachkuerzel, "Der Progdir-Upload ist gescheitert") + ". (" & code & ")"

            Case enRecipeDownloadStatusCode.Busy
                Return sprache.translateText(3919, ecs_sprachkuerzel, "Das Download-Modul ist noch beschäftigt") + ". (" & code & ")"

            Case enRecipeDownloadStatusCode.Dummy_ECS_Prog_Mdb_oeffnen_fehlgeschlagen
                Return sprache.translateText(3920, ecs_sprachkuerzel, "Das Öffnen der Rezept-MDB ist fehlgeschlagen") + ". (" & code & ")"

            ' Codes without a Case of their own land here, e.g. 2002 gives the text for 1705
            ' followed by " (Code: 2002)!"; so do 0 and &H7FFFFFFF, which appears as 2147483647.
            Case Else
                Return sprache.translateText(1705, ecs_sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") + " (Code: " & code & ")!"

        End Select
    End Function

End Class
