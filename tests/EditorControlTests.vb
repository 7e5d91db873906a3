Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports Xunit

' 003 CtrlRecipeEditor on a host form as the programs join it: texts, new recipes, program
' editing through the step dialogs, and the recipe jobs on the sample plant (standard recipes)
' and in the offline simulation mode (carburising recipes).
Public Class EditorControlTests

  Private Shared Function Zelle(ByVal host As EditorHost, ByVal r As Integer, ByVal c As Integer) As String
    Return If(EditorHost.Ctl(Of ProgrammFlexGrid)(host.Editor, "fg_programm").Rows(r)(c), "").ToString()
  End Function

  Private Shared Sub Waehle(ByVal f As Form, ByVal text As String)
    Dim lb As ListBox = EditorHost.Ctl(Of ListBox)(f, "lbo_verfahrensschritte")
    lb.SelectedIndex = lb.Items.Cast(Of Object)().ToList().FindIndex(Function(o) o.ToString() = text)
  End Sub

  ' A carburising recipe with the steps Init, Heizen - Aufkohlen (930 °C) and Aufkohlen (2 h),
  ' each step filled through its flow-chart dialogs.
  Friend Shared Function Aufkohlrezept(ByVal dialoge As List(Of String)) As EditorHost
    Dim host As New EditorHost(True)
    Dim schritte As New Queue(Of String)({"Heizen - Aufkohlen", "Aufkohlen"})
    host.DialogAntwort = Sub(f)
                           dialoge.Add(f.GetType().Name)
                           If TypeOf f Is DlgTMSVerfahrensschrittAuswahl Then Waehle(f, schritte.Dequeue())
                           If TypeOf f Is DlgVfsGradientenOderTemperatur Then EditorHost.Ctl(Of MyNumericEdit)(f, "ii_temperatur_abschnittszeit").ValueDbl = 930
                           If TypeOf f Is DlgWerkstoffe Then EditorHost.Ctl(Of ListView)(f, "lv_werkstoffe").Items(0).Selected = True
                           If TypeOf f Is DlgVfsAbschnittszeit Then
                             EditorHost.Ctl(Of DevComponents.Editors.IntegerInput)(f, "ii_stunden").Value = 2
                             EditorHost.Ctl(Of DevComponents.Editors.IntegerInput)(f, "ii_minuten").Value = 0
                           End If
                           EditorHost.Klicke(f, "OK_Button")
                         End Sub
    host.Editor.rezept_neu()
    host.Reiter("Prog.-Kopf")
    EditorHost.Klicke(host.Editor, "bt_werkstoffDB")
    host.Reiter("Prog.-Editor")
    For i As Integer = 1 To 3
      EditorHost.Klicke(host.Editor, "bt_schritt_einfuegen")
    Next
    Return host
  End Function

  <Fact> Public Sub InitControlAndLanguageSwitchFillTextsGridsAndCharts()
    Dim host As EditorHost = Aufkohlrezept(New List(Of String))
    Try
      Assert.Equal("No.:", EditorHost.Ctl(Of Control)(host.Editor, "lb_rezept_no").Text)
      Assert.Equal("Aufkohlungsrezept", EditorHost.Ctl(Of Control)(host.Editor, "tb_rezepttyp").Text)
      host.Editor.initControlTexte(False, "DEU")
      Assert.Equal("Nr.:", EditorHost.Ctl(Of Control)(host.Editor, "lb_rezept_no").Text)
      Assert.Equal("Temperatur [°C]", EditorHost.Ctl(Of Steema.TeeChart.TChart)(host.Editor, "ch_prozessverlauf").Series(0).Title)
      Assert.NotEqual(0, EditorHost.Ctl(Of ComboBox)(host.Editor, "cob_graph").Items.Count)
      Assert.Empty(host.Meldungen)
    Finally
      host.Close()
    End Try
  End Sub

  <Fact> Public Sub NewRecipeStartsTheGridWithTheInputOfItsType()
    Dim host As New EditorHost()
    Dim aufkohlen_waehlbar As Boolean = True
    host.DialogAntwort = Sub(f)
                           aufkohlen_waehlbar = EditorHost.Ctl(Of RadioButton)(f, "rb_aufkohlkonfig").Enabled
                           EditorHost.Klicke(f, "OK_Button")
                         End Sub
    Try
      host.Editor.rezept_neu()
      Assert.False(aufkohlen_waehlbar)
      Assert.False(EditorHost.Ctl(Of ProgrammFlexGrid)(host.Editor, "fg_programm").IstAufkohlungsprogramm)
      Assert.Equal("Ofengruppe 1", EditorHost.Ctl(Of Control)(host.Editor, "tb_ofengruppe").Text)
    Finally
      host.Close()
    End Try
    Dim offline As EditorHost = Aufkohlrezept(New List(Of String))
    Try
      Assert.True(EditorHost.Ctl(Of ProgrammFlexGrid)(offline.Editor, "fg_programm").IstAufkohlungsprogramm)
      Assert.Equal(" Temperatur ", Zelle(offline, 5, 1))
    Finally
      offline.Close()
    End Try
  End Sub

  <Fact> Public Sub CarburisingProgramIsEditedThroughTheStepDialogs()
    Dim dialoge As New List(Of String)
    Dim host As EditorHost = Aufkohlrezept(dialoge)
    Try
      Assert.Equal({"DlgNeuesRezept", "DlgWerkstoffe", "DlgVfsSollwertUnd", "DlgVfsSpurUnd", "DlgTMSVerfahrensschrittAuswahl", "DlgVfsGradientenOderTemperatur", "DlgVfsSpurOder", "DlgVfsSollwert", _
                    "DlgTMSVerfahrensschrittAuswahl", "DlgVfsSpurOder", "DlgVfsSollwert", "DlgVfsSpurOder", "DlgVfsAbschnittszeit"}, dialoge.ToArray())
      Assert.Equal({"Init", "Heizen - Aufkohlen", "Aufkohlen"}, {Zelle(host, 2, 2), Zelle(host, 2, 3), Zelle(host, 2, 4)})
      Assert.Equal("930", Zelle(host, 5, 3))
      Assert.Equal("02:00:00", Zelle(host, 3, 4))
      host.Reiter("Graph")
      Dim abschnitte As Steema.TeeChart.Styles.Series = EditorHost.Ctl(Of Steema.TeeChart.TChart)(host.Editor, "ch_sollwert_graph").Series(0)
      Assert.Equal({0.0, 12600.0, 19800.0}, Enumerable.Range(0, abschnitte.Count).Select(Function(i) abschnitte.XValues.Value(i)).ToArray())
      host.Reiter("Prog.-Editor")
      Dim fg As ProgrammFlexGrid = EditorHost.Ctl(Of ProgrammFlexGrid)(host.Editor, "fg_programm")
      fg.Select(5, 3)
      EditorHost.Klicke(host.Editor, "bt_schritt_loeschen")
      Assert.Equal({"Init", "Aufkohlen"}, {Zelle(host, 2, 2), Zelle(host, 2, 3)})
      Assert.Equal(4, fg.Cols.Count)
      Assert.Empty(host.Meldungen)
    Finally
      host.Close()
    End Try
  End Sub

  <Fact> Public Sub RecipeIsSavedLoadedCopiedReassignedAndDeleted()
    Dim host As New EditorHost()
    Dim dialoge As New List(Of String)
    host.DialogAntwort = Sub(f)
                           dialoge.Add(f.GetType().Name)
                           EditorHost.Klicke(f, "OK_Button")
                         End Sub
    Try
      host.Editor.rezept_neu()
      host.Reiter("Prog.-Editor")
      EditorHost.Klicke(host.Editor, "bt_schritt_einfuegen")
      Dim name As String = "Editor " & Guid.NewGuid().ToString("N").Substring(0, 8)
      EditorHost.Ctl(Of Control)(host.Editor, "tb_rezeptbezeichnung").Text = name
      host.Editor.rezept_speichern(False)
      Dim datei As String = EditorHost.Ctl(Of Control)(host.Editor, "tb_rezept_dateiname").Text
      Assert.True(IO.File.Exists(datei))
      Assert.True(host.Editor.rezept_laden(datei) And host.Editor.rezept_anzeigen(datei))
      Assert.Equal(name, host.RezeptName)
      Assert.Equal("Aufheizen", Zelle(host, 2, 2))
      host.Editor.rezept_kopieren()
      Dim kopie As String = EditorHost.Ctl(Of Control)(host.Editor, "tb_rezept_dateiname").Text
      Assert.NotEqual(datei, kopie)
      Assert.True(IO.File.Exists(kopie))
      host.Editor.rezept_geraetezuordnung_aendern()
      host.Editor.rezept_loeschen()
      Assert.False(IO.File.Exists(kopie))
      Assert.Equal({"DlgNeuesRezept", "DlgVfsAuswahl", "DlgRezeptKopieren", "DlgGeraetezuordnung"}, dialoge.ToArray())
      Assert.Equal(2, host.Meldungen.Count)
      IO.File.Delete(datei)
    Finally
      host.Close()
    End Try
  End Sub
End Class
