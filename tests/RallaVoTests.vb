Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports DevComponents.DotNetBar
Imports RallaVo

' RallaVo, the program manager: its start up to the licence check, then its ribbon commands on
' frmMain as the program builds it, from the state a granted licence leaves (mode chosen, editor
' initialised, units read), with working folders of the test's own.
Public Class RallaVoTests
  Implements IDisposable

  Private Const JEDE As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
  Private ReadOnly m_sBasis As String = Path.Combine(Path.GetTempPath(), "rv_" & Guid.NewGuid().ToString("N"))
  Private ReadOnly m_sAltRezepte As String, m_sAltSimulation As String
  ' The message boxes the jobs showed (caption: text), each answered with m_antwort or else OK.
  Private ReadOnly m_meldungen As New List(Of String)
  Private m_antwort As DialogResult = DialogResult.Yes
  ' Every other dialog a job opens (by type name), answered once by m_dialog, else by Bestaetige.
  Private ReadOnly m_dialoge As New List(Of Form)
  Private m_dialog As Action(Of Form) = AddressOf Bestaetige
  Private ReadOnly m_formen As New List(Of Form)
  Private WithEvents m_wache As New Timer With {.Interval = 100}

  Public Sub New()
    SampleHost.Install()
    ' Timers that earlier classes left running would answer this class's message boxes first.
    Dim queues As Hashtable = CType(GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11").GetField("MessageQueues", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing), Hashtable)
    For Each q As Object In If(queues, New Hashtable).Values
      For Each t As Timer In CType(q.GetType().GetField("timer_list", JEDE).GetValue(q), ArrayList).ToArray()
        t.Stop()
      Next
    Next
    m_sAltRezepte = AnwECSRegistry.PfadRezeptverwaltung
    m_sAltSimulation = AnwECSRegistry.PfadDiffSiumulation
    AnwECSRegistry.PfadRezeptverwaltung = Ordner("1002")
    AnwECSRegistry.PfadDiffSiumulation = Ordner("1003")
    Call New CalleBex.cLoginLevelClass().Login()
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' The dialogs and boxes first (the tick puts them in front): left to the finalizer at exit, a
    ' dialog would lay out its finalized owner, and the runner's exit from that error hangs the process.
    For Each f As Form In m_formen
      Array.ForEach(f.OwnedForms, Sub(d) d.Dispose())
      f.Dispose()
    Next
    m_wache.Stop()
    Call New CalleBex.cLoginLevelClass().Login()
    AnwECSRegistry.PfadRezeptverwaltung = m_sAltRezepte
    AnwECSRegistry.PfadDiffSiumulation = m_sAltSimulation
    Directory.Delete(m_sBasis, True)
  End Sub

  Private Function Ordner(ByVal name As String) As String
    Return Directory.CreateDirectory(Path.Combine(m_sBasis, name)).FullName
  End Function

  Private Sub m_wache_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_wache.Tick
    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
      If f.Modal AndAlso Not m_formen.Contains(f) Then m_formen.Insert(0, f)
      If Not EditorHost.Beantworte(f, m_antwort, m_meldungen) AndAlso f.Visible AndAlso f.Modal AndAlso Not m_dialoge.Contains(f) Then
        m_dialoge.Add(f)
        ' Answered outside this tick, so that the boxes the answer opens are answered too.
        f.BeginInvoke(New Action(Sub()
                                   Try
                                     m_dialog(f)
                                   Catch ex As Exception
                                     m_meldungen.Add(ex.Message)
                                     f.Close()
                                   End Try
                                 End Sub))
      End If
    Next
  End Sub

  ' A dialog's OK once it is enabled (the restore and import dialogs work first), or else its closing.
  Private Shared Sub Bestaetige(ByVal d As Form)
    Dim ok() As Control = d.Controls.Find("OK_Button", True)
    If ok.Length = 0 Then d.Close() : Return
    Warte(Function() ok(0).Enabled, 30)
    CType(ok(0), Button).PerformClick()
    If d.Visible Then d.Close()
  End Sub

  ' Mono's file and folder dialogs: the path goes into the dialog's own name box or folder, then OK.
  Private Shared Sub Waehle(ByVal d As Form, ByVal pfad As String)
    Dim dlg As Object = d.GetType().GetField("owner", JEDE).GetValue(d)
    If TypeOf dlg Is FolderBrowserDialog Then
      CType(dlg, FolderBrowserDialog).SelectedPath = pfad
      CType(GetType(FolderBrowserDialog).GetField("okButton", JEDE).GetValue(dlg), Button).PerformClick()
    Else
      CType(GetType(FileDialog).GetField("fileNameComboBox", JEDE).GetValue(dlg), ComboBox).Text = pfad
      CType(GetType(FileDialog).GetField("openSaveButton", JEDE).GetValue(dlg), Button).PerformClick()
    End If
  End Sub

  Private Function Dialoge() As String()
    Return m_dialoge.Select(Function(d) d.GetType().Name).ToArray()
  End Function

  ' A setting of RallaVo's own My.Settings.
  Private Shared Function Einstellung(ByVal name As String) As Object
    Dim t As Type = GetType(frmMain).Assembly.GetType("RallaVo.My.MySettings")
    Return t.GetProperty(name).GetValue(t.GetProperty("Default").GetValue(Nothing))
  End Function

  ' A user's click on a ribbon or quick bar item.
  Private Shared Sub Klicke(ByVal f As Object, ByVal name As String)
    GetType(BaseItem).GetMethod("OnUserClick", JEDE).Invoke(Teil(Of BaseItem)(f, name), {Nothing})
  End Sub

  ' frmMain as the program builds it: shown, so that the editor's own Load runs first, then in the
  ' form's Load the steps after the licence check, then Shown (the login).
  Private Function Starte() As frmMain
    ' A timer ticks in the loop of the thread that starts it: the test's, not always the constructor's.
    m_wache.Start()
    Dim f As New frmMain
    m_formen.Add(f)
    RemoveHandler f.Load, CType([Delegate].CreateDelegate(GetType(EventHandler), f, GetType(frmMain).GetMethod("frmMain_Load", JEDE)), EventHandler)
    Dim fertig As Boolean
    AddHandler f.Load, Sub()
                         Assert.True(AnwInstallation.installiereAnwendungUndSimulation())
                         initFrmMain.initSprachen(Teil(Of ButtonItem)(f, "bi_sprachen"), f)
                         f.AktuellerModus = frmMain.enModusStatus.Modus_Normale_Rezeptverwaltung
                         Dim editor As CtrlRecipeEditor = Teil(Of CtrlRecipeEditor)(f, "my_rezept_editor")
                         Dim export As AnwECSExport = Teil(Of AnwECSExport)(f, "m_DORDANOR_Export")
                         editor.initControl(AnwECSRegistry.Sprachkuerzel, export, f, False)
                         Assert.Equal(AnwRezeptverwaltung.enFillRezeptverwaltung.OK, AnwRezeptverwaltung.leseAnlagenUndRezepteEin(export, False, True, editor, Nothing, Nothing))
                         GetType(frmMain).GetField("m_OPCConnectionKeeper", JEDE).SetValue(f, New ECS2000.OPCConnectionKeeper.OPCConnect)
                         f.aktualisiereStatus(AnwECSRegistry.enAnwStatus.waitingForInput, True, False, Nothing)
                         fertig = True
                       End Sub
    f.Show()
    Application.DoEvents()
    Assert.True(fertig)
    Return f
  End Function

  Private Shared Function Editor(ByVal f As frmMain) As CtrlRecipeEditor
    Return Teil(Of CtrlRecipeEditor)(f, "my_rezept_editor")
  End Function

  ' A new recipe of the first group with one step, saved under the given name; returns its file.
  Private Shared Function Gespeichert(ByVal f As frmMain, ByVal name As String) As String
    Klicke(f, "bi_neues_rezept")
    Alle(Of RadioButton)(Editor(f)).First(Function(rb) rb.Text = "Prog.-Editor").PerformClick()
    EditorHost.Ctl(Of Button)(Editor(f), "bt_schritt_einfuegen").PerformClick()
    EditorHost.Ctl(Of Control)(Editor(f), "tb_rezeptbezeichnung").Text = name
    Klicke(f, "bi_rezept_speichern")
    Return EditorHost.Ctl(Of Control)(Editor(f), "tb_rezept_dateiname").Text
  End Function

  <Fact> Public Sub StartStopsAtTheMissingDongleAndCloses()
    m_wache.Start()
    Dim f As New frmMain
    m_formen.Add(f)
    f.Show()
    Application.DoEvents()
    Assert.Contains(m_meldungen, Function(m) m.Contains("Dongle"))
    Assert.False(f.Visible)
  End Sub

  <Fact> Public Sub RecipeIsClosedAfterTheQuestion()
    Dim f As frmMain = Starte()
    Klicke(f, "bi_neues_rezept")
    Assert.Equal(AnwECSRegistry.enAnwStatus.editiertesRezept, f.AktuellerAnwStatus)
    Klicke(f, "bi_rezept_schliessen")
    Assert.Single(m_meldungen)
    Assert.Equal(AnwECSRegistry.enAnwStatus.AnwStatus_UnsicherOderKeinRezept, f.AktuellerAnwStatus)
  End Sub

  ' Saved, saved as (right after the first save of the new recipe), reassigned and saved again,
  ' then copied and the copy deleted, each command in a status in which the ribbon offers it.
  <Fact> Public Sub RecipeIsSavedCopiedReassignedAndDeleted()
    Dim f As frmMain = Starte()
    Dim datei As String = Gespeichert(f, "RV")
    Klicke(f, "bi_rezept_speichern_unter")
    Dim unter As String = EditorHost.Ctl(Of Control)(Editor(f), "tb_rezept_dateiname").Text
    Assert.True(File.Exists(datei) AndAlso File.Exists(unter) AndAlso unter <> datei)
    Klicke(f, "bi_geraetezuordnung")
    Klicke(f, "bi_rezept_speichern")
    Klicke(f, "bi_rezept_kopieren")
    Dim kopie As String = EditorHost.Ctl(Of Control)(Editor(f), "tb_rezept_dateiname").Text
    Assert.NotEqual(unter, kopie)
    Assert.True(File.Exists(kopie))
    Klicke(f, "bi_rezept_loeschen")
    Assert.False(File.Exists(kopie))
    Assert.Equal({"DlgNeuesRezept", "DlgVfsAuswahl", "DlgRezeptSpeichern", "DlgGeraetezuordnung", "DlgRezeptKopieren"}, Dialoge())
  End Sub

  <Fact> Public Sub RecipeIsLoadedThroughTheGroupSearchAndSentReceivedAndListed()
    Dim f As frmMain = Starte()
    Dim datei As String = Gespeichert(f, "RV")
    Klicke(f, "bi_rezept_schliessen")
    m_dialog = Sub(d)
                 If TypeOf d Is DlgRezeptGruppenSuche Then
                   Klicke(EditorHost.Ctl(Of Control)(d, "my_RecipeGroupSelection"), "bi_filter_aufheben")
                   Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = CType(EditorHost.Ctl(Of Control)(d, "my_flexGroupControl"), BralaRen.ProgramManager.CtrlRecipeGroupSelection.FlexGroupControl).Grid
                   Dim zeile As C1.Win.C1FlexGrid.Row = grid.Rows.Cast(Of C1.Win.C1FlexGrid.Row)().First(Function(r) "RV".Equals(r(3)))
                   zeile.Selected = True
                   grid.Select(zeile.Index, 3)
                 End If
                 Bestaetige(d)
               End Sub
    Klicke(f, "bi_rezept_laden")
    Assert.Equal(datei, EditorHost.Ctl(Of Control)(Editor(f), "tb_rezept_dateiname").Text)
    Klicke(f, "bi_rezept_download_senden")
    Klicke(f, "bi_rezept_upload_empfangen")
    Klicke(f, "bi_geräteprogrammliste")
    Assert.Single(m_meldungen)
    Assert.Equal({"DlgRezeptGruppenSuche", "DlgRezeptDownload", "DlgRezeptUpload", "DlgRezeptUpload"}, Dialoge().Skip(2))
  End Sub

  <Fact> Public Sub MaterialsAndRecipesAreBackedUpAndRestored()
    Dim f As frmMain = Starte()
    Dim datei As String = Gespeichert(f, "RV")
    Dim werkstoffe As String = Path.Combine(m_sBasis, "w.xml"), sicherung As String = Ordner("S")
    m_dialog = Sub(d) Waehle(d, werkstoffe)
    Klicke(f, "bi_werkstoffe_sichern")
    Klicke(f, "bi_werkstoffe_wiederherstellen")
    m_dialog = Sub(d) Waehle(d, sicherung)
    Klicke(f, "bi_rezepte_sichern")
    Assert.Equal(sicherung, Einstellung("Sicherungspfad"))
    File.Delete(datei)
    m_dialog = Sub(d) If TypeOf d Is DlgRezeptWiederherstellen Then Bestaetige(d) Else Waehle(d, Directory.GetFiles(sicherung).Single())
    Klicke(f, "bi_rezepte_wiederherstellen")
    Assert.True(File.Exists(datei))
    m_dialog = Sub(d) d.Close()
    Klicke(f, "bi_werkstoffDB")
    Assert.Equal("DlgWerkstoffe", Dialoge().Last())
    Assert.Equal(3, m_meldungen.Count)
    Assert.DoesNotContain(m_meldungen, Function(m) m.Contains("nicht") OrElse m.Contains("not"))
    ' A material database that cannot be copied into its folder (gone since it was set) is not
    ' reported as restored.
    AnwECSRegistry.PfadRezeptverwaltung = Ordner("G")
    Directory.Delete(AnwECSRegistry.PfadRezeptverwaltung)
    m_dialog = Sub(d) Waehle(d, werkstoffe)
    Klicke(f, "bi_werkstoffe_wiederherstellen")
    Assert.Equal(4, m_meldungen.Count)
    Assert.NotEqual(m_meldungen(1), m_meldungen(3))
  End Sub

  <Fact> Public Sub WorkingFolderIsChangedAndEcsRecipesImported()
    Dim f As frmMain = Starte()
    Gespeichert(f, "RV")
    Dim neu As String = Ordner("N")
    m_dialog = Sub(d) Waehle(d, neu)
    Klicke(f, "bi_arbeitsverzeichnis_aendern")
    Assert.Equal(neu, AnwECSRegistry.PfadRezeptverwaltung)
    Assert.True(File.Exists(Path.Combine(neu, XMLMaterial.StandardDateiname)))
    Dim export As AnwECSExport = Teil(Of AnwECSExport)(f, "m_DORDANOR_Export")
    Assert.Empty(export.Rezepte)
    m_dialog = Sub(d)
                 EditorHost.Ctl(Of Control)(d, "tb_durchsuchen").Text = m_sBasis
                 Rufe(d, "bt_importieren_starten_Click", Nothing, Nothing)
                 Warte(Function() Teil(Of Boolean)(d, "m_ist_Rezepte_importieren_fertig"), 30)
                 Rufe(d, "pag_result_FinishButtonClick", Nothing, Nothing)
               End Sub
    Klicke(f, "bi_ecs2000_rezepte_importieren")
    Assert.Equal("DlgECSRezeptImport", Dialoge().Last())
  End Sub

  ' Printed to the CUPS queue ECS_Datei (the default here), which writes to /dev/null.
  <Fact> Public Sub RecipeIsPrintedAndPreviewed()
    Dim f As frmMain = Starte()
    Gespeichert(f, "RV")
    m_dialog = Sub(d)
                 If d.Text = "Print" Then Alle(Of Button)(d).First(Function(b) b.Text = "OK").PerformClick() Else d.Close()
               End Sub
    Klicke(f, "bi_drucken")
    Assert.True(Teil(Of HlpRezeptDrucken)(Editor(f), "pd_rezept").Seitenanzahl > 0)
    Klicke(f, "bi_seitenvorschau_drucken")
    Assert.Equal({"DialogForm", "PrintPreviewDialog"}, Dialoge().Skip(2))
  End Sub

  <Fact> Public Sub ModeSwitchesToOfflineDiffusionAndIsStored()
    Dim f As frmMain = Starte()
    Klicke(f, "rb_modus_offlinediffusion")
    Assert.Equal(frmMain.enModusStatus.Modus_Offline_Diffusion, f.AktuellerModus)
    Assert.True(Editor(f).OfflineSimulationsmodus)
    Assert.Equal(CByte(frmMain.enModusStatus.Modus_Offline_Diffusion), Einstellung("aktuellerModus"))
  End Sub

  ' A new carburising recipe stays new while its head data are edited: a new part diameter, then
  ' Save asks for number and name, and the file gets the time of its first save as Created.
  <Fact> Public Sub NewCarburisingRecipeWithANewDiameterIsSavedAsNew()
    Dim f As frmMain = Starte()
    Klicke(f, "rb_modus_offlinediffusion")
    Klicke(f, "bi_neues_rezept")
    m_dialog = Sub(d)
                 If TypeOf d Is DlgWerkstoffdurchmesser Then
                   EditorHost.Ctl(Of TextBox)(d, "tb_nenndurchmesser").Text = "40"
                   EditorHost.Klicke(d, "bt_werkstoffdurchmesser_berechnen")
                 End If
                 If TypeOf d Is DlgRezeptSpeichern Then EditorHost.Ctl(Of Control)(d, "tb_rezeptname").Text = "RV"
                 Bestaetige(d)
               End Sub
    Alle(Of RadioButton)(Editor(f)).First(Function(rb) rb.Text = "Prog.-Kopf").PerformClick()
    EditorHost.Klicke(Editor(f), "bt_werkstoffdurchmesser_berechnen")
    Klicke(f, "bi_rezept_speichern")
    Assert.Equal({"DlgNeuesRezept", "DlgWerkstoffdurchmesser", "DlgRezeptSpeichern"}, Dialoge())
    Dim rezept As New AnwRezept
    Assert.True(rezept.laden(EditorHost.Ctl(Of Control)(Editor(f), "tb_rezept_dateiname").Text))
    Assert.Equal(Date.Today, rezept.RezeptErstellt.Date)
  End Sub

  ' The recipes are read again from the working folder: a file taken out is gone, put back it shows.
  <Fact> Public Sub DataAreReorganised()
    Dim f As frmMain = Starte()
    Dim datei As String = Gespeichert(f, "RV"), weg As String = Path.Combine(m_sBasis, "weg.xml")
    Dim export As AnwECSExport = Teil(Of AnwECSExport)(f, "m_DORDANOR_Export")
    File.Move(datei, weg)
    Klicke(f, "bi_daten_reorganisieren")
    Assert.DoesNotContain(export.Rezepte, Function(r) r.Rezeptname = "RV")
    File.Move(weg, datei)
    Klicke(f, "bi_daten_reorganisieren")
    Assert.Contains(export.Rezepte, Function(r) r.Rezeptname = "RV")
    Assert.Equal(2, m_meldungen.Count)
  End Sub

  <Fact> Public Sub LogoutLocksTheRibbonAndLoginOpensIt()
    Dim f As frmMain = Starte()
    Klicke(f, "bi_user_logout")
    Assert.False(Teil(Of RibbonPanel)(f, "RibbonPanel1").Enabled)
    Assert.True(Teil(Of ButtonItem)(f, "bi_user_login").Visible)
    Klicke(f, "bi_user_login")
    Assert.True(Teil(Of RibbonPanel)(f, "RibbonPanel1").Enabled)
  End Sub

  <Fact> Public Sub ColourSchemeIsSetAndStored()
    Dim f As frmMain = Starte()
    Klicke(f, "bi_farbschema_silber")
    Assert.Equal(Rendering.eOffice2007ColorScheme.Silver, Teil(Of RibbonControl)(f, "rib_ctrl").Office2007ColorTable)
    Assert.Equal(CByte(Rendering.eOffice2007ColorScheme.Silver), Einstellung("Farbschema"))
  End Sub

  <Fact> Public Sub LanguageIsSwitched()
    Dim f As frmMain = Starte()
    Dim sprachen As ItemCollection(Of BaseItem) = Teil(Of ButtonItem)(f, "bi_sprachen").SubItems
    Dim alt As BaseItem = sprachen.First(Function(i) CType(i.Tag, XMLLanguages.ICSprache).ECSKuerzel = AnwECSRegistry.Sprachkuerzel)
    Dim onUserClick As MethodInfo = GetType(BaseItem).GetMethod("OnUserClick", JEDE)
    onUserClick.Invoke(sprachen.First(Function(i) i IsNot alt), {Nothing})
    Assert.NotEqual(CType(alt.Tag, XMLLanguages.ICSprache).ECSKuerzel, AnwECSRegistry.Sprachkuerzel)
    Assert.Equal(Threading.Thread.CurrentThread.CurrentUICulture.Name, Einstellung("aktuelleUICulture"))
    onUserClick.Invoke(alt, {Nothing})
  End Sub

  <Fact> Public Sub PrintChoiceIsStored()
    Dim f As frmMain = Starte()
    Dim vorher As Boolean = CBool(Einstellung("Drucken_Graph"))
    Klicke(f, "cb_drucken_graphen")
    Assert.Equal(Not vorher, CBool(Einstellung("Drucken_Graph")))
  End Sub

  ' Mono runs a document only when it is executable itself (it does not reach xdg-open), so the help
  ' folder points at the test's folder, where the English help document records that it was opened.
  <Fact> Public Sub HelpDocumentIsOpened()
    Dim f As frmMain = Starte()
    Dim config As New ECS2000.Config.CLS_File
    Dim alt As String = config.StrValue("system.path.help", "")
    Dim dokument As String = Path.Combine(m_sBasis, "ECS Programm-Manager_eng.xps"), geoeffnet As String = dokument & ".log"
    config.StrValue("system.path.help", "") = m_sBasis
    Try
      File.WriteAllText(dokument, "#!/bin/sh" & vbLf & "echo ""$0"" >""$0.log""" & vbLf)
      Process.Start("chmod", "+x """ & dokument & """").WaitForExit()
      Klicke(f, "bi_hilfe_sub")
      Warte(Function() File.Exists(geoeffnet) AndAlso New FileInfo(geoeffnet).Length > 0, 30)
    Finally
      config.StrValue("system.path.help", "") = alt
      config.Clear()
    End Try
    Assert.Equal(dokument, File.ReadAllText(geoeffnet).TrimEnd())
  End Sub

  <Fact> Public Sub HotlineAndInfoAreShown()
    Dim f As frmMain = Starte()
    Klicke(f, "bi_hotline")
    Klicke(f, "bi_info")
    Assert.Equal({"DlgHotline", "DlgInfo"}, Dialoge())
    ' What the info and the titles read when RallaVo is the program started (My.Application.Info).
    Dim info As New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(GetType(frmMain).Assembly)
    Assert.Equal({"ELDETIX Elektronik GmbH", "Programm-Manager"}, {info.CompanyName, info.ProductName})
  End Sub

  <Fact> Public Sub ClosingAsksAndLogsOut()
    Dim f As frmMain = Starte()
    m_antwort = DialogResult.No
    Dim e As New FormClosingEventArgs(CloseReason.UserClosing, False)
    Rufe(f, "frmMain_FormClosing", f, e)
    Assert.True(e.Cancel)
    m_antwort = DialogResult.Yes
    e = New FormClosingEventArgs(CloseReason.UserClosing, False)
    Rufe(f, "frmMain_FormClosing", f, e)
    Assert.False(e.Cancel)
    Assert.False(New CalleBex.cLoginLevelClass().UserLoggedIn)
  End Sub

End Class
