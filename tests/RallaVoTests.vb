Imports System.IO
Imports System.Reflection
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports DevComponents.DotNetBar
Imports RallaVo
Imports Xunit

' 002 RallaVo, the program manager: its start up to the licence check, then its ribbon commands on
' frmMain as the program builds it, from the state a granted licence leaves (mode chosen, editor
' initialised, units read), with working folders of the test's own.
Public Class RallaVoTests
  Implements IDisposable

  Private Const NP As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
  Private ReadOnly m_sBasis As String = Path.Combine(Path.GetTempPath(), "rv_" & Guid.NewGuid().ToString("N"))
  Private ReadOnly m_sAltRezepte As String, m_sAltSimulation As String
  ' The message boxes the jobs showed (caption: text), each answered with m_antwort or else OK.
  Private ReadOnly m_meldungen As New List(Of String)
  Private m_antwort As DialogResult = DialogResult.Yes
  Private WithEvents m_wache As New Timer With {.Interval = 100}

  Public Sub New()
    SampleHost.Install()
    m_sAltRezepte = AnwECSRegistry.PfadRezeptverwaltung
    m_sAltSimulation = AnwECSRegistry.PfadDiffSiumulation
    AnwECSRegistry.PfadRezeptverwaltung = Directory.CreateDirectory(Path.Combine(m_sBasis, "1002")).FullName
    AnwECSRegistry.PfadDiffSiumulation = Directory.CreateDirectory(Path.Combine(m_sBasis, "1003")).FullName
    Call New CalleBex.cLoginLevelClass().Login()
    m_wache.Start()
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    m_wache.Stop()
    AnwECSRegistry.PfadRezeptverwaltung = m_sAltRezepte
    AnwECSRegistry.PfadDiffSiumulation = m_sAltSimulation
    Directory.Delete(m_sBasis, True)
  End Sub

  Private Sub m_wache_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_wache.Tick
    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
      If f.Visible AndAlso (TypeOf f Is MyMsgBox OrElse f.GetType().Name = "MessageBoxForm") Then
        Dim feld As FieldInfo = f.GetType().GetField("msgbox_text", NP)
        Dim lb() As Control = f.Controls.Find("lb_text", True)
        m_meldungen.Add(f.Text & ": " & If(feld IsNot Nothing, CStr(feld.GetValue(f)), If(lb.Length > 0, lb(0).Text, "")))
        Dim alle As List(Of Button) = Knoepfe(f)
        Dim knopf As Button = If(alle.FirstOrDefault(Function(b) b.DialogResult = m_antwort), alle.FirstOrDefault())
        If knopf IsNot Nothing Then knopf.PerformClick()
      End If
    Next
  End Sub

  Private Shared Function Knoepfe(ByVal c As Control) As List(Of Button)
    Dim liste As New List(Of Button)
    For Each k As Control In c.Controls
      If TypeOf k Is Button AndAlso k.Visible Then liste.Add(DirectCast(k, Button)) Else liste.AddRange(Knoepfe(k))
    Next
    Return liste
  End Function

  Private Shared Function Feld(Of T)(ByVal f As frmMain, ByVal name As String) As T
    Dim p As PropertyInfo = GetType(frmMain).GetProperty(name, NP)
    If p IsNot Nothing Then Return DirectCast(p.GetValue(f), T)
    Return DirectCast(GetType(frmMain).GetField(name, NP).GetValue(f), T)
  End Function

  Private Shared Function Rufe(ByVal f As frmMain, ByVal name As String, ByVal ParamArray args() As Object) As Object
    Return GetType(frmMain).GetMethod(name, NP).Invoke(f, args)
  End Function

  ' Answers the next modal dialog of type T that a job opens.
  Private Shared Sub Antworte(Of T As Form)(ByVal antwort As Action(Of T))
    Dim timer As New Timer With {.Interval = 100}
    AddHandler timer.Tick, Sub()
                             Dim dlg As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(d) d.Visible)
                             If dlg Is Nothing Then Return
                             timer.Stop()
                             antwort(dlg)
                           End Sub
    timer.Start()
  End Sub

  ' A setting of 002's own My.Settings.
  Private Shared Function Einstellung(ByVal name As String) As Object
    Dim t As Type = GetType(frmMain).Assembly.GetType("RallaVo.My.MySettings")
    Return t.GetProperty(name).GetValue(t.GetProperty("Default").GetValue(Nothing))
  End Function

  ' A user's click on a ribbon or quick bar item.
  Private Shared Sub Klicke(ByVal f As frmMain, ByVal name As String)
    GetType(BaseItem).GetMethod("OnUserClick", NP).Invoke(Feld(Of BaseItem)(f, name), {Nothing})
  End Sub

  ' frmMain as its constructor, Load past the licence check and Shown leave it.
  Private Shared Function Starte() As frmMain
    Dim f As New frmMain
    Assert.True(AnwInstallation.installiereAnwendungUndSimulation())
    initFrmMain.initSprachen(Feld(Of ButtonItem)(f, "bi_sprachen"), f)
    f.AktuellerModus = frmMain.enModusStatus.Modus_Normale_Rezeptverwaltung
    Dim editor As CtrlRecipeEditor = Feld(Of CtrlRecipeEditor)(f, "my_rezept_editor")
    Dim export As AnwECSExport = Feld(Of AnwECSExport)(f, "m_DORDANOR_Export")
    editor.initControl(AnwECSRegistry.Sprachkuerzel, export, f, False)
    Assert.Equal(AnwRezeptverwaltung.enFillRezeptverwaltung.OK, AnwRezeptverwaltung.leseAnlagenUndRezepteEin(export, False, True, editor, Nothing, Nothing))
    GetType(frmMain).GetField("m_OPCConnectionKeeper", NP).SetValue(f, New ECS2000.OPCConnectionKeeper.OPCConnect)
    f.aktualisiereStatus(AnwECSRegistry.enAnwStatus.waitingForInput, True, False, Nothing)
    Assert.True(CBool(Rufe(f, "initDORDANORLogin")))
    Return f
  End Function

  <Fact> Public Sub StartStopsAtTheMissingDongleAndCloses()
    Dim f As New frmMain
    f.Show()
    Application.DoEvents()
    Assert.Contains(m_meldungen, Function(m) m.Contains("Dongle"))
    Assert.False(f.Visible)
  End Sub

  Private Shared Sub NeuesRezept(ByVal f As frmMain)
    Antworte(Of DlgNeuesRezept)(Sub(d) CType(d.Controls.Find("OK_Button", True)(0), Button).PerformClick())
    Klicke(f, "bi_neues_rezept")
  End Sub

  <Fact> Public Sub NewRecipeIsStartedForTheChosenGroup()
    Dim f As frmMain = Starte()
    NeuesRezept(f)
    Assert.Equal(AnwECSRegistry.enAnwStatus.editiertesRezept, f.AktuellerAnwStatus)
  End Sub

  <Fact> Public Sub RecipeIsClosedAfterTheQuestion()
    Dim f As frmMain = Starte()
    NeuesRezept(f)
    Klicke(f, "bi_rezept_schliessen")
    Assert.Single(m_meldungen)
    Assert.Equal(AnwECSRegistry.enAnwStatus.AnwStatus_UnsicherOderKeinRezept, f.AktuellerAnwStatus)
  End Sub

  <Fact> Public Sub ModeSwitchesToOfflineDiffusionAndIsStored()
    Dim f As frmMain = Starte()
    Klicke(f, "rb_modus_offlinediffusion")
    Assert.Equal(frmMain.enModusStatus.Modus_Offline_Diffusion, f.AktuellerModus)
    Assert.True(Feld(Of CtrlRecipeEditor)(f, "my_rezept_editor").OfflineSimulationsmodus)
    Assert.Equal(CByte(2), Einstellung("aktuellerModus"))
  End Sub

  <Fact> Public Sub DataAreReorganised()
    Dim f As frmMain = Starte()
    Klicke(f, "bi_daten_reorganisieren")
    Assert.Equal(1, m_meldungen.Count)
  End Sub

  <Fact> Public Sub LogoutLocksTheRibbonAndLoginOpensIt()
    Dim f As frmMain = Starte()
    Klicke(f, "bi_user_logout")
    Assert.False(Feld(Of RibbonPanel)(f, "RibbonPanel1").Enabled)
    Assert.True(Feld(Of ButtonItem)(f, "bi_user_login").Visible)
    Klicke(f, "bi_user_login")
    Assert.True(Feld(Of RibbonPanel)(f, "RibbonPanel1").Enabled)
  End Sub

  <Fact> Public Sub ColourSchemeIsSetAndStored()
    Dim f As frmMain = Starte()
    Klicke(f, "bi_farbschema_silber")
    Assert.Equal(Rendering.eOffice2007ColorScheme.Silver, Feld(Of RibbonControl)(f, "rib_ctrl").Office2007ColorTable)
    Assert.Equal(CByte(Rendering.eOffice2007ColorScheme.Silver), Einstellung("Farbschema"))
  End Sub

  <Fact> Public Sub LanguageIsSwitched()
    Dim f As frmMain = Starte()
    Dim sprachen As ItemCollection(Of BaseItem) = Feld(Of ButtonItem)(f, "bi_sprachen").SubItems
    Dim alt As BaseItem = sprachen.First(Function(i) CType(i.Tag, XMLLanguages.ICSprache).ECSKuerzel = AnwECSRegistry.Sprachkuerzel)
    Dim onUserClick As MethodInfo = GetType(BaseItem).GetMethod("OnUserClick", NP)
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

  <Fact> Public Sub HotlineAndInfoAreShown()
    Dim f As frmMain = Starte()
    Antworte(Of DlgHotline)(Sub(d) d.Close())
    Klicke(f, "bi_hotline")
    Antworte(Of DlgInfo)(Sub(d) d.Close())
    Klicke(f, "bi_info")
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
