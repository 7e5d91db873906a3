Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports BralaRen.ProgramManager.CtrlRecipeSelection
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports DevComponents.DotNetBar
Imports SeldaTix

' SeldaTix (008), the wizard that changes the operating program of unit 1 of the sample plant. The
' dongle stand-in refuses the licence on "Upload starten", so the upload test starts from the state
' a granted licence leaves: the rest of that handler, which starts the upload.
Public Class SeldaTixTests
  Implements IDisposable
  Private ReadOnly m_meldungen As List(Of String) = WizardHost.Meldungen(DialogResult.Yes)

  Public Sub Dispose() Implements IDisposable.Dispose
    WizardHost.Beende()
  End Sub

  Private Shared Function Status(ByVal f As frmMain) As AnwDownload.DownloadStatus
    Return Teil(Of AnwDownload.DownloadStatus)(f, "m_status")
  End Function

  ' The unit runs a recipe of its group as its operating program; it is uploaded into the editor,
  ' a setpoint is changed there, and after the release it goes back to the unit and is compared.
  <Fact> Public Sub OperatingProgramIsUploadedEditedReleasedSentAndCompared()
    Dim rezept As New AnwRezept
    Dim datei As String = WizardHost.NeuesRezept("Sx" & Guid.NewGuid().ToString("N").Substring(0, 6))
    Dim mdb As String = Path.GetTempFileName()
    Assert.True(rezept.laden(datei) AndAlso rezept.exportiereRezeptInMDB(mdb, 20))
    File.Delete(datei)
    Dim f As frmMain = WizardHost.Starte(Of frmMain)()
    Try
      Process.Start(AnwECSRegistry.Pfad_ECS_RecipeDownloadCMDMitDateiname, "-N:""Ofen 1""-I:""1""-S:""0""-P:""" & mdb & """").WaitForExit()
      Dim export As AnwECSExport = Teil(Of AnwECSExport)(f, "m_DORDANOR_Export")
      Assert.True(CBool(Rufe(f, "pruefeObAlleNotwendigenFilesExistierenUndBereiteSchliessenDerAnwendungVor")))
      Assert.Equal(AnwRezeptverwaltung.enFillRezeptverwaltung.OK, AnwRezeptverwaltung.leseAnlagenUndRezepteEin(export, False, False, Teil(Of CtrlRecipeEditor)(f, "my_editor"), Nothing, Nothing))
      Dim katalog As XMLProcstepCatalog = Teil(Of XMLProcstepCatalog)(f, "m_sdt_procstep_catalog")
      Assert.True(katalog.readCatalog(XMLProcstepCatalog.StandardPathAndFilename))
      katalog.invalidateAllProcstepsIfCheckRegardingConfigFails(export)
      Assert.True(SeldaTix.HlpFrmMain.getECSAnlagenParameter(f))
      Rufe(f, "starteEmpfangen")
      Warte(Function() Status(f) = AnwDownload.DownloadStatus.uploadAktivLoescheSteuerwort1und2, 20)
      Dim wiz As Wizard = Teil(Of Wizard)(f, "wiz_betriebprogramm")
      Klicke(wiz, "Weiter")
      Dim fg As ProgrammFlexGrid = Alle(Of ProgrammFlexGrid)(f).Single()
      fg.Focus()
      EditorControlTests.Tippe(fg, 5, 2, "950")
      Klicke(wiz, "Weiter")
      Assert.Throws(Of Xunit.Sdk.TrueException)(Sub() Klicke(wiz, "Weiter"))
      Teil(Of ButtonX)(f, "bt_freigabe").PerformClick()
      Klicke(wiz, "Weiter")
      Teil(Of ButtonX)(f, "bt_download_starten").PerformClick()
      Warte(Function() Status(f) = AnwDownload.DownloadStatus.downloadFertigSetzeAnwDownloadStatusAufNoDownloadRunning, 20)
      Dim fgs As ImpFGResult = Teil(Of ImpFGResult)(f, "fg_status_download")
      Assert.EndsWith("Der Rezeptvergleich läuft.|Alle Jobs erledigt.", String.Join("|", Enumerable.Range(0, fgs.Rows.Count).Select(Function(r) fgs.Rows(r)(1))).TrimEnd("|"c))
      Assert.Contains("<SetpVal No=""1"" Value=""950"" />", Teil(Of String)(f, "m_xml_rezept_editorExport"))
      Assert.Empty(m_meldungen)
      Klicke(wiz, "Schliessen")
      Assert.True(f.IsDisposed)
      Assert.Equal(DialogResult.OK, f.DialogResult)
    Finally
      f.Dispose()
    End Try
  End Sub

  <Fact> Public Sub CancelCloses()
    Dim f As frmMain = WizardHost.Starte(Of frmMain)()
    Try
      Klicke(Teil(Of Wizard)(f, "wiz_betriebprogramm"), "Cancel")
      ' The operator is asked first (answered Yes), under Mono as well.
      Assert.Single(m_meldungen)
      Assert.True(f.IsDisposed)
      Assert.Equal(DialogResult.Cancel, f.DialogResult)
    Finally
      f.Dispose()
    End Try
  End Sub

  ' The plant operation asks the wizard to close through the host setting; the remote-close timer
  ' takes the request back and closes it without asking.
  <Fact> Public Sub RemoteCloseRequestEndsTheWizard()
    Dim f As frmMain = WizardHost.Starte(Of frmMain)()
    Try
      AnwECSRegistry.BetriebsprogrammAendernSchliessen = True
      Warte(Function() f.IsDisposed, 10)
      Assert.Equal(DialogResult.Cancel, f.DialogResult)
      Assert.False(AnwECSRegistry.BetriebsprogrammAendernSchliessen)
      Assert.Empty(m_meldungen)
    Finally
      f.Dispose()
    End Try
  End Sub
End Class
