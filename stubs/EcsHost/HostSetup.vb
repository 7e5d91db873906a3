' Stand-in for the installation of the ECS 2000 control system, the host that the suite lives
' beside. It leaves on this machine what the installer would: the HKLM keys (Mono keeps its own
' registry), the configuration file read through CLS_File, the folders, the databases
' ECS_CONFIG.MDB, ECS_Instruments.MDB, TXT_ProgramManager.mdb and EmptyRecipe_V4.mdb (SQLite files
' read through the OleDb stand-in), a small sample plant with the state of each unit's controller
' (read by the map file stand-in, stubs/ECS_MapFile) and the transfer tool ECS_RecipeDownloadCMD.exe
' (stubs/ECS_RecipeDownloadCMD), which keeps the units' program slots. Every address points at this
' machine.
' Run: mono EcsHost.exe [base folder]

Namespace EcsHost

    ''' <summary>
    ''' Lays out the base folder tree below a given or default folder, writes the registry keys and
    ''' configuration items, then builds four databases and a process-step catalog, writes a state
    ''' file per sample unit and copies the transfer tool with the assemblies it references. Install
    ''' first deletes the tool and unit folders, so each run starts them empty. p_NewDatabase
    ''' deletes and recreates each database file, so the sample rows replace earlier data.
    ''' p_CopyWithReferences skips any target file that already exists, so the earlier deletion of
    ''' the tool folder is what lets a fresh copy be made.
    ''' </summary>
    Public Class HostSetup
        Public Const ECSBaseKey As String = "SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0"
        Public Const SampleLanguage As String = "ENG"
        Public Shared ReadOnly Instrument1 As New Guid("6f1c2b0e-2d4a-4c1e-9a51-000000000001")
        Public Shared ReadOnly Instrument2 As New Guid("6f1c2b0e-2d4a-4c1e-9a51-000000000002")

        Public Shared ReadOnly Property DefaultBaseFolder() As String
            Get
                Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "ECS_2000")
            End Get
        End Property

        Public Shared Sub Main(ByVal args() As String)
            Dim sBase As String = If(args.Length > 0, args(0), DefaultBaseFolder)
            Install(sBase)
            Console.WriteLine("ECS 2000 host set up in " & sBase)
        End Sub

        ''' <summary>
        ''' Creates (again) keys, configuration, folders and databases below sBaseFolder. The
        ''' databases are made new; the sample plant replaces what they held.
        ''' </summary>
        Public Shared Sub Install(ByVal sBaseFolder As String)
            Dim sSystem As String = Path.Combine(sBaseFolder, "System")
            Dim sWork As String = Path.Combine(sBaseFolder, "Work")
            Dim sRecipes As String = Path.Combine(sBaseFolder, "Recipes")
            Dim sLanguage As String = Path.Combine(sBaseFolder, "Language")
            Dim sHelp As String = Path.Combine(sBaseFolder, "Help")
            Dim sLayout As String = Path.Combine(sBaseFolder, "Layout")
            Dim sSecurity As String = Path.Combine(sBaseFolder, "Security")
            Dim sCPA As String = Path.Combine(sBaseFolder, "CPA")
            Dim sTool As String = Path.Combine(sSystem, "ECS_RecipeDownloadCMD")
            Dim sUnits As String = Path.Combine(sBaseFolder, "Units")
            For Each sFolder As String In New String() {sTool, sUnits}
                If Directory.Exists(sFolder) Then Directory.Delete(sFolder, True)
            Next
            For Each sFolder As String In New String() {sSystem, sWork, sLanguage, sHelp, sLayout, sSecurity, _
                    Path.Combine(sRecipes, "1001"), Path.Combine(sRecipes, "1002"), Path.Combine(sRecipes, "1003"), _
                    Path.Combine(sCPA, "Backup"), sTool}
                Directory.CreateDirectory(sFolder)
            Next

            ' Registry: version 4 and up reads its paths from the configuration file.
            Using k As RegistryKey = Registry.LocalMachine.CreateSubKey(ECSBaseKey & "\System")
                k.SetValue("MajorVersion", 4, RegistryValueKind.DWord)
            End Using
            Using k As RegistryKey = Registry.LocalMachine.CreateSubKey(ECSBaseKey & "\System\Path")
                k.SetValue("Base", sBaseFolder)
                k.SetValue("System", sSystem)
                k.SetValue("Work", sWork)
                k.SetValue("Help", sHelp)
                k.SetValue("Layout", sLayout)
                k.SetValue("InstrManager", sSystem)
                k.SetValue("LanguageDatabases", sLanguage)
                k.SetValue("Rezepte", Path.Combine(sRecipes, "1001"))
                k.SetValue("ProgramManager_Recipes", Path.Combine(sRecipes, "1002"))
                k.SetValue("CarboDiSRecipes", Path.Combine(sRecipes, "1003"))
                k.SetValue("CentralizedProgramAssembler_LastBackup", Path.Combine(sCPA, "Backup"))
            End Using
            Using k As RegistryKey = Registry.LocalMachine.CreateSubKey(ECSBaseKey & "\System\Option")
                k.SetValue("RecipeDownload", 1, RegistryValueKind.DWord)
                k.SetValue("RecipeCalculator", 0, RegistryValueKind.DWord)
                k.SetValue("Settings", 0, RegistryValueKind.DWord)
                k.SetValue("ReplaceAllEldetixByCustomerLogos", 0, RegistryValueKind.DWord)
            End Using

            ' Configuration file (CLS_File); the items not written here take their defaults on read.
            Dim cfile As New ECS2000.Config.CLS_File()
            cfile.StrValue("system.path.base", "") = sBaseFolder
            cfile.StrValue("system.path.system", "") = sSystem
            cfile.StrValue("system.path.config", "") = sSystem
            cfile.StrValue("System.Path.Database", "") = sSystem
            cfile.StrValue("system.path.InstrManager", "") = sSystem
            cfile.StrValue("system.path.languagedatabases", "") = sLanguage
            cfile.StrValue("system.path.temp", "") = sWork
            cfile.StrValue("system.path.recipes", "") = sRecipes
            cfile.StrValue("system.path.programmanager_recipes", "") = Path.Combine(sRecipes, "1002")
            cfile.StrValue("system.path.carbodisrecipes", "") = Path.Combine(sRecipes, "1003")
            cfile.StrValue("system.path.help", "") = sHelp
            cfile.StrValue("system.path.layout", "") = sLayout
            cfile.StrValue("system.path.security", "") = sSecurity
            cfile.StrValue("system.path.cpa_programassemblies", "") = sCPA
            cfile.StrValue("system.path.centralizedprogramassembler_lastbackup", "") = Path.Combine(sCPA, "Backup")
            cfile.StrValue("ecs_recipedownloadcmd.RecipeUploadDestination", "") = sWork
            cfile.StrValue("rallavo.language", "") = SampleLanguage
            cfile.Clear()

            CreateConfigDatabase(Path.Combine(sSystem, "ECS_CONFIG.MDB"))
            CreateInstrumentsDatabase(Path.Combine(sSystem, "ECS_Instruments.MDB"))
            CreateLanguageDatabase(Path.Combine(sLanguage, "TXT_ProgramManager.mdb"))
            CreateEmptyRecipeDatabase(Path.Combine(sSystem, "EmptyRecipe_V4.mdb"))
            CreateProcstepCatalog(Path.Combine(sRecipes, "1002", "procstepcatalog.xml"))

            ' The controllers: Ofen 1 stands in Reset, Ofen 2 runs its program. Their program slots
            ' start empty.
            For iUnit As Integer = 1 To 2
                Directory.CreateDirectory(Path.Combine(sUnits, iUnit.ToString("00")))
                File.WriteAllText(Path.Combine(sUnits, iUnit.ToString("00"), "State.txt"), If(iUnit = 1, "0", "1"))
            Next
            p_CopyWithReferences(GetType(ECS_RecipeDownloadCMD.RecipeDownloadCMD).Assembly.Location, sTool)
        End Sub

        ' Two furnace groups with one furnace each.
        Public Shared Sub CreateConfigDatabase(ByVal sFile As String)
            Using conn As OleDbConnection = p_NewDatabase(sFile)
                p_CreateTable(conn, "Anlagen", "AnlagenNr INT PRIMARY KEY, AnlagenIndex INT, AnlagenLabel TEXT, AnlagenAktiv BIT, AnlagenNew BIT, AnlagenRegister INT, InstrGUID GUID, UnitOID GUID, ConfigImportMD5SumFile TEXT, ConfigImportMD5SumUnit TEXT, OID GUID")
                p_CreateTable(conn, "Istwert", "Anlage INT, Nr INT, Aktiv BIT, Bezeichnung TEXT, Format TEXT, Einheit TEXT, ScaleMin DOUBLE, ScaleMax DOUBLE")
                p_CreateTable(conn, "Sollwert", "Anlage INT, Nr INT, Aktiv BIT, Bezeichnung TEXT, Einheit TEXT, Rampe BIT, ScaleMin DOUBLE, ScaleMax DOUBLE, Format TEXT, Farbe INT, Linie INT, LinieStaerke INT, LinieShape INT, Graphik BIT, OID GUID, ValueTypeID INT")
                p_CreateTable(conn, "Spur", "Anlage INT, Nr INT, Aktiv BIT, Bezeichnung TEXT, " & p_Columns("Lock{0} INT", 1, 8) & ", Graphik BIT, Farbe INT, Linie INT, LinieStaerke INT, LinieShape INT, ZustandOn TEXT, ZustandOff TEXT, OID GUID, ValueTypeID INT")
                p_CreateTable(conn, "Verfahren", "OID GUID, Anlage INT, Nr INT, Aktiv BIT, Bezeichnung TEXT, " & p_Columns("Sollwert{0} BIT", 1, 50) & ", " & p_Columns("Spur{0} INT", 1, 64) & ", ValueTypeID INT")
                p_CreateTable(conn, "Kopfdaten", "Nr INT, Anlage INT, Aktiv BIT, Bezeichnung TEXT, Typ INT, Laenge INT, Format TEXT, Ausrichtung INT, Einheit TEXT, EingabeMax REAL, EingabeMin REAL, ProgId INT, SortID INT")
                p_CreateTable(conn, "RecipeGroup", "ID INTEGER PRIMARY KEY AUTOINCREMENT, Nr INT, GroupName TEXT, RefConfig INT, " & p_Columns("UnitNr{0} BIT", 1, 64))
                p_CreateTable(conn, "PrinterSettings", "LandscapeLeft REAL, LandscapeRight REAL, LandscapeTop REAL, LandscapeBottom REAL, PortraitLeft REAL, PortraitRight REAL, PortraitTop REAL, PortraitBottom REAL")
                p_CreateTable(conn, "Regelkreise", "Anlage INT, Nr INT, Aktiv BIT, Bezeichnung TEXT, Einheit TEXT, Format TEXT, ReglerATyp SMALLINT, ReglerBTyp SMALLINT, Grenzwert1 DOUBLE, Grenzwert2 DOUBLE, ToleranzPlus DOUBLE, ToleranzMinus DOUBLE, ScaleMin DOUBLE, ScaleMax DOUBLE, OID GUID")
                p_CreateTable(conn, "Alarm", "Anlage INT, Nr INT, Alarmtext TEXT")
                p_CreateTable(conn, "Settings", "Anlage INT, Loops BIT")

                p_Insert(conn, "PrinterSettings", "LandscapeLeft, LandscapeRight, LandscapeTop, LandscapeBottom, PortraitLeft, PortraitRight, PortraitTop, PortraitBottom", 10.0F, 10.0F, 10.0F, 10.0F, 10.0F, 10.0F, 10.0F, 10.0F)
                For iUnit As Integer = 1 To 2
                    Dim oInstrument As Guid = If(iUnit = 1, Instrument1, Instrument2)
                    p_Insert(conn, "Anlagen", "AnlagenNr, AnlagenIndex, AnlagenLabel, AnlagenAktiv, AnlagenNew, AnlagenRegister, InstrGUID, UnitOID, ConfigImportMD5SumFile, ConfigImportMD5SumUnit, OID", _
                             iUnit, iUnit, "Ofen " & iUnit, True, False, iUnit, oInstrument, Guid.NewGuid(), "", "", Guid.NewGuid())
                    p_Insert(conn, "Istwert", "Anlage, Nr, Aktiv, Bezeichnung, Format, Einheit, ScaleMin, ScaleMax", iUnit, 1, True, "Temperatur", "0", "°C", 0.0, 1200.0)
                    p_Insert(conn, "Istwert", "Anlage, Nr, Aktiv, Bezeichnung, Format, Einheit, ScaleMin, ScaleMax", iUnit, 2, True, "C-Pegel", "0.00", "%C", 0.0, 2.0)
                    p_Insert(conn, "Sollwert", "Anlage, Nr, Aktiv, Bezeichnung, Einheit, Rampe, ScaleMin, ScaleMax, Format, Farbe, Linie, LinieStaerke, LinieShape, Graphik, OID, ValueTypeID", iUnit, 1, True, "Temperatur", "°C", False, 0.0, 1200.0, "0", 0, 2, 1, 1, True, Guid.NewGuid(), 1)
                    p_Insert(conn, "Sollwert", "Anlage, Nr, Aktiv, Bezeichnung, Einheit, Rampe, ScaleMin, ScaleMax, Format, Farbe, Linie, LinieStaerke, LinieShape, Graphik, OID, ValueTypeID", iUnit, 2, True, "C-Pegel", "%C", True, 0.0, 2.0, "0.00", 0, 2, 1, 1, True, Guid.NewGuid(), 2)
                    p_Insert(conn, "Spur", "Anlage, Nr, Aktiv, Bezeichnung, Lock1, Lock2, Lock3, Lock4, Lock5, Lock6, Lock7, Lock8, Graphik, Farbe, Linie, LinieStaerke, LinieShape, ZustandOn, ZustandOff, OID, ValueTypeID", _
                             iUnit, 1, True, "Gas ein", 0, 0, 0, 0, 0, 0, 0, 0, True, 0, 2, 1, 1, "On", "Off", Guid.NewGuid(), 0)
                    p_Insert(conn, "Verfahren", "OID, Anlage, Nr, Aktiv, Bezeichnung, Sollwert1, Sollwert2, Spur1, ValueTypeID", Guid.NewGuid(), iUnit, 1, True, "Aufheizen", False, True, 0, 0)
                    p_Insert(conn, "Verfahren", "OID, Anlage, Nr, Aktiv, Bezeichnung, Sollwert1, Sollwert2, Spur1, ValueTypeID", Guid.NewGuid(), iUnit, 2, True, "Aufkohlen", False, False, 1, 0)
                    p_Insert(conn, "Kopfdaten", "Nr, Anlage, Aktiv, Bezeichnung, Typ, Laenge, Format, Ausrichtung, Einheit, EingabeMax, EingabeMin, ProgId, SortID", 1, iUnit, True, "Werkstoff", 0, 20, "", 0, "", 0.0F, 0.0F, 1, 1)
                    p_Insert(conn, "Regelkreise", "Anlage, Nr, Aktiv, Bezeichnung, Einheit, Format, ReglerATyp, ReglerBTyp, Grenzwert1, Grenzwert2, ToleranzPlus, ToleranzMinus, ScaleMin, ScaleMax, OID", _
                             iUnit, 1, True, "Temperatur", "°C", "0", 1S, 0S, 0.0, 0.0, 10.0, 10.0, 0.0, 1200.0, Guid.NewGuid())
                    p_Insert(conn, "Alarm", "Anlage, Nr, Alarmtext", iUnit, 1, "Übertemperatur")
                    p_Insert(conn, "Settings", "Anlage, Loops", iUnit, True)
                    p_Insert(conn, "RecipeGroup", "Nr, GroupName, RefConfig, UnitNr" & iUnit, iUnit, "Ofengruppe " & iUnit, iUnit, True)
                Next
            End Using
        End Sub

        ' One instrument per furnace, each served by its own OPC DA server on this machine.
        Public Shared Sub CreateInstrumentsDatabase(ByVal sFile As String)
            Using conn As OleDbConnection = p_NewDatabase(sFile)
                p_CreateTable(conn, "ECS_InstrDefinition", "InstrCode INT, InstrGUID GUID PRIMARY KEY, InstrName TEXT, InstrOPCServer TEXT, InstrProgrammer TEXT, InstrClass INT, InstrAddress TEXT, " & _
                    "NumofSetVal INT, NumofTrack INT, NumofProcStep INT, NumofCtrlZone INT, NumofAlarm INT, NumofProgram INT, NumofActValue INT, NumofDigOutput INT, NumofDigInput INT, " & _
                    "EnableRecipe BIT, ShowPicture1 BIT, ShowPicture2 BIT, ShowSetValue BIT, ShowOperation BIT, ShowCtrlZone BIT, ShowGraph BIT, ShowAlarm BIT, ShowView BIT, ShowJump BIT, ShowProtokol BIT, " & _
                    "Image TEXT, Enabled BIT, ShowNKZ BIT, ShowControl BIT, ShowProgram BIT, ShowDiff BIT, ExitsNKZ BIT, ExitsLoop BIT, NumofProgramSteps INT, FTPUser TEXT, FTPPassword TEXT, FTPIPAddress TEXT, ExitsDiff BIT, ExitsCFG BIT")
                For iUnit As Integer = 1 To 2
                    p_Insert(conn, "ECS_InstrDefinition", "InstrCode, InstrGUID, InstrName, InstrOPCServer, InstrProgrammer, InstrClass, InstrAddress, " & _
                        "NumofSetVal, NumofTrack, NumofProcStep, NumofCtrlZone, NumofAlarm, NumofProgram, NumofActValue, NumofDigOutput, NumofDigInput, " & _
                        "EnableRecipe, ShowPicture1, ShowPicture2, ShowSetValue, ShowOperation, ShowCtrlZone, ShowGraph, ShowAlarm, ShowView, ShowJump, ShowProtokol, " & _
                        "Image, Enabled, ShowNKZ, ShowControl, ShowProgram, ShowDiff, ExitsNKZ, ExitsLoop, NumofProgramSteps, FTPUser, FTPPassword, FTPIPAddress, ExitsDiff, ExitsCFG", _
                        600 + iUnit, If(iUnit = 1, Instrument1, Instrument2), "Regler " & iUnit, "ECS.OPCServer.Unit" & iUnit, "1", 1, "127.0.0.1", _
                        2, 1, 2, 1, 1, 99, 2, 8, 8, _
                        True, False, False, True, True, True, True, True, True, False, True, _
                        "", True, False, True, True, False, False, True, 20, "ecs", "ecs", "127.0.0.1", False, False)
                Next
            End Using
        End Sub

        ' One language with the texts of the common dialog buttons and messages.
        Public Shared Sub CreateLanguageDatabase(ByVal sFile As String)
            Using conn As OleDbConnection = p_NewDatabase(sFile)
                p_CreateTable(conn, "ECS_CarboDiS", "Language TEXT, TextNo INT, Text TEXT")
                Dim aTexts(,) As Object = {{300, "Cancel"}, {301, "OK"}, {700, "No."}, {1606, "Recipe name"}, _
                                           {1705, "An unexpected error has occurred"}, {1813, "Error"}, {3806, "Program Manager"}}
                For i As Integer = 0 To aTexts.GetUpperBound(0)
                    p_Insert(conn, "ECS_CarboDiS", "Language, TextNo, Text", SampleLanguage, aTexts(i, 0), aTexts(i, 1))
                Next
            End Using
        End Sub

        ' The empty recipe template that a recipe is exported into for the download tool.
        Public Shared Sub CreateEmptyRecipeDatabase(ByVal sFile As String)
            Using conn As OleDbConnection = p_NewDatabase(sFile)
                p_CreateTable(conn, "ProgInfo", "ProgNumber INT, ProgName TEXT, ActNumOfSeg INT, MaxNumOfSeg INT, ActNumOfLoops INT, MaxNumOfLoops INT, ActNumOfSetpVal INT, MaxNumOfSetpVal INT, " & _
                    "ActNumOfTracks INT, MaxNumOfTracks INT, ActNumOfProgUserData INT, MaxNumOfProgUserData INT, DateCreate DATETIME, DateChange DATETIME")
                ' SetpVal holds each segment's process step and time ("hh:mm:ss") beside the setpoints.
                p_CreateTable(conn, "SetpVal", "Number INT, Name TEXT, " & p_Columns("Seg{0:00} TEXT", 0, 99))
                p_CreateTable(conn, "Tracks", "Number INT, Name TEXT, " & p_Columns("Seg{0:00} INT", 0, 99))
                p_CreateTable(conn, "Loops", "Number INT, " & p_Columns("Loop{0} INT", 1, 8))
                p_CreateTable(conn, "UserDataConfig", "Nr INT, ValueTypeID INT, UserDataType TEXT, Elements INT, ElementSize INT, UserDataFormat TEXT, Name TEXT, Dimension TEXT, LowRange TEXT, HighRange TEXT, [ReadOnly] BIT, Hidden BIT, Encrypted BIT")
                p_CreateTable(conn, "UserData", "Number INT, Value TEXT")
            End Using
        End Sub

        ' The process-step catalog of the configurator: Ofengruppe 2 runs its steps as flow charts,
        ' "Aufheizen" as Start, a branch on the state of track 1 (off: Ende; on: the interlock of
        ' track 1), Ende; "Aufkohlen" as Start, Ende. Its checksum is built on read.
        Public Shared Sub CreateProcstepCatalog(ByVal sFile As String)
            File.WriteAllText(sFile, "<ProcstepCatalog Crc="""" Version=""1.0""><Procsteps Created=""2020-01-01T00:00:00"" Modified=""2020-01-01T00:00:00"" " & _
                "StateModified=""2020-01-01T00:00:00"" ID=""6f1c2b0e-2d4a-4c1e-9a51-0000000000a2"" Name=""Ofengruppe 2"" User=""ECS"" State=""1"" RecipeType=""0"" GroupName=""Ofengruppe 2"">" & _
                "<Procstep No=""1"" Name=""Aufheizen""><Element No=""1"" Type=""16""><Pointer ExitNo=""2"" /></Element>" & _
                "<Element No=""2"" Type=""17""><Track No=""1"" /><Pointer ExitNo=""4"" /><Pointer ExitNo=""3"" /></Element>" & _
                "<Element No=""3"" Type=""13""><Track No=""1"" /><Pointer ExitNo=""4"" /></Element>" & _
                "<Element No=""4"" Type=""15"" /></Procstep>" & _
                "<Procstep No=""2"" Name=""Aufkohlen""><Element No=""1"" Type=""16""><Pointer ExitNo=""2"" /></Element><Element No=""2"" Type=""15"" /></Procstep></Procsteps></ProcstepCatalog>")
        End Sub

        ' Copies an assembly and the assemblies it references from its folder, as far as they are there.
        Private Shared Sub p_CopyWithReferences(ByVal sFile As String, ByVal sFolder As String)
            Dim sTarget As String = Path.Combine(sFolder, Path.GetFileName(sFile))
            If Not File.Exists(sFile) OrElse File.Exists(sTarget) Then Return
            File.Copy(sFile, sTarget)
            For Each oName As Reflection.AssemblyName In Reflection.Assembly.ReflectionOnlyLoadFrom(sFile).GetReferencedAssemblies()
                p_CopyWithReferences(Path.Combine(Path.GetDirectoryName(sFile), oName.Name & ".dll"), sFolder)
            Next
        End Sub

        Private Shared Function p_NewDatabase(ByVal sFile As String) As OleDbConnection
            If File.Exists(sFile) Then File.Delete(sFile)
            Mono.Data.Sqlite.SqliteConnection.CreateFile(sFile)
            Dim conn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sFile & ";")
            conn.Open()
            Return conn
        End Function

        Private Shared Function p_Columns(ByVal sFormat As String, ByVal iFrom As Integer, ByVal iTo As Integer) As String
            Dim aColumns As New List(Of String)
            For i As Integer = iFrom To iTo
                aColumns.Add(String.Format(sFormat, i))
            Next
            Return String.Join(", ", aColumns)
        End Function

        ' Text compares without regard to case and a Yes/No field is never Null, as in Jet.
        Private Shared Sub p_CreateTable(ByVal conn As OleDbConnection, ByVal sTable As String, ByVal sColumns As String)
            Dim sDefinition As String = Text.RegularExpressions.Regex.Replace(sColumns, "\b(TEXT|GUID)\b", "$1 COLLATE NOCASE").Replace(" BIT", " BIT NOT NULL DEFAULT 0")
            Using cmd As New OleDbCommand("CREATE TABLE [" & sTable & "] (" & sDefinition & ")", conn)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Private Shared Sub p_Insert(ByVal conn As OleDbConnection, ByVal sTable As String, ByVal sColumns As String, ByVal ParamArray aValues() As Object)
            Dim aMarks(aValues.Length - 1) As String
            Using cmd As New OleDbCommand("", conn)
                For i As Integer = 0 To aValues.Length - 1
                    aMarks(i) = "?"
                    cmd.Parameters.Add(New OleDbParameter("@p" & i, OleDbType.Variant) With {.Value = aValues(i)})
                Next
                cmd.CommandText = "INSERT INTO [" & sTable & "] (" & sColumns & ") VALUES (" & String.Join(", ", aMarks) & ")"
                cmd.ExecuteNonQuery()
            End Using
        End Sub
    End Class

End Namespace
