' Stand-in for ECS_RecipeDownloadCMD.exe, the ECS 2000 program that sends programs to the furnace
' controllers and reads them back. There is no controller here: each unit keeps its program slots
' as files in <base folder>\Units\<unit, two digits>\ (Slot<slot, three digits>.mdb, the recipe
' database as it was sent). Like the real tool it reports through the host settings
' ecs_recipedownloadcmd.RecipeDownloadProgress and RecipeDownloadStatus: 0 when done, else the
' error code.
'   -N:"name"-I:"unit"-S:"slot"-P:"recipe.mdb"["-AllowRunningUnit"]  sends a program to a slot; slot
'       0, the operating program, only while the unit is in Reset or End or has no program, or
'       with -AllowRunningUnit
'   -GetProgram-N:"name"-I:"unit"-S:"slot"  writes U_<unit>_<slot>.dev into the upload destination:
'       a zip of ADO-XML record sets with the unit's configuration and the program in the slot
'   -GetProgDir-N:"name"-I:"unit"  writes U_<unit>_ProgDir.txt there, a line "slot name" a program
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry

Namespace ECS_RecipeDownloadCMD

    Public Class RecipeDownloadCMD
        Private Shared ReadOnly s_Rowset As XNamespace = "urn:schemas-microsoft-com:rowset"
        Private Shared ReadOnly s_RowSchema As XNamespace = "#RowsetSchema"

        ' Started by a path with Windows separators, Mono looks for the assemblies beside the program
        ' in the wrong folder; they are loaded from the program's folder before p_Main needs them.
        Public Shared Sub Main(ByVal args() As String)
            AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf p_Resolve
            p_Main(args)
        End Sub

        Private Shared Function p_Resolve(ByVal sender As Object, ByVal e As ResolveEventArgs) As Reflection.Assembly
            Dim sFile As String = Path.Combine(Path.GetDirectoryName(GetType(RecipeDownloadCMD).Assembly.Location.Replace("\"c, Path.DirectorySeparatorChar)), _
                                               New Reflection.AssemblyName(e.Name).Name & ".dll")
            If File.Exists(sFile) Then Return Reflection.Assembly.LoadFrom(sFile)
            Return Nothing
        End Function

        Private Shared Sub p_Main(ByVal args() As String)
            Dim eStatus As enRecipeDownloadStatusCode
            Try
                eStatus = p_Run(String.Join(" ", args))
            Catch ex As Exception
                Console.Error.WriteLine(ex.ToString())
                eStatus = enRecipeDownloadStatusCode.Ursache_unbekannt
            End Try
            p_Report(100, eStatus)
        End Sub

        ' Progress and status go into the host settings as a whole new file that takes the place of
        ' the old one: the waiting program reads them every 100 ms from its own process, and under
        ' Mono the settings' named mutex does not reach across processes, so a save in place could be
        ' read half written (and the reader would then put the older backup in its place).
        Private Shared Sub p_Report(ByVal iProgress As Integer, ByVal eStatus As enRecipeDownloadStatusCode?)
            Dim cfile As New ECS2000.Config.CLS_File()
            Dim sFile As String = Path.Combine(cfile.GetConfigFolder.Replace("\"c, Path.DirectorySeparatorChar), "BralaRen.ECS2000.System.Config")
            cfile.Clear()
            Dim doc As XDocument = XDocument.Load(sFile)
            Dim tool As XElement = doc.Root.Element("ecs_recipedownloadcmd")
            If tool Is Nothing Then
                tool = New XElement("ecs_recipedownloadcmd")
                doc.Root.Add(tool)
            End If
            Dim aValues As New Dictionary(Of String, Integer) From {{"recipedownloadprogress", iProgress}}
            If eStatus.HasValue Then aValues("recipedownloadstatus") = CInt(eStatus.Value)
            For Each kv As KeyValuePair(Of String, Integer) In aValues
                tool.SetElementValue(kv.Key, kv.Value)
                tool.Element(kv.Key).SetAttributeValue("Type", "int32")
            Next
            doc.Save(sFile & ".tmp")
            File.Copy(sFile, sFile & ".BAK", True)
            File.Replace(sFile & ".tmp", sFile, Nothing)
        End Sub

        Private Shared Function p_Run(ByVal sArgs As String) As enRecipeDownloadStatusCode
            ' The switches follow each other without spaces; quotes are already gone or stay.
            Dim aValues As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each m As Match In Regex.Matches(sArgs, "-([NISP]):(.*?)(?=-[NISP]:|-AllowRunningUnit|$)", RegexOptions.IgnoreCase)
                aValues(m.Groups(1).Value) = m.Groups(2).Value.Trim().Trim(""""c)
            Next
            Dim iUnit, iSlot As Integer
            If Not aValues.ContainsKey("N") OrElse aValues("N") = "" Then Return enRecipeDownloadStatusCode.Keine_Anlagenname_angegeben
            If Not aValues.ContainsKey("I") OrElse Not Integer.TryParse(aValues("I"), iUnit) Then Return enRecipeDownloadStatusCode.Ungueltige_Anlagennummer
            Dim konfig As AnwECSRecipeAndConfig = AnwECSRecipeAndConfig.readAnlagenKonfigOfECSMDB(iUnit, Nothing, Nothing)
            If konfig Is Nothing Then Return enRecipeDownloadStatusCode.ECS_Anlage_nicht_gefunden
            Dim sUnitFolder As String = Path.Combine(AnwECSRegistry.PfadECSBasis, "Units", iUnit.ToString("00"))
            Dim sDestination As String = AnwECSRegistry.PfadRecipeUploadDestination
            p_Report(50, Nothing)

            If sArgs.StartsWith("-GetProgDir", StringComparison.OrdinalIgnoreCase) Then
                Dim aLines As New List(Of String)
                For Each sSlotFile As String In Directory.GetFiles(sUnitFolder, "Slot*.mdb").OrderBy(Function(s) s)
                    aLines.Add(CInt(Path.GetFileNameWithoutExtension(sSlotFile).Substring(4)) & " " & CStr(p_ReadProgram(sSlotFile).Tables("ProgInfo").Rows(0)("ProgName")))
                Next
                Directory.CreateDirectory(sDestination)
                File.WriteAllLines(Path.Combine(sDestination, "U_" & iUnit.ToString("00") & "_ProgDir.txt"), aLines, Text.Encoding.UTF7)
                Return enRecipeDownloadStatusCode.OK_Ende
            End If

            ' A 6xx controller is addressed by program number (1 to 9999), the others by slot.
            If Not aValues.ContainsKey("S") OrElse Not Integer.TryParse(aValues("S"), iSlot) OrElse iSlot < 0 OrElse iSlot > If(konfig.istEinOderVonEldetix6xxerGeraet, 9999, konfig.MaxProgramms) Then Return enRecipeDownloadStatusCode.Ungueltige_Programplatznummer
            Dim sSlot As String = Path.Combine(sUnitFolder, "Slot" & iSlot.ToString("000") & ".mdb")

            If sArgs.StartsWith("-GetProgram", StringComparison.OrdinalIgnoreCase) Then
                If Not File.Exists(sSlot) Then Return enRecipeDownloadStatusCode.Illegaler_Prog_Inforecordset_bzw_Tabelle_leer
                Directory.CreateDirectory(sDestination)
                p_WriteDev(p_ReadProgram(sSlot), konfig, p_GroupName(iUnit), Path.Combine(sDestination, "U_" & iUnit.ToString("00") & "_" & iSlot.ToString("00000000") & ".dev"))
                Return enRecipeDownloadStatusCode.OK_Ende
            End If

            If Not aValues.ContainsKey("P") OrElse aValues("P") = "" Then Return enRecipeDownloadStatusCode.Rezeptpfad_nicht_angegeben
            If Not File.Exists(aValues("P")) Then Return enRecipeDownloadStatusCode.Zu_sendendes_Rezept_nicht_gefunden
            Dim dsProgram As DataSet
            Try
                dsProgram = p_ReadProgram(aValues("P"))
            Catch ex As Exception
                Return enRecipeDownloadStatusCode.Datenbankzugriff_nicht_möglich
            End Try
            If dsProgram.Tables("ProgInfo").Rows.Count = 0 Then Return enRecipeDownloadStatusCode.Illegaler_Prog_Inforecordset_bzw_Tabelle_leer
            If String.IsNullOrEmpty(dsProgram.Tables("ProgInfo").Rows(0)("ProgName").ToString()) Then Return enRecipeDownloadStatusCode.Illegaler_Prog_Inforecordset_bzw_Kein_Programm_Name
            If iSlot = 0 AndAlso Not sArgs.EndsWith("-AllowRunningUnit", StringComparison.OrdinalIgnoreCase) Then
                Dim info As New ECS_MapFile.TYPE_ECS_LOGGER_INFO
                Try
                    Dim mapfile As New ECS_MapFile.ECS_MapFileInterface
                    mapfile.Initialize()
                    mapfile.ReadDataStatus(info, iUnit)
                Catch ex As Exception
                    Return enRecipeDownloadStatusCode.Anlagenstatus_unbekannt
                End Try
                ' Reset, End, no program loaded
                If Not {0, 3, 7}.Contains(info.lProcessState) Then Return enRecipeDownloadStatusCode.Programmgeber_weder_Reset_noch_Ende
            End If
            Directory.CreateDirectory(sUnitFolder)
            File.Copy(aValues("P"), sSlot, True)
            Return enRecipeDownloadStatusCode.OK_Ende
        End Function

        ' The tables of a recipe database as AnwRezept.exportiereRezeptInMDB fills them.
        Private Shared Function p_ReadProgram(ByVal sFile As String) As DataSet
            Dim ds As New DataSet
            Dim conn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sFile & ";")
            For Each sTable As String In New String() {"ProgInfo", "SetpVal", "Tracks", "Loops", "UserDataConfig", "UserData"}
                Dim adapter As New OleDbDataAdapter("SELECT * FROM [" & sTable & "]", conn)
                adapter.Fill(ds, sTable)
            Next
            Return ds
        End Function

        ' The recipe group the unit belongs to in the host configuration.
        Private Shared Function p_GroupName(ByVal iUnit As Integer) As String
            Dim ds As New DataSet
            Dim adapter As New OleDbDataAdapter("SELECT * FROM [RecipeGroup]", New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AnwECSRegistry.getECSConfigMDBDateinamePlusPfad() & ";"))
            adapter.Fill(ds, "RecipeGroup")
            Dim sColumn As String = "UnitNr" & iUnit
            For Each r As DataRow In ds.Tables("RecipeGroup").Rows
                If ds.Tables("RecipeGroup").Columns.Contains(sColumn) AndAlso CBool(r(sColumn)) Then Return CStr(r("GroupName"))
            Next
            Return ""
        End Function

        ' The parts that AnwECSRecipeAndConfig.readECSRecipe reads: the unit's configuration from the
        ' host, the program from the slot. Times are "hh:mm:ss" in the database, seconds in the file.
        Private Shared Sub p_WriteDev(ByVal ds As DataSet, ByVal konfig As AnwECSRecipeAndConfig, ByVal sGroup As String, ByVal sDevFile As String)
            Dim aParts As New Dictionary(Of String, List(Of XElement))
            For Each sPart As String In New String() {"CIN", "CMA", "CSW", "CDS", "CVS", "CVD", "CPF", "CKD", "UDC", "VIN", "VSW", "VDS", "VLO", "UDV"}
                aParts(sPart) = New List(Of XElement)
            Next
            aParts("CIN").Add(p_Row("UnitNo", konfig.AnlageNo, "UnitLabel", konfig.AnlagenBezeichnung, "GroupName", sGroup))
            aParts("CMA").Add(p_Row("MaxSegments", konfig.MaxSegmente, "MaxPrograms", konfig.MaxProgramms))
            For Each sw As MdbAccess.Ecs2000Data.SetValue In konfig.Sollwerte
                aParts("CSW").Add(p_Row("No", sw.No, "Name", sw.Name, "Dimension", sw.Dimension, "Format", sw.Format, "LowRange", sw.LowRange, "HighRange", sw.HighRange, "ValueTypeID", sw.ValueTypeId))
            Next
            For Each sp As MdbAccess.Ecs2000Data.Track In konfig.Steuerspuren
                aParts("CDS").Add(p_Row("No", sp.No, "Name", sp.Name, "ValueTypeID", sp.ValueTypeId))
            Next
            For Each ps As MdbAccess.Ecs2000Data.ProcessStep In konfig.Procsteps
                aParts("CVS").Add(p_Row("No", ps.No, "Name", ps.Name, "ValueTypeID", ps.ValueTypeId))
                Dim aSetValues As New List(Of MdbAccess.Ecs2000Data.ProcessStep.SetValue)
                If ps.SetValues IsNot Nothing Then aSetValues.AddRange(ps.SetValues)
                Dim aTracks As New List(Of MdbAccess.Ecs2000Data.ProcessStep.Track)
                If ps.Tracks IsNot Nothing Then aTracks.AddRange(ps.Tracks)
                aParts("CVD").Add(p_Row("ProcstepNo", ps.No, _
                    "SetValueOn", HlpBereichString.erstelleBereichsString(aSetValues.Where(Function(s) Not s.Locked).Select(Function(s) CShort(s.No)).ToList()), _
                    "EnableOn", HlpBereichString.erstelleBereichsString(aTracks.Where(Function(t) t.Enabled Or t.State).Select(Function(t) CShort(t.No)).ToList()), _
                    "StateOn", HlpBereichString.erstelleBereichsString(aTracks.Where(Function(t) t.State).Select(Function(t) CShort(t.No)).ToList())))
            Next
            For Each df As AnwECSRecipeAndConfig.ICDatafield In konfig.DatenfelderKonfig
                aParts("CKD").Add(p_Row("No", df.No, "Name", df.Name, "Type", CByte(df.Type), "Alignment", CByte(df.Alignment), "Format", CByte(df.Format), _
                                        "Max", df.Max, "Min", df.Min, "Length", df.Length, "Dimension", df.Dimension))
            Next
            For Each r As DataRow In ds.Tables("UserDataConfig").Rows
                aParts("UDC").Add(p_Row("No", r("Nr"), "Name", r("Name"), "ValueTypeID", r("ValueTypeID"), "DataType", r("UserDataType"), "Elements", r("Elements"), _
                    "ElementSize", r("ElementSize"), "Dimension", r("Dimension"), "Format", r("UserDataFormat"), "LowRange", r("LowRange"), "HighRange", r("HighRange"), _
                    "ReadOnly", CBool(r("ReadOnly")), "Hidden", CBool(r("Hidden")), "Encrypted", CBool(r("Encrypted"))))
            Next

            Dim prog As DataRow = ds.Tables("ProgInfo").Rows(0)
            aParts("VIN").Add(p_Row("ProgNo", prog("ProgNumber"), "ProgName", prog("ProgName"), "Remark", "", "Created", p_Date(prog("DateCreate")), "Changed", p_Date(prog("DateChange"))))
            ' Segments are numbered from 0, as the columns Seg00.. and the editor number them.
            For iSeg As Integer = 0 To CInt(prog("ActNumOfSeg")) - 1
                Dim sColumn As String = "Seg" & iSeg.ToString("00")
                Dim aSetValues As New List(Of Object) From {"SegNo", iSeg}
                For Each r As DataRow In ds.Tables("SetpVal").Rows
                    Select Case CInt(r("Number"))
                        Case -2 : aSetValues.AddRange({"ProcstepNo", r(sColumn)})
                        Case -1 : aSetValues.AddRange({"Time", p_Seconds(r(sColumn))})
                        Case Else : aSetValues.AddRange({"S" & CInt(r("Number")), r(sColumn)})
                    End Select
                Next
                aParts("VSW").Add(p_Row(aSetValues.ToArray()))
                Dim aTracks As New List(Of Object) From {"SegNo", iSeg}
                For Each r As DataRow In ds.Tables("Tracks").Rows
                    aTracks.AddRange({"T" & CInt(r("Number")), If(CInt(r(sColumn)) <> 0, 1, 0)})
                Next
                aParts("VDS").Add(p_Row(aTracks.ToArray()))
            Next
            ' Loops rows 1, 2 and 3 hold from-segment, to-segment and repeats of the loops 1 to 8.
            Dim aLoops() As DataRow = ds.Tables("Loops").Select("", "Number")
            For iLoop As Integer = 1 To If(aLoops.Length = 3, 8, 0)
                Dim sColumn As String = "Loop" & iLoop
                If CInt(aLoops(0)(sColumn)) <> 0 Or CInt(aLoops(1)(sColumn)) <> 0 Or CInt(aLoops(2)(sColumn)) <> 0 Then
                    aParts("VLO").Add(p_Row("No", iLoop, "FromSeg", aLoops(0)(sColumn), "ToSeg", aLoops(1)(sColumn), "Repeats", aLoops(2)(sColumn)))
                End If
            Next
            For Each r As DataRow In ds.Tables("UserData").Rows
                aParts("UDV").Add(p_Row("No", r("Number"), "Value", r("Value")))
            Next

            ' The entries are named <file name>.<part>, as the reader takes the name from the first one.
            Dim sName As String = Path.GetFileNameWithoutExtension(sDevFile.Replace("\"c, "/"c))
            Using zip As New ZipArchive(File.Create(sDevFile), ZipArchiveMode.Create)
                For Each kv As KeyValuePair(Of String, List(Of XElement)) In aParts
                    Using s As Stream = zip.CreateEntry(sName & "." & kv.Key).Open()
                        Dim xml As New XElement("xml", New XAttribute(XNamespace.Xmlns + "rs", s_Rowset), New XAttribute(XNamespace.Xmlns + "z", s_RowSchema), _
                                                New XElement(s_Rowset + "data", kv.Value))
                        xml.Save(s)
                    End Using
                Next
            End Using
        End Sub

        ' A z:row of name/value pairs; a Null leaves its column out.
        Private Shared Function p_Row(ByVal ParamArray aNameValue() As Object) As XElement
            Dim row As New XElement(s_RowSchema + "row")
            For i As Integer = 0 To aNameValue.Length - 2 Step 2
                If aNameValue(i + 1) IsNot Nothing AndAlso Not IsDBNull(aNameValue(i + 1)) Then row.SetAttributeValue(CStr(aNameValue(i)), aNameValue(i + 1))
            Next
            Return row
        End Function

        Private Shared Function p_Date(ByVal oValue As Object) As Object
            If IsDBNull(oValue) Then Return oValue
            Return CDate(oValue).ToString("yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture)
        End Function

        Private Shared Function p_Seconds(ByVal oValue As Object) As Long
            Dim lSeconds As Long = 0
            For Each sPart As String In CStr(oValue).Split(":"c)
                lSeconds = lSeconds * 60 + CLng(sPart)
            Next
            Return lSeconds
        End Function
    End Class

End Namespace
