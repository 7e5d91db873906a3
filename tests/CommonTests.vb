Imports BralaRen.ProgramManager.ProgramManagerCommon

' ProgramManagerCommon: texts, recipe store, settings, ranges, encryption, unit configuration
' and ECS 2000 recipes, on the sample plant of the ECS 2000 host set-up.
Public Class CommonTests

  ''' <summary>
  ''' xUnit builds a new instance of the class for each test, so the sample host set-up is installed
  ''' again before every test runs.
  ''' </summary>
  Public Sub New()
    SampleHost.Install()
  End Sub

  ''' <summary>
  ''' Text 301 is expected to exist for English and return "OK" rather than the passed default "Ok".
  ''' Text 999 is expected to be absent, so the default comes back unchanged.
  ''' </summary>
  <Fact> Public Sub TextIsLookedUpInTheLanguageDatabaseOrFallsBack()
    Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
    Assert.Equal("OK", sprache.translateText(301, "ENG", "Ok"))
    Assert.Equal("Abbruch", sprache.translateText(999, "ENG", "Abbruch"))
  End Sub

  ''' <summary>
  ''' Builds an export recipe shown as "nr / name" with file "name.xml", a fresh Guid and the date
  ''' passed twice. All other arguments are fixed, so only group, number, name and date vary between
  ''' recipes.
  ''' </summary>
  Private Shared Function Rezept(ByVal gruppe As String, ByVal nr As Integer, ByVal name As String, ByVal erstellt As Date) As AnwECSExport.ICRezept
    Return New AnwECSExport.ICRezept(nr & " / " & name, name & ".xml", name, gruppe, nr, Guid.NewGuid(), "", -1, erstellt, erstellt, New List(Of HlpIntInfo), False)
  End Function

  ''' <summary>
  ''' Two recipes sit in G1 with numbers 1 and 5, and one in G2. The search keeps only G1 recipes
  ''' inside the first date range, which leaves "Neu".
  ''' </summary>
  <Fact> Public Sub ExportFindsRecipesByGroupAndDateAndGivesTheNextNumber()
    Dim export As New AnwECSExport
    export.addRezept(Rezept("G1", 1, "Alt", #1/10/2020#))
    export.addRezept(Rezept("G1", 5, "Neu", #6/10/2024#))
    export.addRezept(Rezept("G2", 7, "Anders", #6/10/2024#))
    ' The second date pair runs from Date.MinValue to Date.MaxValue, so it admits every recipe.
    ' Only the group and the first date pair narrow the result.
    Dim treffer As List(Of AnwECSExport.ICRezept) = export.sucheRezepte(True, "G1", False, -1, #1/1/2024#, #12/31/2024#, Date.MinValue, Date.MaxValue, False, "", False, "")
    Assert.Equal("Neu", Assert.Single(treffer).Rezeptname)
    ' The highest number in G1 is 5, so the next is 5 + 1 = 6. G3 holds no recipes and starts at
    ' 1.
    Assert.Equal(6, export.getNeueRezeptNrFuerOfengruppe("G1"))
    Assert.Equal(1, export.getNeueRezeptNrFuerOfengruppe("G3"))
  End Sub

  ''' <summary>
  ''' Every expected path is built from DefaultBaseFolder. The two database names are joined with a
  ''' literal backslash, so the expected strings take that exact form.
  ''' </summary>
  <Fact> Public Sub RegistryReadsItsPathsFromTheHostConfiguration()
    Dim sBasis As String = EcsHost.HostSetup.DefaultBaseFolder
    Assert.True(AnwECSRegistry.istECS2000VersionFuerWindows7())
    Assert.Equal(Path.Combine(sBasis, "Recipes", "1002"), AnwECSRegistry.PfadRezeptverwaltung)
    Assert.Equal(Path.Combine(sBasis, "System") & "\ECS_CONFIG.MDB", AnwECSRegistry.getECSConfigMDBDateinamePlusPfad())
    Assert.Equal(Path.Combine(sBasis, "Language") & "\TXT_ProgramManager.mdb", AnwECSRegistry.getSprachMDBDateinameUndPfad())
  End Sub

  ''' <summary>
  ''' Both stored tolerances are saved first and restored in Finally, so a failing assertion cannot
  ''' leave changed settings for later tests.
  ''' </summary>
  <Fact> Public Sub ToleranceInMinutesIsStoredAndReadAsWholeNumber()
    Dim alt As UInt32 = AnwECSRegistry.AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInMinutes
    Dim altProzent As Double = AnwECSRegistry.AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInPercent
    Try
      AnwECSRegistry.AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInMinutes = 30UI
      Assert.Equal(30UI, AnwECSRegistry.AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInMinutes)
      ' 30 reads back as written, while 251 is expected to read back as 0.
      AnwECSRegistry.AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInMinutes = 251UI
      Assert.Equal(0UI, AnwECSRegistry.AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInMinutes)
      ' The tolerance in percent keeps its own default.
      AnwECSRegistry.AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInPercent = AnwECSRegistry.DefaultPercentFromCaseDepthDifferenceInPercent()
      ' The percent default is expected to be 1.5.
      Assert.Equal(1.5, AnwECSRegistry.AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInPercent)
    Finally
      AnwECSRegistry.AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInMinutes = alt
      AnwECSRegistry.AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInPercent = altProzent
    End Try
  End Sub

  ''' <summary>
  ''' "1-3,5" expands to 1, 2, 3, 5. Building the string again folds the run 1..3 back into "1-3",
  ''' giving the same text.
  ''' </summary>
  <Fact> Public Sub RangeStringBecomesListAndBack()
    Dim liste As New List(Of Short)
    HlpBereichString.verarbeiteBereichStringZuListe("1-3,5", liste)
    Assert.Equal(New Short() {1, 2, 3, 5}, liste.ToArray())
    Assert.Equal("1-3,5", HlpBereichString.erstelleBereichsString(liste))
  End Sub

  ''' <summary>
  ''' The Guid serves as the key, with or without the extra password "pw". The result must differ
  ''' from the plain text and decrypt back only with the same key and password.
  ''' </summary>
  <Fact> Public Sub EncryptedTextComesBackOnlyWithTheSameKey()
    Dim id As Guid = Guid.NewGuid()
    Dim geheim As String = HlpEncrypt.Encrypt("Werkstoff 16MnCr5", id)
    Assert.NotEqual("Werkstoff 16MnCr5", geheim)
    Assert.Equal("Werkstoff 16MnCr5", HlpEncrypt.Decrypt(geheim, id))
    Assert.Equal("Werkstoff 16MnCr5", HlpEncrypt.Decrypt(HlpEncrypt.Encrypt("Werkstoff 16MnCr5", id, "pw"), id, "pw"))
    ' Another key gives the text not back: the padding is refused, or other bytes come out.
    Dim anders As String = Nothing
    ' A wrong key may throw instead of returning text. The exception is caught so that anders
    ' stays Nothing, which also differs from the plain text.
    Try
      anders = HlpEncrypt.Decrypt(geheim, Guid.NewGuid())
    Catch ex As System.Security.Cryptography.CryptographicException
    End Try
    Assert.NotEqual("Werkstoff 16MnCr5", anders)
  End Sub

  ''' <summary>
  ''' Unit 2 of the sample plant is expected with these values, and process step 2 named
  ''' "Aufkohlen". Unit 9 does not exist, so Nothing comes back.
  ''' </summary>
  <Fact> Public Sub UnitConfigurationIsReadFromTheSamplePlant()
    Dim konfig As AnwECSRecipeAndConfig = AnwECSRecipeAndConfig.readAnlagenKonfigOfECSMDB(2, Nothing, Nothing)
    Assert.Equal("Ofen 2", konfig.AnlagenBezeichnung)
    Assert.Equal(20UI, konfig.MaxSegmente)
    Assert.Equal(99, konfig.MaxProgramms)
    Assert.Equal("127.0.0.1", konfig.FTP_IP)
    Assert.Equal("Aufkohlen", konfig.Procstep(2).Name)
    Assert.Null(AnwECSRecipeAndConfig.readAnlagenKonfigOfECSMDB(9, Nothing, Nothing))
  End Sub

  ' The parts of an ECS 2000 recipe with the configuration of unit 1 of the sample plant, in the
  ' documented form (ADO-XML record sets, one per part); sVSW holds its segments.
  Friend Shared Function RezeptTeile(ByVal sName As String, ByVal sVSW As String) As Dictionary(Of String, String)
    ' There are 14 parts, each keyed by its three-letter code and holding the rows of one record
    ' set; CPF stays empty here. sName goes straight into a quoted attribute, so it must not
    ' contain an apostrophe.
    Return New Dictionary(Of String, String) From {
      {"CIN", "<z:row UnitNo='1' UnitLabel='Ofen 1' GroupName='Ofengruppe 1'/>"}, {"CMA", "<z:row MaxSegments='20' MaxPrograms='99'/>"},
      {"CSW", "<z:row No='1' Name='Temperatur' Format='128' LowRange='0' HighRange='1200'/><z:row No='2' Name='C-Pegel' Format='130' LowRange='0' HighRange='2'/>"},
      {"CDS", "<z:row No='1' Name='Gas ein'/>"}, {"CVS", "<z:row No='1' Name='Aufheizen'/><z:row No='2' Name='Aufkohlen'/>"},
      {"CVD", "<z:row ProcstepNo='1' SetValueOn='1'/><z:row ProcstepNo='2' SetValueOn='1-2' EnableOn='1'/>"}, {"CPF", ""},
      {"CKD", "<z:row No='1' Name='Werkstoff' Type='1' Length='20'/>"},
      {"UDC", "<z:row No='1' Name='Charge' DataType='IEC_REAL' Format='129' LowRange='0' HighRange='100'/>"},
      {"VIN", "<z:row ProgNo='12' ProgName='" & sName & "' Created='2024-03-01T08:00:00' Changed='2024-03-02T09:30:00' D1='16MnCr5'/>"},
      {"VSW", sVSW}, {"VDS", "<z:row SegNo='2' T1='1'/>"}, {"VLO", "<z:row No='1' FromSeg='1' ToSeg='2' Repeats='3'/>"}, {"UDV", "<z:row No='1' Value='7.5'/>"}}
  End Function

  ''' <summary>
  ''' There are two segments, step 1 with Time 3600 and step 2 with Time 7200. Only the second sets
  ''' value 2, to 1.15.
  ''' </summary>
  Friend Const SEGMENTE As String = "<z:row SegNo='1' ProcstepNo='1' Time='3600' S1='930' S2='0'/><z:row SegNo='2' ProcstepNo='2' Time='7200' S1='930' S2='1.15'/>"

  ' The recipe "Einsatz" whose step 1 may be followed by step 2, which only switches its track on.
  Private Shared Function SchreibeRez(ByVal ordner As String, ByVal name As String) As String
    ' CVD is replaced so that step 2 carries StateOn instead of EnableOn. CPF is replaced so that
    ' step 1 lists step 2 as a follower.
    Dim teile As Dictionary(Of String, String) = RezeptTeile("Einsatz", SEGMENTE)
    teile("CVD") = "<z:row ProcstepNo='2' SetValueOn='1-2' StateOn='1'/>"
    teile("CPF") = "<z:row ProcstepNo='1' ProcStepType='1' Followers='2'/>"
    Return PackeRez(Path.Combine(ordner, name & ".REZ"), name, teile)
  End Function

  ' Zips the parts as the ADO-XML record sets "<name>.<part>".
  Friend Shared Function PackeRez(ByVal rez As String, ByVal name As String, ByVal teile As Dictionary(Of String, String)) As String
    ' Create mode fails if the file already exists, so each caller writes into its own new Guid
    ' folder.
    Using z As ZipArchive = ZipFile.Open(rez, ZipArchiveMode.Create)
      For Each t As KeyValuePair(Of String, String) In teile
        ' Entries are named like "P12.VIN". Disposing the writer closes the entry before the next
        ' one is created, because a zip in Create mode allows only one open entry.
        Using w As New StreamWriter(z.CreateEntry(name & "." & t.Key).Open())
          ' The envelope declares the rs and z prefixes so the z:row elements are valid XML.
          w.Write("<xml xmlns:rs='urn:schemas-microsoft-com:rowset' xmlns:z='#RowsetSchema'><rs:data>" & t.Value & "</rs:data></xml>")
        End Using
      Next
    End Using
    Return rez
  End Function

  ''' <summary>
  ''' Each run gets a unique temporary folder. The file is read by its base path without extension,
  ''' and the recipe parts are unpacked into "unzip".
  ''' </summary>
  <Fact> Public Sub EcsRecipeIsReadFromItsParts()
    Dim ordner As String = Path.Combine(Path.GetTempPath(), "rez_" & Guid.NewGuid().ToString("N"))
    Dim entpackt As String = Path.Combine(ordner, "unzip")
    Directory.CreateDirectory(entpackt)
    SchreibeRez(ordner, "P12")
    Dim rez As New AnwECSRecipeAndConfig
    Dim dateien As New List(Of String)
    Assert.Equal(AnwECSRecipeAndConfig.enReadECSRecipeStatus.OK, rez.readECSRecipe(entpackt, Path.Combine(ordner, "P12"), "REZ", dateien, "P12"))
    ' One file is listed for each of the 14 parts.
    Assert.Equal(14, dateien.Count)
    Assert.Equal("Einsatz", rez.ProgrammName)
    Assert.Equal(#3/2/2024 9:30:00 AM#, rez.DatumVeraendert)
    Assert.Equal(2, rez.Abschnitte.Count)
    ' The segment list is zero-based, so index 1 is segment 2, with Time 7200 and value 2 at 1.15.
    Assert.Equal(7200L, rez.Abschnitte(1).Time)
    Assert.Equal(1.15, rez.Abschnitte(1).SetpValListe.Find(Function(s) s.No = 2).Value)
    ' The VDS row gives segment 2 one track, with T1 set to 1.
    Assert.True(Assert.Single(rez.Abschnitte(1).Tracks).Wert)
    ' The VLO row repeats segments 1 to 2 three times.
    Assert.Equal(3US, Assert.Single(rez.LoopList).Wiederholungen)
    Assert.Equal(7.5, Assert.Single(rez.UserdataValues).DblValue)
    ' DataType IEC_REAL in UDC is expected to map to CT_Real, with the value 7.5 from UDV.
    Assert.Equal(AnwECSRecipeAndConfig.ICUserdataSetKonfig.enDataType.CT_Real, rez.UserdataValues(0).Datatype)
    Assert.Equal("16MnCr5", Assert.Single(rez.DatenfelderValues).Bezeichnung)
    ' Comes from the CPF row, where step 1 has step 2 as its follower.
    Assert.True(rez.ProcstepFollowers(1).darfProcstepFolgen(2))
    Assert.Equal("Aufkohlen", rez.Procstep(2).Name)
    ' A track that the step only switches on is kept, as on.
    Assert.True(Assert.Single(rez.Procstep(2).Tracks).State)
  End Sub

  <Fact> Public Sub EcsRecipeWithoutAPartIsRefused()
    Dim ordner As String = Path.Combine(Path.GetTempPath(), "rez_" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(ordner)
    Dim rez As String = SchreibeRez(ordner, "P13")
    ' Update mode allows deleting an entry in place. Here the recipe is unpacked into the recipe
    ' folder itself.
    Using z As ZipArchive = ZipFile.Open(rez, ZipArchiveMode.Update)
      z.GetEntry("P13.VLO").Delete()
    End Using
    Assert.Equal(AnwECSRecipeAndConfig.enReadECSRecipeStatus.VLO_File_missing, New AnwECSRecipeAndConfig().readECSRecipe(ordner, Path.Combine(ordner, "P13"), "REZ", New List(Of String), "P13"))
  End Sub

  ''' <summary>
  ''' The empty Crc is expected to be filled on the first call, which returns True. Adding a root
  ''' attribute still passes the check, but changing the segment's No fails it.
  ''' </summary>
  <Fact> Public Sub CrcIsWrittenOnceAndThenChecked()
    Dim doc As New System.Xml.XmlDocument
    doc.LoadXml("<Recipe Crc=''><Segment No='1'/></Recipe>")
    Assert.True(XMLCrc.Crc(doc.DocumentElement))
    Assert.NotEqual("", doc.DocumentElement.GetAttribute("Crc"))
    doc.DocumentElement.SetAttribute("Version", "3")
    Assert.True(XMLCrc.Crc(doc.DocumentElement))
    doc.DocumentElement.FirstChild.Attributes("No").Value = "2"
    Assert.False(XMLCrc.Crc(doc.DocumentElement))
  End Sub
End Class
