Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.CtrlRecipeEditor

' A host form for the recipe editor tests: it places the CtrlRecipeEditor on itself and joins it
' as the programs' main forms do (installation, initControl, then the plant and recipes read
' through AnwRezeptverwaltung), on the sample plant of the ECS 2000 host set-up.
Public Class EditorHost
  Inherits Form
  Implements InfRezeptEditorEvents

  Public ReadOnly Editor As New CtrlRecipeEditor
  Public ReadOnly Export As New AnwECSExport
  Public Status As AnwECSRegistry.enAnwStatus
  Public RezeptNo As String, RezeptName As String
  Public LoginLevel As Integer = 100
  ' The message boxes the jobs showed (caption: text); each is answered with MeldungsAntwort,
  ' or OK where the box has no such button.
  Public ReadOnly Meldungen As New List(Of String)
  Public MeldungsAntwort As DialogResult = DialogResult.Yes
  ' Answers every other dialog a job opens (once each): sets its fields and clicks its button.
  Public DialogAntwort As Action(Of Form)
  Private ReadOnly m_beantwortet As New HashSet(Of Form), m_gesehen As New HashSet(Of Form)
  Private WithEvents m_wache As New Timer With {.Interval = 100}

  Private m_offline As Boolean

  ' Shows the form; its Load joins the editor, as the programs' Load does.
  Public Sub New(Optional ByVal offline As Boolean = False)
    SampleHost.Install()
    m_offline = offline
    Width = 1200 : Height = 900
    Editor.Dock = DockStyle.Fill
    Controls.Add(Editor)
    Show()
  End Sub

  Private Sub EditorHost_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
    AnwInstallation.installiereAnwendungUndSimulation()
    Editor.OfflineSimulationsmodus = m_offline
    Editor.initControl(AnwECSRegistry.Sprachkuerzel, Export, Me, False)
    Dim result As AnwRezeptverwaltung.enFillRezeptverwaltung = AnwRezeptverwaltung.leseAnlagenUndRezepteEin(Export, m_offline, True, Editor, Nothing, Nothing)
    If result <> AnwRezeptverwaltung.enFillRezeptverwaltung.OK Then Throw New InvalidOperationException("leseAnlagenUndRezepteEin: " & result.ToString)
    m_wache.Start()
  End Sub

  Private Sub m_wache_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_wache.Tick
    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
      If f.Visible AndAlso f IsNot Me Then m_gesehen.Add(f)
      If Not Beantworte(f, MeldungsAntwort, Meldungen) AndAlso f.Visible AndAlso f IsNot Me AndAlso DialogAntwort IsNot Nothing AndAlso m_beantwortet.Add(f) Then
        ' Answered outside this tick, so that the boxes the answer opens are answered too.
        BeginInvoke(New Action(Sub() DialogAntwort(f)))
      End If
    Next
  End Sub

  ' Closed or disposed, the host answers no more boxes (a later test's are its own) and disposes the
  ' boxes and dialogs it saw, which the finalizer could not take from their owners.
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      m_wache.Dispose()
      For Each f As Form In m_gesehen
        f.Dispose()
      Next
    End If
    MyBase.Dispose(disposing)
  End Sub

  Friend Shared Function Knoepfe(ByVal c As Control) As List(Of Button)
    Dim liste As New List(Of Button)
    For Each k As Control In c.Controls
      If TypeOf k Is Button AndAlso k.Visible Then liste.Add(DirectCast(k, Button)) Else liste.AddRange(Knoepfe(k))
    Next
    Return liste
  End Function

  ' A message box that f shows: its caption and text are noted in texte, and it is answered with
  ' antwort, or with its first button where it has no such button.
  Friend Shared Function Beantworte(ByVal f As Form, ByVal antwort As DialogResult, ByVal texte As List(Of String)) As Boolean
    If Not f.Visible OrElse Not (TypeOf f Is MyMsgBox OrElse f.GetType().Name = "MessageBoxForm") Then Return False
    Dim feld As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
    Dim lb() As Control = f.Controls.Find("lb_text", True)
    texte.Add(f.Text & ": " & If(feld IsNot Nothing, CStr(feld.GetValue(f)), If(lb.Length > 0, lb(0).Text, "")))
    Dim liste As List(Of Button) = Knoepfe(f)
    Dim knopf As Button = If(liste.FirstOrDefault(Function(b) b.DialogResult = antwort OrElse b.Text = antwort.ToString), liste.FirstOrDefault())
    If knopf IsNot Nothing Then knopf.PerformClick()
    Return True
  End Function

  ' A control of the editor (or of a dialog) by its designer name.
  Public Shared Function Ctl(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
    Return DirectCast(parent.Controls.Find(name, True)(0), T)
  End Function

  Public Shared Sub Klicke(ByVal parent As Control, ByVal name As String)
    Ctl(Of Button)(parent, name).PerformClick()
    Application.DoEvents()
  End Sub

  ' Opens a tab of the editor as a user does, through its tab strip.
  Public Sub Reiter(ByVal text As String)
    Alle(Of RadioButton)(Editor).First(Function(rb) rb.Text = text).PerformClick()
    Application.DoEvents()
  End Sub

  Public Sub aktualisiereStatus(ByVal status As AnwECSRegistry.enAnwStatus, ByVal RezeptDatenWurdenGeaendert As Boolean, ByRef p_recipe As AnwRezept) Implements InfRezeptEditorEvents.aktualisiereStatus
    Me.Status = status
  End Sub

  Public Sub updateStatuslleiste(ByVal rezept_no As String, ByVal rezept_name As String) Implements InfRezeptEditorEvents.updateStatuslleiste
    RezeptNo = rezept_no : RezeptName = rezept_name
  End Sub

  Public ReadOnly Property UserLoginLevel() As Integer Implements InfRezeptEditorEvents.UserLoginLevel
    Get
      Return LoginLevel
    End Get
  End Property

End Class
