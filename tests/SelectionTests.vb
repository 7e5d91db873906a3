Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports BralaRen.ProgramManager.CtrlRecipeSelection
Imports BralaRen.ProgramManager.CtrlRecipeGroupSelection

' The recipe selection: group selection, search, sending to and receiving from the units (the
' transfer tool stand-in keeps their slots), delete, regroup, copy, back up and print, from the
' controls on a form, on the sample plant of the ECS 2000 host set-up (Ofen 1: a 6xx controller in Reset).
Public Class SelectionTests
  Implements InfRezepteSuchenEvents, InfAnwendungsstatus, IDisposable

  ''' <summary>
  ''' Read in the constructor and shared by every helper: NeuesRezept takes its reference furnaces,
  ''' the search controls and downloads get it, and the tests read its Rezepte after a job to see
  ''' what the job changed.
  ''' </summary>
  Private ReadOnly m_export As New AnwECSExport
  ' Answers each message box a job shows with Yes, or OK where it has no Yes.
  Private WithEvents m_wache As New Timer With {.Interval = 100, .Enabled = True}
  ''' <summary>
  ''' Host forms made by AufFormular, closed again in Dispose.
  ''' </summary>
  Private ReadOnly m_formen As New List(Of Form)

  Private Sub m_wache_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_wache.Tick
    ' ToList takes a snapshot of the open forms, so a form that opens or closes while it is
    ' answered does not change the collection being enumerated.
    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
      EditorHost.Beantworte(f, DialogResult.Yes, New List(Of String))
    Next
  End Sub

  ''' <summary>
  ''' Counted by the two InfRezepteSuchenEvents callbacks; the tests expect m_ok to be 1 after one
  ''' double click and m_selektiert above 0.
  ''' </summary>
  Private m_selektiert, m_ok As Integer
  ''' <summary>
  ''' The statuses reported through setzteAnwendungsstatus, in order, with direct repeats folded
  ''' into one entry.
  ''' </summary>
  Private ReadOnly m_status As New List(Of AnwDownload.DownloadStatus)
  ''' <summary>
  ''' Six hex characters of a fresh Guid, unique to this test instance; Namen strips exactly six
  ''' characters again, and Dispose uses it to find this test's recipe files.
  ''' </summary>
  Private ReadOnly m_praefix As String = Guid.NewGuid().ToString("N").Substring(0, 6)

  ''' <summary>
  ''' Order matters: the host set-up comes first, then the application and simulation, and only then
  ''' can the plant and its recipes be read into m_export, which NeuesRezept needs.
  ''' </summary>
  Public Sub New()
    SampleHost.Install()
    AnwInstallation.installiereAnwendungUndSimulation()
    Assert.Equal(AnwRezeptverwaltung.enFillRezeptverwaltung.OK, AnwRezeptverwaltung.leseAnlagenUndRezepteEin(m_export, False, True, Nothing, Nothing, Nothing))
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' The answering timer stops first, so it does not tick while the forms are closed.
    m_wache.Dispose()
    m_formen.ForEach(Sub(f) f.Close())
    ' The recipes of this test (m_praefix in their name or remark) leave the shared recipe folder with it.
    For Each datei As String In Directory.GetFiles(AnwECSRegistry.PfadRezeptverwaltung, "*.xml").Where(Function(d) File.ReadAllText(d).Contains(m_praefix))
      File.Delete(datei)
    Next
  End Sub

  Public Sub RezeptSelektiert() Implements InfRezepteSuchenEvents.RezeptSelektiert
    m_selektiert += 1
  End Sub

  Public Sub RezeptSelektiertUndOKgedrueckt() Implements InfRezepteSuchenEvents.RezeptSelektiertUndOKgedrueckt
    m_ok += 1
  End Sub

  ''' <summary>
  ''' Repeats of the last status are dropped, e.g. SendeDownload, SendeDownload, VergleicheDownload
  ''' is kept as SendeDownload, VergleicheDownload. The Count check matters because LastOrDefault
  ''' returns the enum's zero value on an empty list, which would otherwise swallow a first status
  ''' equal to that value.
  ''' </summary>
  Public Sub setzteAnwendungsstatus(ByVal status As AnwDownload.DownloadStatus) Implements InfAnwendungsstatus.setzteAnwendungsstatus
    If m_status.LastOrDefault() <> status OrElse m_status.Count = 0 Then m_status.Add(status)
  End Sub

  ' A program of two segments for the first furnace group, saved under the next free number.
  Private Function NeuesRezept(ByVal gruppe As String, ByVal name As String, ByVal bemerkung As String) As AnwRezept
    Dim fehler As AnwRezept.enNewRecipe
    ' The recipe is built on the configuration of the group's reference furnace; fehler reports
    ' why building failed and must be OK.
    Dim rezept As New AnwRezept(m_export.ReferenzofenByGruppenname(gruppe).ConfigXML, AnwECSRegistry.Sprachkuerzel, Nothing, False, fehler)
    Assert.Equal(AnwRezept.enNewRecipe.OK, fehler)
    rezept.setAllgemeineProgrammDaten(1, name, bemerkung, Date.Now, Date.Now, gruppe, m_export.getReferenzofenIDByGruppe(gruppe), False, Guid.Empty, "", "", "")
    For i As Integer = 1 To 2
      ' Two segments: segment 0 is step 1 for 600 s with setpoints 850 and 0; segment 1 is step 2
      ' for 1200 s with setpoints 900 and 0.5.
      Dim seg As New AnwRezept.ICRezept.ICSegment With {.SegmentNo = i - 1, .VerfahrensschrittNo = CShort(i), .AbschnittszeitSekunden = 600 * i}
      seg(1) = 800 + 50 * i : seg(2) = 0.5 * (i - 1)
      ' The first = assigns and the second compares, so track 1 is on only in the second segment.
      seg.Steuerspur(1) = i = 2
      rezept.addProgrammSegment(seg)
    Next
    ' The saved recipe gets its program number here; the tests then use rezept.ProgrammNr to find
    ' the unit's slot file.
    Assert.True(AnwRezeptverwaltung.speichereRezeptMitNeuerNummer(rezept, m_export, False, ""))
    Return rezept
  End Function

  Private Shared Sub Klicke(ByVal ziel As Object, ByVal name As String)
    ' Builds the handler name, e.g. "bi_drucken" becomes "bi_drucken_Click", and hands it to Rufe
    ' with a Nothing sender and EventArgs.Empty.
    Rufe(ziel, name & "_Click", Nothing, EventArgs.Empty)
  End Sub

  ' Works through the next dialog of type T that a job opens: each tick runs the current step until it
  ' reports True, then the next one.
  Private Shared Sub Bediene(Of T As Form)(ByVal ParamArray schritte() As Func(Of T, Boolean))
    ' The step index is shared by all ticks through the closure. Bediene only arms the timer and
    ' returns, so it must be called before the click that opens the dialog; the tests read results
    ' right after that click.
    Dim i As Integer = 0
    Dim timer As New Timer With {.Interval = 100}
    AddHandler timer.Tick, Sub()
                             ' The most recently opened visible form of type T; with Bediene(Of
                             ' Form) any form matches, so those steps check the type name
                             ' themselves.
                             Dim f As T = Application.OpenForms.OfType(Of T)().LastOrDefault(Function(x) x.Visible)
                             ' No dialog yet: the same step is tried again on the next tick.
                             If f Is Nothing Then Return
                             If schritte(i)(f) Then i += 1
                             ' After the last step reports True the timer stops and no further
                             ' dialog is touched.
                             If i = schritte.Length Then timer.Stop()
                           End Sub
    timer.Start()
  End Sub

  Private Shared Function Zeilen(ByVal grid As C1.Win.C1FlexGrid.C1FlexGrid) As List(Of String)
    ' One string per row, fixed rows included, cells joined with "|" and Nothing written as "",
    ' e.g. cells "1", Nothing, "ok" give "1||ok".
    Return grid.Rows.Cast(Of C1.Win.C1FlexGrid.Row)().Select(Function(r) String.Join("|", Enumerable.Range(0, grid.Cols.Count).Select(Function(c) If(r(c), "").ToString()))).ToList()
  End Function

  ' A control of type T on a form of its own, shown; the form is closed at the test's end.
  Private Function AufFormular(Of T As {Control, New})() As T
    Dim f As New Form With {.Width = 1200, .Height = 700}
    Dim c As New T With {.Dock = DockStyle.Fill}
    ' Registered before it is shown, so Dispose closes it even if a later step fails.
    m_formen.Add(f)
    f.Controls.Add(c)
    f.Show()
    Return c
  End Function

  Private Function ZeigeGruppensuche() As UCRecipeGroupSelection
    Dim uc As UCRecipeGroupSelection = AufFormular(Of UCRecipeGroupSelection)()
    ' Me is passed as the event and status sink, so the selection callbacks reach m_selektiert and
    ' m_ok.
    Assert.True(uc.initCtrlOpt(m_export, Me, "ENG", False, "tester", New ECS2000.OPCConnectionKeeper.OPCConnect(), Nothing, 100))
    Return uc
  End Function

  Private Shared Function Gitter(ByVal uc As UCRecipeGroupSelection) As C1.Win.C1FlexGrid.C1FlexGrid
    Return EditorHost.Ctl(Of FlexGroupControl)(uc, "my_flexGroupControl").Grid
  End Function

  ' Marks the rows of the given recipes as selected, as a click with Ctrl does.
  Private Shared Sub Waehle(ByVal uc As UCRecipeGroupSelection, ByVal ParamArray namen() As String)
    Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = Gitter(uc)
    For Each r As C1.Win.C1FlexGrid.Row In grid.Rows
      ' Every other row is deselected, so each call replaces the earlier selection; fixed rows are
      ' never selected. Column 3 holds the recipe name.
      r.Selected = r.Index >= grid.Rows.Fixed AndAlso namen.Contains(If(r(3), "").ToString())
      ' Moves the grid's cursor onto the name cell of each selected row, so the last selected row
      ' ends up current.
      If r.Selected Then grid.Select(r.Index, 3)
    Next
  End Sub

  ' Moves the mouse onto a recipe's row in the grid, then presses the left button or double-clicks there.
  Private Shared Sub Maus(ByVal grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal zeile As Integer, ByVal methode As String)
    ' The point used is 2 pixels inside the top-left corner of the row's name cell.
    Dim zelle As Rectangle = grid.GetCellRect(zeile, 3)
    Rufe(grid, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, zelle.X + 2, zelle.Y + 2, 0))
    ' OnDoubleClick takes plain EventArgs; any other method gets a one-click left-button
    ' MouseEventArgs at the same point, preceded by a move onto it.
    Rufe(grid, methode, If(methode = "OnDoubleClick", EventArgs.Empty, New MouseEventArgs(MouseButtons.Left, 1, zelle.X + 2, zelle.Y + 2, 0)))
  End Sub

  Private Function Zeile(ByVal grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal name As String) As Integer
    ' First fails the test if no row carries the prefixed name.
    Return grid.Rows.Cast(Of C1.Win.C1FlexGrid.Row)().First(Function(r) If(r(3), "").ToString() = m_praefix & name).Index
  End Function

  Private Function Namen(ByVal grid As C1.Win.C1FlexGrid.C1FlexGrid) As String
    ' Only visible data rows whose name starts with the prefix count, and the six prefix
    ' characters are cut off, e.g. rows "ab12cdA" and "ab12cdC" give "A,C". Rows hidden by a
    ' filter or a collapsed group are left out, and recipe D, whose name lacks the prefix, never
    ' appears.
    Return String.Join(",", grid.Rows.Cast(Of C1.Win.C1FlexGrid.Row)().Where(Function(r) r.Visible AndAlso r.Index >= grid.Rows.Fixed AndAlso If(r(3), "").ToString().StartsWith(m_praefix)).Select(Function(r) r(3).ToString().Substring(6)))
  End Function

  <Fact> Public Sub GroupSelectionFiltersGroupsAndHandsThePickedRecipeToTheHost()
    NeuesRezept("Ofengruppe 1", m_praefix & "A", "x") : NeuesRezept("Ofengruppe 1", m_praefix & "B", "") : NeuesRezept("Ofengruppe 2", m_praefix & "C", "") : NeuesRezept("Ofengruppe 2", "D", m_praefix)
    Dim uc As UCRecipeGroupSelection = ZeigeGruppensuche()
    Dim fgc As FlexGroupControl = EditorHost.Ctl(Of FlexGroupControl)(uc, "my_flexGroupControl")
    Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = fgc.Grid
    ' Filters the name column on the prefix: A, B and C remain, while D, with the prefix only in
    ' its remark, drops out.
    fgc.setFilterValueAndUpdate(3, m_praefix)
    ' Data rows only: the fixed rows are subtracted from the count.
    Assert.Equal(3, grid.Rows.Count - grid.Rows.Fixed)
    uc.setAnlagengruppeVorauswahl("Ofengruppe 2")
    Assert.Equal("C", Namen(grid))
    ' Clearing the filter of column 1 brings both groups back before the filter row is saved to
    ' the user settings.
    fgc.setFilterValueAndUpdate(1, "")
    uc.speichereAktuelleFilterRow()
    ' The private drop handler of the group area is called directly by reflection with a move of
    ' the data object 1; afterwards the grid shows one node row per Anlagengruppe.
    GetType(FlexGroupControl).GetMethod("m_gruppenbereich_DragDrop", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(fgc, {Nothing, New DragEventArgs(New DataObject(CObj(1)), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move)})
    Assert.Equal({"- Anlagengruppe: Ofengruppe 1", "- Anlagengruppe: Ofengruppe 2"}, grid.Rows.Cast(Of C1.Win.C1FlexGrid.Row)().Where(Function(r) r.IsNode).Select(Function(r) r(1).ToString()))
    Assert.Equal("A,B,C", Namen(grid))
    Klicke(uc, "bi_alle_zuklappen")
    ' With all groups collapsed no recipe row is visible, so Namen returns an empty string.
    Assert.Equal("", Namen(grid))
    Klicke(uc, "bi_alle_aufklappen")
    Klicke(uc, "bi_filter_aufheben")
    ' Besides the two group nodes, more than this test's three recipes are shown once the filter
    ' is lifted.
    Assert.True(grid.Rows.Count - grid.Rows.Fixed - 2 > 3)
    ' A new start reads the user settings again from user.config.
    Dim einstellungen As Type = GetType(FlexGroupControl).Assembly.GetType("BralaRen.ProgramManager.CtrlRecipeGroupSelection.My.MySettings")
    CType(einstellungen.GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase).Reload()
    uc.ladeAktuelleFilterRow()
    ' Row 1 column 3 is the name cell of the filter row, which ladeAktuelleFilterRow restored from
    ' the reloaded settings.
    Assert.Equal(m_praefix, grid.Rows(1)(3))
    Assert.Equal("A,B,C", Namen(grid))
    Maus(grid, Zeile(grid, "B"), "OnMouseDown")
    ' The button press selects B; the double click hands it to the host, which m_ok counts.
    Maus(grid, Zeile(grid, "B"), "OnDoubleClick")
    Assert.Equal(m_praefix & "B", Assert.Single(uc.Rezepte).Rezeptname)
    Assert.Equal(1, m_ok)
    Assert.True(m_selektiert > 0)
    Klicke(uc, "bi_filter_aufheben")
    ' Saving the cleared filter leaves the user settings without this test's prefix.
    uc.speichereAktuelleFilterRow()
  End Sub

  Private Function ZeigeSuche() As CtrlRezepteSuchenLaden
    Dim suche As CtrlRezepteSuchenLaden = AufFormular(Of CtrlRezepteSuchenLaden)()
    suche.setECSExport(m_export)
    Assert.True(suche.initCtrlParameter(Me, "ENG", True, False, "tester", New ECS2000.OPCConnectionKeeper.OPCConnect(), Nothing, 100))
    ' Starts from no filter, then searches by name for the prefix so only this test's recipes are
    ' listed.
    Klicke(suche, "bi_filter_aufheben")
    EditorHost.Ctl(Of CheckBox)(suche, "cb_name").Checked = True
    EditorHost.Ctl(Of TextBox)(suche, "tb_rezeptname").Text = m_praefix
    Return suche
  End Function

  <Fact> Public Sub SearchFindsRecipesByGroupNameAndRemark()
    NeuesRezept("Ofengruppe 1", m_praefix & "A", "gasnitriert") : NeuesRezept("Ofengruppe 1", m_praefix & "B", "") : NeuesRezept("Ofengruppe 2", m_praefix & "C", "Gas")
    Dim suche As CtrlRezepteSuchenLaden = ZeigeSuche()
    Dim grid As RezeptverwaltungFlexGrid = EditorHost.Ctl(Of RezeptverwaltungFlexGrid)(suche, "fg_rezeptverwaltung")
    Assert.Equal("A,B,C", Namen(grid))
    EditorHost.Ctl(Of CheckBox)(suche, "cb_bemerkung").Checked = True
    EditorHost.Ctl(Of TextBox)(suche, "tb_bemerkung").Text = "gas"
    ' The remark search "gas" matches both "gasnitriert" and "Gas", so it ignores case; B has no
    ' remark.
    Assert.Equal("A,C", Namen(grid))
    EditorHost.Ctl(Of CheckBox)(suche, "cb_ofengruppen").Checked = True
    ' Index 1 of the group list is Ofengruppe 2, leaving only C.
    EditorHost.Ctl(Of ComboBox)(suche, "cob_gruppen").SelectedIndex = 1
    Assert.Equal("C", Namen(grid))
    Maus(grid, Zeile(grid, "C"), "OnMouseDown")
    Maus(grid, Zeile(grid, "C"), "OnDoubleClick")
    Assert.Equal(m_praefix & "C", Assert.Single(suche.Rezepte).Rezeptname)
    Assert.Equal(1, m_ok)
  End Sub

  <Fact> Public Sub SearchFiltersOnFurnaceOrGroupNeverBothAndOnDates()
    NeuesRezept("Ofengruppe 1", m_praefix & "A", "") : NeuesRezept("Ofengruppe 2", m_praefix & "C", "")
    Dim suche As CtrlRezepteSuchenLaden = ZeigeSuche()
    Dim grid As RezeptverwaltungFlexGrid = EditorHost.Ctl(Of RezeptverwaltungFlexGrid)(suche, "fg_rezeptverwaltung")
    EditorHost.Ctl(Of CheckBox)(suche, "cb_ofengruppen").Checked = True
    EditorHost.Ctl(Of ComboBox)(suche, "cob_gruppen").SelectedIndex = 0
    Assert.Equal("A", Namen(grid))
    EditorHost.Ctl(Of CheckBox)(suche, "cb_oefen").Checked = True
    EditorHost.Ctl(Of ComboBox)(suche, "cob_oefen").SelectedIndex = 1
    ' Checking the furnace filter clears the group filter; the two are never on together.
    Assert.False(EditorHost.Ctl(Of CheckBox)(suche, "cb_ofengruppen").Checked)
    Assert.Equal("C", Namen(grid))
    ' Every recipe was created now, so a creation limit of yesterday hides them all.
    EditorHost.Ctl(Of DevComponents.Editors.DateTimeAdv.DateTimeInput)(suche, "dtp_erstellt_bis").Value = Date.Now.AddDays(-1)
    Assert.Equal("", Namen(grid))
  End Sub

  ' Steps through the download wizard to its result page (to the operating program where asked),
  ' starts the transfer, waits for the result list to end and closes the wizard; returns the result rows.
  Private Function Herunterladen(ByVal uc As UCRecipeGroupSelection, Optional ByVal betriebsprogramm As Boolean = False) As String
    Dim ergebnis As String = Nothing
    Bediene(Of DlgRezeptDownload)(Function(dlg)
                                    ' Step 1 repeats on each tick, pressing Weiter until the
                                    ' result page shows.
                                    If EditorHost.Ctl(Of Control)(dlg, "pag_resultat").Visible Then Return True
                                    Dim slots As ComboBox = EditorHost.Ctl(Of ComboBox)(dlg, "cob_programmspeicherplatz")
                                    ' Index 0 of the slot list is the operating program; it is
                                    ' chosen only when asked for and when the list is shown.
                                    If betriebsprogramm AndAlso slots.Visible Then slots.SelectedIndex = 0
                                    EditorHost.Knoepfe(dlg).First(Function(b) b.Text = "Weiter").PerformClick()
                                    Return False
                                  End Function,
                                  Function(dlg)
                                    Klicke(dlg, "bt_download_starten")
                                    Return True
                                  End Function,
                                  Function(dlg)
                                    ' The transfer is over only when no non-public instance
                                    ' property of type HlpTimer on the dialog is running; until
                                    ' then the step waits.
                                    If dlg.GetType().GetProperties(BindingFlags.Instance Or BindingFlags.NonPublic).Where(Function(t) t.PropertyType Is GetType(HlpTimer)).Any(Function(t) CType(t.GetValue(dlg), HlpTimer).Status = InfECSTimer.enStatus.running) Then Return False
                                    ' The result rows are kept before the dialog closes, and
                                    ' Herunterladen returns them.
                                    ergebnis = String.Join(vbLf, Zeilen(EditorHost.Ctl(Of ImpFGResult)(dlg, "fg_result")))
                                    dlg.Close()
                                    Return True
                                  End Function)
    ' The dialog steps are armed above, so this click opens a dialog that Bediene already waits
    ' for.
    Klicke(uc, "bi_geraete_download")
    Return ergebnis
  End Function

  Private Shared Function Slot(ByVal nr As UInteger) As String
    ' The slot file of unit 01 only, numbered with three digits, e.g. nr 7 gives
    ' Units/01/Slot007.mdb under the host's base folder.
    Return Path.Combine(EcsHost.HostSetup.DefaultBaseFolder, "Units", "01", "Slot" & nr.ToString("000") & ".mdb")
  End Function

  <Fact> Public Sub SendsOneRecipeToTheUnitAndComparesWhatItReadsBack()
    Dim rezept As AnwRezept = NeuesRezept("Ofengruppe 1", m_praefix & "A", "")
    NeuesRezept("Ofengruppe 2", m_praefix & "C", "")
    Dim uc As UCRecipeGroupSelection = ZeigeGruppensuche()
    ' Ofen 2 runs, so the wizard refuses its operating program and sends nothing.
    Waehle(uc, m_praefix & "C")
    Assert.DoesNotContain("gesendet", Herunterladen(uc, True))
    Waehle(uc, m_praefix & "A")
    Dim ergebnis As String = Herunterladen(uc)
    Assert.Contains("Der Rezeptvergleich läuft", ergebnis)
    Assert.Contains("Alle Jobs erledigt", ergebnis)
    Assert.True(File.Exists(Slot(rezept.ProgrammNr)))
    ' The alarm history log of the host must record the sent program with its number and name.
    Assert.Contains("Programm " & rezept.ProgrammNr & " / " & m_praefix & "A gesendet", File.ReadAllText(Path.Combine(EcsHost.HostSetup.DefaultBaseFolder, "olpt_alarmhistory.log")))
  End Sub

  <Fact> Public Sub SendsSeveralRecipesOneAfterTheOther()
    Dim a As AnwRezept = NeuesRezept("Ofengruppe 1", m_praefix & "A", ""), b As AnwRezept = NeuesRezept("Ofengruppe 1", m_praefix & "B", "")
    Dim uc As UCRecipeGroupSelection = ZeigeGruppensuche()
    Waehle(uc, m_praefix & "A", m_praefix & "B")
    Dim ergebnis As String = Herunterladen(uc)
    ' Each of the two recipes ends its own job list, so "Alle Jobs erledigt" appears twice.
    Assert.Equal(2, ergebnis.Split(CChar(vbLf)).Count(Function(z) z.Contains("Alle Jobs erledigt")))
    Assert.True(File.Exists(Slot(a.ProgrammNr)) And File.Exists(Slot(b.ProgrammNr)))
  End Sub

  ' Sends a recipe to a slot of Ofen 1 through AnwDownload as the transfer programs do, driving its
  ' timers until the comparison is over; returns the result rows.
  Private Function Sende(ByVal datei As String, ByVal nr As UInteger, ByVal name As String, ByVal anlage As Integer, ByVal slot As UInteger) As String
    ' timer drives the download and vergleich the upload that compares it afterwards; both start
    ' stopped, and AnwDownload sets them running.
    Dim timer As New HlpTimer(New ComponentModel.Container), vergleich As New HlpTimer(New ComponentModel.Container)
    Dim fg As New ImpFGResult, seite As New DevComponents.DotNetBar.WizardPage, balken As New DevComponents.DotNetBar.Controls.ProgressBarX With {.Maximum = 230}
    ' ich hands Me on as status sink, so every status of the transfer lands in m_status.
    Dim prozess As Process = Nothing, upload As Process = Nothing, temp As New List(Of String), fern As Boolean, ich As InfAnwendungsstatus = Me
    fg.init(9, InfFGResult.enModus.normal)
    If AnwDownload.DownloadStarten(New AnwDownload.ICProgramInfo("Ofen " & anlage, anlage, nr, name, datei, Nothing, slot, False, "Ofengruppe " & anlage), timer, fg, m_export, prozess, temp, seite, balken, fern, Nothing, ich, False, Nothing, False) Then
      ' The loop stands in for the timers' ticks: every 100 ms it calls the tick of whichever
      ' timer runs. A successful download starts the comparison upload, so the loop goes on until
      ' neither runs.
      Do
        Threading.Thread.Sleep(100)
        If timer.Status = InfECSTimer.enStatus.running Then
          AnwDownload.DownloadTimerTickMitUploadVergleichStartenBeiErfolg(balken, timer, fg, prozess, CInt(slot), temp, upload, vergleich, Nothing, seite, anlage, "Ofen " & anlage, ich, CInt(nr), name, False, True, "tester", False)
        ElseIf vergleich.Status = InfECSTimer.enStatus.running Then
          AnwDownload.UploadTimerTick(balken, anlage, temp, CInt(slot), datei, False, fg, upload, vergleich, Nothing, seite, ich, Nothing, Nothing, False, False)
        End If
      Loop While timer.Status = InfECSTimer.enStatus.running Or vergleich.Status = InfECSTimer.enStatus.running
    End If
    ' When DownloadStarten refuses, no tick runs and the rows hold only what the start wrote.
    Return String.Join(vbLf, Zeilen(fg))
  End Function

  <Fact> Public Sub DownloadReportsSentComparedOrErrorToItsHost()
    Dim a As AnwRezept = NeuesRezept("Ofengruppe 1", m_praefix & "A", "")
    Dim datei As String = m_export.Rezepte.First(Function(r) r.Rezeptname = m_praefix & "A").Dateiname
    Sende(datei, a.ProgrammNr, m_praefix & "A", 1, a.ProgrammNr)
    ' A full transfer of Ofen 1 reports send, compare, upload and success, in that order.
    Assert.Equal(New AnwDownload.DownloadStatus() {AnwDownload.DownloadStatus.SendeDownload, AnwDownload.DownloadStatus.VergleicheDownload, AnwDownload.DownloadStatus.SendeUpload, AnwDownload.DownloadStatus.DownloadErfolgreich}, m_status.ToArray())
    m_status.Clear()
    ' Ofen 2 runs its program, so its operating program may not be replaced.
    Assert.Contains("Das Programm konnte nicht gesendet werden", Sende(datei, a.ProgrammNr, m_praefix & "A", 2, 0))
    Assert.Equal(New AnwDownload.DownloadStatus() {AnwDownload.DownloadStatus.downloadStartetLoescheSteuerwort1und2, AnwDownload.DownloadStatus.downloadAktivSendeDatenAllerFGaufDB20}, m_status.ToArray())
    m_status.Clear()
    ' A file that does not exist ends the transfer at once with only the failure status.
    Sende(datei & ".fehlt", a.ProgrammNr, m_praefix & "A", 1, a.ProgrammNr)
    Assert.Equal(New AnwDownload.DownloadStatus() {AnwDownload.DownloadStatus.DownloadFehlgeschlagen}, m_status.ToArray())
    ' Closing the wizard ends a transfer that still runs.
    Dim laeuft As Process = Process.Start("sleep", "30")
    ' beendeAnwendung gets the running process with new, stopped timers; the process must end
    ' within five seconds.
    AnwDownload.beendeAnwendung(laeuft, Nothing, New HlpTimer(New ComponentModel.Container), New HlpTimer(New ComponentModel.Container), New List(Of String), Nothing)
    Assert.True(laeuft.WaitForExit(5000))
  End Sub

  <Fact> Public Sub ReadsTheUnitsProgramListAndSavesAReceivedProgramAsNewRecipe()
    Dim a As AnwRezept = NeuesRezept("Ofengruppe 1", m_praefix & "A", "")
    ' The unit's slot first gets recipe A, so its program list has an entry to receive.
    Sende(m_export.Rezepte.First(Function(r) r.Rezeptname = m_praefix & "A").Dateiname, a.ProgrammNr, m_praefix & "A", 1, a.ProgrammNr)
    Dim uc As UCRecipeGroupSelection = ZeigeGruppensuche()
    Dim liste As String = Nothing, ergebnis As String = Nothing
    Bediene(Of DlgRezeptUpload)(Function(dlg)
                                  Dim lbo As ListBox = EditorHost.Ctl(Of ListBox)(dlg, "lbo_programmliste")
                                  If EditorHost.Ctl(Of Control)(dlg, "pag_resultat").Visible Then Return True
                                  ' The list is read once, on the first tick it has items, and
                                  ' only A's entry is selected for receiving.
                                  If lbo.Visible And liste Is Nothing Then
                                    If lbo.Items.Count = 0 Then Return False
                                    liste = String.Join(vbLf, lbo.Items.Cast(Of Object)())
                                    lbo.ClearSelected()
                                    lbo.SetSelected(lbo.Items.Cast(Of Object)().ToList().FindIndex(Function(i) i.ToString().Contains(m_praefix & "A")), True)
                                  End If
                                  EditorHost.Knoepfe(dlg).First(Function(b) b.Text = "Weiter").PerformClick()
                                  Return False
                                End Function,
                                Function(dlg)
                                  ergebnis = String.Join(vbLf, Zeilen(EditorHost.Ctl(Of ImpFGResult)(dlg, "fg_result")))
                                  ' Waits until the result rows report done ("erledigt") or a
                                  ' failure ("nicht") before finishing the dialog.
                                  If Not ergebnis.Contains("erledigt") And Not ergebnis.Contains("nicht") Then Return False
                                  Rufe(dlg, "wiz_download_FinishButtonClick", Nothing, Nothing)
                                  Return True
                                End Function)
    Klicke(uc, "bi_geraete_programmliste")
    ' The list entry carries the program number, possibly with leading zeros, then at least one
    ' space and the name.
    Assert.Matches("0*" & a.ProgrammNr & " +" & m_praefix & "A", liste)
    Assert.Contains("Das Rezept wurde gespeichert", ergebnis)
    ' The received program is saved beside the original, so Ofengruppe 1 holds two recipes with
    ' A's name.
    Assert.Equal(2, m_export.Rezepte.Where(Function(r) r.Rezeptname = m_praefix & "A" And r.Ofengruppe = "Ofengruppe 1").Count())
  End Sub

  ' Chooses the second furnace group in the group dialog and confirms it.
  Private Shared Sub WaehleGruppe2()
    Bediene(Of DlgGeraetezuordnungMehrfach)(Function(dlg)
                                              Dim lv As ListView = EditorHost.Ctl(Of ListView)(dlg, "lv_gruppen")
                                              ' Only the second group stays selected before OK.
                                              lv.Items(0).Selected = False : lv.Items(1).Selected = True
                                              EditorHost.Ctl(Of Button)(dlg, "OK_Button").PerformClick()
                                              Return True
                                            End Function)
  End Sub

  <Fact> Public Sub RegroupsCopiesBacksUpDeletesAndPrintsSelectedRecipes()
    NeuesRezept("Ofengruppe 1", m_praefix & "A", "") : NeuesRezept("Ofengruppe 1", m_praefix & "B", "")
    Dim uc As UCRecipeGroupSelection = ZeigeGruppensuche()
    ' Returns the sorted groups of every recipe with the given name, joined by commas, e.g.
    ' "Ofengruppe 1,Ofengruppe 2" for a copy in each.
    Dim gruppen As Func(Of String, String) = Function(n) String.Join(",", m_export.Rezepte.Where(Function(r) r.Rezeptname = m_praefix & n).Select(Function(r) r.Ofengruppe).OrderBy(Function(g) g))
    Waehle(uc, m_praefix & "A")
    WaehleGruppe2()
    Klicke(uc, "bi_geraetezuordnung")
    Assert.Equal("Ofengruppe 2", gruppen("A"))
    Waehle(uc, m_praefix & "B")
    WaehleGruppe2()
    ' With a copy, B stays in group 1 and a second B appears in group 2.
    Klicke(uc, "bi_geraetezuordnung_mit_kopie")
    Assert.Equal("Ofengruppe 1,Ofengruppe 2", gruppen("B"))
    Dim sicherung As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), m_praefix)).FullName
    Waehle(uc, m_praefix & "A")
    Dim datei As String = m_export.Rezepte.First(Function(r) r.Rezeptname = m_praefix & "A").Dateiname
    Bediene(Of Form)(Function(dlg)
                       If dlg.GetType().Name <> "DialogForm" Then Return False
                       ' The save dialog's file combo, found by its ".xml" text, gets the backup
                       ' path in the test's temp folder.
                       Alle(Of ComboBox)(dlg).First(Function(c) c.Text.EndsWith(".xml")).Text = Path.Combine(sicherung, "Sicherung.xml")
                       ' The "&" of a mnemonic is removed before the button text is compared.
                       EditorHost.Knoepfe(dlg).First(Function(b) b.Text.Replace("&", "") = "Save").PerformClick()
                       Return True
                     End Function)
    Klicke(uc, "bi_rezept_sichern")
    ' Backslashes become "/" so GetFileName also splits a Windows-style path where "/" is the
    ' separator.
    Assert.True(File.Exists(Path.Combine(sicherung, Path.GetFileName(datei.Replace("\", "/")))))
    Klicke(uc, "bi_rezept_loeschen")
    Assert.Equal("", gruppen("A"))
    Assert.False(File.Exists(datei))
    ' The overview's page is drawn, then the print dialog is cancelled.
    EditorHost.Ctl(Of FlexGroupControl)(uc, "my_flexGroupControl").setFilterValueAndUpdate(3, m_praefix)
    Dim druck As HlpUebersichtDrucken = Teil(Of HlpUebersichtDrucken)(uc, "pd_uebersicht")
    Dim liste As IList = Nothing, seite As Drawing.Printing.PrintPageEventArgs = Nothing
    Bediene(Of Form)(Function(dlg)
                       If dlg.GetType().Name <> "DialogForm" Then Return False
                       liste = Teil(Of IList)(druck, "_rezept_liste")
                       ' One page is drawn onto a 1200 x 850 bitmap with the page bounds set to
                       ' the same size.
                       seite = New Drawing.Printing.PrintPageEventArgs(Graphics.FromImage(New Bitmap(1200, 850)), Rectangle.Empty, New Rectangle(0, 0, 1200, 850), Nothing)
                       druck.DoPrintPage(seite)
                       EditorHost.Knoepfe(dlg).First(Function(b) b.Text = "Cancel").PerformClick()
                       Return True
                     End Function)
    Klicke(uc, "bi_drucken")
    ' A was deleted above, so only the two B recipes, one in each group, are in the print list,
    ' and they fit on one page.
    Assert.Equal(2, liste.Count)
    Assert.False(seite.HasMorePages)
  End Sub

End Class
