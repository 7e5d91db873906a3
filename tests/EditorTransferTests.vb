Imports System.Data.OleDb
Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports BralaRen.ProgramManager.ProgramManagerCommon

' Recipe transfer: an ECS 2000 recipe imported as a new recipe, a recipe exported into the
' empty-recipe database and as OCSS XML, a unit's state through the map file; on the sample plant.
Public Class EditorTransferTests
  ''' <summary>
  ''' Each test instance gets its own temp folder for written .REZ files and exported databases.
  ''' </summary>
  Private ReadOnly m_sOrdner As String = Path.Combine(Path.GetTempPath(), "rez_" & Guid.NewGuid().ToString("N"))

  Public Sub New()
    ' The sample host is installed before the folder is created, as the rest of the class expects.
    SampleHost.Install()
    Directory.CreateDirectory(m_sOrdner)
  End Sub

  ' An ECS 2000 recipe of unit 1 of the sample plant (CommonTests.RezeptTeile); sVSW holds its segments.
  Friend Function SchreibeRez(ByVal sName As String, ByVal sVSW As String) As String
    ' The file goes into this instance's folder with a .REZ extension, and whatever PackeRez
    ' returns is what the callers import.
    Return CommonTests.PackeRez(Path.Combine(m_sOrdner, sName & ".REZ"), sName, CommonTests.RezeptTeile(sName, sVSW))
  End Function

  Private Function Importiert(ByVal sName As String) As AnwRezept
    Dim rezept As New AnwRezept
    ' Imports the standard segments without a reference unit ID and fails the test unless the
    ' import returns OK.
    Assert.Equal(AnwRezept.enE2000RezeptImport.OK, rezept.importiereECS2000REZRezeptFromUploadOrImport(SchreibeRez(sName, CommonTests.SEGMENTE), m_sOrdner, AnwECSExport.ohneReferenzofenID))
    Return rezept
  End Function

  <Fact> Public Sub Ecs2000RecipesOfAFolderAreImportedAsNewRecipes()
    ' A random name keeps this recipe apart from any earlier import; the fresh folder holds just
    ' this one file, so exactly one result is expected.
    Dim sName As String = "Imp" & Guid.NewGuid().ToString("N").Substring(0, 8)
    SchreibeRez(sName, CommonTests.SEGMENTE)
    Dim export As New AnwECSExport
    Dim ergebnisse As New List(Of HlpBooleanInfo)
    Dim anzahl As Integer, fertig As Boolean
    Assert.True(AnwRezeptverwaltung.importiereECS2000Rezepte(m_sOrdner, False, anzahl, ergebnisse, "ENG", export, fertig, Nothing))
    Assert.True(fertig)
    Assert.True(Assert.Single(ergebnisse).Wert)
    Dim rezept As New AnwRezept
    Dim datei As String = Assert.Single(export.Rezepte).Dateiname
    Assert.True(rezept.laden(datei))
    ' The imported recipe file is deleted once it has been loaded, so it does not remain after the
    ' test.
    File.Delete(datei)
    Assert.Equal(2UI, rezept.SegmentAnzahl)
    ' Segment 2's set value 2 and its track 1 come from CommonTests.SEGMENTE.
    Assert.Equal(1.15, rezept(1, 2))
    Assert.True(rezept.SteuerspurValue(1, 1))
    Assert.Equal(1UI, rezept.LoopAnzahl)
    Assert.Equal(sName, rezept.ProgrammBezeichnung)
    Assert.Equal("Ofengruppe 1", rezept.Anlagengruppe)
  End Sub

  <Fact> Public Sub RecipeIsExportedIntoACopyOfTheEmptyRecipeDatabase()
    Dim rezept As AnwRezept = Importiert("Exp")
    Dim mdb As String = Path.Combine(m_sOrdner, "Exp.mdb")
    Assert.True(rezept.exportiereRezeptInMDB(mdb, 20))
    Dim ds As New DataSet
    ' No Open call is needed: a DataAdapter's Fill opens a closed connection itself and closes it
    ' again.
    Using conn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mdb & ";")
      For Each t As String In {"SetpVal", "Tracks", "Loops"}
        ' Call is needed because VB cannot start a statement with New and then invoke a method on
        ' the result; each table is filled in Number order for the row comparisons below.
        Call New OleDbDataAdapter("SELECT * FROM " & t & " ORDER BY Number", conn).Fill(ds, t)
      Next
    End Using
    Dim sw As DataRowCollection = ds.Tables("SetpVal").Rows
    Assert.Equal(New Integer() {-2, -1, 1, 2}, sw.Cast(Of DataRow).Select(Function(r) CInt(r("Number"))).ToArray())
    Assert.Equal(New String() {"2", "02:00:00", "930", "1.15"}, sw.Cast(Of DataRow).Select(Function(r) r("Seg01").ToString()).ToArray())
    Assert.Equal(New Boolean() {False, True, False}, {"Seg00", "Seg01", "Seg02"}.Select(Function(c) CBool(ds.Tables("Tracks").Rows(0)(c))).ToArray())
    Assert.Equal(New Integer() {1, 2, 3}, ds.Tables("Loops").Rows.Cast(Of DataRow).Select(Function(r) CInt(r("Loop1"))).ToArray())
  End Sub

  ' Unit 1's configuration as the current one, and an OCSS equipment definition of the same counts
  ' (or of one set value less).
  Private Shared Function OcssExport(ByVal rezept As AnwRezept, ByVal iSollwerte As Integer, ByRef fehler As AnwRezept.enOCSSProgrammExport) As Xml.XmlDocument
    Dim konfig As New AnwKonfiguration
    ' The current configuration is built from unit 1 of the ECS database.
    konfig.initDeprecatedDontUseItAnymore(XMLConfig.createXMLKonfig(AnwECSRecipeAndConfig.readAnlagenKonfigOfECSMDB(1, Nothing, Nothing)))
    Dim ed As New Xml.XmlDocument
    ' The definition has zone Z7, process steps HEAT and CARB, the first iSollwerte of the set
    ' points TEMP and CP, and digital output GAS.
    ed.LoadXml("<ED><ED_EquipmentStruct><ES_Zone><ES_ZoneID>Z7</ES_ZoneID></ES_Zone></ED_EquipmentStruct>" &
      "<ED_ProcessSteps><PS_ProcessID>HEAT</PS_ProcessID></ED_ProcessSteps><ED_ProcessSteps><PS_ProcessID>CARB</PS_ProcessID></ED_ProcessSteps>" &
      String.Join("", {"<ED_Setpoints><SP_ParamID>TEMP</SP_ParamID></ED_Setpoints>", "<ED_Setpoints><SP_ParamID>CP</SP_ParamID></ED_Setpoints>"}.Take(iSollwerte)) &
      "<ED_DigitalOutputs><DO_ParamID>GAS</DO_ParamID></ED_DigitalOutputs></ED>")
    Return rezept.exportiereOCSSXMLDoc(konfig, New AnwOCSSKonfiguration(ed), fehler)
  End Function

  <Fact> Public Sub RecipeIsExportedAsOcssXml()
    Dim fehler As AnwRezept.enOCSSProgrammExport
    Dim doc As Xml.XmlDocument = OcssExport(Importiert("Ocss"), 2, fehler)
    Assert.Equal(AnwRezept.enOCSSProgrammExport.OK, fehler)
    Assert.Equal("Ocss", doc.SelectSingleNode("/Programmer/Prog_Header/HD_ProgName").InnerText)
    ' Index 1 picks the second segment, whose values 930 and 1.15 and GAS on come from the
    ' imported recipe.
    Dim seg As Xml.XmlNode = doc.SelectNodes("/Programmer/Prog_Segments")(1)
    Assert.Equal("CARB", seg.SelectSingleNode("PS_ProcessStepID").InnerText)
    Assert.Equal("Z7", seg.SelectSingleNode("PS_ZoneID").InnerText)
    Assert.Equal(New String() {"TEMP=930", "CP=1.15", "GAS=1"}, seg.SelectNodes("PS_ParameterValues").Cast(Of Xml.XmlNode).Select(Function(n) n("PV_ParamID").InnerText & "=" & n("PV_Value").InnerText).ToArray())
  End Sub

  <Fact> Public Sub OcssExportRefusesAnEquipmentDefinitionOfOtherCounts()
    Dim fehler As AnwRezept.enOCSSProgrammExport
    ' With only one set point defined, the export returns Nothing and reports the set value counts
    ' as unequal.
    Assert.Null(OcssExport(Importiert("Ocss2"), 1, fehler))
    Assert.Equal(AnwRezept.enOCSSProgrammExport.Sollwerteanzahl_AktuelleECSKonfig_OCSSKonfig_ungleich, fehler)
  End Sub

  ' The host set-up leaves Ofen 1 in Reset and Ofen 2 running; unit 9 is not in the plant.
  <Fact> Public Sub UnitStateIsReadThroughTheMapFile()
    Assert.Equal(AnwGeraeteConnection.AnlagenBetriebsprogrammStatus.Run, AnwGeraeteConnection.getAnlagenStatus(2))
    Assert.True(AnwGeraeteConnection.istAnlagenStatusAufEndeOderResetPruefen(1))
    Assert.False(AnwGeraeteConnection.istAnlagenStatusAufEndeOderResetPruefen(2))
    ' A unit outside the plant gives Exception as its state and counts as neither end nor reset.
    Assert.Equal(AnwGeraeteConnection.AnlagenBetriebsprogrammStatus.Exception, AnwGeraeteConnection.getAnlagenStatus(9))
    Assert.False(AnwGeraeteConnection.istAnlagenStatusAufEndeOderResetPruefen(9))
  End Sub

  ' Segment 3 (Aufheizen) changes the C level that this step keeps locked.
  <Fact> Public Sub ImportRefusesARecipeThatBreaksItsConfiguration()
    ' A third segment row is added to the standard segments.
    Dim rez As String = SchreibeRez("Falsch", CommonTests.SEGMENTE & "<z:row SegNo='3' ProcstepNo='1' Time='600' S1='850' S2='0.8'/>")
    Assert.Equal(AnwRezept.enE2000RezeptImport.Rezept_ist_bezueglich_Konfig_ungueltig, New AnwRezept().importiereECS2000REZRezeptFromUploadOrImport(rez, m_sOrdner, AnwECSExport.ohneReferenzofenID))
  End Sub
End Class
