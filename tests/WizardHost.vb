Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports BralaRen.ProgramManager.ProgramManagerCommon

' What the tests of the two download wizards (LorviRex, SeldaTix) share: their start with a
' unit on the command line, their own members, their message boxes, and a recipe of unit 1.
Friend Module WizardHost
  Private Const JEDE As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
  ' The timers of Meldungen and Antworte, until Beende stops them at the end of the test.
  Private ReadOnly s_timer As New List(Of Timer)

  Public Sub Beende()
    s_timer.ForEach(Sub(t) t.Dispose())
    s_timer.Clear()
  End Sub

  ' The program's main form, shown after its command line (unit 1, or einheit) is set as
  ' My.Application of its assembly hands it on.
  Public Function Starte(Of T As {Form, New})(Optional ByVal einheit As Integer = 1) As T
    SampleHost.Install()
    Befehlszeile(Of T)("-unitno=" & einheit, "-unitname=Ofen " & einheit)
    Dim f As New T
    f.Show()
    Return f
  End Function

  ' The command line that My.Application of the program's assembly hands on.
  Public Sub Befehlszeile(Of T As Form)(ByVal ParamArray argumente() As String)
    Dim app As Object = GetType(T).Assembly.GetType(GetType(T).Namespace & ".My.MyProject").GetProperty("Application", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
    GetType(ConsoleApplicationBase).GetProperty("InternalCommandLine", JEDE).SetValue(app, New ReadOnlyCollection(Of String)(argumente))
  End Sub

  ' A field, control or property of the form, whatever its access.
  Public Function Teil(Of T)(ByVal o As Object, ByVal name As String) As T
    Dim p As PropertyInfo = o.GetType().GetProperty(name, JEDE)
    Return DirectCast(If(p IsNot Nothing, p.GetValue(o), o.GetType().GetField(name, JEDE).GetValue(o)), T)
  End Function

  Public Function Rufe(ByVal o As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
    Return o.GetType().GetMethod(name, JEDE).Invoke(o, args)
  End Function

  ' Pumps the messages (timers, the transfer tool's ticks) until done.
  Public Sub Warte(ByVal done As Func(Of Boolean), Optional ByVal sekunden As Integer = 60)
    Dim bis As Date = Now.AddSeconds(sekunden)
    Do Until done()
      Assert.True(Now < bis, "timed out")
      Application.DoEvents()
      Threading.Thread.Sleep(10)
    Loop
  End Sub

  ' The wizard's own buttons (Next, Finish, Cancel), found by their text.
  Public Sub Klicke(ByVal wiz As Control, ByVal text As String)
    Dim knopf As Button = Alle(Of Button)(wiz).First(Function(b) b.Text = text)
    Assert.True(knopf.Enabled, text)
    knopf.PerformClick()
  End Sub

  Public Function Alle(Of T As Control)(ByVal c As Control) As List(Of T)
    Dim liste As New List(Of T)
    For Each k As Control In c.Controls
      If TypeOf k Is T Then liste.Add(DirectCast(k, T))
      liste.AddRange(Alle(Of T)(k))
    Next
    Return liste
  End Function

  ' Answers each message box the job shows with antwort (or its first button) and notes its text.
  Public Function Meldungen(ByVal antwort As DialogResult) As List(Of String)
    Dim texte As New List(Of String)
    Dim timer As New Timer With {.Interval = 100}
    s_timer.Add(timer)
    AddHandler timer.Tick, Sub()
                             For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                               EditorHost.Beantworte(f, antwort, texte)
                             Next
                           End Sub
    timer.Start()
    Return texte
  End Function

  ' Answers the next modal dialog of type T the job opens, from a timer.
  Public Sub Antworte(Of T As Form)(ByVal antwort As Action(Of T))
    Dim timer As New Timer With {.Interval = 100}
    s_timer.Add(timer)
    AddHandler timer.Tick, Sub()
                             Dim dlg As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                             If dlg IsNot Nothing Then timer.Stop() : antwort(dlg)
                           End Sub
    timer.Start()
  End Sub

  ' A recipe of group "Ofengruppe 1" (or of unit einheit's group, its segment in process step
  ' schritt) in the recipe store, imported from an ECS 2000 recipe (a zip of ADO-XML record sets)
  ' as the program manager imports one; returns its file.
  Public Function NeuesRezept(ByVal name As String, Optional ByVal einheit As Integer = 1, Optional ByVal schritt As Integer = 1) As String
    Dim ordner As String = Path.Combine(Path.GetTempPath(), "wiz_" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(ordner)
    Dim teile As Dictionary(Of String, String) = CommonTests.RezeptTeile(name, "<z:row SegNo='1' ProcstepNo='" & schritt & "' Time='3600' S1='930'/>")
    teile("CIN") = "<z:row UnitNo='" & einheit & "' UnitLabel='Ofen " & einheit & "' GroupName='Ofengruppe " & einheit & "'/>"
    teile("VDS") = If(schritt = 2, "<z:row SegNo='1' T1='1'/>", "") : teile("VLO") = ""
    CommonTests.PackeRez(Path.Combine(ordner, name & ".REZ"), name, teile)
    Dim export As New AnwECSExport
    Dim ergebnisse As New List(Of HlpBooleanInfo)
    Dim anzahl As Integer, fertig As Boolean
    Assert.True(AnwRezeptverwaltung.importiereECS2000Rezepte(ordner, False, anzahl, ergebnisse, "ENG", export, fertig, Nothing))
    Directory.Delete(ordner, True)
    Assert.True(Assert.Single(ergebnisse).Wert)
    Return Assert.Single(export.Rezepte).Dateiname
  End Function
End Module
