Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.CtrlRecipeEditor

' The recipe management on the sample plant: installation, units and recipes, recipe files with
' their checksum, copies, backup and restore, the material database, the loop rules. Each test
' works in working folders of its own, as the programs' "change working folder" sets them.
Public Class EditorTests
  Implements IDisposable

  ''' <summary>
  ''' The base folder gets a fresh GUID name under the temp path, so no two test instances share
  ''' recipe or simulation folders; Dispose deletes it with everything in it.
  ''' </summary>
  Private ReadOnly m_sBasis As String = Path.Combine(Path.GetTempPath(), "rzv_" & Guid.NewGuid().ToString("N"))
  ''' <summary>
  ''' Field initializers run in declaration order, so m_sBasis is already set when NeuerOrdner
  ''' creates "1002" and "1003" inside it, and both folders exist before the constructor points the
  ''' host paths at them.
  ''' </summary>
  Private ReadOnly m_sRezepte As String = NeuerOrdner("1002"), m_sSimulation As String = NeuerOrdner("1003")
  ''' <summary>
  ''' The host's recipe and simulation paths as they were before this test, kept so that Dispose can
  ''' put them back.
  ''' </summary>
  Private ReadOnly m_sAltRezepte As String, m_sAltSimulation As String

  ''' <summary>
  ''' SampleHost.Install runs first so that the saved paths are those of the installed sample host;
  ''' only then are both paths redirected to this test's folders.
  ''' </summary>
  Public Sub New()
    SampleHost.Install()
    m_sAltRezepte = AnwECSRegistry.PfadRezeptverwaltung
    m_sAltSimulation = AnwECSRegistry.PfadDiffSiumulation
    AnwECSRegistry.PfadRezeptverwaltung = m_sRezepte
    AnwECSRegistry.PfadDiffSiumulation = m_sSimulation
  End Sub

  ''' <summary>
  ''' The wizard host is ended and both paths are restored before the base folder is deleted
  ''' recursively, which also removes every backup folder made through NeuerOrdner.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    WizardHost.Beende()
    AnwECSRegistry.PfadRezeptverwaltung = m_sAltRezepte
    AnwECSRegistry.PfadDiffSiumulation = m_sAltSimulation
    Directory.Delete(m_sBasis, True)
  End Sub

  ''' <summary>
  ''' Directory.CreateDirectory also succeeds for an existing folder, so a name used twice returns
  ''' the same full path.
  ''' </summary>
  Private Function NeuerOrdner(ByVal name As String) As String
    Return Directory.CreateDirectory(Path.Combine(m_sBasis, name)).FullName
  End Function

  ''' <summary>
  ''' Fills a new export with the plants and recipes and fails the test unless the result is OK;
  ''' with offline True the simulation unit and folder are read instead, as
  ''' OfflineSimulationReadsItsOwnUnitAndFolder checks.
  ''' </summary>
  Private Shared Function LeseEin(Optional ByVal offline As Boolean = False) As AnwECSExport
    Dim export As New AnwECSExport
    Assert.Equal(AnwRezeptverwaltung.enFillRezeptverwaltung.OK, AnwRezeptverwaltung.leseAnlagenUndRezepteEin(export, offline, True, Nothing))
    Return export
  End Function

  ' A recipe of group 1 as the editor hands it over: heating to 930 °C, carburising at 0.85 %C,
  ' one loop.
  Private Shared Function NeuesRezept(ByVal export As AnwECSExport, ByVal name As String) As AnwRezept
    ' The group is looked up by reference unit ID 1, and its configuration XML is the base of the
    ' new recipe.
    Dim gruppe As AnwECSExport.ICGruppe = export.getGruppeByReferenzofenID(1)
    ' Starts at Unexpected_error, so a constructor that never sets the result cannot pass the OK
    ' check below.
    Dim fehler As AnwRezept.enNewRecipe = AnwRezept.enNewRecipe.Unexpected_error
    Dim rezept As New AnwRezept(gruppe.ConfigXML, "ENG", Nothing, False, fehler)
    Assert.Equal(AnwRezept.enNewRecipe.OK, fehler)
    ' Segment i uses process step i and lasts 1800·i seconds, so 1800 s and 3600 s; set value 2 is
    ' written only in segment 2, and segment 1 keeps the initialised value that the load test
    ' reads as 0.0.
    For i As Short = 1 To 2
      Dim seg As New AnwRezept.ICRezept.ICSegment With {.SegmentNo = i, .VerfahrensschrittNo = i, .AbschnittszeitSekunden = 1800 * i}
      ' Fills the segment from step i's configuration first, including its track states, before
      ' the set values are overwritten.
      rezept.KonfigDeprecatedDontUseIt.initProgrammsegmentFuerGeraeteRezept(seg, i)
      seg(1) = 930
      If i = 2 Then seg(2) = 0.85
      rezept.addProgrammSegment(seg)
    Next
    ' The load test reads this back as one loop with 3 repetitions.
    rezept.addLoop(1, 2, 3)
    ' The number passed here is 0; the saving helpers give the recipe its real number. Group name
    ' and reference unit are taken from the group.
    Assert.True(rezept.setAllgemeineProgrammDaten(0, name, "Probe", Now, Now, gruppe.Name, CShort(gruppe.ReferenzofenID), False, Guid.Empty, "", "", ""))
    Assert.True(rezept.istGueltigBezueglichDerKonfig())
    Return rezept
  End Function

  ''' <summary>
  ''' Saves online (False) under the next free number, registers the recipe in the given export and
  ''' returns the path the call wrote.
  ''' </summary>
  Private Shared Function Gespeichert(ByVal export As AnwECSExport, ByVal name As String) As String
    Dim datei As String = ""
    Assert.True(AnwRezeptverwaltung.speichereRezeptMitNeuerNummer(NeuesRezept(export, name), export, False, datei))
    Return datei
  End Function

  ''' <summary>
  ''' Fails the test if loading fails, which includes a file whose checksum no longer matches, as
  ''' ChecksumRefusesAChangedFile shows.
  ''' </summary>
  Private Shared Function Geladen(ByVal datei As String) As AnwRezept
    Dim rezept As New AnwRezept
    Assert.True(rezept.laden(datei))
    Return rezept
  End Function

  <Fact> Public Sub InstallationCreatesFoldersMaterialDatabaseAndCatalog()
    ' Deleting the simulation folder first shows that installation creates it again; the material
    ' database must then read with a good checksum and entries, and the standard catalog must be
    ' readable.
    Directory.Delete(m_sSimulation)
    Assert.True(AnwInstallation.installiereAnwendungUndSimulation())
    Assert.True(Directory.Exists(m_sSimulation))
    Dim werkstoffe As New XMLMaterial
    Dim crc As Boolean
    werkstoffe.readXMLMaterial(crc)
    Assert.True(crc)
    Assert.NotEmpty(werkstoffe.Werkstoffe)
    Assert.True(New XMLProcstepCatalog().readCatalog(XMLProcstepCatalog.StandardPathAndFilename))
  End Sub

  ' The catalog keeps one active step in a group, takes an inactive step without a configuration,
  ' and sees whether its file was written by another catalog since it read it.
  <Fact> Public Sub CatalogKeepsOneActiveStepPerGroupAndSeesOutsideChanges()
    ' Both entries belong to "Ofengruppe 2" and differ only in ID and state; the file carries Crc
    ' 1.
    Dim datei As String = Path.Combine(m_sRezepte, "katalog.xml"), erster As Guid = Guid.NewGuid(), zweiter As Guid = Guid.NewGuid()
    Dim eintrag As String = "<Procsteps Created=""2020-01-01"" Modified=""2020-01-01"" StateModified=""2020-01-01"" ID=""{0}"" User=""ECS"" State=""{1}"" RecipeType=""0"" GroupName=""Ofengruppe 2"" />"
    File.WriteAllText(datei, "<ProcstepCatalog Crc=""1"">" & String.Format(eintrag, erster, 2) & String.Format(eintrag, zweiter, 1) & "</ProcstepCatalog>")
    Dim katalog As New XMLProcstepCatalog
    Assert.True(katalog.readCatalog(datei))
    ' Straight after its own read, the catalog reports no outside change.
    Assert.False(katalog.hasCatalogBeenUpdatedFromOutside())
    ' Activating the first entry must leave the second one inactive.
    Assert.True(katalog.changeProcstepState(erster, "Ofengruppe 2", XMLProcstepCatalog.ProcstepCatalogState.Activ))
    Assert.Equal(XMLProcstepCatalog.ProcstepCatalogState.Inactiv, katalog.getProcstepInfos(zweiter).State)
    ' A second writer replaces the file with Crc 2 and a new entry; the catalog that read the
    ' first version adds that entry and then reports its file as changed from outside.
    File.WriteAllText(datei, "<ProcstepCatalog Crc=""2"">" & String.Format(eintrag, Guid.NewGuid(), 2) & "</ProcstepCatalog>")
    Dim anderer As New XMLProcstepCatalog
    Assert.True(anderer.readCatalog(datei))
    Assert.Equal(XMLProcstepCatalog.addProcstepError.OK, katalog.addProcstepToCatalog(anderer.getProcstepInfos(0)))
    Assert.True(katalog.hasCatalogBeenUpdatedFromOutside())
  End Sub

  <Fact> Public Sub UnitsGroupsAndRecipesAreReadFromTheHostDatabases()
    ' The recipe is saved through one export and read back through a fresh one, so what is checked
    ' comes from the host databases and the recipe folder, not from memory.
    Dim datei As String = Gespeichert(LeseEin(), "Einsatz")
    Dim export As AnwECSExport = LeseEin()
    Assert.Equal(New String() {"Ofen 1", "Ofen 2"}, export.OfenListe.Select(Function(o) o.Bezeichnung).ToArray())
    Assert.Equal(2, export.getGruppeByReferenzofenID(2).Config.AnlageNo)
    Assert.True(export.getAllowLoopsBezogenAufAktuelleAnlagen("Ofengruppe 1"))
    Dim r As AnwECSExport.ICRezept = Assert.Single(export.Rezepte)
    ' The export's file name equals the saved path with backslashes turned into forward slashes.
    Assert.Equal({"Einsatz", "Ofengruppe 1", datei.Replace("\", "/")}, {r.Rezeptname, r.Ofengruppe, r.Dateiname})
  End Sub

  <Fact> Public Sub OfflineSimulationReadsItsOwnUnitAndFolder()
    Dim datei As String = ""
    ' The recipe is built from the online group but saved with offline True into an empty export,
    ' and the file must land under the simulation folder.
    Assert.True(AnwRezeptverwaltung.speichereRezeptMitNeuerNummer(NeuesRezept(LeseEin(), "Sim"), New AnwECSExport, True, datei))
    Assert.StartsWith(m_sSimulation, datei)
    Dim export As AnwECSExport = LeseEin(True)
    Assert.Equal("CarbFurnace", Assert.Single(export.OfenListe).Bezeichnung)
    Assert.Equal("FG.CarbFurnace", export.getGruppeByReferenzofenID(1).Name)
    Assert.Equal("Sim", Assert.Single(export.Rezepte).Rezeptname)
  End Sub

  <Fact> Public Sub RecipeIsSavedUnderTheNextNumberAndLoadedBack()
    Dim export As AnwECSExport = LeseEin()
    ' Both saves go through the same export, so the second recipe gets number 2.
    Dim erste As String = Gespeichert(export, "Erstes")
    Dim datei As String = Gespeichert(export, "Zweites")
    Assert.Equal("Erstes", Geladen(erste).ProgrammBezeichnung)
    Dim rezept As AnwRezept = Geladen(datei)
    Assert.Equal(2UI, rezept.ProgrammNr)
    Assert.Equal("Zweites", rezept.ProgrammBezeichnung)
    Assert.Equal(2UI, rezept.SegmentAnzahl)
    ' Segment 1 keeps 0.0 for set value 2, and segment 2 has 930 and 0.85; track 1 of segment 2 is
    ' never set by NeuesRezept, so its True value comes from the step initialisation.
    Assert.Equal({930.0, 0.0, 930.0, 0.85}, {rezept(0, 1), rezept(0, 2), rezept(1, 1), rezept(1, 2)})
    Assert.True(rezept.SteuerspurValue(1, 1))
    Assert.Equal(1UI, rezept.LoopAnzahl)
    Assert.Equal(3US, rezept.LoopWiederholungen(0))
  End Sub

  <Fact> Public Sub RecipeIsCopiedToAnotherGroupMovedAndDeleted()
    Dim export As AnwECSExport = LeseEin()
    Dim datei As String = Gespeichert(export, "Einsatz")
    Dim id As Guid = Geladen(datei).ID
    ' The copy into group 2 gets a new ID while the original file stays in "Ofengruppe 1"; only
    ' the following move changes the file's reference unit to 2.
    Assert.True(AnwRezeptverwaltung.aendereAnlagengruppeUndErstelleKopie(datei, export, "Ofengruppe 2", 2, False))
    Dim kopie As AnwECSExport.ICRezept = export.Rezepte.Single(Function(r) r.Ofengruppe = "Ofengruppe 2")
    Assert.NotEqual(id, kopie.ID)
    Assert.Equal("Ofengruppe 1", Geladen(datei).Anlagengruppe)
    Assert.True(AnwRezeptverwaltung.aendereAnlagengruppeUndSpeichere(datei, "Ofengruppe 2", 2))
    Assert.Equal(2, Geladen(datei).ReferenzAnlagenID)
    ' Deleting by ID, name and path removes the file and its export entry, leaving the copy's
    ' entry, the same object, as the only one.
    Assert.True(AnwRezeptverwaltung.loescheRezept(id, "Einsatz", datei, export))
    Assert.False(File.Exists(datei))
    Assert.Same(kopie, Assert.Single(export.Rezepte))
  End Sub

  <Fact> Public Sub AllRecipesAreBackedUpAndRestored()
    Dim export As AnwECSExport = LeseEin()
    Gespeichert(export, "Eins")
    Gespeichert(export, "Zwei")
    Dim sicherung As String = NeuerOrdner("Sicherung")
    ' The backup returns the number of recipes saved, 2; the working files are then deleted, so
    ' the restore must come from the backup alone.
    Assert.Equal(2, AnwRezeptverwaltung.sichereAlleRezepteAusDemECSExport(export, sicherung))
    For Each datei As String In Directory.GetFiles(m_sRezepte)
      File.Delete(datei)
    Next
    Dim texte As New List(Of HlpBooleanInfo), fertig As Boolean, zaehler As Integer
    Assert.True(AnwRezeptverwaltung.stelleXMLRezepteWiederher(False, texte, "ENG", export, fertig, Directory.GetFiles(sicherung), False, zaehler))
    Assert.Equal(2, zaehler)
    Assert.All(texte, Sub(t) Assert.True(t.Wert))
    ' Names are sorted before comparing because the restore order is not checked.
    Assert.Equal({"Eins", "Zwei"}, export.Rezepte.Select(Function(r) r.Rezeptname).OrderBy(Function(n) n).ToArray())
  End Sub

  <Fact> Public Sub MaterialDatabaseIsBackedUpTestedAndRestored()
    ' Makes sure a default database exists before it is backed up and its copy is tested by
    ' checksum.
    XMLMaterial.createXMLDateiMitDefaultWerkstoffDBWennNotwendig()
    Dim sicherung As String = NeuerOrdner("Sicherung")
    Assert.True(XMLMaterial.sichereWerkstoffDB(sicherung, False))
    Dim kopie As String = Path.Combine(sicherung, XMLMaterial.StandardDateiname)
    Dim crc As Boolean
    Assert.True(XMLMaterial.testXMLMaterial(kopie, crc))
    Dim werkstoffe As New XMLMaterial
    werkstoffe.readXMLMaterial(crc)
    Dim anzahl As Integer = werkstoffe.Werkstoffe.Count
    ' Writing an empty list empties the working database, so the equal count after the restore can
    ' only come from the backup copy.
    werkstoffe.writeXMLMaterial(New List(Of XMLMaterial.ICWerkstoff))
    Assert.True(XMLMaterial.stelleWerkstoffDBWiederher(kopie, m_sRezepte))
    werkstoffe.readXMLMaterial(crc)
    Assert.Equal(anzahl, werkstoffe.Werkstoffe.Count)
  End Sub

  ' The first segment is read from its step's track states, so a free track that the step starts
  ' on and the recipe switches off must be written as off.
  <Fact> Public Sub TrackSwitchedOffInTheFirstSegmentStaysOff()
    Dim doc As New Xml.XmlDocument
    doc.LoadXml(LeseEin().getGruppeByReferenzofenID(1).ConfigXML)
    ' The configuration is edited in memory: Crc is emptied and step 2 gets an EnableOn element
    ' holding 1 as its first child before the XML goes to the constructor.
    doc.DocumentElement.SetAttribute("Crc", "")
    doc.SelectSingleNode("//Step[@No='2']").PrependChild(doc.CreateElement("EnableOn")).InnerText = "1"
    Dim fehler As AnwRezept.enNewRecipe
    Dim rezept As New AnwRezept(doc.OuterXml, "ENG", Nothing, False, fehler)
    Dim seg As New AnwRezept.ICRezept.ICSegment With {.SegmentNo = 1, .VerfahrensschrittNo = 2}
    rezept.KonfigDeprecatedDontUseIt.initProgrammsegmentFuerGeraeteRezept(seg, 2)
    ' Track 1 starts on after initialisation from step 2; it is then switched off and must still
    ' read off after save and load.
    Assert.True(seg.Steuerspur(1))
    seg.Steuerspur(1) = False
    rezept.addProgrammSegment(seg)
    ' Saved directly with speichern under a fixed name, bypassing the numbering.
    Dim datei As String = Path.Combine(m_sRezepte, "1.xml")
    Assert.True(rezept.speichern(datei))
    Assert.False(Geladen(datei).SteuerspurValue(0, 1))
  End Sub

  ' A file changed after saving fails its checksum: the recipe does not load, is not restored,
  ' and a changed material backup is not restored over the working database.
  <Fact> Public Sub ChecksumRefusesAChangedFile()
    Dim export As AnwECSExport = LeseEin()
    Dim datei As String = Gespeichert(export, "Einsatz")
    ' Changes segment 1's stored 1800 s to 1801 without updating the checksum.
    File.WriteAllText(datei, File.ReadAllText(datei).Replace("Time=""1800""", "Time=""1801"""))
    Assert.False(New AnwRezept().laden(datei))
    Dim texte As New List(Of HlpBooleanInfo), fertig As Boolean, zaehler As Integer
    ' Restoring just that one file gives one result, and that result must be false.
    AnwRezeptverwaltung.stelleXMLRezepteWiederher(False, texte, "ENG", export, fertig, {datei}, False, zaehler)
    Assert.False(Assert.Single(texte).Wert)
    XMLMaterial.createXMLDateiMitDefaultWerkstoffDBWennNotwendig()
    Dim kopie As String = Path.Combine(m_sBasis, "m.xml")
    ' The material copy gets one value changed in its text, so it fails its checksum test and
    ' cannot be restored over the working database.
    File.WriteAllText(kopie, File.ReadAllText(XMLMaterial.StandardPfadUndDateiname).Replace("C=""0.2""", "C=""0.3"""))
    Dim crc As Boolean
    Assert.False(XMLMaterial.testXMLMaterial(kopie, crc))
    Assert.False(XMLMaterial.stelleWerkstoffDBWiederher(kopie, m_sRezepte))
  End Sub

  <Fact> Public Sub RecipeNumberMustBeUniqueInItsGroup()
    Dim export As AnwECSExport = LeseEin()
    Dim datei As String = Gespeichert(export, "Einsatz")
    Dim ergebnis As AnwECSExport.enRezeptEindeutigkeit
    Dim dateiname As String = "", id As Guid = Guid.NewGuid()
    ' Number 1 with another name in "Ofengruppe 2" returns True.
    Assert.True(AnwRezeptverwaltung.sollRezeptWennNichtEindeutigUeberschriebenWerden(export, "ENG", 1, "Anders", "Ofengruppe 2", id, dateiname, True, ergebnis))
    ' Sets the dialog answer to No for the following check.
    WizardHost.Meldungen(DialogResult.No)
    ' In "Ofengruppe 1", where number 1 already exists, the answer No gives False,
    ' Nr_ist_vorhanden and the existing file's name.
    Assert.False(AnwRezeptverwaltung.sollRezeptWennNichtEindeutigUeberschriebenWerden(export, "ENG", 1, "Anders", "Ofengruppe 1", id, dateiname, True, ergebnis))
    Assert.Equal(AnwECSExport.enRezeptEindeutigkeit.Nr_ist_vorhanden, ergebnis)
    Assert.Equal(datei, dateiname)
  End Sub

  <Fact> Public Sub LoopsMustLieInTheProgramAndNotOverlap()
    Dim pruefer As New HlpLoopChecker
    Dim text As String = ""
    ' Three loops the checker accepts for 5 segments and a limit of 9999.
    pruefer.addLoop(1, 1, 2, 3)
    pruefer.addLoop(2, 3, 4, 1)
    pruefer.addLoop(3, 0, 4, 1)
    Assert.True(pruefer.areLoopsOK(text, "ENG", 5, 9999))
    ' Each wrong triple replaces loop 2 next to the valid loop 1; clearLoops first removes the
    ' previous case's loops so that only one fault is checked at a time.
    For Each falsch As UShort() In {New UShort() {2, 5, 1}, New UShort() {4, 3, 1}, New UShort() {3, 4, 0}, New UShort() {2, 4, 1}}
      pruefer.clearLoops()
      pruefer.addLoop(1, 1, 2, 3)
      pruefer.addLoop(2, falsch(0), falsch(1), falsch(2))
      Assert.False(pruefer.areLoopsOK(text, "ENG", 5, 9999))
      ' Every refusal text must contain " 2! ", naming loop 2 as the faulty one.
      Assert.Contains(" 2! ", text)
    Next
  End Sub
End Class
