Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports C1.Win.C1FlexGrid
Imports BralaRen.ProgramManager.CtrlRecipeSelection
Imports DevComponents.DotNetBar
Imports LorviRex

' LorviRex, the wizard that sends one recipe to a program slot of unit 1 of the sample plant.
' The dongle stand-in refuses the licence on the first page's Next, so each test starts from the
' state a granted licence leaves: the rest of that Next handler, then page 2.
Public Class LorviRexTests
  Implements IDisposable
  Private ReadOnly m_rezept As String = WizardHost.NeuesRezept("Lx" & Guid.NewGuid().ToString("N").Substring(0, 6))
  Private ReadOnly m_meldungen As List(Of String) = WizardHost.Meldungen(DialogResult.OK)

  Public Sub Dispose() Implements IDisposable.Dispose
    WizardHost.Beende()
    File.Delete(m_rezept)
  End Sub

  Private Shared Function Starte() As frmMain
    Dim f As frmMain = WizardHost.Starte(Of frmMain)()
    Dim export As AnwECSExport = Teil(Of AnwECSExport)(f, "m_ECS_Export")
    Assert.Equal(AnwRezeptverwaltung.enFillRezeptverwaltung.OK, AnwRezeptverwaltung.leseAnlagenUndRezepteEin(export, False, True, Nothing, Nothing, Nothing))
    Dim katalog As XMLProcstepCatalog = Teil(Of XMLProcstepCatalog)(f, "m_sdt_procstep_catalog")
    Assert.True(katalog.readCatalog(XMLProcstepCatalog.StandardPathAndFilename))
    Rufe(f, "initECSBenutzerRechte")
    Assert.True(LorviRex.HlpFrmMain.initControls(f, katalog, CalleBex.cLoginLevelClass.SignInLevel))
    Assert.True(LorviRex.HlpFrmMain.getECSAnlagenParameter(f))
    f.setzteAnwendungsstatus1(AnwDownload.DownloadStatus.NothingMeansNothing)
    Dim wiz As Wizard = Teil(Of Wizard)(f, "wiz_download")
    Dim pag1 As WizardPage = Teil(Of WizardPage)(f, "pag1_willkommen")
    wiz.WizardPages.Remove(pag1)
    wiz.WizardPages.Insert(0, pag1)
    Return f
  End Function

  ' Picks the recipe in the group selection of page 2 and goes on to the slot page.
  Private Function WaehleRezept(ByVal f As frmMain) As ComboBox
    Dim grid As C1FlexGrid = Alle(Of C1FlexGrid)(Teil(Of Control)(f, "my_gruppensuche")).First()
    For r As Integer = grid.Rows.Fixed To grid.Rows.Count - 1
      grid.Select(r, grid.Cols.Fixed)
      If f.istEinRezeptSelektiert() AndAlso Path.GetFileName(f.selektiertesRezept.DateinamePlusPfad) = Path.GetFileName(m_rezept) Then Exit For
    Next
    Assert.Equal(Path.GetFileName(m_rezept), Path.GetFileName(f.selektiertesRezept.DateinamePlusPfad))
    Klicke(Teil(Of Control)(f, "wiz_download"), "Weiter")
    Return Teil(Of ComboBox)(f, "cob_programmspeicherplatz")
  End Function

  Private Shared Function Seiten(ByVal f As frmMain) As String()
    Return Teil(Of Wizard)(f, "wiz_download").WizardPages.Select(Function(p) p.Name).ToArray()
  End Function

  <Fact> Public Sub RecipeGoesToTheOperatingProgramAfterTheReleaseAndIsComparedOnReadBack()
    Dim f As frmMain = Starte()
    Try
      Dim wiz As Wizard = Teil(Of Wizard)(f, "wiz_download")
      WaehleRezept(f).SelectedIndex = 0
      Assert.Equal("pag4_betriebsspeicher_warnung", Seiten(f)(3))
      Klicke(wiz, "Weiter")
      Assert.Throws(Of Xunit.Sdk.TrueException)(Sub() Klicke(wiz, "Weiter"))
      Teil(Of ButtonX)(f, "bt_freigabe").PerformClick()
      Klicke(wiz, "Weiter")
      Klicke(wiz, "Weiter")
      Teil(Of ButtonX)(f, "bt_download_starten").PerformClick()
      Warte(Function() Teil(Of AnwDownload.DownloadStatus)(f, "m_status") = AnwDownload.DownloadStatus.DownloadErfolgreich, 20)
      Dim fg As ImpFGResult = Teil(Of ImpFGResult)(f, "fg_result")
      Dim zeilen As String = String.Join("|", Enumerable.Range(0, fg.Rows.Count).Select(Function(r) fg.Rows(r)(1)))
      Assert.Empty(m_meldungen)
      Assert.EndsWith("Der Rezeptvergleich läuft.|Alle Jobs erledigt.", zeilen.TrimEnd("|"c))
      Assert.True(File.Exists(Path.Combine(AnwECSRegistry.PfadECSBasis, "Units", "01", "Slot000.mdb")))
      Klicke(wiz, "Schließen")
      Assert.True(f.IsDisposed)
      Assert.Equal(DialogResult.OK, f.DialogResult)
    Finally
      f.Dispose()
    End Try
  End Sub

  ' A command line without the unit number, or with -unitno and no value, names no unit.
  <Fact> Public Sub CommandLineWithoutUnitNumberNamesNoUnit()
    Dim f As frmMain = Starte()
    Try
      For Each argumente As String() In New String()() {New String() {"-unitname=Ofen 1"}, New String() {"-unitno", "-unitname=Ofen 1"}}
        Befehlszeile(Of frmMain)(argumente)
        Assert.False(LorviRex.HlpFrmMain.getECSAnlagenParameter(f))
        Assert.Equal(0UI, AnwECSRegistry.AnlagenNrFuerBetriebsprogrammAnlagenbedienungsFernsteuerung)
      Next
    Finally
      f.Dispose()
    End Try
  End Sub

  ' Another slot has no warning page; Cancel ends the wizard.
  <Fact> Public Sub AnotherSlotSkipsTheWarningAndCancelCloses()
    Dim f As frmMain = Starte()
    Try
      Dim slots As ComboBox = WaehleRezept(f)
      slots.SelectedIndex = 1
      Assert.Equal({"pag1_willkommen", "pag2_rezept_auswaehlen", "pag3_programmspeicherplatz_auswaehlen", "pag4_download_uebersicht", "pag5_download_status"}, Seiten(f))
      Assert.Equal("1", Teil(Of Control)(f, "tb_programmnr").Text)
      Klicke(Teil(Of Control)(f, "wiz_download"), "Cancel")
      Assert.True(f.IsDisposed)
      Assert.Equal(DialogResult.Cancel, f.DialogResult)
    Finally
      f.Dispose()
    End Try
  End Sub

  ' The plant operation asks the wizard to close through the host setting; the remote-close timer
  ' closes it without asking.
  <Fact> Public Sub RemoteCloseRequestEndsTheWizard()
    Dim f As frmMain = Starte()
    Try
      AnwECSRegistry.AnlagensteuerungDownloadSchliessen = True
      Warte(Function() f.IsDisposed, 10)
      Assert.Equal(DialogResult.Cancel, f.DialogResult)
      Assert.Empty(m_meldungen)
    Finally
      AnwECSRegistry.AnlagensteuerungDownloadSchliessen = False
      f.Dispose()
    End Try
  End Sub

  ' On a HOT project the central recipe management asks the wizard to close; the operator agrees,
  ' so the wizard answers "please wait", ends the watch and closes, which grants the exchange.
  <Fact> Public Sub SyncRequestAnsweredByClosing()
    Const portKey As String = "ECS_CPASlave.PortNoOfCPASlaveForDownloadWizard"
    SampleHost.Install()
    Dim config As New ECS2000.Config.CLS_File
    Dim alterPort As Integer = config.IntValue(portKey, 2001)
    Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
    probe.Start()
    config.IntValue(portKey) = DirectCast(probe.LocalEndpoint, Net.IPEndPoint).Port
    probe.Stop()
    config.BoolValue("rallavo.is_cpa_servicecenter") = True
    Dim manager As New ECS2000.CrossSiteECSInfo.ExchangeSyncManager(config.IntValue(portKey, 0))
    Dim antworten As New List(Of Boolean)
    AddHandler manager.ExchangeRequestAnswer, Sub(erlaubt As Boolean) antworten.Add(erlaubt)
    Dim f As frmMain = Nothing
    Try
      f = Starte()
      Warte(Function() manager.IsWizardRunning, 10)
      WizardHost.Antworte(Of frmRezeptSync)(Sub(dlg) Teil(Of Button)(dlg, "bt_wizard_schliessen").PerformClick())
      manager.InformWizardAboutNewRecipesAvailable()
      Warte(Function() antworten.Count = 1, 10)
      Assert.True(antworten(0))
      Assert.True(f.IsDisposed)
      Assert.Equal(DialogResult.OK, f.DialogResult)
    Finally
      config.BoolValue("rallavo.is_cpa_servicecenter") = False
      config.IntValue(portKey) = alterPort
      manager.Terminate()
      If f IsNot Nothing Then f.Dispose()
    End Try
  End Sub
End Class
