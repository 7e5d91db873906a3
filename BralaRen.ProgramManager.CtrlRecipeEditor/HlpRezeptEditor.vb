' Shared helpers that run the recipe editor control. They switch its tabs, panels and read-only
' state by application status, and they fill captions, chart titles and tooltips through the
' language lookup. They also lay out the splitter and the diagrams. For carburising recipes, they
' move the material and calculation grid values into the diffusion object, run the simulation
' minute by minute, check whether a recipe may be optimised and open the matching optimisation
' dialog. Loop definitions live in eight numbered triples of text boxes on the editor: checkLoops
' validates them, and getLoopList, tryToPaintLoops and the optimisation check build on that
' result. The diffusion result can also be written, one row per simulated minute, to a three-sheet
' workbook in the temporary folder.
Imports BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports Syncfusion.XlsIO
Imports BralaRen.ProgramManager.Diffusion
Imports BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRecipeAndConfig
Imports BralaRen.ProgramManager.CtrlRecipeEditor.ProgrammFlexGrid

Public Class HlpRezeptEditor

    Public Enum enGridTyp As Integer
        Kopfdaten = 1
        Werkstoff = 2
    End Enum

    ''' <summary>
    ''' Outcome codes for the recipe checks below. istRezeptBezueglichOptimierungKorrekt and the
    ''' step-order check write them through ByRef parameters, and getAKOptimierungFehlerText turns
    ''' most of them into user text. The enum is stored as Byte, so the exception thrown for a code
    ''' without a message shows its plain number.
    ''' </summary>
    Public Enum enOptimierungsCheckFehlermeldung As Byte
        Fehler_unbekannt = 0
        alles_korrekt = 1
        kein_Diffusionsabschnitt = 2
        zu_viele_AufkohlZuDiff_Abschnitte = 3
        zu_viele_Haerteverlauf_Abschnitte = 4
        Haerteverlauf_und_AufkohlZuDiff_gemischt = 5
        kein_Rezept_vorhanden = 6
        ''' <summary>
        ''' Used when the recipe is valid but no step asks for optimisation; the caller then only
        ''' recalculates the simulation instead of opening a dialog.
        ''' </summary>
        alles_korrekt_aber_keine_Optimierung_vorhanden = 7
        Optimierung_wurde_abgebrochen = 8
        kein_Werkstoff_ausgesucht = 9
        Abschnittszeiten_gleich_Null = 10
        Loops_fehlerhaft = 11
        Optimierungergebnis_zu_schlecht = 12
        PvAT_Abbruchbedingung_kann_aufgrund_zu_geringer_Temperatur_nicht_erreicht_werden = 13
        Darf_kein_Initsegment_sein = 14
        Darf_kein_Programmsegment_sein = 15
        Unerlaubter_Verfahrensschritt_folgt = 16
    End Enum

    ''' <summary>
    ''' Moves the editor to a new application status and rebuilds its visible state: tab and group
    ''' visibility, carburising versus standard layout, editor Enabled and Visible, and the
    ''' read-only state of number, name and remark. akt_status is the caller's status field and is
    ''' updated here by reference. Any exception is caught, written to debug output and answered by
    ''' one more call that requests neues_Rezept_Initialzustand. Because akt_status is assigned
    ''' before the layout work, a failure inside that fallback call finds the status already equal
    ''' and does not recurse again.
    ''' </summary>
    Public Shared Sub aktualisiereStatus(ByVal status_aenderung As enAnwStatus, ByRef akt_status As enAnwStatus, ByVal istAufkohlungsrezept As Boolean, ByRef p_frmMain As CtrlRecipeEditor, ByVal Betriebsprogramm_wird_editiert As Boolean, ByRef p_Diff As SEDiffusion, ByRef p_Prozess As SEProzess, ByVal RezeptDatenWurdenGeaendert As Boolean, ByRef p_recipe As AnwRezept, ByRef fg_werkstoff As FGWerkstoffFlexGrid, ByVal ecs_sprachkuerzel As String, ByVal allow_loops As Boolean, Optional ByVal rezept_gespeichert As Boolean = False, Optional ByVal forciere_aenderung As Boolean = False)

        Try
            Dim maxLaenge As Integer
            With p_frmMain

                ' A recipe change invalidates the diffusion optimisation before the status
                ' comparison. So the invalidation happens even when the status stays the same and
                ' the method leaves at the early exit below.
                If RezeptDatenWurdenGeaendert Then
                    maxLaenge = 0
                    p_Diff.optimiereBerechnungErneut()
                End If

                ' And binds tighter than Or, so forciere_aenderung only matters for the
                ' edited-to-saved case. A request for the current status always returns here, and
                ' saving an edited recipe keeps RezeptEditiert unless the change is forced.
                ' Example: akt_status RezeptGeladen with change RezeptGeladen and
                ' forciere_aenderung True still exits; akt_status RezeptEditiert with change
                ' RezeptAbgespeichert and forciere_aenderung True goes on to the save layout.
                If akt_status = status_aenderung Or (akt_status = enAnwStatus.RezeptEditiert And status_aenderung = enAnwStatus.RezeptAbgespeichert) And Not forciere_aenderung Then
                    Exit Sub
                Else
                    akt_status = status_aenderung
                End If

                Dim ecs_s As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

                ' The recipe-data tab is hidden while an operating program is edited; in that case
                ' the RezeptGeladen branch selects the program editor tab instead.
                If Betriebsprogramm_wird_editiert Then
                    .ti_rezeptdaten.Visible = False
                Else
                    .ti_rezeptdaten.Visible = True
                End If

                ' Without a recipe both data tabs are hidden. With a recipe, each tab appears only
                ' when its configuration has at least one entry: user data counted independently
                ' of carburising, and data fields from DatafieldKonfigs, where a missing list
                ' counts as empty.
                If p_recipe Is Nothing Then
                    .ti_datenfelder.Visible = False
                    .ti_userdaten.Visible = False
                Else
                    .ti_userdaten.Visible = p_recipe.KonfigDeprecatedDontUseIt.getUserdatenAnzahlDieUnabhaengigSindVomAufkohlenOPT(istAufkohlungsrezept) > 0
                    If Not p_recipe.KonfigDeprecatedDontUseIt.DatafieldKonfigs Is Nothing Then
                        .ti_datenfelder.Visible = p_recipe.KonfigDeprecatedDontUseIt.DatafieldKonfigs.Count > 0
                    Else
                        .ti_datenfelder.Visible = False
                    End If
                End If

                ' The trial-recipe label and box appear only when a recipe is selected, it is
                ' flagged Versuchsrezept, and IstEinHOTProjekt is true. A flagged recipe in any
                ' other project leaves both controls as they were, because that path sets nothing.
                If akt_status <> enAnwStatus.ohneRezeptOderKeinRezeptAusgesucht Then
                    If .Versuchsrezept Then
                        If IstEinHOTProjekt() Then
                            .lb_rezept_versuchsrezept.Visible = True
                            .tb_rezept_versuchsrezept.Visible = True
                        End If
                    Else
                        .lb_rezept_versuchsrezept.Visible = False
                        .tb_rezept_versuchsrezept.Visible = False
                    End If
                Else
                    .lb_rezept_versuchsrezept.Visible = False
                    .tb_rezept_versuchsrezept.Visible = False
                End If
                ' Data-field editing is blocked in read-only mode, whatever the status.
                .gp_datenfelder.Enabled = Not .NurLesemodus

                ' Carburising layout: the program header tab, graph options and simulation groups
                ' are shown, the splitter can be moved, and the step-moving buttons and the loops
                ' tab are hidden. The standard layout reverses this, fixes the splitter, enables
                ' the move buttons only outside read-only mode, and shows the loops tab only when
                ' allow_loops is set.
                If istAufkohlungsrezept Then
                    .tb_rezepttyp.BackColor = Color.LightSteelBlue
                    .gp_graph_optionen.Visible = True
                    .gp_simulation.Visible = True
                    .tb_rezepttyp.Text = ecs_s.translateText(1310, ecs_sprachkuerzel, "Aufkohlungsrezept")
                    .ti_programmkopf.Visible = True
                    .ti_loops.Visible = False
                    .bt_excel_diff_export.Visible = DiffExcelExportButton
                    .spc_editor.IsSplitterFixed = False
                    .bt_schritt_links_verschieben.Visible = False
                    .bt_schritt_rechts_verschieben.Visible = False
                    .bt_schritt_links_verschieben.Enabled = False
                    .bt_schritt_rechts_verschieben.Enabled = False
                Else
                    .tb_rezepttyp.BackColor = SystemColors.Control
                    .tb_rezepttyp.Text = ecs_s.translateText(1319, ecs_sprachkuerzel, "Standardrezept")
                    .ti_programmkopf.Visible = False
                    .gp_graph_optionen.Visible = False
                    .gp_simulation.Visible = False
                    .ti_loops.Visible = allow_loops
                    .bt_excel_diff_export.Visible = False
                    .spc_editor.IsSplitterFixed = True
                    .bt_schritt_links_verschieben.Visible = True
                    .bt_schritt_rechts_verschieben.Visible = True
                    .bt_schritt_links_verschieben.Enabled = Not .NurLesemodus
                    .bt_schritt_rechts_verschieben.Enabled = Not .NurLesemodus
                End If

                ' Editing: the grids are reloaded from p_recipe and their values passed on, the
                ' recipe-data tab is selected and the header fields are cleared by
                ' initOberflaecheFuerNeuesProgramm. After that, only read-only mode locks number,
                ' name and remark.
                If akt_status = enAnwStatus.RezeptEditiert Then
                    ' Shown first: the editor's Load, run when it first shows, makes the diffusion
                    ' calculation that the carburising grids are handed to below.
                    .Visible = istEditorSichtbar(akt_status)
                    If istAufkohlungsrezept Then
                        .fg_werkstoff.resetData(p_recipe)
                        .fg_kopfdaten.resetData(p_recipe)
                        .uebernehmeWerteAusGridFuerDiffBerechnung()
                    End If

                    .tab_ctrl.SelectedTab = .ti_rezeptdaten
                    .Enabled = True

                    initOberflaecheFuerNeuesProgramm(p_frmMain)

                    .tb_rezept_no.ReadOnly = .NurLesemodus
                    .tb_rezeptbezeichnung.ReadOnly = .NurLesemodus
                    .tb_rezept_bemerkung.ReadOnly = .NurLesemodus

                ElseIf akt_status = enAnwStatus.RezeptGeladen Then
                    ' Loaded recipe: an operating program opens on the program editor tab.
                    ' Otherwise the recipe-data tab is selected, except right after saving
                    ' (rezept_gespeichert), where the selected tab is left unchanged.
                    If Betriebsprogramm_wird_editiert Then
                        .tab_ctrl.SelectedTab = .ti_programmeditor
                    Else
                        If Not rezept_gespeichert Then
                            .tab_ctrl.SelectedTab = .ti_rezeptdaten
                        End If
                    End If

                    .Enabled = True
                    .Visible = istEditorSichtbar(akt_status)

                    .tb_rezept_no.ReadOnly = .NurLesemodus
                    .tb_rezeptbezeichnung.ReadOnly = .NurLesemodus
                    .tb_rezept_bemerkung.ReadOnly = .NurLesemodus

                ElseIf akt_status = enAnwStatus.RezeptAbgespeichert Then
                    ' Saved recipe: only visibility, Enabled and the read-only state are
                    ' refreshed; the tab and field contents stay as they are.
                    .Visible = istEditorSichtbar(akt_status)
                    .Enabled = True

                    .tb_rezept_no.ReadOnly = .NurLesemodus
                    .tb_rezeptbezeichnung.ReadOnly = .NurLesemodus
                    .tb_rezept_bemerkung.ReadOnly = .NurLesemodus

                ElseIf akt_status = enAnwStatus.ohneRezeptOderKeinRezeptAusgesucht Or akt_status = enAnwStatus.BetriebsprogrammLoeschen Then

                    ' No recipe, or an operating program being deleted: the editor is cleared,
                    ' disabled and hidden. Number, name and remark are forced read-only whatever
                    ' NurLesemodus says.
                    initOberflaecheFuerNeuesProgramm(p_frmMain)
                    .Enabled = False
                    .Visible = istEditorSichtbar(akt_status)

                    Diagnostics.Debug.WriteLine("*** keinRezeptVorhanden ***")

                    .tab_ctrl.SelectedTab = .ti_rezeptdaten

                    .tb_rezept_no.ReadOnly = True
                    .tb_rezeptbezeichnung.ReadOnly = True
                    .tb_rezept_bemerkung.ReadOnly = True

                    If istAufkohlungsrezept Then
                        ' The running simulation is stopped first, then both grids are emptied
                        ' with Nothing and the emptied values are passed to the diffusion
                        ' calculation, so no old recipe values remain there.
                        .halteSimulationsverlaufAn()
                        .fg_werkstoff.resetData(Nothing)
                        .fg_kopfdaten.resetData(Nothing)
                        .uebernehmeWerteAusGridFuerDiffBerechnung()
                    End If

                ElseIf akt_status = enAnwStatus.neues_Rezept_Initialzustand Then
                    ' New recipe in its initial state: the grids are reset from p_recipe but not
                    ' handed to the diffusion calculation. The editor stays hidden and disabled
                    ' until a later status turns it on.
                    If istAufkohlungsrezept Then
                        .fg_werkstoff.resetData(p_recipe)
                        .fg_kopfdaten.resetData(p_recipe)
                    End If
                    .Visible = istEditorSichtbar(akt_status)
                    .Enabled = False

                    initOberflaecheFuerNeuesProgramm(p_frmMain)

                    .tb_rezept_no.ReadOnly = True
                    .tb_rezeptbezeichnung.ReadOnly = True
                    .tb_rezept_bemerkung.ReadOnly = True
                Else
                    ' Any other status is an error and is thrown; the Catch below turns it into
                    ' the fallback to neues_Rezept_Initialzustand.
                    Diagnostics.Debug.WriteLine("CtrlRecipeEditor.aktualisiereStatus -> ungültiger Status: " & akt_status.ToString)
                    Throw New Exception("CtrlRecipeEditor.aktualisiereStatus -> ungültiger Status: " & akt_status.ToString)
                End If

            End With

        Catch ex As Exception
            Diagnostics.Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            ' The fallback call passes the original flags but leaves forciere_aenderung at its
            ' default False. The requested status differs from akt_status at this point, so the
            ' early exit does not stop it. If the failing status was already
            ' neues_Rezept_Initialzustand, nothing more is tried.
            If akt_status <> enAnwStatus.neues_Rezept_Initialzustand Then aktualisiereStatus(enAnwStatus.neues_Rezept_Initialzustand, akt_status, istAufkohlungsrezept, p_frmMain, Betriebsprogramm_wird_editiert, p_Diff, p_Prozess, RezeptDatenWurdenGeaendert, p_recipe, fg_werkstoff, ecs_sprachkuerzel, allow_loops, rezept_gespeichert)
        End Try
    End Sub

    ''' <summary>
    ''' Anchors the five tab panels. Each panel is first anchored top, bottom and left, then
    ''' immediately reassigned with right added, so every panel ends up stretching in all four
    ''' directions. AnchorStyles values are single-bit flags, so + gives the same result as Or here.
    ''' </summary>
    Public Shared Sub setAnchors(ByVal p_frmMain As CtrlRecipeEditor)
        Try
            With p_frmMain
                .tcp_bezeichnung.Anchor = AnchorStyles.Bottom + AnchorStyles.Top + AnchorStyles.Left
                .tcp_programmdaten.Anchor = AnchorStyles.Bottom + AnchorStyles.Top + AnchorStyles.Left
                .tcp_programmkopf.Anchor = AnchorStyles.Bottom + AnchorStyles.Top + AnchorStyles.Left
                .tcp_graph.Anchor = AnchorStyles.Bottom + AnchorStyles.Top + AnchorStyles.Left
                .tcp_loops.Anchor = AnchorStyles.Bottom + AnchorStyles.Top + AnchorStyles.Left

                .tcp_bezeichnung.Anchor = AnchorStyles.Bottom + AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Right
                .tcp_programmdaten.Anchor = AnchorStyles.Bottom + AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Right
                .tcp_programmkopf.Anchor = AnchorStyles.Bottom + AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Right
                .tcp_graph.Anchor = AnchorStyles.Bottom + AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Right
                .tcp_loops.Anchor = AnchorStyles.Bottom + AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Right
            End With
        Catch ex As Exception
            Diagnostics.Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sizes the program grid from the editor splitter. It does nothing while sperreControlEvents
    ''' is set, which initOberflaecheFuerNeuesProgramm raises while it clears fields. The grid's
    ''' maximum height is the splitter distance minus a 50-pixel margin, never below zero: a
    ''' distance of 300 gives 250, a distance of 40 gives 0. aktualisiereGridHoehe then applies that
    ''' height.
    ''' </summary>
    Public Shared Sub resizeRecipeGridOPT(ByRef p_frmMain As CtrlRecipeEditor, ByVal splitter_initen As Boolean, Optional ByVal aendereSplitterDistance As Boolean = True)

        If p_frmMain.sperreControlEvents Then
            Exit Sub
        End If

        If splitter_initen Then
            ' Initial split at 60 percent of the container height, converted by CInt with rounding
            ' to nearest: a height of 517 gives 310.2, stored as 310.
            p_frmMain.spc_editor.SplitterDistance = CInt(p_frmMain.spc_editor.Height * 0.6)
        End If

        ' Standard program: the splitter follows the height of the program-data panel.
        ' SplitContainer throws when a distance lies outside its panel limits. The exception is
        ' reported, the old distance stays, and an extra debug line lists the requested value and
        ' the panel limits.
        If Not p_frmMain.fg_programm.IstAufkohlungsprogramm Then
            Try
                If aendereSplitterDistance Then
                    p_frmMain.spc_editor.SplitterDistance = p_frmMain.tcp_programmdaten.Height
                End If
            Catch ex As Exception
                Diagnostics.Debug.WriteLine(ex.ToString)
                Se.Monitor.Msg(Se.Monitor.Type.Exclamation, ex.ToString)
                Try
                    Diagnostics.Debug.WriteLine("t_berechneteSplitterDistanz: " & p_frmMain.tcp_programmdaten.Height & " / Panel1MinSize: " & p_frmMain.spc_editor.Panel1MinSize & " / (Width - Panel2MinSize): " & p_frmMain.spc_editor.Width - p_frmMain.spc_editor.Panel2MinSize)
                Catch ex1 As Exception
                End Try
            End Try

            ' The height is taken from the distance actually in effect, so a rejected assignment
            ' above still gives a grid height that fits the splitter.
            If p_frmMain.spc_editor.SplitterDistance - 50 > 0 Then
                p_frmMain.fg_programm.MaxGridHoehe = p_frmMain.spc_editor.SplitterDistance - 50
            Else
                p_frmMain.fg_programm.MaxGridHoehe = 0
            End If
            p_frmMain.fg_programm.aktualisiereGridHoehe()
        Else

            ' Carburising program: berechneSplitterdistance returns the current distance, so this
            ' assignment keeps the splitter where it is, and only the grid height below is
            ' recalculated.
            Dim t_berechneteSplitterDistanz As Integer = 0
            Try
                If aendereSplitterDistance Then
                    t_berechneteSplitterDistanz = berechneSplitterdistance(p_frmMain)
                    p_frmMain.spc_editor.SplitterDistance = t_berechneteSplitterDistanz
                End If
            Catch ex As Exception
                Diagnostics.Debug.WriteLine(ex.ToString)
                Se.Monitor.Msg(Se.Monitor.Type.Exclamation, ex.ToString)
                Try
                    Diagnostics.Debug.WriteLine("t_berechneteSplitterDistanz: " & t_berechneteSplitterDistanz & " / Panel1MinSize: " & p_frmMain.spc_editor.Panel1MinSize & " / (Width - Panel2MinSize): " & p_frmMain.spc_editor.Width - p_frmMain.spc_editor.Panel2MinSize)
                Catch ex1 As Exception
                End Try
            End Try

            If p_frmMain.spc_editor.SplitterDistance - 50 > 0 Then
                p_frmMain.fg_programm.MaxGridHoehe = p_frmMain.spc_editor.SplitterDistance - 50
            Else
                p_frmMain.fg_programm.MaxGridHoehe = 0
            End If
            p_frmMain.fg_programm.aktualisiereGridHoehe()

        End If

    End Sub

    ''' <summary>
    ''' Places the two captions over the simulation charts and resizes the setpoint, control-track
    ''' and loop graphs. Only carburising programs are handled; for any other program it returns at
    ''' once.
    ''' </summary>
    Public Shared Sub resizeSetpvalAndTrackDiagrams(ByRef p_frmMain As CtrlRecipeEditor)

        If Not p_frmMain.fg_programm.IstAufkohlungsprogramm Then Exit Sub

        Dim p_grid_loc As Point = p_frmMain.ch_haerte.Location
        ' Caption X is the chart's X plus 260 pixels, clamped at 0, and Y is a fixed 85. A chart
        ' at X = 12 puts its caption at (272, 85); a chart at X = -300 puts it at (0, 85).
        Dim lbx As Integer = p_grid_loc.X + 260
        Dim lby As Integer = 85
        If lbx < 0 Then lbx = 0
        If lby < 0 Then lby = 0

        Dim p_gridt_loc As Point = p_frmMain.ch_prozessverlauf.Location
        Dim lbx_t As Integer = p_gridt_loc.X + 260
        Dim lby_t As Integer = 85
        If lbx_t < 0 Then lbx_t = 0
        If lby_t < 0 Then lby_t = 0

        p_frmMain.lb_ch_haerte.Location = New Point(lbx, lby)
        p_frmMain.lb_ch_prozessverlauf.Location = New Point(lbx_t, lby_t)

        ' Brought to the front so the captions stay drawn above the charts they overlap.
        p_frmMain.lb_ch_haerte.BringToFront()
        p_frmMain.lb_ch_prozessverlauf.BringToFront()

        ' Without a selected graph mode the three graphs keep their size. The flag passed to the
        ' setpoint and control-track graphs is True only when the selected HlpIntInfo has Index 2;
        ' the loop graph receives only the panel.
        If Not p_frmMain.cob_graph.SelectedItem Is Nothing Then
            p_frmMain.ch_sollwert_graph.setSizeAndPostion(CType(p_frmMain.cob_graph.SelectedItem, HlpIntInfo).Index = 2, p_frmMain.tcp_graph)
            p_frmMain.ch_steuerspur_graph.setSizeAndPostion(CType(p_frmMain.cob_graph.SelectedItem, HlpIntInfo).Index = 2, p_frmMain.tcp_graph)
            p_frmMain.ch_schleifen.setSizeAndPostion(p_frmMain.tcp_graph)
        End If

    End Sub

    ''' <summary>
    ''' Maps a status to editor visibility: visible for edited, loaded and saved recipes, hidden for
    ''' no recipe, the new-recipe initial state and operating-program deletion. Any other enum value
    ''' throws, so a new status needs a case here; otherwise aktualisiereStatus ends in its
    ''' fallback.
    ''' </summary>
    Public Shared Function istEditorSichtbar(ByVal status As enAnwStatus) As Boolean
        Select Case status
            Case enAnwStatus.ohneRezeptOderKeinRezeptAusgesucht
                Return False
            Case enAnwStatus.RezeptEditiert
                Return True
            Case enAnwStatus.RezeptGeladen
                Return True
            Case enAnwStatus.RezeptAbgespeichert
                Return True
            Case enAnwStatus.neues_Rezept_Initialzustand
                Return False
            Case enAnwStatus.BetriebsprogrammLoeschen
                Return False
            Case Else
                Throw New Exception("unknown state: " & status.ToString)
        End Select
    End Function

    ''' <summary>
    ''' Returns the splitter distance that is already set, so resizeRecipeGridOPT leaves the split
    ''' of a carburising layout unchanged.
    ''' </summary>
    Public Shared Function berechneSplitterdistance(ByRef p_frmMain As CtrlRecipeEditor) As Integer

        Return p_frmMain.spc_editor.SplitterDistance

    End Function

    ''' <summary>
    ''' Sets every caption, tab title, chart series and axis title, and tooltip from the language
    ''' lookup. Each translateText call takes a text number, the language code and a German text
    ''' given as the third argument. The series of the process chart (0–4) and of the hardness chart
    ''' (0–5) are addressed by index, so they must exist before this runs. It also refills the graph
    ''' combobox and, through initKopfdatenGrid, rebuilds the calculation grids in the new language.
    ''' </summary>
    Public Shared Sub initControlTexte(ByRef p_frmMain As CtrlRecipeEditor, ByVal first_init As Boolean, ByRef p_Werkstoff As SEWerkstoff, ByRef p_Werkstueck As SEWerkstueck, ByRef p_Prozess As SEProzess, ByVal ist_Aufkohlungsprogramm As Boolean, ByRef p_recipe As AnwRezept, ByVal ecs_sprachkuerzel As String, ByVal uebersetze_sollwerte_spuren_procsteps As Boolean, ByVal uebersetze_spur_ein_aus As Boolean, ByVal p_ist_carbodis_modus As Boolean)
        If first_init Then
            ' The image is assigned only on the first call; later calls for a language change
            ' leave it alone.
            p_frmMain.bt_sollwerte_spuren_auswaehlen.Image = My.Resources.Pic_graph_auswahl_linien
        End If

        ' Grid contents are translated only when p_ist_carbodis_modus is set and a recipe exists;
        ' the two flags choose what the grid translates.
        If p_ist_carbodis_modus And p_recipe IsNot Nothing Then p_frmMain.fg_programm.uebersetzeGrid(ecs_sprachkuerzel, uebersetze_sollwerte_spuren_procsteps, uebersetze_spur_ein_aus, p_recipe)

        Dim ecs_s As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

        p_frmMain.lb_ofengruppen.Text = ecs_s.translateText(1714, ecs_sprachkuerzel, "Ofengruppe") & ":"

        p_frmMain.lb_rezepttyp.Text = ecs_s.translateText(827, ecs_sprachkuerzel, "Typ") & ":"
        p_frmMain.lb_rezept_no.Text = ecs_s.translateText(700, ecs_sprachkuerzel, "Nr.") & ":"
        p_frmMain.lb_rezeptbezeichnung.Text = ecs_s.translateText(3302, ecs_sprachkuerzel, "Bezeichnung") & ":"
        p_frmMain.lb_rezept_dateiname.Text = ecs_s.translateText(1313, ecs_sprachkuerzel, "Dateiname") & ":"
        p_frmMain.lb_rezept_created.Text = ecs_s.translateText(1314, ecs_sprachkuerzel, "Erstellt") & ":"
        p_frmMain.lb_rezept_veraendert.Text = ecs_s.translateText(1321, ecs_sprachkuerzel, "Verändert") & ":"
        p_frmMain.lb_rezeptbemerkung.Text = ecs_s.translateText(1311, ecs_sprachkuerzel, "Bemerkung") & ":"
        p_frmMain.lb_rezept_versuchsrezept.Text = ecs_s.translateText(4429, ecs_sprachkuerzel, "Versuchsprogramm") & ":"
        ' The value box shows the translated word for yes in upper case.
        p_frmMain.tb_rezept_versuchsrezept.Text = ecs_s.translateText(4405, ecs_sprachkuerzel, "JA").ToUpper

        ' The same recipe-type texts as aktualisiereStatus writes, so switching language does not
        ' leave the old wording.
        If ist_Aufkohlungsprogramm Then
            p_frmMain.tb_rezepttyp.Text = ecs_s.translateText(1310, ecs_sprachkuerzel, "Aufkohlungsrezept")
        Else
            p_frmMain.tb_rezepttyp.Text = ecs_s.translateText(1319, ecs_sprachkuerzel, "Standardrezept")
        End If

        p_frmMain.cb_legierungsfaktor_auto.Text = ecs_s.translateText(1323, ecs_sprachkuerzel, "automatisch berechnen")
        p_frmMain.cb_carbidgrenze_auto.Text = ecs_s.translateText(1323, ecs_sprachkuerzel, "automatisch berechnen")
        p_frmMain.bt_werkstoffDB.Text = ecs_s.translateText(828, ecs_sprachkuerzel, "Werkstoff auswaehlen")
        p_frmMain.ti_rezeptdaten.Text = ecs_s.translateText(1317, ecs_sprachkuerzel, "Rezeptdaten")
        p_frmMain.ti_programmkopf.Text = ecs_s.translateText(2802, ecs_sprachkuerzel, "Prog.-Kopf")
        p_frmMain.ti_programmeditor.Text = ecs_s.translateText(639, ecs_sprachkuerzel, "Prog.-Editor")
        p_frmMain.ti_graph.Text = ecs_s.translateText(204, ecs_sprachkuerzel, "Graph")
        p_frmMain.lb_programmabschnitt.Text = ecs_s.translateText(1315, ecs_sprachkuerzel, "Programmabschnitt") & ":"
        p_frmMain.lb_referenz_sollwert.Text = ecs_s.translateText(2200, ecs_sprachkuerzel, "Referenz-Sollwert") & ":"
        p_frmMain.lb_referenz_steuerspur.Text = ecs_s.translateText(208, ecs_sprachkuerzel, "Referenz-Steuerspur") & ":"
        p_frmMain.bt_sollwerte_spuren_auswaehlen.Text = ecs_s.translateText(210, ecs_sprachkuerzel, "Sollwerte / Steuerspuren auswählen")

        p_frmMain.ti_datenfelder.Text = ecs_s.translateText(4500, ecs_sprachkuerzel, "Kopfdaten")
        p_frmMain.gp_datenfelder.Text = ecs_s.translateText(4500, ecs_sprachkuerzel, "Kopfdaten")

        p_frmMain.ti_userdaten.Text = ecs_s.translateText(4600, ecs_sprachkuerzel, "Progr.Userdata")

        p_frmMain.lb_simzeit.Text = ecs_s.translateText(1904, ecs_sprachkuerzel, "Sim.Zeit")
        p_frmMain.lb_graphdarstellung.Text = ecs_s.translateText(205, ecs_sprachkuerzel, "Graphdarstellung") & ":"

        ' The combobox items come from the program grid for this recipe;
        ' resizeSetpvalAndTrackDiagrams later reads the Index of the selected item.
        p_frmMain.fg_programm.fillGraphenCombobox(p_frmMain.cob_graph, p_recipe, ecs_sprachkuerzel)

        ' Series order matches initSimChart: series 0 is the temperature line on the right axis,
        ' series 1 and 2 are C level and surface carbon, and series 3 and 4 are the soot and
        ' carbide limits.
        p_frmMain.ch_prozessverlauf.Series(0).Title = ecs_s.translateText(1003, ecs_sprachkuerzel, "Temperatur") & " [°C]"
        p_frmMain.ch_prozessverlauf.Series(1).Title = ecs_s.translateText(1000, ecs_sprachkuerzel, "C-Pegel") & " [%C]"
        p_frmMain.ch_prozessverlauf.Series(2).Title = ecs_s.translateText(1002, ecs_sprachkuerzel, "Rand-C") & " [%C]"
        p_frmMain.ch_prozessverlauf.Series(3).Title = ecs_s.translateText(2604, ecs_sprachkuerzel, "Russgrenze") & " [%C]"
        p_frmMain.ch_prozessverlauf.Series(4).Title = ecs_s.translateText(202, ecs_sprachkuerzel, "Carbidgrenze") & " [%C]"
        p_frmMain.s_carbidgrenze_temperatur.Title = ecs_s.translateText(202, ecs_sprachkuerzel, "Carbidgrenze") & " [%C]"

        ' Axis titles: the left axis holds carbon level, the right axis temperature and the bottom
        ' axis time, which matches the scales set in initSimChart.
        p_frmMain.ch_prozessverlauf.Axes(0).Title.Text = ecs_s.translateText(1000, ecs_sprachkuerzel, "C-Pegel") & " [%C]"
        p_frmMain.ch_prozessverlauf.Axes(2).Title.Text = ecs_s.translateText(1003, ecs_sprachkuerzel, "Temperatur") & " [°C]"
        p_frmMain.ch_prozessverlauf.Axes(3).Title.Text = ecs_s.translateText(213, ecs_sprachkuerzel, "Zeit [Stunden]")

        ' Series 1, the hardness curve, is the one initSimChart places on the right axis; the
        ' other titles name the carbon profile and the marker series.
        p_frmMain.ch_haerte.Series(0).Title = ecs_s.translateText(201, ecs_sprachkuerzel, "C-Profil")
        p_frmMain.ch_haerte.Series(1).Title = ecs_s.translateText(207, ecs_sprachkuerzel, "Härteverlauf")
        p_frmMain.ch_haerte.Series(2).Title = ecs_s.translateText(840, ecs_sprachkuerzel, "Aufkohlungstiefe")
        p_frmMain.ch_haerte.Series(3).Title = ecs_s.translateText(203, ecs_sprachkuerzel, "Einsatzhärte")
        p_frmMain.ch_haerte.Series(4).Title = ecs_s.translateText(202, ecs_sprachkuerzel, "Carbidgrenze")
        p_frmMain.ch_haerte.Series(5).Title = ecs_s.translateText(842, ecs_sprachkuerzel, "Grenzhärte")
        p_frmMain.s_cgehalt_grenzhaerte.Title = ecs_s.translateText(815, ecs_sprachkuerzel, "C-Gehalt für Grenzhärte")
        p_frmMain.ch_haerte.Axes(0).Title.Text = ecs_s.translateText(822, ecs_sprachkuerzel, "Kohlenstoffgehalt [%C]")
        p_frmMain.ch_haerte.Axes(2).Title.Text = ecs_s.translateText(206, ecs_sprachkuerzel, "Härte [HV]")
        p_frmMain.ch_haerte.Axes(3).Title.Text = ecs_s.translateText(212, ecs_sprachkuerzel, "Tiefe [mm]")


        p_frmMain.lb_aktueller_abschnitt.Text = ecs_s.translateText(214, ecs_sprachkuerzel, "Akt. Abschnitt")

        p_frmMain.cb_russgrenze_graph_anzeigen.Text = ecs_s.translateText(2604, ecs_sprachkuerzel, "Russgrenze")
        p_frmMain.cb_carbidgrenze_graph_anzeigen.Text = ecs_s.translateText(202, ecs_sprachkuerzel, "Carbidgrenze")

        ' Rebuilds the material and calculation grids in the new language; only carburising
        ' programs have them filled.
        initKopfdatenGrid(p_frmMain.fg_werkstoff, p_frmMain.fg_kopfdaten, p_Werkstoff, p_Werkstueck, p_Prozess, p_frmMain.fg_programm.IstAufkohlungsprogramm, p_recipe, ecs_sprachkuerzel, p_frmMain.cb_legierungsfaktor_auto, p_frmMain.cb_carbidgrenze_auto)

        p_frmMain.lb_werkstoff.Text = ecs_s.translateText(1322, ecs_sprachkuerzel, "Werkstoff") & ":"
        p_frmMain.lb_berechnungsdaten.Text = ecs_s.translateText(1312, ecs_sprachkuerzel, "Berechnungsdaten") & ":"

        p_frmMain.bt_schritt_einfuegen.Text = ecs_s.translateText(4210, ecs_sprachkuerzel, "Einfügen")
        p_frmMain.bt_schritt_links_einfuegen.Text = ecs_s.translateText(4210, ecs_sprachkuerzel, "Einfügen")
        p_frmMain.bt_schritt_links_verschieben.Text = ecs_s.translateText(4211, ecs_sprachkuerzel, "Verschieben")
        p_frmMain.bt_schritt_rechts_verschieben.Text = ecs_s.translateText(4211, ecs_sprachkuerzel, "Verschieben")
        p_frmMain.bt_schritt_loeschen.Text = ecs_s.translateText(3305, ecs_sprachkuerzel, "Löschen")
        p_frmMain.bt_schritt_kopieren.Text = ecs_s.translateText(1710, ecs_sprachkuerzel, "Kopieren")
        p_frmMain.lb_rezept_gesamtzeit.Text = ecs_s.translateText(3762, ecs_sprachkuerzel, "Gesamtzeit") & ":"

        ' These navigation and playback buttons get empty captions.
        p_frmMain.bt_abschnitt_vor.Text = ""
        p_frmMain.bt_abschnitt_zurueck.Text = ""
        p_frmMain.bt_start.Text = ""
        p_frmMain.bt_pause.Text = ""

        ' The three graph controls translate their own texts.
        p_frmMain.ch_sollwert_graph.initTexte(ecs_sprachkuerzel)
        p_frmMain.ch_steuerspur_graph.initTexte(ecs_sprachkuerzel)
        p_frmMain.ch_schleifen.initTexte(ecs_sprachkuerzel)
        p_frmMain.ti_loops.Text = ecs_s.translateText(3737, ecs_sprachkuerzel, "Schleifen")
        p_frmMain.lb_loops_bis.Text = ecs_s.translateText(3738, ecs_sprachkuerzel, "bis")
        p_frmMain.lb_loops_no.Text = ecs_s.translateText(700, ecs_sprachkuerzel, "Nr.")
        p_frmMain.lb_loops_von.Text = ecs_s.translateText(3739, ecs_sprachkuerzel, "von")
        p_frmMain.lb_loops_wiederholungen.Text = ecs_s.translateText(3740, ecs_sprachkuerzel, "Wiederholungen")
        p_frmMain.bt_loops_check.Text = ecs_s.translateText(3741, ecs_sprachkuerzel, "Überprüfen")


        ' A minimum width of 275 pixels for the long tooltip bodies.
        p_frmMain.stt_russgrenze.MinimumTooltipSize = New Size(275, 10)
        ' The tooltip bodies are built from several looked-up pieces and use the language code
        ' from AnwECSRegistry. Their titles use ecs_sprachkuerzel, so the two codes must be equal
        ' for body and title to appear in the same language.
        Dim t_rg As String = ecs_s.translateText(4093, BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Der höchstmögliche C-Pegel, bei dem es in der Ofenatmospäre noch nicht ") & ecs_s.translateText(4094, BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "zur Rußbildung kommt. Sie ist von der Behandlungstemperatur abhängig. ") & ecs_s.translateText(4095, BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Bei 800°Cliegt sie bei ca. 1,03%C, bei 950°C etwa bei 1,35%C.")
        p_frmMain.stt_russgrenze.SetSuperTooltip(p_frmMain.cb_russgrenze_graph_anzeigen, New DevComponents.DotNetBar.SuperTooltipInfo(ecs_s.translateText(2604, ecs_sprachkuerzel, "Russgrenze"), "", t_rg, Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray))

        p_frmMain.stt_carbidgrenze.MinimumTooltipSize = New Size(275, 10)

        Dim t_cg As String = ecs_s.translateText(4059, BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Eine Eigenschaft des Stahles in %C. Wird wird aus den Bestandteilen des ") & ecs_s.translateText(4060, BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Stahles berechnet. Sie ist ein Maß dafür, wann die Karbidbildung im Stahl ") & ecs_s.translateText(4061, BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "einsetzt. Eine hohe Carbidgrenze erlaubt einen hohen C-Pegel im Ofen. ") & ecs_s.translateText(4062, BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Silizium und Nickel erhöhen die Carbidgrenze, Mangan, Chrom, ") & ecs_s.translateText(4063, BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Vanadium, Aluminium und Kupfer verringern sie.")
        p_frmMain.stt_carbidgrenze.SetSuperTooltip(p_frmMain.cb_carbidgrenze_graph_anzeigen, New DevComponents.DotNetBar.SuperTooltipInfo(ecs_s.translateText(202, ecs_sprachkuerzel, "Carbidgrenze"), "", t_cg, Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray))

        p_frmMain.stt_haerteverlauf.MinimumTooltipSize = New Size(275, 10)

        Dim t_hv As String = ecs_s.translateText(4070, BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Das Härteprofil ist die grafische Darstellung des Härteverlaufes vom Rand ") & ecs_s.translateText(4071, BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "des Werkstückes bis in die Tiefe. Es wird zum einen vom Kohlenstoffprofil ") & ecs_s.translateText(4072, BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "bestimmt, zum anderen von den Bedingungen beim Abschrecken: ") & ecs_s.translateText(4073, BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Stahleigenschaften, Werkstückgeometrie, Eigenschaften des Abschreckbades. ") & ecs_s.translateText(4074, BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Die wichtigsten Kriterien zur Beurteilung des Härteprofiles sind neben der ") & ecs_s.translateText(4075, BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Form der Kurve die Einsatzhärtetiefe und die Oberflächenhärte. ")
        p_frmMain.stt_haerteverlauf.SetSuperTooltip(p_frmMain.ch_haerte, New DevComponents.DotNetBar.SuperTooltipInfo(ecs_s.translateText(207, ecs_sprachkuerzel, "Härteverlauf"), "", t_hv, Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Gray))
    End Sub

    ''' <summary>
    ''' Prepares the material and calculation grids for a carburising program, in this order: layout
    ''' and captions, setpoint numbers from the recipe, then values from the material and workpiece
    ''' objects. Setpoint numbering can fail before a configuration is loaded; that failure is
    ''' reported as a hint and swallowed, and the value transfer still runs. Standard programs leave
    ''' both grids untouched.
    ''' </summary>
    Public Shared Sub initKopfdatenGrid(ByRef fg_werkstoff As FGWerkstoffFlexGrid, ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, ByRef p_Werkstoff As SEWerkstoff, ByRef p_Werkstueck As SEWerkstueck, ByRef p_Prozess As SEProzess, ByVal ist_aufkohlungsprogramm As Boolean, ByRef p_recipe As AnwRezept, ByVal aktuelles_ECS_Sprachkuerzel As String, ByVal cb_legierungsfaktor_auto As CheckBox, ByVal cb_carbidgrenze_auto As CheckBox)
        If ist_aufkohlungsprogramm Then
            fg_werkstoff.initGrid(aktuelles_ECS_Sprachkuerzel)
            fg_kopfdaten.initGrid(aktuelles_ECS_Sprachkuerzel)

            Try
                fg_werkstoff.initSollwerteNos(p_recipe)
                fg_kopfdaten.initSollwerteNos(p_recipe)
            Catch ex As Exception
                Se.Monitor.Msg(Se.Monitor.Type.Hint, ex.ToString)
                Diagnostics.Debug.WriteLine("exception ok bei Anwendungsstart, kA ob Konfig schon geladen")
            End Try

            Try
                fg_werkstoff.uebernehmeWerkstoffOhneBezeichnungen(p_Werkstoff, p_recipe)
                fg_kopfdaten.uebernehmeKopfdaten(p_Werkstueck, p_recipe)
            Catch ex As Exception
                Se.Monitor.Msg(Se.Monitor.Type.Hint, ex.ToString)
                Diagnostics.Debug.WriteLine(ex.ToString)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Resets all eight loop slots to 0 in the start, end and repeat fields. A start of 0 is what
    ''' getLoopList and tryToPaintLoops treat as an empty slot.
    ''' </summary>
    Public Shared Sub initLoops(ByRef p_frmMain As CtrlRecipeEditor)
        With p_frmMain
            .tb_loops_bis_1.Text = "0"
            .tb_loops_bis_2.Text = "0"
            .tb_loops_bis_3.Text = "0"
            .tb_loops_bis_4.Text = "0"
            .tb_loops_bis_5.Text = "0"
            .tb_loops_bis_6.Text = "0"
            .tb_loops_bis_7.Text = "0"
            .tb_loops_bis_8.Text = "0"

            .tb_loops_von_1.Text = "0"
            .tb_loops_von_2.Text = "0"
            .tb_loops_von_3.Text = "0"
            .tb_loops_von_4.Text = "0"
            .tb_loops_von_5.Text = "0"
            .tb_loops_von_6.Text = "0"
            .tb_loops_von_7.Text = "0"
            .tb_loops_von_8.Text = "0"

            .tb_loops_wiederholungen_1.Text = "0"
            .tb_loops_wiederholungen_2.Text = "0"
            .tb_loops_wiederholungen_3.Text = "0"
            .tb_loops_wiederholungen_4.Text = "0"
            .tb_loops_wiederholungen_5.Text = "0"
            .tb_loops_wiederholungen_6.Text = "0"
            .tb_loops_wiederholungen_7.Text = "0"
            .tb_loops_wiederholungen_8.Text = "0"
        End With
    End Sub

    ''' <summary>
    ''' Clears the recipe header fields and all loop slots. sperreControlEvents is raised first so
    ''' handlers that check it, such as resizeRecipeGridOPT, ignore the change events this causes,
    ''' and it is lowered again at the end.
    ''' </summary>
    Public Shared Sub initOberflaecheFuerNeuesProgramm(ByRef p_frmMain As CtrlRecipeEditor)

        With p_frmMain

            .sperreControlEvents = True

            .tb_rezept_no.Text = ""
            .tb_rezeptbezeichnung.Text = ""
            .tb_rezept_dateiname.Text = ""
            .tb_rezept_erzeugt.Text = ""
            .tb_rezept_veraendert.Text = ""
            .tb_rezept_bemerkung.Text = ""
            .tb_ofengruppe.Text = ""

            initLoops(p_frmMain)

            .sperreControlEvents = False

        End With

    End Sub

    ''' <summary>
    ''' Alloy factor for the diffusion calculation. With the automatic box checked it is computed
    ''' from the material composition; otherwise it is the value typed into the material grid. Both
    ''' pass through the display-format correction of the recipe configuration, so p_recipe must not
    ''' be Nothing.
    ''' </summary>
    Public Shared Function getLegierungsfaktor(ByRef fg_werkstoff As FGWerkstoffFlexGrid, ByRef p_Werkstoff As SEWerkstoff, ByVal cb_wird_LegFak_auto_berechnet As Boolean, ByVal p_recipe As AnwRezept) As Double
        If cb_wird_LegFak_auto_berechnet Then
            Return p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Legierungsfaktor, p_Werkstoff.berechneLegierungsfaktor)
        Else
            Return p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Legierungsfaktor, fg_werkstoff.getValueByAufkohlenKonfigMappingAsDouble(AnwKonfiguration.enAufkohlenKonfigMapping.Legierungsfaktor))
        End If
    End Function

    ''' <summary>
    ''' Carbide limit, chosen the same way as in getLegierungsfaktor: computed from the material
    ''' when automatic, read from the material grid otherwise.
    ''' </summary>
    Public Shared Function getCarbidgrenze(ByRef fg_werkstoff As FGWerkstoffFlexGrid, ByRef p_Werkstoff As SEWerkstoff, ByVal wird_CarbidGrz_auto_berechnet As Boolean, ByVal p_recipe As AnwRezept) As Double
        If wird_CarbidGrz_auto_berechnet Then
            Return p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Carbidgrenze, p_Werkstoff.berechneCarbidgrenze)
        Else
            Return p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Carbidgrenze, fg_werkstoff.getValueByAufkohlenKonfigMappingAsDouble(AnwKonfiguration.enAufkohlenKonfigMapping.Carbidgrenze))
        End If

    End Function

    ''' <summary>
    ''' Sets up the diffusion calculation from the current material, workpiece and process.
    ''' m_Diffusionsberechnung_vorhanden is cleared first and m_init_Diffusionsberechnung is set
    ''' only at the end. So an exception on the way leaves the init flag as it was and the
    ''' availability flag False.
    ''' </summary>
    Public Shared Sub initDiffusionsBerechnung(ByRef m_Diffusionsberechnung_vorhanden As Boolean, ByRef p_Werkstoff As SEWerkstoff, ByRef p_Werkstueck As SEWerkstueck, ByRef p_Prozess As SEProzess, ByRef Diff As SEDiffusion, ByRef m_init_Diffusionsberechnung As Boolean, ByRef fg_werkstoff As FGWerkstoffFlexGrid, ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, ByRef p_recipe As AnwRezept, ByVal debug_ausgabe As Boolean, ByVal wird_LegFak_auto_berechnet As Boolean, ByVal wird_CarbidGrz_auto_berechnet As Boolean)

        m_Diffusionsberechnung_vorhanden = False

        ' Workpiece values are computed from the material first, because GrenzKohlenstoff is read
        ' below.
        p_Werkstueck.RechneAlles(p_Werkstoff)

        ' The values in use are written back into the grids, so automatically computed results
        ' become visible. Each number is formatted, turned into text and formatted again before it
        ' is stored.
        fg_werkstoff.setValueByAufkohlenKonfigMapping(AnwKonfiguration.enAufkohlenKonfigMapping.Legierungsfaktor, p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Legierungsfaktor, getLegierungsfaktor(fg_werkstoff, p_Werkstoff, wird_LegFak_auto_berechnet, p_recipe).ToString))
        fg_werkstoff.setValueByAufkohlenKonfigMapping(AnwKonfiguration.enAufkohlenKonfigMapping.Carbidgrenze, p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Carbidgrenze, getCarbidgrenze(fg_werkstoff, p_Werkstoff, wird_CarbidGrz_auto_berechnet, p_recipe).ToString))
        fg_kopfdaten.setValueByAufkohlenKonfigMapping(AnwKonfiguration.enAufkohlenKonfigMapping.C_Gehalt_Fuer_Grenzhaerte, p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.C_Gehalt_Fuer_Grenzhaerte, p_Werkstueck.GrenzKohlenstoff.ToString))


        ' getLegierungsfaktor and getCarbidgrenze run a second time here; in manual mode they now
        ' read the values just written back. The high range of the C-level setpoint configuration
        ' is passed as the last argument.
        Diff.initDiffBerechnung(p_Werkstoff, p_Werkstueck, p_Prozess, getLegierungsfaktor(fg_werkstoff, p_Werkstoff, wird_LegFak_auto_berechnet, p_recipe), getCarbidgrenze(fg_werkstoff, p_Werkstoff, wird_CarbidGrz_auto_berechnet, p_recipe), p_recipe.KonfigDeprecatedDontUseIt.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_C_Pegel).HighRange)

        m_init_Diffusionsberechnung = True

    End Sub

    ''' <summary>
    ''' Runs a whole simulation without the display, one minute per berechneEineMinute call, and
    ''' writes each step's duration back into p_Prozess. It stops when the diffusion reports
    ''' Simulation_Beendet or after 14400 calls, which is 240 simulated hours. Diff is
    ''' re-initialised here, so earlier simulation state is not carried over.
    ''' </summary>
    Public Shared Sub berechneDiffSimulationKomplettDurch(ByRef p_Werkstoff As SEWerkstoff, ByRef p_Werkstueck As SEWerkstueck, ByRef p_Prozess As SEProzess, ByRef Diff As SEDiffusion, ByVal legierungsfaktor As Double, ByVal carbidgrenze As Double, ByVal p_recipe As AnwRezept)

        Dim Counter As Integer = 0
        Dim MaxCounter As Integer = 14400
        Dim vorherigeMinute As Integer = 1
        Dim letzterVerfahrensschritt As Integer = -1

        Diff.initDiffBerechnung(p_Werkstoff, p_Werkstueck, p_Prozess, legierungsfaktor, carbidgrenze, p_recipe.KonfigDeprecatedDontUseIt.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_C_Pegel).HighRange)

        Do
            Counter = Counter + 1
            Diff.berechneEineMinute()

            ' On a change to segment index k in 1..ProzessSchritteAnzahl, the entry
            ' ProzessSchrittBySegIndex(k − 1) receives the minutes since the previous change, and
            ' index 1 gets 0. Example: a change at minute 60, then a change to segment 3 at minute
            ' 180, sets ProzessSchrittBySegIndex(2) to 120. Indices outside that range only update
            ' the tracking values.
            If Diff.AktuellerSegmentIndex <> letzterVerfahrensschritt Then
                If Diff.AktuellerSegmentIndex > 0 And Diff.AktuellerSegmentIndex <= p_Prozess.ProzessSchritteAnzahl Then
                    If Diff.AktuellerSegmentIndex > 1 Then
                        p_Prozess.ProzessSchrittBySegIndex(Diff.AktuellerSegmentIndex - 1).DauerInMinuten = Diff.AktuelleSimulationsMinute - vorherigeMinute
                    Else
                        p_Prozess.ProzessSchrittBySegIndex(Diff.AktuellerSegmentIndex - 1).DauerInMinuten = 0
                    End If
                    Diagnostics.Debug.WriteLine("berechneDiffSimulationKomplettDurch -> ProcNo: " & Diff.AktuellerSegmentIndex & ", Dauer: " & p_Prozess.ProzessSchrittBySegIndex(Diff.AktuellerSegmentIndex - 1).DauerInMinuten)
                End If
                letzterVerfahrensschritt = Diff.AktuellerSegmentIndex
                vorherigeMinute = Diff.AktuelleSimulationsMinute
            End If

        Loop While Counter < MaxCounter And Diff.SimulationsStatus <> SEDiffusion.enSimulationsStatus.Simulation_Beendet

        Diagnostics.Debug.WriteLine("berechneDiffSimulationKomplettDurch -> min: " & Counter)


    End Sub

    ''' <summary>
    ''' Sets fixed scales, colours and marker styles for the two simulation charts. Process chart:
    ''' left axis 0–2.5 %C in 0.1 steps, right axis 0–1250 °C in 100 steps carrying series 0, and an
    ''' automatic bottom axis. Hardness chart: left axis 0–2 %C, right axis 0–1000 in 100 steps
    ''' carrying series 1, and a fixed bottom axis of 0–10 in steps of 1.
    ''' </summary>
    Public Shared Sub initSimChart(ByRef ch_prozessverlauf As Steema.TeeChart.TChart, ByRef s_haerteverlauf As Steema.TeeChart.Styles.FastLine, ByRef ch_haerte As Steema.TeeChart.TChart, ByRef s_cprofil As Steema.TeeChart.Styles.Area, ByRef s_russgrenze As Steema.TeeChart.Styles.FastLine, ByRef s_carbidgrenze As Steema.TeeChart.Styles.FastLine, ByRef s_upperbound As Steema.TeeChart.Styles.FastLine, ByVal s_grenzhaerte As Steema.TeeChart.Styles.Points, ByRef s_carbidgrenze_temperatur As Steema.TeeChart.Styles.FastLine, ByVal s_einsatzhaertetiefe As Steema.TeeChart.Styles.Points, ByVal s_aufkohltiefe As Steema.TeeChart.Styles.Points, ByVal s_Cgehalt_grenzhaerte As Steema.TeeChart.Styles.Points)

        ch_prozessverlauf.Header.Visible = False
        ch_prozessverlauf.Chart.Aspect.ApplyZOrder = False
        ' Chart3DPercent 0 without Z ordering draws the chart flat.
        ch_prozessverlauf.Chart.Aspect.Chart3DPercent = 0
        ch_prozessverlauf.Series(0).VertAxis = Steema.TeeChart.Styles.VerticalAxis.Right

        ch_prozessverlauf.Axes.Left.Automatic = False
        ch_prozessverlauf.Axes.Left.Minimum = 0
        ch_prozessverlauf.Axes.Left.Maximum = 2.5
        ch_prozessverlauf.Axes.Left.Increment = 0.1

        ch_prozessverlauf.Axes.Right.Automatic = False
        ch_prozessverlauf.Axes.Right.Minimum = 0
        ch_prozessverlauf.Axes.Right.Maximum = 1250
        ch_prozessverlauf.Axes.Right.Increment = 100
        ch_prozessverlauf.Axes.Right.Visible = True

        ch_prozessverlauf.Axes.Right.Labels.ValueFormat = "0"

        ' The bottom axis stays automatic and follows the data; the 0–24 limits and step 5 are set
        ' along with it.
        ch_prozessverlauf.Axes.Bottom.Automatic = True

        ch_prozessverlauf.Axes.Bottom.Increment = 5
        ch_prozessverlauf.Axes.Bottom.Minimum = 0
        ch_prozessverlauf.Axes.Bottom.Maximum = 24


        ch_prozessverlauf.Series(0).Color = Color.Red
        ch_prozessverlauf.Series(1).Color = Color.Blue
        ch_prozessverlauf.Series(2).Color = Color.Green

        ' The casts assume series 0–2 of the process chart are FastLine series; any other series
        ' type would throw InvalidCastException.
        CType(ch_prozessverlauf.Series(0), Steema.TeeChart.Styles.FastLine).LinePen.Width = 2
        CType(ch_prozessverlauf.Series(1), Steema.TeeChart.Styles.FastLine).LinePen.Width = 2
        CType(ch_prozessverlauf.Series(2), Steema.TeeChart.Styles.FastLine).LinePen.Width = 2

        ch_prozessverlauf.Legend.VertMargin = 45
        ch_haerte.Legend.VertMargin = 65

        CType(s_haerteverlauf.Marks.Callout, Steema.TeeChart.Styles.Callout).ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        CType(s_haerteverlauf.Marks.Callout, Steema.TeeChart.Styles.Callout).ArrowHeadSize = 8

        ch_haerte.Header.Visible = False
        ch_haerte.Chart.Aspect.ApplyZOrder = False
        ch_haerte.Chart.Aspect.Chart3DPercent = 0
        ch_haerte.Series(1).VertAxis = Steema.TeeChart.Styles.VerticalAxis.Right

        ch_haerte.Axes.Left.Automatic = False
        ch_haerte.Axes.Left.Minimum = 0
        ch_haerte.Axes.Left.Maximum = 2
        ch_haerte.Axes.Left.Increment = 0.1

        ch_haerte.Axes.Right.Automatic = False
        ch_haerte.Axes.Right.Minimum = 0
        ch_haerte.Axes.Right.Maximum = 1000
        ch_haerte.Axes.Right.Increment = 100
        ch_haerte.Axes.Right.Visible = True

        ch_haerte.Axes.Right.Labels.ValueFormat = "0"

        ch_haerte.Axes.Bottom.Automatic = False
        ch_haerte.Axes.Bottom.Minimum = 0
        ch_haerte.Axes.Bottom.Maximum = 10
        ch_haerte.Axes.Bottom.Increment = 1
        ch_haerte.Axes.Bottom.Labels.ValueFormat = "0.0"

        ch_haerte.Legend.AutoSize = True

        ' The carbon profile area and its outline share red at 50 percent transparency.
        s_cprofil.Color = Color.Red
        s_cprofil.Transparency = 50
        s_cprofil.AreaLines.Color = s_cprofil.Color
        s_cprofil.AreaLines.Transparency = s_cprofil.Transparency

        ch_haerte.Series(1).Color = Color.Blue

        ' The three limit lines start hidden. The carbide limit over depth is dashed; the soot
        ' limit and the carbide limit over temperature are solid.
        s_carbidgrenze.Color = System.Drawing.Color.Orange
        CType(s_carbidgrenze, Steema.TeeChart.Styles.FastLine).LinePen.Width = 2
        CType(s_carbidgrenze, Steema.TeeChart.Styles.FastLine).LinePen.Style = System.Drawing.Drawing2D.DashStyle.Dash
        s_carbidgrenze.Visible = False

        s_russgrenze.Color = System.Drawing.Color.DarkViolet
        CType(s_russgrenze, Steema.TeeChart.Styles.FastLine).LinePen.Width = 2
        CType(s_russgrenze, Steema.TeeChart.Styles.FastLine).LinePen.Style = System.Drawing.Drawing2D.DashStyle.Solid
        s_russgrenze.Visible = False

        s_carbidgrenze_temperatur.Color = System.Drawing.Color.DeepSkyBlue
        CType(s_carbidgrenze_temperatur, Steema.TeeChart.Styles.FastLine).LinePen.Width = 2
        CType(s_carbidgrenze_temperatur, Steema.TeeChart.Styles.FastLine).LinePen.Style = System.Drawing.Drawing2D.DashStyle.Solid
        s_carbidgrenze_temperatur.Visible = False


        ' s_upperbound is tied to the right axis and kept out of the legend.
        s_upperbound.VertAxis = Steema.TeeChart.Styles.VerticalAxis.Right
        s_upperbound.ShowInLegend = False

        ' The limit-hardness series draws a 2-pixel vertical-line marker without fill on the right
        ' axis, and its callout brush takes the chart background colour.
        CType(s_grenzhaerte, Steema.TeeChart.Styles.Points).Pointer.Dark3D = False
        CType(s_grenzhaerte, Steema.TeeChart.Styles.Points).Pointer.Draw3D = False
        CType(s_grenzhaerte, Steema.TeeChart.Styles.Points).Pointer.Style = Steema.TeeChart.Styles.PointerStyles.VertLine
        CType(s_grenzhaerte, Steema.TeeChart.Styles.Points).Pointer.Pen.Width = 2
        CType(s_grenzhaerte, Steema.TeeChart.Styles.Points).Pointer.Brush.Visible = False
        CType(s_grenzhaerte, Steema.TeeChart.Styles.BasePointSeries).VertAxis = Steema.TeeChart.Styles.VerticalAxis.Right
        CType(s_grenzhaerte, Steema.TeeChart.Styles.BasePointSeries).Color = System.Drawing.Color.Orange
        CType(CType(s_grenzhaerte, Steema.TeeChart.Styles.BasePointSeries).Marks.Callout, Steema.TeeChart.Styles.SeriesPointer).Brush.Color = ch_haerte.BackColor


        ' Depth markers: labels are not clipped and may reach beyond the plot area, pointers are 2
        ' by 4 pixels, and callouts sit 3 pixels away with zero length.
        CType(s_einsatzhaertetiefe, Steema.TeeChart.Styles.BasePointSeries).Marks.Clip = False
        CType(s_einsatzhaertetiefe, Steema.TeeChart.Styles.Points).Pointer.HorizSize = 2
        CType(s_einsatzhaertetiefe, Steema.TeeChart.Styles.Points).Pointer.VertSize = 4

        CType(CType(s_einsatzhaertetiefe, Steema.TeeChart.Styles.BasePointSeries).Marks.Callout, Steema.TeeChart.Styles.Callout).Distance = 3
        CType(s_einsatzhaertetiefe, Steema.TeeChart.Styles.BasePointSeries).Marks.Callout.Length = 0


        CType(s_aufkohltiefe, Steema.TeeChart.Styles.BasePointSeries).Marks.Clip = False
        CType(s_aufkohltiefe, Steema.TeeChart.Styles.Points).Pointer.HorizSize = 2
        CType(s_aufkohltiefe, Steema.TeeChart.Styles.Points).Pointer.VertSize = 4

        CType(CType(s_aufkohltiefe, Steema.TeeChart.Styles.BasePointSeries).Marks.Callout, Steema.TeeChart.Styles.Callout).Distance = 3
        CType(s_aufkohltiefe, Steema.TeeChart.Styles.BasePointSeries).Marks.Callout.Length = 0

        ' The carbon content for limit hardness is drawn as a horizontal-line marker on the left,
        ' carbon, axis.
        CType(s_Cgehalt_grenzhaerte, Steema.TeeChart.Styles.Points).Pointer.Dark3D = False
        CType(s_Cgehalt_grenzhaerte, Steema.TeeChart.Styles.Points).Pointer.Draw3D = False
        CType(s_Cgehalt_grenzhaerte, Steema.TeeChart.Styles.Points).Pointer.Style = Steema.TeeChart.Styles.PointerStyles.HorizLine
        CType(s_Cgehalt_grenzhaerte, Steema.TeeChart.Styles.Points).Pointer.Pen.Width = 2
        CType(s_Cgehalt_grenzhaerte, Steema.TeeChart.Styles.Points).Pointer.Brush.Visible = False

        CType(s_Cgehalt_grenzhaerte, Steema.TeeChart.Styles.BasePointSeries).VertAxis = Steema.TeeChart.Styles.VerticalAxis.Left
        CType(s_Cgehalt_grenzhaerte, Steema.TeeChart.Styles.BasePointSeries).Color = System.Drawing.Color.DarkGreen

    End Sub

    ''' <summary>
    ''' Initialises the setpoint, control-track and loop graphs; only the loop graph needs the
    ''' maximum number of recipe sections and the language code.
    ''' </summary>
    Public Shared Sub initStandardChart(ByRef ch_sollwertgraph As MySollwertChart, ByRef ch_steuerspurgraph As MySteuerspurChart, ByRef ch_schleifen As MySchleifenChart, ByRef p_MaximaleRezeptabschnitte As Short, ByVal ecs_sprachkuerzel As String)
        ch_sollwertgraph.initChart()
        ch_steuerspurgraph.initChart()
        ch_schleifen.initChart(p_MaximaleRezeptabschnitte, ecs_sprachkuerzel)
    End Sub

    ''' <summary>
    ''' Returns the user text for an optimisation check result, with a full stop or exclamation mark
    ''' appended. t_segment_no_where_error_occurs is read only for Darf_kein_Programmsegment_sein
    ''' and Unerlaubter_Verfahrensschritt_folgt: section 4 gives the section-error text, a space, 4,
    ''' a full stop and the second text. alles_korrekt,
    ''' alles_korrekt_aber_keine_Optimierung_vorhanden, Abschnittszeiten_gleich_Null and
    ''' Loops_fehlerhaft have no case and throw, so callers must show loop errors from their own
    ''' text.
    ''' </summary>
    Public Shared Function getAKOptimierungFehlerText(ByVal fehlertyp As enOptimierungsCheckFehlermeldung, ByVal ecs_sprachkuerzel As String, ByRef t_segment_no_where_error_occurs As UInt32) As String
        Dim ecs_s As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
        Select Case fehlertyp

            Case enOptimierungsCheckFehlermeldung.Fehler_unbekannt
                Return ecs_s.translateText(1705, ecs_sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "."

            Case enOptimierungsCheckFehlermeldung.Haerteverlauf_und_AufkohlZuDiff_gemischt
                Return ecs_s.translateText(1213, ecs_sprachkuerzel, "Sie können nicht mehrere Optimierungsmodi gleichzeitig nutzen") & "."

            Case enOptimierungsCheckFehlermeldung.kein_Diffusionsabschnitt
                Return ecs_s.translateText(1203, ecs_sprachkuerzel, "Das Programm enthält keinen Diffusionsabschnitt") & "."

            Case enOptimierungsCheckFehlermeldung.kein_Rezept_vorhanden
                Return ecs_s.translateText(1212, ecs_sprachkuerzel, "Sie haben kein Programm eingegeben") & "."

            Case enOptimierungsCheckFehlermeldung.zu_viele_AufkohlZuDiff_Abschnitte
                ' Two looked-up pieces are joined with a space.
                Return ecs_s.translateText(1198, ecs_sprachkuerzel, "Das Programm darf nur einen Abschnitt mit der") & " " & ecs_s.translateText(1199, ecs_sprachkuerzel, "Aufkohlzeit%-Optimierung enthalten") & "."

            Case enOptimierungsCheckFehlermeldung.zu_viele_Haerteverlauf_Abschnitte
                Return ecs_s.translateText(1202, ecs_sprachkuerzel, "Das Programm darf nur einen Abschnitt mit der Härteverlauf-Optimierung enthalten") & "."

            Case enOptimierungsCheckFehlermeldung.Optimierung_wurde_abgebrochen
                Return ecs_s.translateText(1205, ecs_sprachkuerzel, "Die Optimierung wurde abgebrochen") & "."

            Case enOptimierungsCheckFehlermeldung.kein_Werkstoff_ausgesucht
                Return ecs_s.translateText(1214, ecs_sprachkuerzel, "Sie müssen einen Werkstoff für die Berechnung aussuchen") & "."

            Case enOptimierungsCheckFehlermeldung.Optimierungergebnis_zu_schlecht
                Return ecs_s.translateText(1100, ecs_sprachkuerzel, "Die Optimierung ist fehlgeschlagen") & "."

            Case enOptimierungsCheckFehlermeldung.PvAT_Abbruchbedingung_kann_aufgrund_zu_geringer_Temperatur_nicht_erreicht_werden
                Return ecs_s.translateText(3757, ecs_sprachkuerzel, "Bei Abschnitten mit % von AT als Zielkriterium") & " " & ecs_s.translateText(3761, ecs_sprachkuerzel, "muss die Temperatur über 780°C liegen") & "!"

            Case enOptimierungsCheckFehlermeldung.Darf_kein_Initsegment_sein
                Return ecs_s.translateText(4601, ecs_sprachkuerzel, "Der erste Abschnitt darf kein Start-Abschnitt sein") & "!"

            Case enOptimierungsCheckFehlermeldung.Darf_kein_Programmsegment_sein
                Return ecs_s.translateText(4602, ecs_sprachkuerzel, "Fehler in Abschnitt Nr.") & " " & t_segment_no_where_error_occurs & ". " & ecs_s.translateText(4603, ecs_sprachkuerzel, "Dieser Abschnitt darf nur als Start-Abschnitt verwendet werden") & "!"

            Case enOptimierungsCheckFehlermeldung.Unerlaubter_Verfahrensschritt_folgt
                Return ecs_s.translateText(4602, ecs_sprachkuerzel, "Fehler in Abschnitt Nr.") & " " & t_segment_no_where_error_occurs & ". " & ecs_s.translateText(4604, ecs_sprachkuerzel, "Illegale Verfahrensschrittfolge") & "!"

            Case Else
                ' The exception text carries the numeric code, for example 11 for
                ' Loops_fehlerhaft.
                Throw New Exception("Prozess.getFehlerText: " & CByte(fehlertyp))
        End Select
    End Function

    ''' <summary>
    ''' Checks whether the recipe can be accepted and runs any pending diffusion optimisation. It
    ''' returns True on acceptance; otherwise fehlertyp holds the reason. loops_fehlertext also acts
    ''' as a switch: when the caller passes Nothing, several carburising paths skip the loop check,
    ''' and when it is not Nothing, checkLoops fills it. Standard programs only get the loop and
    ''' step-order checks. A failed or cancelled optimisation calls optimiereBerechnungErneut, so
    ''' the next call offers the dialog again.
    ''' </summary>
    Public Shared Function checkeNachDiffOptimierungSowieAbschnittszeitenGleichNullUndRufeDieseAufWennNoetig(ByRef fg_programm As ProgrammFlexGrid, ByRef p_Prozess As SEProzess, ByRef p_recipe As AnwRezept, ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, ByRef fg_werkstueck As FGWerkstoffFlexGrid, _
                                                                      ByRef p_Werkstoff As SEWerkstoff, ByRef p_Werkstueck As SEWerkstueck, ByRef diffsim As SEDiffusion, ByRef fehlertyp As enOptimierungsCheckFehlermeldung, ByRef p_frmMain As CtrlRecipeEditor, ByVal abschnittszeiten_gleich_null_checken As Boolean, _
                                                                      ByVal cb_legierungsfaktor_Checked As Boolean, ByVal cb_carbidgrenze_Checked As Boolean, ByVal ecs_sprachkuerzel As String, ByRef loops_fehlertext As String, ByRef t_segment_no_where_error_occurs As UInt32) As Boolean
        If Not fg_programm.IstAufkohlungsprogramm Then

            ' Standard programs have nothing to optimise, so the diffusion state is marked as done
            ' up front.
            diffsim.OptimierungIstAbgeschlossenOderErfolgtJetzt()

            ' If the loop check fails but leaves loops_fehlertext at Nothing, the result comes
            ' from the step-order check, which may also overwrite fehlertyp. A loop failure that
            ' produced text always returns False with Loops_fehlerhaft.
            If Not checkLoops(p_frmMain, ecs_sprachkuerzel, loops_fehlertext) Then
                fehlertyp = enOptimierungsCheckFehlermeldung.Loops_fehlerhaft
                If loops_fehlertext Is Nothing Then
                    Return fg_programm.werdenVerfahrensschrittfolgenEingehalten(p_recipe, t_segment_no_where_error_occurs, fehlertyp)
                Else
                    Return False
                End If
            Else
                If Not fg_programm.werdenVerfahrensschrittfolgenEingehalten(p_recipe, t_segment_no_where_error_occurs, fehlertyp) Then
                    Return False
                Else
                    fehlertyp = enOptimierungsCheckFehlermeldung.alles_korrekt
                    Return True
                End If
            End If

        Else

            ' Carburising: the step order is checked first, and on failure its fehlertyp is
            ' returned unchanged.
            If Not fg_programm.werdenVerfahrensschrittfolgenEingehalten(p_recipe, t_segment_no_where_error_occurs, fehlertyp) Then
                Return False
            End If

            Dim abschnitt_nr As Integer = -1
            Dim ist_haerteverlauf_optimierung As Boolean = False
            Dim abschnitt_cpegel_steuerung As SEProzess.ProzessSchritt.C_Pegel_Steuerung = Nothing

            ' An empty process comes back as True with kein_Rezept_vorhanden and abschnitt_nr
            ' still -1. It matches neither of the first two branches, so it ends in the last Else
            ' and is accepted as alles_korrekt.
            If istRezeptBezueglichOptimierungKorrekt(p_recipe, fg_werkstueck, p_Prozess, abschnitt_nr, fehlertyp, ist_haerteverlauf_optimierung, abschnitt_cpegel_steuerung) Then

                Diagnostics.Debug.WriteLine("### checkeNachDiffOptimierungSowieAbschnittszeitenGleichNullUndRufeDieseAufWennNoetig: " & fehlertyp.ToString & ", istOptimiert: " & diffsim.istOptimiertOderMussNichtOptimiertWerden)

                ' Valid recipe without an optimisation step: optionally recalculate the
                ' simulation, then accept it, checking loops only when loops_fehlertext is not
                ' Nothing.
                If fehlertyp = enOptimierungsCheckFehlermeldung.alles_korrekt_aber_keine_Optimierung_vorhanden Then

                    If abschnittszeiten_gleich_null_checken Then


                        ' berechneSimulation below runs only when
                        ' sindAlleAbschnittszeitenGroesserNull returns False.
                        Dim sindAlleZeitenNull As Boolean = fg_programm.sindAlleAbschnittszeitenGroesserNull(p_recipe, p_Prozess)
                        Diagnostics.Debug.WriteLine("checkeNachDiffOptimierungSowieAbschnittszeitenGleichNullUndRufeDieseAufWennNoetig (Optimierung=false) -> sindAlleZeitenNull = " & sindAlleZeitenNull)

                        If Not sindAlleZeitenNull Then
                            diffsim.OptimierungIstAbgeschlossenOderErfolgtJetzt()
                            ImpAufkohlungProgrammEingabe.berechneSimulation(diffsim, p_Werkstoff, p_Werkstueck, p_Prozess, fg_kopfdaten, fg_werkstueck, p_recipe, False, cb_legierungsfaktor_Checked, cb_carbidgrenze_Checked, fg_programm)
                        End If

                    End If

                    diffsim.OptimierungIstAbgeschlossenOderErfolgtJetzt()
                    If loops_fehlertext IsNot Nothing Then
                        If Not checkLoops(p_frmMain, ecs_sprachkuerzel, loops_fehlertext) Then
                            fehlertyp = enOptimierungsCheckFehlermeldung.Loops_fehlerhaft
                            Return False
                        Else
                            fehlertyp = enOptimierungsCheckFehlermeldung.alles_korrekt
                            Return True
                        End If
                    Else
                        fehlertyp = enOptimierungsCheckFehlermeldung.alles_korrekt
                        Return True
                    End If

                ElseIf fehlertyp = enOptimierungsCheckFehlermeldung.alles_korrekt And diffsim.istOptimiertOderMussNichtOptimiertWerden Then
                    ' Already optimised, or no optimisation needed: accepted without a loop check.
                    diffsim.OptimierungIstAbgeschlossenOderErfolgtJetzt()
                    Return True

                ElseIf abschnitt_nr >= 0 Then
                    'optimiere Aufkohlung 
                    If Not diffsim.istOptimiertOderMussNichtOptimiertWerden Then
                        ' The diffusion is reset and marked as done before the dialog opens. The
                        ' dialog works directly on the grids, process and diffusion objects passed
                        ' in, so its changes are already in place when it closes.
                        p_frmMain.reset_Diffberechnung(False)
                        diffsim.OptimierungIstAbgeschlossenOderErfolgtJetzt()
                        ' ist_haerteverlauf_optimierung selects the hardness-curve dialog;
                        ' otherwise the carburising-to-diffusion ratio dialog is used, which also
                        ' receives the section index.
                        If ist_haerteverlauf_optimierung Then
                            Dim inputBox01 As DlgAufkohlenOptimierenNachHaerteverlauf = New DlgAufkohlenOptimierenNachHaerteverlauf(fg_programm, fg_kopfdaten, fg_werkstueck, p_Werkstoff, p_Werkstueck, p_Prozess, p_recipe, diffsim, abschnitt_cpegel_steuerung, p_frmMain.cb_legierungsfaktor_auto.Checked, p_frmMain.cb_carbidgrenze_auto.Checked, ecs_sprachkuerzel)
                            If inputBox01.ShowDialog = DialogResult.OK Then
                                ' OK with a failed result check counts as Fehler_unbekannt; any
                                ' other dialog result counts as cancelled.
                                If inputBox01.Result.Check Then
                                    If loops_fehlertext Is Nothing Then
                                        fehlertyp = enOptimierungsCheckFehlermeldung.alles_korrekt
                                        Return True
                                    Else
                                        If Not checkLoops(p_frmMain, ecs_sprachkuerzel, loops_fehlertext) Then
                                            fehlertyp = enOptimierungsCheckFehlermeldung.Loops_fehlerhaft
                                            Return False
                                        Else
                                            fehlertyp = enOptimierungsCheckFehlermeldung.alles_korrekt
                                            Return True
                                        End If
                                    End If
                                Else
                                    fehlertyp = enOptimierungsCheckFehlermeldung.Fehler_unbekannt
                                    diffsim.optimiereBerechnungErneut()
                                    Return False
                                End If
                            Else
                                fehlertyp = enOptimierungsCheckFehlermeldung.Optimierung_wurde_abgebrochen
                                diffsim.optimiereBerechnungErneut()
                                Return False
                            End If

                        Else
                            Dim inputBox01 As DlgAufkohlenOptimierenNachAKzuDiffVerhaeltnisNeu = New DlgAufkohlenOptimierenNachAKzuDiffVerhaeltnisNeu(fg_programm, fg_kopfdaten, fg_werkstueck, p_Werkstoff, p_Werkstueck, p_Prozess, p_recipe, diffsim, abschnitt_cpegel_steuerung, abschnitt_nr, abschnitt_cpegel_steuerung, p_frmMain.cb_legierungsfaktor_auto.Checked, p_frmMain.cb_carbidgrenze_auto.Checked, ecs_sprachkuerzel)
                            If inputBox01.ShowDialog = DialogResult.OK Then
                                ' For this dialog a False result means the optimisation outcome
                                ' was judged too poor.
                                If inputBox01.Result Then
                                    If loops_fehlertext Is Nothing Then
                                        ' fehlertyp is not set on this path. It still holds
                                        ' alles_korrekt, because abschnitt_nr >= 0 is only possible
                                        ' after istRezeptBezueglichOptimierungKorrekt reported
                                        ' alles_korrekt.
                                        Return True
                                    Else
                                        If Not checkLoops(p_frmMain, ecs_sprachkuerzel, loops_fehlertext) Then
                                            fehlertyp = enOptimierungsCheckFehlermeldung.Loops_fehlerhaft
                                            Return False
                                        Else
                                            fehlertyp = enOptimierungsCheckFehlermeldung.alles_korrekt
                                            Return True
                                        End If
                                    End If
                                Else
                                    fehlertyp = enOptimierungsCheckFehlermeldung.Optimierungergebnis_zu_schlecht
                                    diffsim.optimiereBerechnungErneut()
                                    Return False
                                End If
                            Else
                                fehlertyp = enOptimierungsCheckFehlermeldung.Optimierung_wurde_abgebrochen
                                diffsim.optimiereBerechnungErneut()
                                Return False
                            End If
                        End If
                    Else

                        ' Reached only when the diffusion already reports itself optimised;
                        ' accepted the same way as the other success paths.
                        diffsim.OptimierungIstAbgeschlossenOderErfolgtJetzt()
                        If loops_fehlertext Is Nothing Then
                            fehlertyp = enOptimierungsCheckFehlermeldung.alles_korrekt
                            Return True
                        Else
                            If Not checkLoops(p_frmMain, ecs_sprachkuerzel, loops_fehlertext) Then
                                fehlertyp = enOptimierungsCheckFehlermeldung.Loops_fehlerhaft
                                Return False
                            Else
                                fehlertyp = enOptimierungsCheckFehlermeldung.alles_korrekt
                                Return True
                            End If
                        End If

                    End If
                Else
                    ' No optimisation step to act on, as with the empty process: marked as done
                    ' and accepted with alles_korrekt, subject to the loop check.
                    diffsim.OptimierungIstAbgeschlossenOderErfolgtJetzt()
                    If loops_fehlertext Is Nothing Then
                        fehlertyp = enOptimierungsCheckFehlermeldung.alles_korrekt
                        Return True
                    Else
                        If Not checkLoops(p_frmMain, ecs_sprachkuerzel, loops_fehlertext) Then
                            fehlertyp = enOptimierungsCheckFehlermeldung.Loops_fehlerhaft
                            Return False
                        Else
                            fehlertyp = enOptimierungsCheckFehlermeldung.alles_korrekt
                            Return True
                        End If
                    End If
                End If
            Else
                'Fehler der nicht gefixt werden muss
                diffsim.optimiereBerechnungErneut()
                ' fehlertyp still holds the reason from istRezeptBezueglichOptimierungKorrekt, for
                ' example kein_Werkstoff_ausgesucht or kein_Diffusionsabschnitt.
                Return False
            End If

        End If
    End Function

    ''' <summary>
    ''' Builds the loop list from the text boxes once checkLoops accepts them, and returns Nothing
    ''' otherwise. Slots are read in order, and the first slot with start 0 ends the list: slots 1
    ''' and 2 filled, 3 empty and 4 filled gives only loops 1 and 2. The check runs with language
    ''' deu and without text output.
    ''' </summary>
    Public Shared Function getLoopList(ByRef p_frmMain As CtrlRecipeEditor, ByVal p_recipe As AnwRezept) As List(Of AnwRezept.ICRezept.ICLoop)
        If Not checkLoops(p_frmMain, "deu", Nothing) Then
            Return Nothing
        Else
            Dim lst_loops As New List(Of AnwRezept.ICRezept.ICLoop)
            If p_frmMain.tb_loops_von_1.IntValue > 0 Then
                lst_loops.Add(New AnwRezept.ICRezept.ICLoop(1, CUShort(p_frmMain.tb_loops_von_1.IntValue), CUShort(p_frmMain.tb_loops_bis_1.IntValue), CUShort(p_frmMain.tb_loops_wiederholungen_1.IntValue)))
            Else
                Return lst_loops
            End If
            If p_frmMain.tb_loops_von_2.IntValue > 0 Then
                lst_loops.Add(New AnwRezept.ICRezept.ICLoop(2, CUShort(p_frmMain.tb_loops_von_2.IntValue), CUShort(p_frmMain.tb_loops_bis_2.IntValue), CUShort(p_frmMain.tb_loops_wiederholungen_2.IntValue)))
            Else
                Return lst_loops
            End If
            If p_frmMain.tb_loops_von_3.IntValue > 0 Then
                lst_loops.Add(New AnwRezept.ICRezept.ICLoop(3, CUShort(p_frmMain.tb_loops_von_3.IntValue), CUShort(p_frmMain.tb_loops_bis_3.IntValue), CUShort(p_frmMain.tb_loops_wiederholungen_3.IntValue)))
            Else
                Return lst_loops
            End If
            If p_frmMain.tb_loops_von_4.IntValue > 0 Then
                lst_loops.Add(New AnwRezept.ICRezept.ICLoop(4, CUShort(p_frmMain.tb_loops_von_4.IntValue), CUShort(p_frmMain.tb_loops_bis_4.IntValue), CUShort(p_frmMain.tb_loops_wiederholungen_4.IntValue)))
            Else
                Return lst_loops
            End If
            If p_frmMain.tb_loops_von_5.IntValue > 0 Then
                lst_loops.Add(New AnwRezept.ICRezept.ICLoop(5, CUShort(p_frmMain.tb_loops_von_5.IntValue), CUShort(p_frmMain.tb_loops_bis_5.IntValue), CUShort(p_frmMain.tb_loops_wiederholungen_5.IntValue)))
            Else
                Return lst_loops
            End If
            If p_frmMain.tb_loops_von_6.IntValue > 0 Then
                lst_loops.Add(New AnwRezept.ICRezept.ICLoop(6, CUShort(p_frmMain.tb_loops_von_6.IntValue), CUShort(p_frmMain.tb_loops_bis_6.IntValue), CUShort(p_frmMain.tb_loops_wiederholungen_6.IntValue)))
            Else
                Return lst_loops
            End If
            If p_frmMain.tb_loops_von_7.IntValue > 0 Then
                lst_loops.Add(New AnwRezept.ICRezept.ICLoop(7, CUShort(p_frmMain.tb_loops_von_7.IntValue), CUShort(p_frmMain.tb_loops_bis_7.IntValue), CUShort(p_frmMain.tb_loops_wiederholungen_7.IntValue)))
            Else
                Return lst_loops
            End If
            If p_frmMain.tb_loops_von_8.IntValue > 0 Then
                lst_loops.Add(New AnwRezept.ICRezept.ICLoop(8, CUShort(p_frmMain.tb_loops_von_8.IntValue), CUShort(p_frmMain.tb_loops_bis_8.IntValue), CUShort(p_frmMain.tb_loops_wiederholungen_8.IntValue)))
            Else
                Return lst_loops
            End If
            Return lst_loops
        End If
    End Function

    ''' <summary>
    ''' Validates all eight loop slots through HlpLoopChecker against the number of program sections
    ''' and a maximum simulation time of 9999. Empty slots, all zeros, are added as well. A value
    ''' outside 0..65535 makes CUShort throw OverflowException; that and any other exception returns
    ''' False with the generic unexpected-error text in fehlertext.
    ''' </summary>
    Public Shared Function checkLoops(ByRef p_frmMain As CtrlRecipeEditor, ByVal ecs_sprachkuerzel As String, ByRef fehlertext As String) As Boolean
        Dim maxSimZeit As Integer = 9999
        Dim ecs_s As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
        Try
            Dim loopchecker As HlpLoopChecker = New HlpLoopChecker
            loopchecker.addLoop(1, CUShort(p_frmMain.tb_loops_von_1.IntValue), CUShort(p_frmMain.tb_loops_bis_1.IntValue), CUShort(p_frmMain.tb_loops_wiederholungen_1.IntValue))
            loopchecker.addLoop(2, CUShort(p_frmMain.tb_loops_von_2.IntValue), CUShort(p_frmMain.tb_loops_bis_2.IntValue), CUShort(p_frmMain.tb_loops_wiederholungen_2.IntValue))
            loopchecker.addLoop(3, CUShort(p_frmMain.tb_loops_von_3.IntValue), CUShort(p_frmMain.tb_loops_bis_3.IntValue), CUShort(p_frmMain.tb_loops_wiederholungen_3.IntValue))
            loopchecker.addLoop(4, CUShort(p_frmMain.tb_loops_von_4.IntValue), CUShort(p_frmMain.tb_loops_bis_4.IntValue), CUShort(p_frmMain.tb_loops_wiederholungen_4.IntValue))
            loopchecker.addLoop(5, CUShort(p_frmMain.tb_loops_von_5.IntValue), CUShort(p_frmMain.tb_loops_bis_5.IntValue), CUShort(p_frmMain.tb_loops_wiederholungen_5.IntValue))
            loopchecker.addLoop(6, CUShort(p_frmMain.tb_loops_von_6.IntValue), CUShort(p_frmMain.tb_loops_bis_6.IntValue), CUShort(p_frmMain.tb_loops_wiederholungen_6.IntValue))
            loopchecker.addLoop(7, CUShort(p_frmMain.tb_loops_von_7.IntValue), CUShort(p_frmMain.tb_loops_bis_7.IntValue), CUShort(p_frmMain.tb_loops_wiederholungen_7.IntValue))
            loopchecker.addLoop(8, CUShort(p_frmMain.tb_loops_von_8.IntValue), CUShort(p_frmMain.tb_loops_bis_8.IntValue), CUShort(p_frmMain.tb_loops_wiederholungen_8.IntValue))
            Return loopchecker.areLoopsOK(fehlertext, ecs_sprachkuerzel, CInt(p_frmMain.fg_programm.getAbschnitteAnzahl), maxSimZeit)
        Catch ex As Exception
            fehlertext = ecs_s.translateText(1705, ecs_sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!"
            Diagnostics.Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes one loop into slot no. The call is ignored when any argument is 0, and a number
    ''' outside 1–8 matches no branch. The Short values become text by implicit conversion.
    ''' </summary>
    Public Shared Sub setLoop(ByRef p_frmMain As CtrlRecipeEditor, ByVal no As Short, ByVal von As Short, ByVal bis As Short, ByVal repeat As Short)
        If no = 0 Or von = 0 Or bis = 0 Or repeat = 0 Then

        ElseIf no = 1 Then
            p_frmMain.tb_loops_von_1.Text = von
            p_frmMain.tb_loops_bis_1.Text = bis
            p_frmMain.tb_loops_wiederholungen_1.Text = repeat
        ElseIf no = 2 Then
            p_frmMain.tb_loops_von_2.Text = von
            p_frmMain.tb_loops_bis_2.Text = bis
            p_frmMain.tb_loops_wiederholungen_2.Text = repeat
        ElseIf no = 3 Then
            p_frmMain.tb_loops_von_3.Text = von
            p_frmMain.tb_loops_bis_3.Text = bis
            p_frmMain.tb_loops_wiederholungen_3.Text = repeat
        ElseIf no = 4 Then
            p_frmMain.tb_loops_von_4.Text = von
            p_frmMain.tb_loops_bis_4.Text = bis
            p_frmMain.tb_loops_wiederholungen_4.Text = repeat
        ElseIf no = 5 Then
            p_frmMain.tb_loops_von_5.Text = von
            p_frmMain.tb_loops_bis_5.Text = bis
            p_frmMain.tb_loops_wiederholungen_5.Text = repeat
        ElseIf no = 6 Then
            p_frmMain.tb_loops_von_6.Text = von
            p_frmMain.tb_loops_bis_6.Text = bis
            p_frmMain.tb_loops_wiederholungen_6.Text = repeat
        ElseIf no = 7 Then
            p_frmMain.tb_loops_von_7.Text = von
            p_frmMain.tb_loops_bis_7.Text = bis
            p_frmMain.tb_loops_wiederholungen_7.Text = repeat
        ElseIf no = 8 Then
            p_frmMain.tb_loops_von_8.Text = von
            p_frmMain.tb_loops_bis_8.Text = bis
            p_frmMain.tb_loops_wiederholungen_8.Text = repeat
        End If
    End Sub

    ''' <summary>
    ''' Redraws the loop graph. Its points are cleared first, so invalid loops leave it empty.
    ''' Unlike getLoopList, every slot with a positive start is drawn, including slots after a gap.
    ''' </summary>
    Public Shared Sub tryToPaintLoops(ByRef p_frmMain As CtrlRecipeEditor, ByRef ch_schleifen As MySchleifenChart)
        ch_schleifen.removeAllPoins()

        If Not checkLoops(p_frmMain, "deu", Nothing) Then
            Diagnostics.Debug.WriteLine("tryToPaintLoops.checkLoops=false")
            Exit Sub
        End If

        If p_frmMain.tb_loops_von_1.IntValue > 0 Then ch_schleifen.addLoopPoints(1, CType(p_frmMain.tb_loops_von_1.IntValue, Short), CType(p_frmMain.tb_loops_bis_1.IntValue, Short))
        If p_frmMain.tb_loops_von_2.IntValue > 0 Then ch_schleifen.addLoopPoints(2, CType(p_frmMain.tb_loops_von_2.IntValue, Short), CType(p_frmMain.tb_loops_bis_2.IntValue, Short))
        If p_frmMain.tb_loops_von_3.IntValue > 0 Then ch_schleifen.addLoopPoints(3, CType(p_frmMain.tb_loops_von_3.IntValue, Short), CType(p_frmMain.tb_loops_bis_3.IntValue, Short))
        If p_frmMain.tb_loops_von_4.IntValue > 0 Then ch_schleifen.addLoopPoints(4, CType(p_frmMain.tb_loops_von_4.IntValue, Short), CType(p_frmMain.tb_loops_bis_4.IntValue, Short))
        If p_frmMain.tb_loops_von_5.IntValue > 0 Then ch_schleifen.addLoopPoints(5, CType(p_frmMain.tb_loops_von_5.IntValue, Short), CType(p_frmMain.tb_loops_bis_5.IntValue, Short))
        If p_frmMain.tb_loops_von_6.IntValue > 0 Then ch_schleifen.addLoopPoints(6, CType(p_frmMain.tb_loops_von_6.IntValue, Short), CType(p_frmMain.tb_loops_bis_6.IntValue, Short))
        If p_frmMain.tb_loops_von_7.IntValue > 0 Then ch_schleifen.addLoopPoints(7, CType(p_frmMain.tb_loops_von_7.IntValue, Short), CType(p_frmMain.tb_loops_bis_7.IntValue, Short))
        If p_frmMain.tb_loops_von_8.IntValue > 0 Then ch_schleifen.addLoopPoints(8, CType(p_frmMain.tb_loops_von_8.IntValue, Short), CType(p_frmMain.tb_loops_bis_8.IntValue, Short))

    End Sub

    ''' <summary>
    ''' Checks a carburising process for optimisation. At most one step may request it, through
    ''' either AufkohlZuDiff or Haerteverlauf but never both kinds, and then a diffusion step must
    ''' exist. It returns True for usable outcomes (no process, no optimisation, alles_korrekt) and
    ''' False with fehlermeldung set otherwise. abschnitt_nr gets the zero-based index of the marked
    ''' step and cpegel_steuer_typ its C-level control type; ist_haerteverlauf_optimierung is
    ''' written only on success.
    ''' </summary>
    Public Shared Function istRezeptBezueglichOptimierungKorrekt(ByVal p_recipe As AnwRezept, ByRef fg_werkstoff As FGWerkstoffFlexGrid, ByVal p_Prozess As SEProzess, Optional ByRef abschnitt_nr As Integer = -1, Optional ByRef fehlermeldung As enOptimierungsCheckFehlermeldung = enOptimierungsCheckFehlermeldung.Fehler_unbekannt, Optional ByRef ist_haerteverlauf_optimierung As Boolean = False, Optional ByRef cpegel_steuer_typ As SEProzess.ProzessSchritt.C_Pegel_Steuerung = SEProzess.ProzessSchritt.C_Pegel_Steuerung.Pegelverlauf) As Boolean

        ' An empty process passes with kein_Rezept_vorhanden, before the material check and before
        ' abschnitt_nr is reset.
        If p_Prozess.ProzessSchritteAnzahl <= 0 Then
            fehlermeldung = enOptimierungsCheckFehlermeldung.kein_Rezept_vorhanden
            Return True

        End If

        ' Despite their names, these two are flags: one marked step of each kind is remembered,
        ' and a second one is an error.
        Dim anzahl_haerteverlauf_abschnitte As Boolean = False
        Dim anzahl_aufkohlzuDiff_abschnitte As Boolean = False
        Dim hat_diffusionsabschnitt As Boolean = False
        Dim abschnitts_counter As Integer = -1
        abschnitt_nr = -1


        If Not fg_werkstoff.istEinGueltigerWerkstoffAusgesucht Then
            fehlermeldung = enOptimierungsCheckFehlermeldung.kein_Werkstoff_ausgesucht
            Return False
        End If

        For Each procstep As SEProzess.ProzessSchritt In p_Prozess.ProzessSchritte
            abschnitts_counter = abschnitts_counter + 1
            ' A PvAT end condition needs a control temperature of at least 780: a step at 760
            ' fails, a step at 780 passes.
            If procstep.Ende_Typ = SEProzess.ProzessSchritt.EndeSteuerung.PvAT And procstep.Temp_Strg < 780 Then
                fehlermeldung = enOptimierungsCheckFehlermeldung.PvAT_Abbruchbedingung_kann_aufgrund_zu_geringer_Temperatur_nicht_erreicht_werden
                Return False
            End If

            ' The diffusion step is recognised by the process-step number that the configuration
            ' assigns to CDiff_Diffusion.
            If procstep.Verfahrensschritt_No = p_recipe.KonfigDeprecatedDontUseIt.ProcstepNoByWerteID(AnwKonfiguration.enProcessStepWerteID.CDiff_Diffusion) Then
                hat_diffusionsabschnitt = True
            End If

            ' A step marked for both kinds fails as mixed: its AufkohlZuDiff flag is recorded
            ' first, and the Haerteverlauf check then finds it.
            If procstep.Spur_AufkohlZuDiff Then
                If anzahl_haerteverlauf_abschnitte Then
                    fehlermeldung = enOptimierungsCheckFehlermeldung.Haerteverlauf_und_AufkohlZuDiff_gemischt
                    Return False
                ElseIf anzahl_aufkohlzuDiff_abschnitte Then
                    fehlermeldung = enOptimierungsCheckFehlermeldung.zu_viele_AufkohlZuDiff_Abschnitte
                    Return False
                Else
                    cpegel_steuer_typ = procstep.CPegel_Typ
                    anzahl_aufkohlzuDiff_abschnitte = True
                    abschnitt_nr = abschnitts_counter
                End If
            End If

            If procstep.Spur_Haerteverlauf Then
                If anzahl_aufkohlzuDiff_abschnitte Then
                    fehlermeldung = enOptimierungsCheckFehlermeldung.Haerteverlauf_und_AufkohlZuDiff_gemischt
                    Return False
                ElseIf anzahl_haerteverlauf_abschnitte Then
                    fehlermeldung = enOptimierungsCheckFehlermeldung.zu_viele_Haerteverlauf_Abschnitte
                    Return False
                Else
                    cpegel_steuer_typ = procstep.CPegel_Typ
                    anzahl_haerteverlauf_abschnitte = True
                    abschnitt_nr = abschnitts_counter
                End If
            End If

        Next

        ' kein_Diffusionsabschnitt is reported only when an optimisation step exists; a plain
        ' recipe without a diffusion step passes.
        If anzahl_haerteverlauf_abschnitte = False And anzahl_aufkohlzuDiff_abschnitte = False Then
            fehlermeldung = enOptimierungsCheckFehlermeldung.alles_korrekt_aber_keine_Optimierung_vorhanden
            Return True
        Else
            If Not hat_diffusionsabschnitt Then
                Diagnostics.Debug.WriteLine("hat_diffusionsabschnitt = False")
                fehlermeldung = enOptimierungsCheckFehlermeldung.kein_Diffusionsabschnitt
                Return False
            Else
                fehlermeldung = enOptimierungsCheckFehlermeldung.alles_korrekt
                ist_haerteverlauf_optimierung = anzahl_haerteverlauf_abschnitte
                Return True
            End If
        End If

    End Function

    ''' <summary>
    ''' Loads the calculation and material grids from a recipe section when a recipe is opened. For
    ''' each carburising key of a grid, configured setpoints are read from the section at the
    ''' configured setpoint number minus one, so number 3 reads Sollwert(2). Configured user data
    ''' are read from the recipe. The material grid skips material number, material name and
    ''' internal name as setpoints, and takes user data as text or number depending on the
    ''' configured data type.
    ''' </summary>
    Public Shared Sub setKopfdatenGridsBeiLadevorgang(ByVal p_recipe As AnwRezept, ByRef abschnitt As HlpProgrammabschnitt, ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, ByRef fg_werkstoff As FGWerkstoffFlexGrid)
        For Each json_key As AnwKonfiguration.enAufkohlenKonfigMapping In FGBerechnungsdatenFlexGrid.getAufkohlwerteListe
            If p_recipe.KonfigDeprecatedDontUseIt.istValueTypeIDAufkohlungsSollwert(json_key) Then
                fg_kopfdaten.setValueByAufkohlenKonfigMapping(json_key, abschnitt.Sollwert(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(json_key) - 1))
            End If
            ' A key configured as both setpoint and user data is written twice, and the user data
            ' value is the one that remains.
            If p_recipe.KonfigDeprecatedDontUseIt.istValueTypeIDAufkohlungsUserdate(json_key) Then
                fg_kopfdaten.setValueByAufkohlenKonfigMapping(json_key, p_recipe.UserdataValuesByValueTypeID(json_key).DblValue)
            End If
        Next
        For Each json_key As AnwKonfiguration.enAufkohlenKonfigMapping In FGWerkstoffFlexGrid.getAufkohlwerteListe
            If p_recipe.KonfigDeprecatedDontUseIt.istValueTypeIDAufkohlungsSollwert(json_key) Then
                Diagnostics.Debug.WriteLine("setKopfdatenGridsBeiLadevorgang.FGWerkstoffFlexGrid (will)-> valuetypID: " & json_key.ToString)
                If json_key <> AnwKonfiguration.enAufkohlenKonfigMapping.WerkstoffNr And json_key <> AnwKonfiguration.enAufkohlenKonfigMapping.Werkstoffbezeichnung And json_key <> AnwKonfiguration.enAufkohlenKonfigMapping.Interne_Bezeichnung Then
                    Diagnostics.Debug.WriteLine("setKopfdatenGridsBeiLadevorgang.FGWerkstoffFlexGrid (is) -> valuetypID: " & json_key.ToString & ", sw: " & abschnitt.Sollwert(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(json_key) - 1))
                    fg_werkstoff.setValueByAufkohlenKonfigMapping(json_key, abschnitt.Sollwert(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(json_key) - 1))
                End If
            End If
            If p_recipe.KonfigDeprecatedDontUseIt.istValueTypeIDAufkohlungsUserdate(json_key) Then
                If p_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByWerteID(json_key).DataType = ICUserdataSetKonfig.enDataType.String Then
                    fg_werkstoff.setValueByAufkohlenKonfigMapping(json_key, p_recipe.UserdataValuesByValueTypeID(json_key).StrValue)
                Else
                    fg_werkstoff.setValueByAufkohlenKonfigMapping(json_key, p_recipe.UserdataValuesByValueTypeID(json_key).DblValue)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs the diffusion simulation to its end and writes the per-minute results to an .xls file
    ''' in the temporary folder, then opens that file with Process.Start. The run starts from
    ''' t_Diff's current state and advances it, so the caller must have initialised it. Any
    ''' exception is reported and shown in a message box.
    ''' </summary>
    Public Shared Sub exportToExcelWorkSheet(ByRef t_Diff As SEDiffusion)

        Try

            Dim t_pfad As String = PfadTemporaerteDateien & "\diff_result.xls"

            Dim t_excel = New ExcelEngine()
            Dim app As IApplication = t_excel.Excel
            Dim workBook As IWorkbook = t_excel.Excel.Workbooks.Add
            workBook.StandardFontSize = 12
            workBook.StandardFont = "Arial"

            ' A new workbook is filled up to three sheets by copying sheet 0 with its contents
            ' cleared.
            While workBook.Worksheets.Count < 3
                workBook.Worksheets.AddCopy(0, ExcelWorksheetCopyFlags.ClearBefore)
            End While

            workBook.Worksheets(0).Name = "C-Profil (%C)"
            workBook.Worksheets(1).Name = "Härteverlauf (Hrc)"
            workBook.Worksheets(2).Name = "Prozessverlauf"

            ' Header row on all three sheets: time in minutes, time as text and segment index in
            ' columns 1–3; later columns hold depth or process values.
            For sheet_nos As Integer = 0 To 2
                workBook.Worksheets(sheet_nos)(1, 1).Text = "Zeit [Min.]"
                workBook.Worksheets(sheet_nos)(1, 2).Text = "Zeit [h]"
                workBook.Worksheets(sheet_nos)(1, 3).Text = "Proz.Schritt"

                ' CInt rounds halves to even: if MAXC were 41, MAXC / 2 = 20.5 would become 20, so
                ' the header range would end at column 24.
                workBook.Worksheets(sheet_nos)(1, 1, 1, CInt(SEDiffusion.MAXC / 2 + 4)).BorderAround()
                workBook.Worksheets(sheet_nos)(1, 3, 1, CInt(SEDiffusion.MAXC / 2 + 4)).ColumnWidth = 18
                workBook.Worksheets(sheet_nos)(1, 1, 1, 3).ColumnWidth = 10

                workBook.Worksheets(sheet_nos)(1, 1, 10000, 1).BorderAround()
                workBook.Worksheets(sheet_nos)(1, 2, 10000, 2).BorderAround()
                workBook.Worksheets(sheet_nos)(1, 3, 10000, 3).BorderAround()
            Next

            ' Depth headers go in 0.1 mm steps from column 4: i = 15 labels column 19 as 1.5mm,
            ' using the decimal separator of the current culture.
            For i As Integer = 0 To CInt(SEDiffusion.MAXC / 2)
                workBook.Worksheets(0)(1, i + 4).Text = i / 10 & "mm"
                workBook.Worksheets(1)(1, i + 4).Text = i / 10 & "mm"
            Next

            ' The process sheet has fixed value columns 4–11 instead of depths; column 11 holds
            ' the transfer coefficient computed from H2 and CO.
            workBook.Worksheets(2)(1, 4).Text = "Temperatur"
            workBook.Worksheets(2)(1, 5).Text = "C-Pegel"
            workBook.Worksheets(2)(1, 6).Text = "Rand-C"
            workBook.Worksheets(2)(1, 7).Text = "AT"
            workBook.Worksheets(2)(1, 8).Text = "EHT"
            workBook.Worksheets(2)(1, 9).Text = "CO"
            workBook.Worksheets(2)(1, 10).Text = "H2"
            workBook.Worksheets(2)(1, 11).Text = "Beta"

            Dim Counter As Integer = 0
            ' A limit of 14400 minutes (4 × 60 × 60), the same 240 hours as in
            ' berechneDiffSimulationKomplettDurch.
            Dim MaxCounter As Integer = 4 * 60 * 60
            Dim vorherigeMinute As Integer = 0
            Dim vorherigerVerfahrensschritt As Integer = -1
            Dim zeit_prozessschrittwechsel As Integer = 1
            Dim prozessschritt_counter As Integer = 1
            Dim zusatzzeile_counter As Integer = 1
            Dim zusatzzeile_eingetragen As Boolean = False
            Dim prozessverlauf_counter As Integer = 1

            Do
                Counter = Counter + 1
                t_Diff.berechneEineMinute()

                ' Minute 0 and the minute that ends the simulation are not written. The three row
                ' counters start at 1 and advance together, and each row is counter + 1, so the
                ' first data row is row 2, directly under the headers, and all sheets stay
                ' aligned.
                If (t_Diff.AktuelleSimulationsMinute > 0) And (t_Diff.SimulationsStatus <> SEDiffusion.enSimulationsStatus.Simulation_Beendet) Then
                    ' Prozessschrittnummer zu AKNummer und Dateneingabezeile hinzufügen
                    workBook.Worksheets(0)(zeit_prozessschrittwechsel + 2 - 1, 3).Text = t_Diff.AktuellerSegmentIndex
                    workBook.Worksheets(1)(prozessschritt_counter + 2 - 1, 3).Text = t_Diff.AktuellerSegmentIndex
                    workBook.Worksheets(2)(prozessverlauf_counter + 2 - 1, 3).Text = t_Diff.AktuellerSegmentIndex

                    ' Zeit eintragen
                    workBook.Worksheets(0)(zeit_prozessschrittwechsel + 2 - 1, 1).Text = t_Diff.AktuelleSimulationsMinute
                    ' The second time column converts the minute to seconds and formats it with
                    ' the program grid's time format.
                    workBook.Worksheets(0)(zeit_prozessschrittwechsel + 2 - 1, 2).Text = ProgrammFlexGrid.getSekundenToTimeString(t_Diff.AktuelleSimulationsMinute * 60, False)
                    workBook.Worksheets(1)(prozessschritt_counter + 2 - 1, 1).Text = t_Diff.AktuelleSimulationsMinute
                    workBook.Worksheets(1)(prozessschritt_counter + 2 - 1, 2).Text = ProgrammFlexGrid.getSekundenToTimeString(t_Diff.AktuelleSimulationsMinute * 60, False)
                    workBook.Worksheets(2)(prozessverlauf_counter + 2 - 1, 1).Text = t_Diff.AktuelleSimulationsMinute
                    workBook.Worksheets(2)(prozessverlauf_counter + 2 - 1, 2).Text = ProgrammFlexGrid.getSekundenToTimeString(t_Diff.AktuelleSimulationsMinute * 60, False)
                    workBook.Worksheets(2)(prozessverlauf_counter + 2 - 1, 4).Value = t_Diff.AktuellerTemperaturWert
                    workBook.Worksheets(2)(prozessverlauf_counter + 2 - 1, 5).Value = t_Diff.AktuellerCPegelWert
                    workBook.Worksheets(2)(prozessverlauf_counter + 2 - 1, 6).Value = t_Diff.AktuellerRandCWert
                    workBook.Worksheets(2)(prozessverlauf_counter + 2 - 1, 7).Value = t_Diff.AktuellerATWert
                    workBook.Worksheets(2)(prozessverlauf_counter + 2 - 1, 8).Value = t_Diff.AktuellerEHTWert
                    workBook.Worksheets(2)(prozessverlauf_counter + 2 - 1, 9).Value = t_Diff.AktuellerCOWert
                    workBook.Worksheets(2)(prozessverlauf_counter + 2 - 1, 10).Value = t_Diff.AktuellerH2Wert
                    workBook.Worksheets(2)(prozessverlauf_counter + 2 - 1, 11).Value = SEDiffusion.berechneUebergangskoeffizient(t_Diff.AktuellerH2Wert, t_Diff.AktuellerCOWert)

                    ' Profile and hardness values are written per depth index into the same
                    ' columns as their headers.
                    For i As Integer = 0 To CInt(SEDiffusion.MAXC / 2)
                        workBook.Worksheets(0)(zeit_prozessschrittwechsel + 2 - 1, i + 4).Value = t_Diff.getCProfil(i)
                        workBook.Worksheets(1)(prozessschritt_counter + 2 - 1, i + 4).Value = t_Diff.getHaerteverlauf(i)
                    Next

                    zeit_prozessschrittwechsel = zeit_prozessschrittwechsel + 1
                    prozessschritt_counter = prozessschritt_counter + 1
                    prozessverlauf_counter = prozessverlauf_counter + 1
                End If

                If t_Diff.AktuellerSegmentIndex <> vorherigerVerfahrensschritt Then
                    vorherigerVerfahrensschritt = t_Diff.AktuellerSegmentIndex
                    vorherigeMinute = t_Diff.AktuelleSimulationsMinute
                End If

                If t_Diff.SimulationsStatus = SEDiffusion.enSimulationsStatus.Simulation_Beendet Then
                    Exit Do
                End If

            Loop While Counter < MaxCounter
            ' After N data rows the counters hold N + 1. After this increment, the repeated header
            ' lands on row N + 2, directly below the last data row.
            zeit_prozessschrittwechsel = zeit_prozessschrittwechsel + 1
            prozessschritt_counter = prozessschritt_counter + 1
            workBook.Worksheets(0)(zeit_prozessschrittwechsel, 1).Text = "Zeit [Min.]"
            workBook.Worksheets(0)(zeit_prozessschrittwechsel, 2).Text = "Zeit [h]"
            workBook.Worksheets(0)(zeit_prozessschrittwechsel, 3).Text = "Proz.Schritt"
            workBook.Worksheets(1)(prozessschritt_counter, 1).Text = "Zeit [Min.]"
            workBook.Worksheets(1)(prozessschritt_counter, 2).Text = "Zeit [h]"
            workBook.Worksheets(1)(prozessschritt_counter, 3).Text = "Proz.Schritt"

            For i As Integer = 0 To CInt(SEDiffusion.MAXC / 2)
                workBook.Worksheets(0)(zeit_prozessschrittwechsel, i + 4).Text = i / 10 & "mm"
                workBook.Worksheets(1)(prozessschritt_counter, i + 4).Text = i / 10 & "mm"
            Next

            ' The border spans columns 1–100 of the repeated header row.
            workBook.Worksheets(0)(zeit_prozessschrittwechsel, 1, zeit_prozessschrittwechsel, 100).BorderAround()
            workBook.Worksheets(1)(prozessschritt_counter, 1, prozessschritt_counter, 100).BorderAround()

            ' One more increment so the alignment ranges below reach past the last written row.
            zeit_prozessschrittwechsel = zeit_prozessschrittwechsel + 1
            prozessschritt_counter = prozessschritt_counter + 1
            prozessverlauf_counter = prozessverlauf_counter + 1

            workBook.Worksheets(0)(1, 1, zeit_prozessschrittwechsel, CInt(SEDiffusion.MAXC / 2 + 3)).CellStyle.HorizontalAlignment = ExcelHAlign.HAlignCenter
            workBook.Worksheets(1)(1, 1, prozessschritt_counter, CInt(SEDiffusion.MAXC / 2 + 3)).CellStyle.HorizontalAlignment = ExcelHAlign.HAlignCenter
            workBook.Worksheets(2)(1, 1, prozessverlauf_counter, CInt(SEDiffusion.MAXC / 2 + 3)).CellStyle.HorizontalAlignment = ExcelHAlign.HAlignCenter

            ' Saved in the older XLS format under a fixed file name in the temporary folder.
            workBook.SaveAs(t_pfad, ExcelSaveType.SaveAsXLS)

            Dim t_process As Process
            ' Process.Start with the file path opens the file in the application associated with
            ' .xls files.
            t_process = Process.Start(t_pfad, "")
        Catch ex As Exception
            Diagnostics.Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)

            ' The full exception text is also shown to the user.
            MessageBox.Show(ex.ToString, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

End Class
