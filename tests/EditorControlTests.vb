Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.CtrlRecipeEditor

' CtrlRecipeEditor on a host form as the programs join it: texts, new recipes, program
' editing through the step dialogs, and the recipe jobs on the sample plant (standard recipes)
' and in the offline simulation mode (carburising recipes).
Public Class EditorControlTests

  Private Shared Function Zelle(ByVal host As EditorHost, ByVal r As Integer, ByVal c As Integer) As String
    ' Reads a cell of the program grid. The step names are in row 2 from column 2 on, and a cell
    ' holding Nothing becomes "", so ToString never runs on Nothing.
    Return If(EditorHost.Ctl(Of ProgrammFlexGrid)(host.Editor, "fg_programm").Rows(r)(c), "").ToString()
  End Function

  ' Types text into a cell of a grid and ends the entry with Enter, as a user does.
  Friend Shared Sub Tippe(ByVal fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r As Integer, ByVal c As Integer, ByVal text As String)
    ' Selecting the cell and sending a key press opens the grid's text editor. Single then fails
    ' if no editor TextBox, or more than one, is present, and Enter commits the typed text.
    fg.Select(r, c)
    WizardHost.Rufe(fg, "OnKeyPress", New KeyPressEventArgs("0"c))
    Dim zelle As TextBox = WizardHost.Alle(Of TextBox)(fg).Single()
    zelle.Text = text
    WizardHost.Rufe(zelle, "OnKeyDown", New KeyEventArgs(Keys.Enter))
  End Sub

  Private Shared Sub Waehle(ByVal f As Form, ByVal text As String)
    Dim lb As ListBox = EditorHost.Ctl(Of ListBox)(f, "lbo_verfahrensschritte")
    ' FindIndex gives -1 when no item's text matches, which clears the selection instead of
    ' failing here; the dialog's own check then decides.
    lb.SelectedIndex = lb.Items.Cast(Of Object)().ToList().FindIndex(Function(o) o.ToString() = text)
  End Sub

  ' A carburising recipe with the steps Init, Heizen - Aufkohlen (930 °C) and Aufkohlen (2 h),
  ' each step filled through its flow-chart dialogs.
  Friend Shared Function Aufkohlrezept(ByVal dialoge As List(Of String)) As EditorHost
    Dim host As New EditorHost(True)
    ' The step chooser opens once for each step inserted after Init. Each Dequeue gives the next
    ' step's name in the order of insertion.
    Dim schritte As New Queue(Of String)({"Heizen - Aufkohlen", "Aufkohlen"})
    ' The host calls this once for each dialog. It records the dialog's type name, fills the
    ' fields that this dialog type has, and clicks OK on every dialog.
    host.DialogAntwort = Sub(f)
                           dialoge.Add(f.GetType().Name)
                           If TypeOf f Is DlgTMSVerfahrensschrittAuswahl Then Waehle(f, schritte.Dequeue())
                           If TypeOf f Is DlgVfsGradientenOderTemperatur Then EditorHost.Ctl(Of MyNumericEdit)(f, "ii_temperatur_abschnittszeit").ValueDbl = 930
                           If TypeOf f Is DlgWerkstoffe Then EditorHost.Ctl(Of ListView)(f, "lv_werkstoffe").Items(0).Selected = True
                           If TypeOf f Is DlgVfsAbschnittszeit Then
                             ' A section time of 2 hours and 0 minutes later shows in the grid as
                             ' "02:00:00".
                             EditorHost.Ctl(Of DevComponents.Editors.IntegerInput)(f, "ii_stunden").Value = 2
                             EditorHost.Ctl(Of DevComponents.Editors.IntegerInput)(f, "ii_minuten").Value = 0
                           End If
                           EditorHost.Klicke(f, "OK_Button")
                         End Sub
    ' The new recipe's dialog is answered with OK. The host is offline here, so the new recipe is
    ' a carburising one.
    host.Editor.rezept_neu()
    host.Reiter("Prog.-Kopf")
    ' The material database button sits on the header tab and opens DlgWerkstoffe, where the first
    ' material is chosen.
    EditorHost.Klicke(host.Editor, "bt_werkstoffDB")
    host.Reiter("Prog.-Editor")
    ' The first insert creates the Init step without the chooser; the next two take the queued
    ' step names.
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
      ' The language switch to "DEU" must replace the English texts read above.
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
    ' The flag starts True, so the assert shows that the dialog actually ran and read the radio
    ' button.
    Dim aufkohlen_waehlbar As Boolean = True
    host.DialogAntwort = Sub(f)
                           ' The host is not offline here, so the carburising configuration must
                           ' not be selectable in the new-recipe dialog.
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
  End Sub

  <Fact> Public Sub CarburisingProgramIsEditedThroughTheStepDialogs()
    Dim dialoge As New List(Of String)
    Dim host As EditorHost = Aufkohlrezept(dialoge)
    Try
      ' The dialogs open in a fixed order. First come the new recipe and the material, then the
      ' Init step's two dialogs, then for each further step the chooser followed by its flow
      ' chart's dialogs.
      Assert.Equal({"DlgNeuesRezept", "DlgWerkstoffe", "DlgVfsSollwertUnd", "DlgVfsSpurUnd", "DlgTMSVerfahrensschrittAuswahl", "DlgVfsGradientenOderTemperatur", "DlgVfsSpurOder", "DlgVfsSollwert", _
                    "DlgTMSVerfahrensschrittAuswahl", "DlgVfsSpurOder", "DlgVfsSollwert", "DlgVfsSpurOder", "DlgVfsAbschnittszeit"}, dialoge.ToArray())
      ' The new recipe of the offline simulation mode starts the carburising grid.
      Assert.True(EditorHost.Ctl(Of ProgrammFlexGrid)(host.Editor, "fg_programm").IstAufkohlungsprogramm)
      Assert.Equal(" Temperatur ", Zelle(host, 5, 1))
      Assert.Equal({"Init", "Heizen - Aufkohlen", "Aufkohlen"}, {Zelle(host, 2, 2), Zelle(host, 2, 3), Zelle(host, 2, 4)})
      Assert.Equal("930", Zelle(host, 5, 3))
      Assert.Equal("02:00:00", Zelle(host, 3, 4))
      host.Reiter("Graph")
      Dim abschnitte As Steema.TeeChart.Styles.Series = EditorHost.Ctl(Of Steema.TeeChart.TChart)(host.Editor, "ch_sollwert_graph").Series(0)
      ' The chart's x values are in seconds. 19800 - 12600 = 7200 s is the 2-hour holding step,
      ' and 0 is the start of Init.
      Assert.Equal({0.0, 12600.0, 19800.0}, Enumerable.Range(0, abschnitte.Count).Select(Function(i) abschnitte.XValues.Value(i)).ToArray())
      host.Reiter("Prog.-Editor")
      Dim fg As ProgrammFlexGrid = EditorHost.Ctl(Of ProgrammFlexGrid)(host.Editor, "fg_programm")
      ' Selecting column 3, the heating step, makes it the step that bt_schritt_loeschen removes.
      fg.Select(5, 3)
      EditorHost.Klicke(host.Editor, "bt_schritt_loeschen")
      Assert.Equal({"Init", "Aufkohlen"}, {Zelle(host, 2, 2), Zelle(host, 2, 3)})
      ' Two fixed columns remain, plus the two remaining steps.
      Assert.Equal(4, fg.Cols.Count)
      Assert.Empty(host.Meldungen)
    Finally
      host.Close()
    End Try
  End Sub

  ' Ofengruppe 2 has flow charts for its process steps in the catalog, so a new recipe of it starts
  ' the grid with the TMS input: each step is chosen in DlgTMSVerfahrensschrittAuswahl and runs its
  ' chart, a branch on the track state into the track interlock (on) or the end (off); "Zurück"
  ' goes back a dialog, and a double click on the step row replaces the step. The track chart
  ' follows the grid.
  <Fact> Public Sub TmsProgramRunsTheFlowChartOfItsProcessStep()
    Dim host As New EditorHost()
    Dim dialoge As New List(Of String)
    ' The answers for the branch dialog are used in order. The first step goes on to the
    ' interlock, which is cancelled to go back, and is then answered off, ending the chart. The
    ' second step goes on and is confirmed. The replaced first step also goes on.
    Dim zustand As New Queue(Of String)({"rb_EIN", "rb_AUS", "rb_EIN", "rb_EIN"})
    ' The first interlock is cancelled, which brings the branch dialog back; the next two
    ' interlocks are confirmed.
    Dim verriegelung As New Queue(Of String)({"Cancel_Button", "OK_Button", "OK_Button"})
    host.DialogAntwort = Sub(f)
                           dialoge.Add(f.GetType().Name)
                           ' Index 1 picks the second furnace group, whose process steps have flow
                           ' charts in the catalog.
                           If TypeOf f Is DlgNeuesRezept Then EditorHost.Ctl(Of ComboBox)(f, "cob_gruppen").SelectedIndex = 1
                           If TypeOf f Is DlgVfsSpurzustandsVerzweigung Then EditorHost.Ctl(Of CheckBox)(f, zustand.Dequeue()).Checked = True
                           ' Interlock dialogs take their button from the queue; every other
                           ' dialog is confirmed with OK.
                           EditorHost.Klicke(f, If(TypeOf f Is DlgVfsSpurVerriegelung, verriegelung.Dequeue(), "OK_Button"))
                         End Sub
    Try
      host.Editor.rezept_neu()
      host.Reiter("Prog.-Editor")
      EditorHost.Klicke(host.Editor, "bt_schritt_einfuegen")
      EditorHost.Klicke(host.Editor, "bt_schritt_einfuegen")
      ' Row 8 holds the track state of each step: 0 for the step answered off, 1 for the step
      ' answered on.
      Assert.Equal({"0", "1"}, {Zelle(host, 8, 2), Zelle(host, 8, 3)})
      host.Reiter("Graph")
      EditorHost.Ctl(Of ComboBox)(host.Editor, "cob_graph").SelectedIndex = 1
      Dim spur As Steema.TeeChart.Styles.Series = EditorHost.Ctl(Of Steema.TeeChart.TChart)(host.Editor, "ch_steuerspur_graph").Series(1)
      ' The track series follows the grid: off in the first step, then on.
      Assert.Equal({0.0, 1.0, 1.0}, Enumerable.Range(0, spur.Count).Select(Function(i) spur.YValues.Value(i)).ToArray())
      host.Reiter("Prog.-Editor")
      Dim fg As ProgrammFlexGrid = EditorHost.Ctl(Of ProgrammFlexGrid)(host.Editor, "fg_programm")
      fg.Select(1, 2)
      ' A click count of 2 makes this a double click. The point lies 2 px inside cell (1, 2), and
      ' the mouse-move sends the pointer there first, so the grid sees the double click on that
      ' cell.
      Dim maus As New MouseEventArgs(MouseButtons.Left, 2, fg.GetCellRect(1, 2).X + 2, fg.GetCellRect(1, 2).Y + 2, 0)
      WizardHost.Rufe(fg, "OnMouseMove", maus)
      WizardHost.Rufe(fg, "OnMouseDoubleClick", maus)
      Assert.Equal({"DlgNeuesRezept", "DlgTMSVerfahrensschrittAuswahl", "DlgVfsSpurzustandsVerzweigung", "DlgVfsSpurVerriegelung", "DlgVfsSpurzustandsVerzweigung", _
                    "DlgTMSVerfahrensschrittAuswahl", "DlgVfsSpurzustandsVerzweigung", "DlgVfsSpurVerriegelung", _
                    "DlgTMSVerfahrensschrittAuswahl", "DlgVfsSpurzustandsVerzweigung", "DlgVfsSpurVerriegelung"}, dialoge.ToArray())
      ' The double click replaced the first step with Aufheizen, now on, so both steps' track
      ' states are 1.
      Assert.Equal({"Aufheizen", "1", "1"}, {Zelle(host, 2, 2), Zelle(host, 8, 2), Zelle(host, 8, 3)})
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
      ' The random part keeps the recipe's name and file apart from those of other runs.
      Dim name As String = "Editor " & Guid.NewGuid().ToString("N").Substring(0, 8)
      EditorHost.Ctl(Of Control)(host.Editor, "tb_rezeptbezeichnung").Text = name
      ' With False the recipe is saved without the save dialog, which the dialog list below
      ' confirms. Its file name then shows in tb_rezept_dateiname.
      host.Editor.rezept_speichern(False)
      Dim datei As String = EditorHost.Ctl(Of Control)(host.Editor, "tb_rezept_dateiname").Text
      Assert.True(IO.File.Exists(datei))
      ' And, not AndAlso, runs both calls: the recipe is loaded and then shown.
      Assert.True(host.Editor.rezept_laden(datei) And host.Editor.rezept_anzeigen(datei))
      Assert.Equal(name, host.RezeptName)
      Assert.Equal("Aufheizen", Zelle(host, 2, 2))
      ' The device assignment dialog is confirmed with OK. The copy then becomes the current
      ' recipe with a new file name, so the delete that follows removes the copy and leaves the
      ' original.
      host.Editor.rezept_geraetezuordnung_aendern()
      host.Editor.rezept_kopieren()
      Dim kopie As String = EditorHost.Ctl(Of Control)(host.Editor, "tb_rezept_dateiname").Text
      Assert.NotEqual(datei, kopie)
      Assert.True(IO.File.Exists(kopie))
      host.Editor.rezept_loeschen()
      Assert.False(IO.File.Exists(kopie))
      Assert.Equal({"DlgNeuesRezept", "DlgVfsAuswahl", "DlgGeraetezuordnung", "DlgRezeptKopieren"}, dialoge.ToArray())
      ' The jobs showed two message boxes, each answered with the host's default Yes.
      Assert.Equal(2, host.Meldungen.Count)
      IO.File.Delete(datei)
      ' An ECS 2000 recipe brings a data field and user data; both are edited and saved with it, a
      ' user data value beyond its range held at the limit.
      name = name.Replace("Editor", "Import")
      Dim rez As String = New EditorTransferTests().SchreibeRez(name, "<z:row SegNo='1' ProcstepNo='1' Time='3600' S1='930' S2='0'/>" & _
        "<z:row SegNo='2' ProcstepNo='2' Time='7200' S1='930' S2='1.15'/><z:row SegNo='3' ProcstepNo='2' Time='600' S1='930' S2='1.15'/>")
      ' The import reads the folder that SchreibeRez wrote the recipe into, and adds the recipe to
      ' the host's export data.
      Assert.True(AnwRezeptverwaltung.importiereECS2000Rezepte(IO.Path.GetDirectoryName(rez), False, 0, New List(Of HlpBooleanInfo), "ENG", host.Export, False, Nothing))
      datei = host.Export.Rezepte.Single(Function(r) r.Rezeptname = name).Dateiname
      Assert.True(host.Editor.rezept_laden(datei) And host.Editor.rezept_anzeigen(datei))
      ' The imported recipe shows exactly one data field. Single fails on any other count, and the
      ' field starts with the recipe's material.
      Dim feld As TextBox = WizardHost.Alle(Of TextBox)(EditorHost.Ctl(Of Control)(host.Editor, "gp_datenfelder")).Single()
      Assert.Equal("16MnCr5", feld.Text)
      feld.Text = "20MnCr5"
      ' 150 typed into row 1, column 4 of the user data lies beyond that value's range. After
      ' saving and loading it reads back as 100.0, its limit.
      Tippe(EditorHost.Ctl(Of FGUserdaten)(host.Editor, "fg_Userdaten"), 1, 4, "150")
      host.Editor.rezept_speichern(False)
      Assert.True(host.Editor.rezept_laden(datei) And host.Editor.rezept_anzeigen(datei))
      Assert.Equal({"20MnCr5", "100.0"}, {feld.Text, CStr(EditorHost.Ctl(Of FGUserdaten)(host.Editor, "fg_Userdaten").Rows(1)(4))})
      IO.File.Delete(datei)
    Finally
      host.Close()
    End Try
  End Sub

  ' A loop typed into the loop fields is saved with the recipe and read back into them.
  <Fact> Public Sub LoopIsSavedWithTheRecipeAndLoadedBack()
    Dim host As New EditorHost()
    host.DialogAntwort = Sub(f) EditorHost.Klicke(f, "OK_Button")
    Try
      host.Editor.rezept_neu()
      host.Reiter("Prog.-Editor")
      For i As Integer = 1 To 3
        EditorHost.Klicke(host.Editor, "bt_schritt_einfuegen")
      Next
      ' These are the from, to and repeat fields of the first loop.
      Dim felder() As NumericTextbox = {"von", "bis", "wiederholungen"}.Select(Function(n) EditorHost.Ctl(Of NumericTextbox)(host.Editor, "tb_loops_" & n & "_1")).ToArray()
      For i As Integer = 0 To 2
        ' Each field first gets the key press that typing would send, and then its text.
        WizardHost.Rufe(felder(i), "OnKeyPress", New KeyPressEventArgs(CStr(i + 1)(0)))
        felder(i).Text = CStr(i + 1)
      Next
      EditorHost.Ctl(Of Control)(host.Editor, "tb_rezeptbezeichnung").Text = "Schleife " & Guid.NewGuid().ToString("N").Substring(0, 8)
      host.Editor.rezept_speichern(False)
      Dim datei As String = EditorHost.Ctl(Of Control)(host.Editor, "tb_rezept_dateiname").Text
      host.Editor.rezept_neu()
      ' A new recipe resets the loop fields to 0, so the 1, 2 and 3 checked below can only come
      ' from the saved file.
      Assert.Equal({"0", "0", "0"}, felder.Select(Function(f) f.Text).ToArray())
      Assert.True(host.Editor.rezept_laden(datei) And host.Editor.rezept_anzeigen(datei))
      ' The file is deleted before the assert, so it is removed even when the assert fails.
      IO.File.Delete(datei)
      Assert.Equal({"1", "2", "3"}, felder.Select(Function(f) f.Text).ToArray())
    Finally
      host.Close()
    End Try
  End Sub

  ' The step dialogs take no empty or out-of-range entry: the setpoint table keeps the value before
  ' for an empty cell and holds one beyond the range at its limit; the temperature goes back to its
  ' last value and a section time of zero becomes a minute; a setpoint in exponent form beyond its
  ' range is put back, and the first OK after that is refused.
  <Fact> Public Sub StepDialogsRefuseEmptyAndOutOfRangeValues()
    ' The step dialogs are built directly here, without the host form, on the configuration of the
    ' group of reference furnace 1.
    SampleHost.Install()
    Dim export As New AnwECSExport
    AnwRezeptverwaltung.leseAnlagenUndRezepteEin(export, False, True, Nothing)
    Dim fehler As AnwRezept.enNewRecipe
    ' fehler receives the recipe's creation result by reference.
    Dim rezept As New AnwRezept(export.getGruppeByReferenzofenID(1).ConfigXML, "ENG", Nothing, False, fehler)
    Dim abschnitt As New HlpProgrammabschnitt(1, "Aufkohlen", rezept, 2)
    ' The two setpoints start at 850 and 0.8, for channels 1 and 2.
    Using d As New DlgVfsSollwertUnd(3, "", New List(Of Short)({1, 2}), rezept, abschnitt, "ENG", False, New List(Of HlpDoubleInfo)({New HlpDoubleInfo(1, 850), New HlpDoubleInfo(2, 0.8)}))
      d.Show()
      ' The empty entry in row 1 keeps 850. The 5 in row 2 is beyond that setpoint's range and is
      ' held at its limit, 2.0.
      Tippe(EditorHost.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(d, "fg_sollwerte"), 1, 2, "")
      Tippe(EditorHost.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(d, "fg_sollwerte"), 2, 2, "5")
      EditorHost.Klicke(d, "OK_Button")
    End Using
    Assert.Equal({850.0, 2.0}, {abschnitt.Sollwert(0), abschnitt.Sollwert(1)})
    Using d As New DlgVfsGradientenOderTemperatur(3, "", abschnitt, rezept, "ENG", False, 1, 850, 0)
      d.Show()
      ' 5000 is out of range, so the temperature goes back to 850. The section time, still zero,
      ' becomes 60 seconds.
      EditorHost.Ctl(Of MyNumericEdit)(d, "ii_temperatur_abschnittszeit").ValueDbl = 5000
      EditorHost.Klicke(d, "OK_Button")
    End Using
    Assert.Equal({850.0, 60.0}, {abschnitt.Sollwert(0), CDbl(abschnitt.AbschnittszeitSekunden)})
    ' A gradient of zero, taken over into temperature and time, leaves the dialog working.
    Using d As New DlgVfsGradientenOderTemperatur(3, "", abschnitt, rezept, "ENG", False, 1, 0, 0)
      d.Show()
      EditorHost.Ctl(Of RadioButton)(d, "rb_gradienten").Checked = True
      EditorHost.Ctl(Of MyNumericEdit)(d, "ii_temperatur_abschnittszeit").ValueDbl = 850
      EditorHost.Ctl(Of TextBox)(d, "tb_gradient").Text = "0"
      EditorHost.Ctl(Of RadioButton)(d, "rb_temperatur_abschnittszeit").Checked = True
      EditorHost.Ctl(Of MyNumericEdit)(d, "ii_temperatur_abschnittszeit").ValueDbl = 900
      ' After switching back from a zero gradient, the temperature field shows the 900 just
      ' entered.
      Assert.Equal(900D, EditorHost.Ctl(Of MyNumericDoubleInput)(d, "ii_temperatur").Value)
    End Using
    Using d As New DlgVfsSollwert(3, "", 1, rezept, AnwECSRecipeAndConfig.enDisplayFormate.TN_EN, abschnitt, "ENG", False, False, 700)
      d.Show()
      Dim tb As TextBox = EditorHost.Ctl(Of TextBox)(d, "tb_sollwert_exponent")
      ' 5000 lies beyond the range; leaving the field puts the value back.
      tb.Text = "5000"
      WizardHost.Rufe(tb, "OnLeave", EventArgs.Empty)
      EditorHost.Klicke(d, "OK_Button")
      ' The first OK after the reset is refused and the dialog stays open; the second OK closes
      ' it, and the setpoint keeps 700.
      Assert.Equal(DialogResult.None, d.DialogResult)
      EditorHost.Klicke(d, "OK_Button")
    End Using
    Assert.Equal(700.0, abschnitt.Sollwert(0))
  End Sub
End Class
