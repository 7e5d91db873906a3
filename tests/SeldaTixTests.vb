Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports BralaRen.ProgramManager.CtrlRecipeSelection
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports DevComponents.DotNetBar
Imports SeldaTix

' SeldaTix, the wizard that changes the operating program of a unit of the sample plant. The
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

  ' Starts the wizard on a unit whose operating program (slot 0) is the recipe datei, and starts
  ' the upload of that program as "Upload starten" does behind its licence check.
  Private Shared Function LadeHoch(ByVal datei As String, ByVal einheit As Integer) As frmMain
    Dim rezept As New AnwRezept
    Dim mdb As String = Path.GetTempFileName()
    Assert.True(rezept.laden(datei) AndAlso rezept.exportiereRezeptInMDB(mdb, 20))
    File.Delete(datei)
    Dim f As frmMain = WizardHost.Starte(Of frmMain)(einheit)
    Try
      Process.Start(AnwECSRegistry.Pfad_ECS_RecipeDownloadCMDMitDateiname, "-N:""Ofen " & einheit & """-I:""" & einheit & """-S:""0""-P:""" & mdb & """-AllowRunningUnit").WaitForExit()
      Dim export As AnwECSExport = Teil(Of AnwECSExport)(f, "m_DORDANOR_Export")
      Assert.True(CBool(Rufe(f, "pruefeObAlleNotwendigenFilesExistierenUndBereiteSchliessenDerAnwendungVor")))
      Assert.Equal(AnwRezeptverwaltung.enFillRezeptverwaltung.OK, AnwRezeptverwaltung.leseAnlagenUndRezepteEin(export, False, False, Teil(Of CtrlRecipeEditor)(f, "my_editor"), Nothing, Nothing))
      Dim katalog As XMLProcstepCatalog = Teil(Of XMLProcstepCatalog)(f, "m_sdt_procstep_catalog")
      Assert.True(katalog.readCatalog(XMLProcstepCatalog.StandardPathAndFilename))
      katalog.invalidateAllProcstepsIfCheckRegardingConfigFails(export)
      Assert.True(SeldaTix.HlpFrmMain.getECSAnlagenParameter(f))
      Rufe(f, "starteEmpfangen")
      Warte(Function() Status(f) = AnwDownload.DownloadStatus.uploadAktivLoescheSteuerwort1und2, 20)
    Catch
      f.Dispose()
      Throw
    End Try
    Return f
  End Function

  ' The unit runs a recipe of its group as its operating program; it is uploaded into the editor,
  ' a setpoint is changed there, and after the release it goes back to the unit and is compared.
  <Fact> Public Sub OperatingProgramIsUploadedEditedReleasedSentAndCompared()
    Dim f As frmMain = LadeHoch(WizardHost.NeuesRezept("Sx" & Guid.NewGuid().ToString("N").Substring(0, 6)), 1)
    Try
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

  ' Ofen 2 runs a program of its group through step 2 (Aufkohlen), a step that the process-step
  ' catalog describes as a flow chart; the upload shows it in the editor.
  <Fact> Public Sub RunningProgramOfOfen2ThroughStep2IsUploaded()
    Dim f As frmMain = LadeHoch(WizardHost.NeuesRezept("Sy" & Guid.NewGuid().ToString("N").Substring(0, 6), 2, 2), 2)
    Try
      Assert.Empty(m_meldungen)
      Assert.Equal("Aufkohlen", Alle(Of ProgrammFlexGrid)(f).Single().Rows(2)(2).ToString())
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
