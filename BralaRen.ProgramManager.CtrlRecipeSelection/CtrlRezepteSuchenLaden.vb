' A search panel for recipe programs: the user filters by plant group or single plant, by creation
' and change date ranges, and by name and remark, and the matches appear in the grid
' fg_rezeptverwaltung. The host must call setECSExport before initCtrlParameter, because
' initCtrlParameter fills the combo boxes from that export object and runs the first search. Every
' filter change goes through the private sucheRezepte overload, which saves the filter to
' My.Settings and hands the actual filtering to the grid. The flag m_suche_gesperrt blocks
' searches while code changes several controls at once. The toolbar handlers pass the work to
' HlpRecpipeSelection and search again when it reports a data change.
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports ECS2000.OPCConnectionKeeper

Public Class CtrlRezepteSuchenLaden


#Region "private members"

    ''' <summary>
    ''' Backing field for NurLesemodus; while True, every button handler except printing returns at
    ''' once.
    ''' </summary>
    Private m_nur_Lesemodus As Boolean = False

    ''' <summary>
    ''' Only stored and passed on to the device list, upload and download helpers; this control
    ''' never uses it directly.
    ''' </summary>
    Private m_OPCConnectionKeeper As ECS2000.OPCConnectionKeeper.OPCConnect = Nothing
    ''' <summary>
    ''' Supplies the plant list, the group list and the recipes that are searched; it must be set
    ''' before initCtrlParameter runs, since fillComboboxen and the first search use it.
    ''' </summary>
    Private m_ECS_Export As BralaRen.ProgramManager.ProgramManagerCommon.AnwECSExport
    ''' <summary>
    ''' Guard for the change handlers: while True they skip searching. It starts True, so the date
    ''' values set in the constructor trigger no search before the export object exists.
    ''' </summary>
    Private m_suche_gesperrt As Boolean = True
    ''' <summary>
    ''' Last known checked state of cb_ofengruppen. Its CheckedChanged handler acts only when the
    ''' box differs from this value, so any code that changes the box while searching is blocked
    ''' must update this value too.
    ''' </summary>
    Private m_rb_ofengruppen_Checked As Boolean
    ''' <summary>
    ''' Last known checked state of cb_oefen; same rule as the group value above.
    ''' </summary>
    Private m_rb_oefen_Checked As Boolean
    ''' <summary>
    ''' Defaults to True, so device transfer stays disabled until initCtrlParameter passes the real
    ''' mode.
    ''' </summary>
    Private m_ist_offline_simulationsmodus As Boolean = True

    ''' <summary>
    ''' Host form told about selection changes and double-clicks on a recipe row.
    ''' </summary>
    Private m_parent_frm As InfRezepteSuchenEvents
    Private m_ECS_Sprachkuerzel As String

    ''' <summary>
    ''' Backup target passed to sichereRezepte; empty unless the caller supplies one.
    ''' </summary>
    Private m_sicherungspfad As String = ""

    ''' <summary>
    ''' Stores the column sort orders seen in BeforeSort, so they can be reapplied after a refresh
    ''' caused by device operations.
    ''' </summary>
    Private fg_rezeptverwaltung_sort As New HlpSort
    Private m_procstep_catalog As XMLProcstepCatalog

    Private m_ecs_username As String = ""
    ''' <summary>
    ''' Placeholder until initCtrlParameter sets it; it is only passed on to the download helper.
    ''' </summary>
    Private m_loginLevel As Integer = 2
    Private m_ist_HOT_Projekt As Boolean = False

#End Region ' private members

#Region "Konstruktion / Destruktion"

    ''' <summary>
    ''' If InitializeComponent fails, the error is logged and rethrown, because the control cannot
    ''' work without its child controls. Failures in the second block are only logged, so the
    ''' control is still created.
    ''' </summary>
    Public Sub New()

        Try
            ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
            InitializeComponent()
        Catch exp As Exception
            Se.Monitor.Write(exp)
            Debug.WriteLine(exp.ToString())
            Throw exp
        End Try

        Try

            ' Setting Value raises ValueChanged, but the handlers do nothing because
            ' m_suche_gesperrt is still True.
            dtp_erstellt_von.Value = My.Settings.Rezept_Erstellt_von
            dtp_veaendert_von.Value = My.Settings.Rezept_Veraendert_von

            ' First grid setup with the fixed language "eng"; initCtrlParameter sets up the grid
            ' again with the real language and project flag.
            fg_rezeptverwaltung.initGrid("eng", True, False)

            fg_rezeptverwaltung.Visible = True

        Catch exp As Exception
            Se.Monitor.Write(exp)
            Debug.WriteLine(exp.ToString())
        End Try


    End Sub

#End Region ' Konstruktion / Destruktion

#Region "Eigenschaften"

    ''' <summary>
    ''' Must be called before initCtrlParameter, which reads the stored object at once.
    ''' </summary>
    Public Sub setECSExport(ByVal ecs_export As BralaRen.ProgramManager.ProgramManagerCommon.AnwECSExport)
        Me.m_ECS_Export = ecs_export
    End Sub

    ''' <summary>
    ''' Stores the dependencies, translates the labels, sets up the buttons and grid, restores the
    ''' last filter from My.Settings and runs a first search. It returns False only when there are
    ''' neither groups nor plants, after showing an error. In that case no search has run and
    ''' m_suche_gesperrt stays True, so later filter changes do not search either.
    ''' </summary>
    Public Function initCtrlParameter(ByVal parent_frm As InfRezepteSuchenEvents, ByVal ecs_sprachkuerzel As String, ByVal show_as_Grid_depriciated As Boolean, ByVal ist_offline_simulationsmodus As Boolean, ByVal p_ecs_username As String, ByVal p_OPCConnectionKeeper As ECS2000.OPCConnectionKeeper.OPCConnect, ByRef procstep_catalog As XMLProcstepCatalog, ByVal p_loginLevel As Integer, Optional ByVal sicherungspfad As String = "", Optional ByVal zeigeButtonbars As Boolean = True, Optional ByVal allow_multiselect As Boolean = True) As Boolean

        m_OPCConnectionKeeper = p_OPCConnectionKeeper

        m_ECS_Sprachkuerzel = ecs_sprachkuerzel
        m_parent_frm = parent_frm


        m_ecs_username = p_ecs_username
        m_sicherungspfad = sicherungspfad

        m_procstep_catalog = procstep_catalog
        m_loginLevel = p_loginLevel

        ' Must come after the language code is stored, because translateTexte reads
        ' m_ECS_Sprachkuerzel.
        translateTexte()

        m_ist_offline_simulationsmodus = ist_offline_simulationsmodus

        ' Hiding the bars does not change their Enabled state, which is set below anyway.
        If (Not zeigeButtonbars) Then
            rib_geraete.Visible = False
            rib_rezept.Visible = False
            rib_filter.Visible = False
        End If

        fg_rezeptverwaltung.Visible = True
        fg_rezeptverwaltung.BringToFront()

        Me.rib_rezept.Enabled = True
        Me.bi_rezept_sichern.Enabled = True
        Me.bi_rezept_loeschen.Enabled = True

        Me.rib_geraete.Enabled = True

        ' Sending, receiving and the device program list need a live connection, so they are
        ' disabled in offline simulation mode.
        Me.bi_geraete_download.Enabled = Not ist_offline_simulationsmodus
        Me.bi_geraete_uplaod.Enabled = Not ist_offline_simulationsmodus
        Me.bi_geraete_programmliste.Enabled = Not ist_offline_simulationsmodus

        fg_rezeptverwaltung.initGrid(ecs_sprachkuerzel, allow_multiselect, BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.IstEinHOTProjekt())

        fillComboboxen()

        ' Blocks searching so that restoring the check boxes and combo selections below does not
        ' start a search for each change.
        Me.m_suche_gesperrt = True
        Dim ecs_texte As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

        cb_ofengruppen.Checked = My.Settings.ist_OfengruppenSuche
        cb_oefen.Checked = My.Settings.ist_OfenSuche

        ' Syncs the remembered states with the restored boxes, so a later CheckedChanged only
        ' reacts to a real user change.
        m_rb_ofengruppen_Checked = cb_ofengruppen.Checked
        m_rb_oefen_Checked = cb_oefen.Checked

        If (cob_gruppen.Items.Count > 0) Then
            ' The saved group is found by name. If no entry matches, SelectedIndex stays at its
            ' value after the list was cleared, and COB_OfengruppenBezeichnung then returns
            ' Nothing when nothing is selected.
            If (My.Settings.ist_OfengruppenSuche) Then
                For i As Integer = 0 To cob_gruppen.Items.Count - 1
                    If (DirectCast(cob_gruppen.Items(i), HlpIntInfo).Bezeichnung.Equals(My.Settings.OfengruppeSuche)) Then
                        cob_gruppen.SelectedIndex = i
                        Exit For
                    End If
                Next
            Else
                cob_gruppen.SelectedIndex = 0
            End If
        Else
            ' With no groups, group filtering is forced off and its check box is locked, and the
            ' remembered state follows.
            cb_ofengruppen.Checked = False
            cb_ofengruppen.Enabled = False

            Me.m_rb_ofengruppen_Checked = False
        End If

        If (cob_oefen.Items.Count > 0) Then
            If (My.Settings.ist_OfenSuche) Then
                For i As Integer = 0 To cob_oefen.Items.Count - 1
                    ' Plants are matched by their Index against the saved OfenNoSuche. If none
                    ' matches, nothing is selected and COB_OfenReferenzID returns -1000.
                    If (DirectCast(cob_oefen.Items(i), HlpIntInfo).Index = My.Settings.OfenNoSuche) Then
                        cob_oefen.SelectedIndex = i
                        Exit For
                    End If
                Next
            Else
                cob_oefen.SelectedIndex = 0
            End If

        Else
            cb_oefen.Checked = False
            cb_oefen.Enabled = False

            Me.m_rb_oefen_Checked = False

            ' The error appears only when the group list was also empty, that is, when no location
            ' filter is possible at all.
            If (Not cb_ofengruppen.Enabled) Then
                MessageBox.Show(ecs_texte.translateText(1706, ecs_sprachkuerzel, "Es sind weder Ofengruppen noch Öfen vorhanden") + "!", ecs_texte.translateText(1813, ecs_sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        End If

        ' Each combo box can be edited only while its check box is ticked.
        Me.cob_gruppen.Enabled = Me.cb_ofengruppen.Checked
        Me.cob_oefen.Enabled = Me.cb_oefen.Checked


        ' The name and remark filters always start switched off, with read-only text boxes,
        ' whatever was used last time.
        Me.cb_name.Checked = False
        Me.tb_rezeptname.ReadOnly = Not Me.cb_name.Checked
        Me.cb_bemerkung.Checked = False
        Me.tb_bemerkung.ReadOnly = Not cb_bemerkung.Checked

        ' Moves the time to the last minute of today to use as the upper bound. Example: 14:37:12
        ' plus 9 hours gives 23:37:12, plus 22 minutes gives 23:59:12. Seconds are left as they
        ' are.
        Dim jetzt As DateTime = DateTime.Now

        jetzt = jetzt.AddHours(23 - jetzt.Hour)
        jetzt = jetzt.AddMinutes(59 - jetzt.Minute)

        ' Only the lower bounds come from the settings; the upper bounds are always reset to the
        ' end of today.
        Me.dtp_erstellt_von.Value = My.Settings.Rezept_Erstellt_von
        Me.dtp_veaendert_von.Value = My.Settings.Rezept_Veraendert_von
        Me.dtp_erstellt_bis.Value = jetzt
        Me.dtp_veaendert_bis.Value = jetzt

        ' Unblocks searching and then runs the first search explicitly, because all the changes
        ' above were blocked.
        m_suche_gesperrt = False
        sucheRezepte(m_ECS_Export, cb_ofengruppen.Checked, Me.COB_OfengruppenBezeichnung, cb_oefen.Checked, Me.COB_OfenReferenzID, dtp_erstellt_von.Value, dtp_erstellt_bis.Value, dtp_veaendert_von.Value, dtp_veaendert_bis.Value, cb_name.Checked, tb_rezeptname.Text, cb_bemerkung.Checked, tb_bemerkung.Text)

        Debug.WriteLine("ECS.Öfen: " & m_ECS_Export.OfenListe.Count & ", Gruppen: " & m_ECS_Export.OfengruppenListe().Count & ", Rezepte: " & m_ECS_Export.Rezepte.Count)

        ' Stored after the grid setup, which already read the same registry flag directly.
        Me.m_ist_HOT_Projekt = BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.IstEinHOTProjekt()

        Return True
    End Function

#End Region ' Eigenschaften

#Region "Listener"

    Private Sub CtrlRezepteSuchenLaden_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Public entry that searches again with the current control values; the device assignment
    ''' handler uses it too.
    ''' </summary>
    Public Sub sucheRezepte()
        sucheRezepte(m_ECS_Export, cb_ofengruppen.Checked, Me.COB_OfengruppenBezeichnung, cb_oefen.Checked, Me.COB_OfenReferenzID, dtp_erstellt_von.Value, dtp_erstellt_bis.Value, dtp_veaendert_von.Value, dtp_veaendert_bis.Value, Me.cb_name.Checked, tb_rezeptname.Text, Me.cb_bemerkung.Checked, tb_bemerkung.Text)
    End Sub

    ''' <summary>
    ''' Saves the check box states and the given plant and group as the last-used filter, then lets
    ''' the grid do the filtering. The check box states are read from the controls, not from the
    ''' with_ parameters. Every caller passes the same values, so both agree. When no plant is
    ''' selected, -1000 is saved as OfenNoSuche.
    ''' </summary>
    Private Sub sucheRezepte(ByRef ecs_export As BralaRen.ProgramManager.ProgramManagerCommon.AnwECSExport, ByVal with_ofengruppe As Boolean, ByVal ofengruppe As String, ByVal with_ofen As Boolean, ByVal ofenID As Integer, ByVal erstellt_von As DateTime, ByVal erstellt_bis As DateTime, ByVal veraendert_von As DateTime, ByVal veraendert_bis As DateTime, ByVal with_name As Boolean, ByVal name As String, ByVal with_bemerkung As Boolean, ByVal bemerkung As String)

        Me.Cursor = Cursors.WaitCursor
        My.Settings.ist_OfenSuche = Me.cb_oefen.Checked
        My.Settings.ist_OfengruppenSuche = Me.cb_ofengruppen.Checked
        My.Settings.OfenNoSuche = ofenID
        My.Settings.OfengruppeSuche = ofengruppe

        ' The grid applies each criterion only when its with_ flag is set; the text and date
        ' values are passed either way.
        fg_rezeptverwaltung.sucheRezepte(ecs_export, with_ofengruppe, ofengruppe, with_ofen, ofenID, erstellt_von, erstellt_bis, veraendert_von, veraendert_bis, with_name, name, with_bemerkung, bemerkung)

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' With enable True, the search is fixed to the plant whose Index equals anlagennr, and the
    ''' group box is locked. It returns False, changing nothing, when no such plant is listed. With
    ''' enable False, only the group box is enabled again; the current filter stays as it is.
    ''' </summary>
    Public Function setFixeAnlagenSuchParamter(ByVal enable As Boolean, ByVal anlagennr As Integer) As Boolean
        If (enable) Then
            Dim oefenIndex As Integer = -1
            For i As Integer = 0 To cob_oefen.Items.Count - 1
                If DirectCast(cob_oefen.Items(i), HlpIntInfo).Index = anlagennr Then
                    oefenIndex = i
                    Exit For
                End If
            Next

            If (oefenIndex = -1) Then
                Return False
            Else
                ' Searching is blocked so the check box and combo box changes do not start their
                ' own searches; the remembered states are synced and one explicit search follows.
                m_suche_gesperrt = True
                Me.cb_ofengruppen.Checked = False
                Me.cb_oefen.Checked = True
                Me.cob_oefen.SelectedIndex = oefenIndex

                Me.m_rb_ofengruppen_Checked = cb_ofengruppen.Checked
                Me.m_rb_oefen_Checked = cb_oefen.Checked
                cob_oefen.Enabled = cb_oefen.Checked
                cob_gruppen.Enabled = cb_ofengruppen.Checked

                sucheRezepte(m_ECS_Export, cb_ofengruppen.Checked, Me.COB_OfengruppenBezeichnung, cb_oefen.Checked, Me.COB_OfenReferenzID, dtp_erstellt_von.Value, dtp_erstellt_bis.Value, dtp_veaendert_von.Value, dtp_veaendert_bis.Value, Me.cb_name.Checked, tb_rezeptname.Text, Me.cb_bemerkung.Checked, tb_bemerkung.Text)
                m_suche_gesperrt = False

                ' Keeps the user from leaving the fixed plant filter until this method is called
                ' with enable False.
                Me.gp_ofengruppen.Enabled = False

                Return True
            End If
        Else
            ' The check boxes and selection stay as the fixed filter left them.
            Me.gp_ofengruppen.Enabled = True
            Return True
        End If

    End Function

    ''' <summary>
    ''' Each label gets translateText with a text number, the current language code and a German
    ''' fallback. It runs once, from initCtrlParameter.
    ''' </summary>
    Private Sub translateTexte()

        Dim ecs_texte As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        Me.Text = ecs_texte.translateText(1717, Me.m_ECS_Sprachkuerzel, "Programm suchen / laden")

        cb_ofengruppen.Text = ecs_texte.translateText(1709, Me.m_ECS_Sprachkuerzel, "Gruppen") + ":"
        cb_oefen.Text = ecs_texte.translateText(603, Me.m_ECS_Sprachkuerzel, "Anlagen") + ":"

        Me.bi_geraete_programmliste.Text = ecs_texte.translateText(1708, Me.m_ECS_Sprachkuerzel, "Geräte-Programmliste")
        Me.bi_geraete_download.Text = ecs_texte.translateText(1704, Me.m_ECS_Sprachkuerzel, "Senden")
        Me.bi_geraete_uplaod.Text = ecs_texte.translateText(1723, Me.m_ECS_Sprachkuerzel, "Empfangen")

        Me.gp_ofengruppen.Text = ecs_texte.translateText(100, Me.m_ECS_Sprachkuerzel, "Anlagengruppe") & " / " & ecs_texte.translateText(603, Me.m_ECS_Sprachkuerzel, "Anlage")

        Me.gp_rezept_erstellt.Text = ecs_texte.translateText(1501, Me.m_ECS_Sprachkuerzel, "Programm erstellt")
        Me.gp_rezept_veraendert.Text = ecs_texte.translateText(1502, Me.m_ECS_Sprachkuerzel, "Programm veraendert")
        Me.gp_rezeptname.Text = ecs_texte.translateText(1503, Me.m_ECS_Sprachkuerzel, "Programmname / Bemerkung")
        Me.cb_name.Text = ecs_texte.translateText(1606, Me.m_ECS_Sprachkuerzel, "Programmname") + ":"
        Me.cb_bemerkung.Text = ecs_texte.translateText(1311, Me.m_ECS_Sprachkuerzel, "Bemerkung") + ":"


        Me.bi_rezept_loeschen.Text = ecs_texte.translateText(3305, Me.m_ECS_Sprachkuerzel, "Löschen")
        Me.bi_rezept_sichern.Text = ecs_texte.translateText(1719, Me.m_ECS_Sprachkuerzel, "Sichern")

        Me.bi_drucken.Text = ecs_texte.translateText(903, Me.m_ECS_Sprachkuerzel, "Drucken")

        Me.bi_geraetezuordnung.Text = ecs_texte.translateText(3715, Me.m_ECS_Sprachkuerzel, "Gerätezuordnung")

        Me.bi_filter_aufheben.Text = ecs_texte.translateText(3871, Me.m_ECS_Sprachkuerzel, "Filter aufheben")


    End Sub

    ''' <summary>
    ''' Id of the selected plant, or the value -1000 when no plant is selected.
    ''' </summary>
    Private ReadOnly Property COB_OfenReferenzID() As Integer
        Get
            If (DirectCast(Me.cob_oefen.SelectedItem, HlpIntInfo) Is Nothing) Then
                Return -1000
            Else
                Return DirectCast(Me.cob_oefen.SelectedItem, HlpIntInfo).Index
            End If
        End Get
    End Property

    ''' <summary>
    ''' Name of the selected group, or Nothing when no group is selected.
    ''' </summary>
    Private ReadOnly Property COB_OfengruppenBezeichnung() As String
        Get
            If (DirectCast(Me.cob_gruppen.SelectedItem, HlpIntInfo) Is Nothing) Then
                Return Nothing
            Else
                Return DirectCast(Me.cob_gruppen.SelectedItem, HlpIntInfo).Bezeichnung
            End If
        End Get
    End Property


    ''' <summary>
    ''' A negative index means nothing is selected, for example while the list is refilled, so no
    ''' search is run. The read-only state of the name box is also updated here.
    ''' </summary>
    Private Sub cob_gruppen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cob_gruppen.SelectedIndexChanged

        If (Me.cob_gruppen.SelectedIndex < 0) Then
            Return
        End If

        If Not m_suche_gesperrt Then
            sucheRezepte(m_ECS_Export, cb_ofengruppen.Checked, Me.COB_OfengruppenBezeichnung, cb_oefen.Checked, Me.COB_OfenReferenzID, dtp_erstellt_von.Value, dtp_erstellt_bis.Value, dtp_veaendert_von.Value, dtp_veaendert_bis.Value, Me.cb_name.Checked, tb_rezeptname.Text, Me.cb_bemerkung.Checked, tb_bemerkung.Text)
            Me.tb_rezeptname.ReadOnly = Not Me.cb_name.Checked
        End If


    End Sub

    ''' <summary>
    ''' Same logic as the group handler, for the plant selection.
    ''' </summary>
    Private Sub cob_oefen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cob_oefen.SelectedIndexChanged

        If (Me.cob_oefen.SelectedIndex < 0) Then
            Return
        End If

        If Not m_suche_gesperrt Then
            sucheRezepte(m_ECS_Export, cb_ofengruppen.Checked, Me.COB_OfengruppenBezeichnung, cb_oefen.Checked, Me.COB_OfenReferenzID, dtp_erstellt_von.Value, dtp_erstellt_bis.Value, dtp_veaendert_von.Value, dtp_veaendert_bis.Value, Me.cb_name.Checked, tb_rezeptname.Text, Me.cb_bemerkung.Checked, tb_bemerkung.Text)
            Me.tb_rezeptname.ReadOnly = Not Me.cb_name.Checked
        End If
    End Sub

    ''' <summary>
    ''' Ticking the box turns the name text into a filter and makes its text box editable. While
    ''' searching is blocked, neither happens, so code that sets the box while blocked must set
    ''' ReadOnly itself, as initCtrlParameter does.
    ''' </summary>
    Private Sub cb_name_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_name.CheckedChanged

        If Not m_suche_gesperrt Then
            sucheRezepte(m_ECS_Export, cb_ofengruppen.Checked, Me.COB_OfengruppenBezeichnung, cb_oefen.Checked, Me.COB_OfenReferenzID, dtp_erstellt_von.Value, dtp_erstellt_bis.Value, dtp_veaendert_von.Value, dtp_veaendert_bis.Value, Me.cb_name.Checked, tb_rezeptname.Text, Me.cb_bemerkung.Checked, tb_bemerkung.Text)
            Me.tb_rezeptname.ReadOnly = Not cb_name.Checked
        End If

    End Sub

    ''' <summary>
    ''' Same as the name check box, for the remark filter.
    ''' </summary>
    Private Sub cb_bemerkung_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_bemerkung.CheckedChanged

        If Not m_suche_gesperrt Then
            sucheRezepte(m_ECS_Export, cb_ofengruppen.Checked, Me.COB_OfengruppenBezeichnung, cb_oefen.Checked, Me.COB_OfenReferenzID, dtp_erstellt_von.Value, dtp_erstellt_bis.Value, dtp_veaendert_von.Value, dtp_veaendert_bis.Value, Me.cb_name.Checked, tb_rezeptname.Text, Me.cb_bemerkung.Checked, tb_bemerkung.Text)
            Me.tb_bemerkung.ReadOnly = Not cb_bemerkung.Checked
        End If

    End Sub

    ''' <summary>
    ''' Only rows above 0 react, so row 0 and positions outside any row are ignored. The host is
    ''' told only when there is a selection.
    ''' </summary>
    Private Sub fg_rezeptverwaltung_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fg_rezeptverwaltung.DoubleClick
        If Me.fg_rezeptverwaltung.MouseRow > 0 Then
            If (Me.Rezepte IsNot Nothing) Then
                Me.m_parent_frm.RezeptSelektiertUndOKgedrueckt()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Searches again on each keystroke. The text only filters when cb_name is ticked, because it
    ''' travels with with_name.
    ''' </summary>
    Private Sub tb_rezeptname_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb_rezeptname.TextChanged
        If Not m_suche_gesperrt Then
            sucheRezepte(m_ECS_Export, cb_ofengruppen.Checked, Me.COB_OfengruppenBezeichnung, cb_oefen.Checked, Me.COB_OfenReferenzID, dtp_erstellt_von.Value, dtp_erstellt_bis.Value, dtp_veaendert_von.Value, dtp_veaendert_bis.Value, Me.cb_name.Checked, tb_rezeptname.Text, Me.cb_bemerkung.Checked, tb_bemerkung.Text)

        End If
    End Sub

    ''' <summary>
    ''' Searches again on each keystroke; filters only while cb_bemerkung is ticked.
    ''' </summary>
    Private Sub tb_bemerkung_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb_bemerkung.TextChanged
        If Not m_suche_gesperrt Then
            sucheRezepte(m_ECS_Export, cb_ofengruppen.Checked, Me.COB_OfengruppenBezeichnung, cb_oefen.Checked, Me.COB_OfenReferenzID, dtp_erstellt_von.Value, dtp_erstellt_bis.Value, dtp_veaendert_von.Value, dtp_veaendert_bis.Value, Me.cb_name.Checked, tb_rezeptname.Text, Me.cb_bemerkung.Checked, tb_bemerkung.Text)

        End If
    End Sub

    ' UI - Buttons

    Private Sub bi_rezept_loeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_rezept_loeschen.Click
        If (Me.NurLesemodus) Then
            Return
        End If

        Dim datenaenderung As Boolean = False
        ' The helper deletes the selected recipes and reports through its ByRef argument whether
        ' data changed. The grid row is removed and the search run again only in that case.
        HlpRecpipeSelection.loescheProgramme(Me.Rezepte(), m_ECS_Sprachkuerzel, m_ECS_Export, datenaenderung)

        If (datenaenderung) Then
            fg_rezeptverwaltung.loescheRezept()
            sucheRezepte(m_ECS_Export, cb_ofengruppen.Checked, Me.COB_OfengruppenBezeichnung, cb_oefen.Checked, Me.COB_OfenReferenzID, dtp_erstellt_von.Value, dtp_erstellt_bis.Value, dtp_veaendert_von.Value, dtp_veaendert_bis.Value, Me.cb_name.Checked, tb_rezeptname.Text, Me.cb_bemerkung.Checked, tb_bemerkung.Text)
        End If

    End Sub


    ''' <summary>
    ''' Makes group and plant filtering mutually exclusive. Example: plants on, groups off, and the
    ''' user ticks groups. Checked True differs from the remembered False, so searching is blocked,
    ''' cb_oefen is unchecked (its own handler sees the block and returns), both states are stored
    ''' as True and False, and one search by group runs. Unticking does not tick the other box, so
    ''' both can be off, which means no location filter.
    ''' </summary>
    Private Sub cb_ofengruppen_CheckedChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_ofengruppen.CheckedChanged


        ' The remembered-state check ignores the CheckedChanged events caused by code that already
        ' synced the state.
        If Not m_suche_gesperrt And cb_ofengruppen.Checked <> Me.m_rb_ofengruppen_Checked Then

            Me.m_suche_gesperrt = True

            If cb_ofengruppen.Checked Then
                cb_oefen.Checked = False
            End If

            Me.m_rb_ofengruppen_Checked = cb_ofengruppen.Checked
            Me.m_rb_oefen_Checked = cb_oefen.Checked

            cob_oefen.Enabled = cb_oefen.Checked
            cob_gruppen.Enabled = cb_ofengruppen.Checked


            sucheRezepte(m_ECS_Export, cb_ofengruppen.Checked, Me.COB_OfengruppenBezeichnung, cb_oefen.Checked, Me.COB_OfenReferenzID, dtp_erstellt_von.Value, dtp_erstellt_bis.Value, dtp_veaendert_von.Value, dtp_veaendert_bis.Value, Me.cb_name.Checked, tb_rezeptname.Text, Me.cb_bemerkung.Checked, tb_bemerkung.Text)

            Me.m_suche_gesperrt = False
        End If

    End Sub

    ''' <summary>
    ''' Mirror of the group handler: ticking plants unchecks groups under the same block, then
    ''' searches once.
    ''' </summary>
    Private Sub cb_oefen_CheckedChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_oefen.CheckedChanged

        If Not m_suche_gesperrt And cb_oefen.Checked <> Me.m_rb_oefen_Checked Then

            Me.m_suche_gesperrt = True

            If cb_oefen.Checked Then
                cb_ofengruppen.Checked = False
            End If

            Me.m_rb_oefen_Checked = cb_oefen.Checked
            Me.m_rb_ofengruppen_Checked = cb_ofengruppen.Checked


            cob_oefen.Enabled = cb_oefen.Checked
            cob_gruppen.Enabled = cb_ofengruppen.Checked

            sucheRezepte(m_ECS_Export, cb_ofengruppen.Checked, Me.COB_OfengruppenBezeichnung, cb_oefen.Checked, Me.COB_OfenReferenzID, dtp_erstellt_von.Value, dtp_erstellt_bis.Value, dtp_veaendert_von.Value, dtp_veaendert_bis.Value, Me.cb_name.Checked, tb_rezeptname.Text, Me.cb_bemerkung.Checked, tb_bemerkung.Text)

            Me.m_suche_gesperrt = False
        End If


    End Sub

    ''' <summary>
    ''' Only the lower bounds of the two date ranges are saved; the upper bounds are recomputed at
    ''' start-up.
    ''' </summary>
    Private Sub dtp_erstellt_von_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtp_erstellt_von.ValueChanged
        If Not m_suche_gesperrt Then
            My.Settings.Rezept_Erstellt_von = dtp_erstellt_von.Value
            sucheRezepte(m_ECS_Export, cb_ofengruppen.Checked, Me.COB_OfengruppenBezeichnung, cb_oefen.Checked, Me.COB_OfenReferenzID, dtp_erstellt_von.Value, dtp_erstellt_bis.Value, dtp_veaendert_von.Value, dtp_veaendert_bis.Value, Me.cb_name.Checked, tb_rezeptname.Text, Me.cb_bemerkung.Checked, tb_bemerkung.Text)
        End If
    End Sub

    ''' <summary>
    ''' The upper bound is not saved; a change only searches again.
    ''' </summary>
    Private Sub dtp_erstellt_bis_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtp_erstellt_bis.ValueChanged
        If Not m_suche_gesperrt Then
            sucheRezepte(m_ECS_Export, cb_ofengruppen.Checked, Me.COB_OfengruppenBezeichnung, cb_oefen.Checked, Me.COB_OfenReferenzID, dtp_erstellt_von.Value, dtp_erstellt_bis.Value, dtp_veaendert_von.Value, dtp_veaendert_bis.Value, Me.cb_name.Checked, tb_rezeptname.Text, Me.cb_bemerkung.Checked, tb_bemerkung.Text)
        End If
    End Sub

    ''' <summary>
    ''' Despite its name, this handles ValueChanged; it saves the change-date lower bound and
    ''' searches again.
    ''' </summary>
    Private Sub dtp_veaendert_von_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtp_veaendert_von.ValueChanged
        If Not m_suche_gesperrt Then
            My.Settings.Rezept_Veraendert_von = dtp_veaendert_von.Value
            sucheRezepte(m_ECS_Export, cb_ofengruppen.Checked, Me.COB_OfengruppenBezeichnung, cb_oefen.Checked, Me.COB_OfenReferenzID, dtp_erstellt_von.Value, dtp_erstellt_bis.Value, dtp_veaendert_von.Value, dtp_veaendert_bis.Value, Me.cb_name.Checked, tb_rezeptname.Text, Me.cb_bemerkung.Checked, tb_bemerkung.Text)
        End If
    End Sub

    ''' <summary>
    ''' Despite its name, this handles ValueChanged; the upper bound is not saved.
    ''' </summary>
    Private Sub dtp_veaendert_bis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtp_veaendert_bis.ValueChanged
        If Not m_suche_gesperrt Then
            sucheRezepte(m_ECS_Export, cb_ofengruppen.Checked, Me.COB_OfengruppenBezeichnung, cb_oefen.Checked, Me.COB_OfenReferenzID, dtp_erstellt_von.Value, dtp_erstellt_bis.Value, dtp_veaendert_von.Value, dtp_veaendert_bis.Value, Me.cb_name.Checked, tb_rezeptname.Text, Me.cb_bemerkung.Checked, tb_bemerkung.Text)
        End If
    End Sub

    ''' <summary>
    ''' After the device program list dialog, the search runs again only when the helper reports
    ''' changed data. The sort orders recorded in BeforeSort are then applied to the refreshed grid.
    ''' </summary>
    Private Sub bi_geraete_programmliste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_geraete_programmliste.Click
        If (Me.NurLesemodus) Then
            Return
        End If

        Dim datenaenderung As Boolean = False
        HlpRecpipeSelection.doGeraeteProgrammListe(m_ECS_Export, Me.m_ECS_Sprachkuerzel, m_OPCConnectionKeeper, m_procstep_catalog, datenaenderung)

        If (datenaenderung) Then
            sucheRezepte(m_ECS_Export, cb_ofengruppen.Checked, Me.COB_OfengruppenBezeichnung, cb_oefen.Checked, Me.COB_OfenReferenzID, dtp_erstellt_von.Value, dtp_erstellt_bis.Value, dtp_veaendert_von.Value, dtp_veaendert_bis.Value, Me.cb_name.Checked, tb_rezeptname.Text, Me.cb_bemerkung.Checked, tb_bemerkung.Text)
            fg_rezeptverwaltung_sort.doSorting(fg_rezeptverwaltung)
        End If
    End Sub

    ''' <summary>
    ''' Same refresh and re-sort pattern as the program list, after receiving programs from the
    ''' devices.
    ''' </summary>
    Private Sub bi_geraete_upload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_geraete_uplaod.Click
        If (Me.NurLesemodus) Then
            Return
        End If


        Dim datenaenderung As Boolean = False
        HlpRecpipeSelection.doGeraeteUpload(Me.m_ECS_Export, Me.m_ECS_Sprachkuerzel, m_OPCConnectionKeeper, m_procstep_catalog, datenaenderung)

        If (datenaenderung) Then
            sucheRezepte(m_ECS_Export, cb_ofengruppen.Checked, Me.COB_OfengruppenBezeichnung, cb_oefen.Checked, Me.COB_OfenReferenzID, dtp_erstellt_von.Value, dtp_erstellt_bis.Value, dtp_veaendert_von.Value, dtp_veaendert_bis.Value, Me.cb_name.Checked, tb_rezeptname.Text, Me.cb_bemerkung.Checked, tb_bemerkung.Text)
            fg_rezeptverwaltung_sort.doSorting(fg_rezeptverwaltung)
        End If
    End Sub

    ''' <summary>
    ''' Sends the selected recipes; the helper reports no data change, so the grid is not refreshed.
    ''' </summary>
    Private Sub bi_geraete_download_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_geraete_download.Click
        If (Me.NurLesemodus) Then
            Return
        End If

        HlpRecpipeSelection.doGeraeteDownload(Me.Rezepte(), m_ECS_Sprachkuerzel, m_ECS_Export, m_ecs_username, Me.m_OPCConnectionKeeper, m_procstep_catalog, m_loginLevel)

    End Sub

    ''' <summary>
    ''' Backs up the selected recipes; the offline flag and backup path are passed to the helper.
    ''' </summary>
    Private Sub bi_rezept_sichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_rezept_sichern.Click
        If (Me.NurLesemodus) Then
            Return
        End If

        HlpRecpipeSelection.sichereRezepte(Me.Rezepte(), m_sicherungspfad, m_ist_offline_simulationsmodus, m_ECS_Sprachkuerzel)

    End Sub

    Private Sub bi_rezept_wiederherstellen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If (Me.NurLesemodus) Then
            Return
        End If


    End Sub

    ''' <summary>
    ''' Rebuilds both combo boxes from the export lists, copying the Index and Bezeichnung of each
    ''' entry into a new HlpIntInfo. Any SelectedIndexChanged raised with a negative index during
    ''' the rebuild is ignored by the handlers.
    ''' </summary>
    Private Sub fillComboboxen()
        Dim ofen As HlpIntInfo

        Me.cob_gruppen.Items.Clear()
        Me.cob_oefen.Items.Clear()

        For Each ofen In m_ECS_Export.OfenListe()
            cob_oefen.Items.Add(New HlpIntInfo(ofen.Index, ofen.Bezeichnung, False))
        Next
        Dim ofengruppe As HlpIntInfo
        For Each ofengruppe In m_ECS_Export.OfengruppenListe()
            cob_gruppen.Items.Add(New HlpIntInfo(ofengruppe.Index, ofengruppe.Bezeichnung, False))
        Next
    End Sub

    ''' <summary>
    ''' Tells the host first, then enables sending only when there is a selection, read-only mode is
    ''' off and the control is not offline. This overrides, for each selection, the enabled states
    ''' set by NurLesemodus and initCtrlParameter.
    ''' </summary>
    Private Sub fg_rezeptverwaltung_AfterSelect(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles fg_rezeptverwaltung.AfterSelChange

        If (m_parent_frm IsNot Nothing) Then
            m_parent_frm.RezeptSelektiert()
        End If

        Me.bi_geraete_download.Enabled = (Me.Rezepte() IsNot Nothing) And (Not Me.NurLesemodus) And (Not m_ist_offline_simulationsmodus)
        Me.rib_rezept.Enabled = (Me.Rezepte() IsNot Nothing) And (Not Me.NurLesemodus)

    End Sub

    ''' <summary>
    ''' Records the clicked column and direction so that doSorting can repeat the sorting after a
    ''' refresh.
    ''' </summary>
    Private Sub fg_rezeptverwaltung_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles fg_rezeptverwaltung.BeforeSort
        Debug.WriteLine("BeforeSort -> Col: " & e.Col & ", Sort: " & e.Order.ToString)
        fg_rezeptverwaltung_sort.addSorting(New HlpSort.ICOrder(e.Col, e.Order))
    End Sub

    ''' <summary>
    ''' Row colours are recomputed after every sort, because the rows have moved.
    ''' </summary>
    Private Sub fg_rezeptverwaltung_AfterSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles fg_rezeptverwaltung.AfterSort
        fg_rezeptverwaltung.setzteFarben()
    End Sub


    ''' <summary>
    ''' Passes the control's cursor to the helper and, after a reported change, runs the search
    ''' again through the public overload.
    ''' </summary>
    Private Sub bi_geraetezuordnung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_geraetezuordnung.Click

        If (Me.NurLesemodus) Then
            Return
        End If
        Dim datenaenderung As Boolean = False
        HlpRecpipeSelection.aendereGeraetezuordnung(Me.Cursor, Me.Rezepte, m_ECS_Export, m_ECS_Sprachkuerzel, datenaenderung)

        If (datenaenderung) Then
            sucheRezepte()
        End If

    End Sub

#End Region ' Listener

#Region "Drucken"

#End Region


    ''' <summary>
    ''' Besides storing the flag, the setter enables or disables the three button bars. The handlers
    ''' check the flag as well, so a button that AfterSelect enables again still does nothing in
    ''' read-only mode.
    ''' </summary>
    Public Property NurLesemodus() As Boolean
        Get
            Return Me.m_nur_Lesemodus
        End Get
        Set(ByVal value As Boolean)
            m_nur_Lesemodus = value

            Me.rib_geraete.Enabled = Not m_nur_Lesemodus
            Me.rib_rezept.Enabled = Not m_nur_Lesemodus
            Me.rib_filter.Enabled = Not m_nur_Lesemodus
        End Set
    End Property

    ''' <summary>
    ''' Resets every filter while searching is blocked, then searches once. The lower dates become 1
    ''' January 2000. These are not written to My.Settings, because the ValueChanged handlers skip
    ''' saving while blocked. The text in the name and remark boxes is kept but has no effect, since
    ''' both check boxes are cleared.
    ''' </summary>
    Private Sub bi_filter_aufheben_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_filter_aufheben.Click

        If (Me.NurLesemodus) Then
            Return
        End If

        Me.m_suche_gesperrt = True

        Me.cb_oefen.Checked = False
        Me.cb_ofengruppen.Checked = False
        Me.m_rb_ofengruppen_Checked = cb_ofengruppen.Checked
        Me.m_rb_oefen_Checked = cb_oefen.Checked
        cob_oefen.Enabled = cb_oefen.Checked
        cob_gruppen.Enabled = cb_ofengruppen.Checked
        Me.cb_name.Checked = False
        Me.cb_bemerkung.Checked = False

        Dim jetzt As DateTime = DateTime.Now

        jetzt = jetzt.AddHours(23 - jetzt.Hour)
        jetzt = jetzt.AddMinutes(59 - jetzt.Minute)

        Me.dtp_erstellt_von.Value = New Date(2000, 1, 1)
        Me.dtp_veaendert_von.Value = New Date(2000, 1, 1)

        Me.dtp_erstellt_bis.Value = jetzt
        Me.dtp_veaendert_bis.Value = jetzt

        ' Unblocks searching before the explicit search; otherwise the search would still run, but
        ' later user changes would be ignored.
        m_suche_gesperrt = False

        sucheRezepte(m_ECS_Export, cb_ofengruppen.Checked, Me.COB_OfengruppenBezeichnung, cb_oefen.Checked, Me.COB_OfenReferenzID, dtp_erstellt_von.Value, dtp_erstellt_bis.Value, dtp_veaendert_von.Value, dtp_veaendert_bis.Value, Me.cb_name.Checked, tb_rezeptname.Text, Me.cb_bemerkung.Checked, tb_bemerkung.Text)

    End Sub

    ''' <summary>
    ''' Prints every recipe currently in the grid, not only the selected ones, and is not blocked by
    ''' read-only mode.
    ''' </summary>
    Private Sub bi_drucken_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_drucken.Click
        HlpRecpipeSelection.doProgrammUebersichtDrucken(Me.fg_rezeptverwaltung.alleRezepte(Me.m_ECS_Export), Me.pd_uebersicht, Me.m_ECS_Export, Me.m_ECS_Sprachkuerzel)
    End Sub

    ''' <summary>
    ''' Draws each page through the document. Any error is shown as a message box, so it does not
    ''' leave the print loop unhandled.
    ''' </summary>
    Private Sub pd_uebersicht_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pd_uebersicht.PrintPage
        Try
            Me.pd_uebersicht.DoPrintPage(e)
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Dim ecs_texte As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
            MessageBox.Show(ecs_texte.translateText(1705, Me.m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!", ecs_texte.translateText(1813, Me.m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' The recipes selected in the grid. Code in this control treats Nothing as no selection.
    ''' </summary>
    Public ReadOnly Property Rezepte() As System.Collections.Generic.List(Of BralaRen.ProgramManager.ProgramManagerCommon.HlpRezeptInfo)
        Get
            Return Me.fg_rezeptverwaltung.Rezepte()
        End Get
    End Property

End Class
