Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports BralaRen.ProgramManager.Diffusion

' The recipe editor, the carburising jobs: offline simulation on the Diffusion tab and the comparison
' of section times, in the control on a host form (offline simulation mode, the built-in carburising furnace).
Public Class SimulationControlTests

  Public Sub New()
    SampleHost.Install()
  End Sub

  ' Tracks of the built-in carburising configuration: manual C level, section time, % of case depth.
  Private Const SP_CPEGEL As Short = 1, SP_ZEIT As Short = 5, SP_PVAT As Short = 6

  ' A carburising program on 16MnCr5. Each segment: process step, temperature, C level, section time in minutes, tracks.
  Friend Shared Function Aufkohlprogramm(ByVal pfad As String, ByVal ParamArray segmente()() As Double) As AnwRezept
    Dim fehler As AnwRezept.enNewRecipe
    Dim rezept As New AnwRezept(XMLConfig.getOfflineDiffusionsXMLStr(), AnwECSRegistry.Sprachkuerzel, Nothing, True, fehler)
    Assert.Equal(AnwRezept.enNewRecipe.OK, fehler)
    rezept.setAllgemeineProgrammDaten(7, "Einsatz", "", Date.Now, Date.Now, "FG.CarbFurnace", 1, False, Guid.Empty, "1.7131", "16MnCr5", "16MnCr5")
    ' Case depth 0.8 mm, 30 mm part, grain size 7, limit hardness 550 HV, oil quench; 16MnCr5.
    Dim werte() As String = {"0.8", "1", "100", "30", "7", "550", "0.5", "0.16", "0.25", "1.15", "0.02", "0.02", "0.95", "0.02", "0.1", "0", "0.03", "0.1", "1.7131", "16MnCr5", "16MnCr5"}
    For i As Integer = 0 To werte.Length - 1
      rezept.setUserdataValueByNo(CUInt(i + 1), werte(i))
    Next
    Dim vorher As AnwRezept.ICRezept.ICSegment = Nothing
    For i As Integer = 0 To segmente.Length - 1
      Dim s() As Double = segmente(i)
      Dim seg As New AnwRezept.ICRezept.ICSegment With {.SegmentNo = i + 1, .VerfahrensschrittNo = CShort(s(0)), .AbschnittszeitSekunden = CLng(s(3) * 60)}
      Dim schritt As AnwKonfiguration.ICProcStep = rezept.KonfigDeprecatedDontUseIt.Proctep(CShort(s(0)))
      Dim werte_sw() As Double = {s(1), s(2), 90, 80, 0, 40, 20, 60}
      For no As Short = 1 To 8
        seg(no) = If(schritt.SollwertFree(no), werte_sw(no - 1), If(i = 0, rezept.KonfigDeprecatedDontUseIt(no).LowRange, vorher(no)))
        seg.Steuerspur(no) = schritt.SteurspurMustOn(no) Or (schritt.SteuerspurFree(no) And Array.IndexOf(s, CDbl(no), 4) >= 4)
      Next
      rezept.addProgrammSegment(seg)
      vorher = seg
    Next
    Assert.True(rezept.speichern(pfad))
    Return rezept
  End Function

  Friend Shared Sub Klicke(ByVal host As EditorHost, ByVal knopf As String)
    Rufe(host.Editor, knopf & "_Click", Nothing, EventArgs.Empty)
  End Sub

  ' Shows the recipe in the control; the comparison of section times that loading may raise is
  ' answered with antwort, and its segments are returned in vergleich.
  Friend Shared Function Zeige(ByVal pfad As String, Optional ByVal antwort As String = "Yes_Button", Optional ByRef vergleich As HlpRecipeSegmentComparison = Nothing) As EditorHost
    Dim host As New EditorHost(True)
    Dim gezeigt As HlpRecipeSegmentComparison = Nothing
    host.DialogAntwort = Sub(d)
                           gezeigt = Teil(Of HlpRecipeSegmentComparison)(d, "_segment_comparer")
                           EditorHost.Klicke(d, antwort)
                         End Sub
    Assert.True(host.Editor.rezept_laden(pfad))
    Assert.True(host.Editor.rezept_anzeigen(pfad))
    host.DialogAntwort = Nothing
    vergleich = gezeigt
    Return host
  End Function

  ' The section time of the grid column of segment no (1-based), in minutes.
  Private Shared Function Abschnittsminuten(ByVal host As EditorHost, ByVal no As Integer) As Long
    Return DirectCast(Teil(Of ProgrammFlexGrid)(host.Editor, "fg_programm").Cols(no + 1)(0), HlpProgrammabschnitt).AbschnittszeitSekunden \ 60
  End Function

  ' Carburising ends at 80 % of the case depth: its time comes from the simulation, not the 180 minutes stored.
  Friend Shared Function Programm(ByVal name As String) As String
    Dim pfad As String = Path.Combine(Path.GetTempPath(), name)
    Aufkohlprogramm(pfad, {1, 880, 1.0, 0}, {3, 930, 1.1, 30, SP_CPEGEL, SP_ZEIT}, {4, 930, 1.1, 180, SP_CPEGEL, SP_PVAT}, _
                    {5, 860, 0.9, 30, SP_CPEGEL, SP_ZEIT}, {6, 860, 0.8, 60, SP_CPEGEL, SP_ZEIT}, {7, 820, 0, 20, SP_ZEIT})
    Return pfad
  End Function

  <Fact> Public Sub SimulationRunsPausesStepsAndWritesSectionTimesIntoTheGrid()
    Using host As EditorHost = Zeige(Programm("sim_lauf.xml"))
      ' Loading took the carburising time from its own run of the simulation.
      Dim geladen As Long = Abschnittsminuten(host, 3)
      Dim diff As SEDiffusion = Teil(Of SEDiffusion)(host.Editor, "m_Diff")
      Dim timer As Timer = Teil(Of Timer)(host.Editor, "timer_diffsimulation")
      Klicke(host, "bt_start")
      Warte(Function() diff.AktuelleSimulationsMinute > 0)
      Klicke(host, "bt_pause")
      Assert.False(timer.Enabled)
      Klicke(host, "bt_start")
      Warte(Function() Not timer.Enabled)
      Assert.Equal(SEDiffusion.enSimulationsStatus.Fertig, diff.SimulationsStatus)
      Assert.InRange(diff.AktuellerATWert, 0.64, 0.8)
      Assert.True(Teil(Of Steema.TeeChart.Styles.Series)(host.Editor, "s_temperatur").Count >= diff.AktuelleSimulationsMinute)
      Dim haerte As Steema.TeeChart.Styles.Series = Teil(Of Steema.TeeChart.Styles.Series)(host.Editor, "s_haerteverlauf")
      Assert.Equal(201, haerte.Count)
      Assert.True(haerte.YValues.Value(0) > haerte.YValues.Value(200) + 200)
      Dim aufkohlen As Long = Teil(Of SEProzess)(host.Editor, "m_Prozess").ProzessSchrittBySegIndex(2).DauerInMinuten
      Assert.InRange(aufkohlen, 30, 179)
      Assert.Equal(aufkohlen, Abschnittsminuten(host, 3))
      Assert.Equal(geladen, aufkohlen)
      Assert.Equal("7", EditorHost.Ctl(Of TextBox)(host.Editor, "tb_rezept_no").Text)
      Klicke(host, "bt_abschnitt_zurueck")
      Assert.Equal(5, diff.AktuellerSegmentIndex)
      Assert.Equal(250 - 20, diff.AktuelleSimulationsMinute)
      Klicke(host, "bt_abschnitt_vor")
      Assert.Equal(SEDiffusion.enSimulationsStatus.Fertig, diff.SimulationsStatus)
      Assert.Empty(host.Meldungen)
    End Using
  End Sub

  <Fact> Public Sub DifferingSectionTimesAreShownAndKeptAsManualTimes()
    Dim vergleich As HlpRecipeSegmentComparison = Nothing
    Using host As EditorHost = Zeige(Programm("sim_vergleich.xml"), "No_Button", vergleich)
      ' The device keeps 3 h of carburising; the simulation on the PC ends it earlier.
      Dim seg As HlpRecipeSegmentComparison.ICSegment = Assert.Single(vergleich.Segments)
      Assert.Equal(180L * 60, seg.SegmentTimeDevice)
      Assert.InRange(seg.SegmentTimePC, 30L * 60, 179L * 60)
      ' No: the stored times stay and are entered by hand from now on.
      Assert.Equal(180, Abschnittsminuten(host, 3))
      Assert.True(DirectCast(Teil(Of ProgrammFlexGrid)(host.Editor, "fg_programm").Cols(4)(0), HlpProgrammabschnitt).AbschnittszeitDarfGeaendertWerden)
    End Using
  End Sub

End Class
