Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports BralaRen.ProgramManager.Diffusion

' The recipe editor: optimising a carburising program by its share of carburising time or by the
' hardness profile, and undoing it, in the control on a host form; the ECS 2000 recipe import wizard.
Public Class OptimisationTests

  Public Sub New()
    SampleHost.Install()
  End Sub

  ' Tracks of the built-in carburising configuration: optimise to the carburising share, to the hardness profile.
  Private Const SP_AUFKOHLANTEIL As Double = 7, SP_HAERTEVERLAUF As Double = 8

  ' The carburising program of the simulation tests, its carburising step (segment 3) marked for
  ' optimisation on spur; target share 60 %. A new part diameter asks for a new optimisation,
  ' which saving runs; its dialog is answered with antwort once it shows its result (ergebnis).
  Private Shared Function Optimiert(ByVal spur As Double, ByVal antwort As String, ByRef ergebnis() As Object) As EditorHost
    Dim pfad As String = Path.Combine(Path.GetTempPath(), "opt" & spur & ".xml")
    SimulationControlTests.Aufkohlprogramm(pfad, {1, 880, 1.0, 0}, {3, 930, 1.1, 30, 1, 5}, {4, 930, 1.1, 180, 1, spur}, _
                                           {5, 860, 0.9, 30, 1, 5}, {6, 860, 0.8, 60, 1, 5}, {7, 820, 0, 20, 5})
    Dim host As EditorHost = SimulationControlTests.Zeige(pfad)
    Dim gezeigt() As Object = Nothing
    host.DialogAntwort = Sub(f)
                           If TypeOf f Is DlgWerkstoffdurchmesser Then
                             EditorHost.Ctl(Of TextBox)(f, "tb_nenndurchmesser").Text = "40"
                             EditorHost.Klicke(f, "bt_werkstoffdurchmesser_berechnen")
                             EditorHost.Klicke(f, "OK_Button")
                             Return
                           End If
                           WizardHost.Warte(Function() EditorHost.Ctl(Of Button)(f, "OK_Button").Enabled)
                           Dim r As C1.Win.C1FlexGrid.Row = EditorHost.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(f, "fg_result").Rows(1)
                           gezeigt = {r(0), r(1), r(2)}
                           If antwort = "" Then f.Close() Else EditorHost.Klicke(f, antwort)
                         End Sub
    SimulationControlTests.Klicke(host, "bt_werkstoffdurchmesser_berechnen")
    host.Editor.rezept_speichern(False)
    ergebnis = gezeigt
    Return host
  End Function

  Private Shared Function Abschnitt(ByVal host As EditorHost, ByVal no As Integer) As HlpProgrammabschnitt
    Return DirectCast(WizardHost.Teil(Of ProgrammFlexGrid)(host.Editor, "fg_programm").Cols(no + 1)(0), HlpProgrammabschnitt)
  End Function

  ' % of case depth is set value 4.
  Private Shared Function PvAT(ByVal host As EditorHost, ByVal no As Integer) As Double
    Return Abschnitt(host, no).Sollwert(3)
  End Function

  <Fact> Public Sub CarburisingIsOptimisedToItsShareOfTheCarburisingAndDiffusionTime()
    Dim ergebnis() As Object = Nothing
    Using host As EditorHost = Optimiert(SP_AUFKOHLANTEIL, "OK_Button", ergebnis)
      Assert.Equal(60.0, CDbl(ergebnis(1)))
      Assert.InRange(CDbl(ergebnis(2)), 59.25, 60.75)
      ' Heating to carburise (30 min) and carburising against diffusion (30 + 60 min).
      Dim aufkohlen As Long = Abschnitt(host, 3).AbschnittszeitSekunden \ 60
      Assert.InRange((30 + aufkohlen) / (120 + aufkohlen), 0.5925, 0.6075)
      Assert.InRange(PvAT(host, 3), 70, 79.9)
      Assert.Equal(AnwECSRegistry.enAnwStatus.RezeptGeladen, host.Status)
    End Using
  End Sub

  ' Cancel, or the window's close box ("").
  <Fact> Public Sub CancelledHardnessOptimisationIsUndone()
    For Each antwort As String In {"Cancel_Button", ""}
      Dim ergebnis() As Object = Nothing
      Using host As EditorHost = Optimiert(SP_HAERTEVERLAUF, antwort, ergebnis)
        Assert.NotEqual(80.0, CDbl(ergebnis(1)))
        Assert.Equal({70.0, 80.0}, {PvAT(host, 2), PvAT(host, 3)})
        Assert.Contains("Error: Die Optimierung wurde abgebrochen.", host.Meldungen)
        Assert.NotEqual(AnwECSRegistry.enAnwStatus.RezeptGeladen, host.Status)
      End Using
    Next
  End Sub

  ' The hardness optimisation sets the % of case depth at which carburising ends; the simulation,
  ' stepped through the first three sections, ends carburising there, at the time in the grid.
  <Fact> Public Sub CarburisingEndsOnTheCaseDepthOfTheHardnessOptimisation()
    Dim ergebnis() As Object = Nothing
    Using host As EditorHost = Optimiert(SP_HAERTEVERLAUF, "OK_Button", ergebnis)
      Dim pvat_optimiert As Double = PvAT(host, 3)
      Assert.Equal(CDbl(ergebnis(1)), pvat_optimiert)
      Dim diff As SEDiffusion = WizardHost.Teil(Of SEDiffusion)(host.Editor, "m_Diff")
      For i As Integer = 1 To 3
        SimulationControlTests.Klicke(host, "bt_abschnitt_vor")
      Next
      Assert.Equal(3, diff.AktuellerSegmentIndex)
      Assert.InRange(diff.AktuellerATWert, pvat_optimiert / 100 * 0.8, pvat_optimiert / 100 * 0.8 + 0.01)
      Assert.Equal((Abschnitt(host, 2).AbschnittszeitSekunden + Abschnitt(host, 3).AbschnittszeitSekunden) \ 60, CLng(diff.AktuelleSimulationsMinute))
    End Using
  End Sub

  <Fact> Public Sub Ecs2000RecipesAreImportedThroughTheWizard()
    Dim rez As String = New EditorTransferTests().SchreibeRez("Assistent", "<z:row SegNo='1' ProcstepNo='1' Time='3600' S1='930' S2='0'/>")
    Dim export As New AnwECSExport
    Using d As New DlgECSRezeptImport(AnwECSRegistry.Sprachkuerzel, export, Nothing)
      d.Show()
      Dim wiz As DevComponents.DotNetBar.Wizard = WizardHost.Teil(Of DevComponents.DotNetBar.Wizard)(d, "wiz_import")
      WizardHost.Klicke(wiz, wiz.NextButtonText)
      WizardHost.Teil(Of Control)(d, "tb_durchsuchen").Text = Path.GetDirectoryName(rez)
      WizardHost.Klicke(wiz, wiz.NextButtonText)
      WizardHost.Teil(Of Button)(d, "bt_importieren_starten").PerformClick()
      WizardHost.Warte(Function() Not WizardHost.Teil(Of Timer)(d, "m_rezepte_einlesen_timer").Enabled)
      Dim datei As String = Assert.Single(export.Rezepte).Dateiname
      File.Delete(datei)
      Dim ergebnis As ImpFGResult = WizardHost.Teil(Of ImpFGResult)(d, "fg_result")
      Assert.EndsWith(rez, CStr(ergebnis.Rows(0)(1)))
      Assert.Equal("Job erledigt.", ergebnis.Rows(1)(1))
      Assert.Equal(1, WizardHost.Teil(Of DevComponents.DotNetBar.Controls.ProgressBarX)(d, "pgb_upload").Value)
      WizardHost.Klicke(wiz, wiz.FinishButtonText)
      Assert.Equal(DialogResult.OK, d.DialogResult)
    End Using
  End Sub

  ' Copying and moving a step are for standard programs; a carburising program hides the buttons.
  <Fact> Public Sub StepIsCopiedAndMovedInStandardProgramsOnly()
    Dim host As New EditorHost()
    host.DialogAntwort = Sub(f) EditorHost.Klicke(f, "OK_Button")
    Try
      host.Editor.rezept_neu()
      host.Reiter("Prog.-Editor")
      EditorHost.Klicke(host.Editor, "bt_schritt_einfuegen")
      Dim fg As ProgrammFlexGrid = EditorHost.Ctl(Of ProgrammFlexGrid)(host.Editor, "fg_programm")
      fg.Select(3, 2)
      EditorHost.Klicke(host.Editor, "bt_schritt_kopieren")
      Assert.Equal(4, fg.Cols.Count)
      Assert.Equal(DirectCast(fg.Rows(2)(2), HlpIntInfo).Index, DirectCast(fg.Rows(2)(3), HlpIntInfo).Index)
      Assert.Equal("01:00:00", fg.Rows(3)(3))
      EditorHost.Klicke(host.Editor, "bt_schritt_kopieren")
      fg.Focus()
      EditorControlTests.Tippe(fg, 3, 4, "00:30:00")
      fg.Select(3, 4)
      EditorHost.Klicke(host.Editor, "bt_schritt_links_verschieben")
      Assert.Equal({"00:30:00", "01:00:00"}, {fg.Rows(3)(3), fg.Rows(3)(4)})
      fg.Select(3, 3)
      EditorHost.Klicke(host.Editor, "bt_schritt_rechts_verschieben")
      Assert.Equal({"01:00:00", "00:30:00"}, {fg.Rows(3)(3), fg.Rows(3)(4)})
    Finally
      host.Close()
    End Try
    Using aufkohlen As EditorHost = SimulationControlTests.Zeige(SimulationControlTests.Programm("kopie.xml"))
      aufkohlen.Reiter("Prog.-Editor")
      Assert.False(EditorHost.Ctl(Of Control)(aufkohlen.Editor, "bt_schritt_kopieren").Visible)
      Assert.False(EditorHost.Ctl(Of Control)(aufkohlen.Editor, "bt_schritt_links_verschieben").Visible)
    End Using
  End Sub
End Class
