' A user control that shows recipes/programs from an AnwECSExport in a grouped, filterable grid
' (my_flexGroupControl) and lets the user act on the selected entries through ribbon buttons.
' initCtrlOpt must be called before the control is shown: it stores the export, language code,
' user, OPC connection, catalog and login level in fields that the button handlers later pass to
' the shared HlpRecpipeSelection helpers. Handlers that may change data hand those helpers a
' daten_aktualisiert flag and refill the grid only when it comes back True. NurLesemodus blocks
' every modifying handler. The selection callbacks are passed on to the parent form only while at
' least one recipe is selected.
Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.CtrlRecipeSelection
Imports Se.Monitor

Public Class UCRecipeGroupSelection
    Implements InfRezepteSuchenEvents

    ''' <summary>
    ''' Backing field for NurLesemodus. The default False lets the modifying handlers run.
    ''' </summary>
    Private m_nur_Lesemodus As Boolean = False
    Private m_OPCConnectionKeeper As ECS2000.OPCConnectionKeeper.OPCConnect = Nothing
    Private m_ECS_Export As BralaRen.ProgramManager.ProgramManagerCommon.AnwECSExport
    Private m_suche_gesperrt As Boolean = True

    Private m_rb_ofengruppen_Checked As Boolean
    Private m_rb_oefen_Checked As Boolean
    ''' <summary>
    ''' Stays True until initCtrlOpt overwrites it. It is passed to the save and copy helpers, and
    ''' initCtrlOpt uses it to disable the device-transfer buttons.
    ''' </summary>
    Private m_ist_offline_simulationsmodus As Boolean = True
    ''' <summary>
    ''' Receives the forwarded selection callbacks. It stays Nothing until initCtrlOpt runs, and
    ''' RezeptSelektiert and RezeptSelektiertUndOKgedrueckt dereference it without a check, so
    ''' initialization must come first.
    ''' </summary>
    Private m_parent_frm As InfRezepteSuchenEvents
    Private m_ECS_Sprachkuerzel As String
    ''' <summary>
    ''' Backup target passed to sichereRezepte. It stays empty unless the optional initCtrlOpt
    ''' argument supplies one.
    ''' </summary>
    Private m_sicherungspfad As String = ""
    Private m_procstep_catalog As XMLProcstepCatalog
    Private m_ecs_username As String = ""
    ''' <summary>
    ''' Used only by the download handler. It holds 2 until initCtrlOpt replaces it with
    ''' p_loginlevel.
    ''' </summary>
    Private m_loginlevel As Int32 = 2

    Public Sub New()
        MyBase.New()
        Try
            InitializeComponent()
        Catch ex As Exception
            ' The designer initialization failure is logged to the monitor and the debug output,
            ' then rethrown, so construction still fails.
            Se.Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' This property and the next two only delegate to the grid, so their values live in the grid
    ''' and not in this control.
    ''' </summary>
    Public Property mustFilterStringBeExcacltyEqual As Boolean
        Get
            Return my_flexGroupControl.mustFilterStringBeExcacltyEqual
        End Get
        Set(value As Boolean)
            my_flexGroupControl.mustFilterStringBeExcacltyEqual = value
        End Set
    End Property

    Public Property FilterRowVisible As Boolean
        Get
            Return my_flexGroupControl.FilterRowVisible
        End Get
        Set(value As Boolean)
            my_flexGroupControl.FilterRowVisible = value
        End Set
    End Property

    Public Property ShowGroupArea As Boolean
        Get
            Return my_flexGroupControl.ShowGroupArea
        End Get
        Set(value As Boolean)
            my_flexGroupControl.ShowGroupArea = value
        End Set
    End Property

    ''' <summary>
    ''' Initialisiert das Control mit den notwendigen Daten. Diese Funktion muss vor der Anzeige aufgerufen werden um z.B. einen Ofen in die Liste einzufügen.
    ''' </summary>
    Public Function initCtrlOpt(ByVal p_ecs_export As BralaRen.ProgramManager.ProgramManagerCommon.AnwECSExport, ByVal parent_frm As InfRezepteSuchenEvents, ByVal ecs_sprachkuerzel As String, ByVal ist_offline_simulationsmodus As Boolean, ByVal ecs_username As String, ByVal OPCConnectionKeeper As ECS2000.OPCConnectionKeeper.OPCConnect, ByRef procstep_catalog As XMLProcstepCatalog, ByVal p_loginlevel As Int32, Optional ByVal sicherungspfad As String = "", Optional ByVal zeigeButtonbars As Boolean = True, Optional ByVal allow_multiselect As Boolean = True) As Boolean
        ' Any exception is logged and turned into a False result instead of propagating, so
        ' callers must check the return value.
        Try

            ' The first grid initialization (no multiselect, no export) acts as a gate. If it
            ' fails, nothing has been stored yet and the control stays uninitialized.
            If (Not Me.my_flexGroupControl.initGrid(Me.my_flexGroupControl, Me.m_ECS_Sprachkuerzel, False, Nothing)) Then
                Return False
            End If

            Me.my_flexGroupControl.ParentMainFrm = parent_frm

            m_OPCConnectionKeeper = OPCConnectionKeeper
            m_ECS_Sprachkuerzel = ecs_sprachkuerzel
            m_parent_frm = parent_frm
            m_ecs_username = ecs_username
            m_sicherungspfad = sicherungspfad
            m_procstep_catalog = procstep_catalog
            m_ECS_Export = p_ecs_export
            m_loginlevel = p_loginlevel

            ' This must follow the assignment of m_ECS_Sprachkuerzel above, because every caption
            ' lookup reads that field.
            translateTexte()

            m_ist_offline_simulationsmodus = ist_offline_simulationsmodus
            ' Only visibility changes here. The handlers still work if they are triggered while
            ' their bars are hidden.
            If Not zeigeButtonbars Then
                Me.rib_geraete.Visible = False
                Me.rib_rezept.Visible = False
                Me.rib_filter.Visible = False
            End If
            ' These lines re-enable rib_rezept and rib_geraete even if NurLesemodus was set
            ' earlier. rib_filter and m_nur_Lesemodus are left alone, so the modifying handlers
            ' still exit early in read-only mode.
            Me.rib_rezept.Enabled = True
            Me.bi_rezept_sichern.Enabled = True
            Me.bi_rezept_loeschen.Enabled = True

            Me.rib_geraete.Enabled = True
            ' These three device actions receive the OPC connection, so they are disabled whenever
            ' the control runs in offline simulation mode.
            Me.bi_geraete_download.Enabled = Not (ist_offline_simulationsmodus)
            Me.bi_geraete_uplaod.Enabled = Not (ist_offline_simulationsmodus)
            Me.bi_geraete_programmliste.Enabled = Not (ist_offline_simulationsmodus)

            ' The second initialization uses the real language code, the multiselect choice and
            ' the export. Its result is ignored.
            Me.my_flexGroupControl.initGrid(Me.my_flexGroupControl, ecs_sprachkuerzel, allow_multiselect, m_ECS_Export)

            Me.rib_bar.AutoOverflowEnabled = False


            ' This is diagnostic output only. It checks for a missing export so the count
            ' expressions are not evaluated on Nothing.
            If (Not m_ECS_Export Is Nothing) Then
                Debug.WriteLine("ECS.Öfen: " & m_ECS_Export.OfenListe.Count & ", Gruppen: " & m_ECS_Export.OfengruppenListe(False).Count & ", Rezepte: " & m_ECS_Export.Rezepte.Count)
            Else
                Debug.WriteLine("UCRecipeGroupSelection.initCtrl: m_ECS_Export is nothing!")
            End If
            Return True
        Catch ex As Exception
            Se.Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)
            Return False
        End Try

    End Function

    Private Sub CtrlRecipeGroupSelection_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Each caption is looked up by a numeric text id for the current language code, with a German
    ''' default text as the third argument.
    ''' </summary>
    Private Sub translateTexte()
        Dim spraz As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

        Text = spraz.translateText(1717, Me.m_ECS_Sprachkuerzel, "Programm suchen / laden")

        bi_geraete_programmliste.Text = spraz.translateText(1708, Me.m_ECS_Sprachkuerzel, "Geräte-Programmliste")
        bi_geraete_download.Text = spraz.translateText(1704, Me.m_ECS_Sprachkuerzel, "Senden")
        bi_geraete_uplaod.Text = spraz.translateText(1723, Me.m_ECS_Sprachkuerzel, "Empfangen")

        bi_rezept_loeschen.Text = spraz.translateText(3305, Me.m_ECS_Sprachkuerzel, "Löschen")
        bi_rezept_sichern.Text = spraz.translateText(1719, Me.m_ECS_Sprachkuerzel, "Sichern")
        bi_drucken.Text = spraz.translateText(903, Me.m_ECS_Sprachkuerzel, "Drucken")

        bi_geraetezuordnung.Text = spraz.translateText(3715, Me.m_ECS_Sprachkuerzel, "Gerätezuordnung")
        ' The copy variant reuses text 3715 and appends the translated word for copying in
        ' parentheses.
        bi_geraetezuordnung_mit_kopie.Text = spraz.translateText(3715, Me.m_ECS_Sprachkuerzel, "Gerätezuordnung") + " (" + spraz.translateText(1710, Me.m_ECS_Sprachkuerzel, "Kopieren") + ")"

        Me.bi_filter_aufheben.Text = spraz.translateText(3871, Me.m_ECS_Sprachkuerzel, "Filter aufheben")
        Me.bi_gruppierung_aufheben.Text = spraz.translateText(4610, Me.m_ECS_Sprachkuerzel, "Gruppierung aufheben")
        Me.bi_alle_aufklappen.Text = spraz.translateText(4330, Me.m_ECS_Sprachkuerzel, "Alle aufklappen")
        Me.bi_alle_zuklappen.Text = spraz.translateText(4331, Me.m_ECS_Sprachkuerzel, "Alle zuklappen")
        Me.bi_filterrow.Text = spraz.translateText(4332, Me.m_ECS_Sprachkuerzel, "Filterzeile")
        Me.bi_grouparea.Text = spraz.translateText(4333, Me.m_ECS_Sprachkuerzel, "Gruppierungsbereich")
    End Sub

    ''' <summary>
    ''' This passes -1, the same value fillWithData uses as its default for p_anlagen_no_only. It is
    ''' called after helpers report changed data.
    ''' </summary>
    Private Sub aktualisiereProgrammliste()
        Me.my_flexGroupControl.fillWithData(Me.m_ECS_Export, -1)
    End Sub

    ''' <summary>
    ''' This is the common pattern for modifying actions: exit in read-only mode, let the helper set
    ''' daten_aktualisiert, and refresh the grid only if that flag is True.
    ''' </summary>
    Private Sub bi_geraete_programmliste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_geraete_programmliste.Click
        If NurLesemodus Then Exit Sub
        Dim daten_aktualisiert As Boolean = False
        HlpRecpipeSelection.doGeraeteProgrammListe(Me.m_ECS_Export, Me.m_ECS_Sprachkuerzel, Me.m_OPCConnectionKeeper, Me.m_procstep_catalog, daten_aktualisiert)
        If daten_aktualisiert Then aktualisiereProgrammliste()
    End Sub

    ''' <summary>
    ''' The download acts on the current selection and triggers no grid refresh afterwards.
    ''' </summary>
    Private Sub bi_geraete_download_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_geraete_download.Click
        If NurLesemodus Then Exit Sub
        HlpRecpipeSelection.doGeraeteDownload(Me.Rezepte, Me.m_ECS_Sprachkuerzel, Me.m_ECS_Export, m_ecs_username, Me.m_OPCConnectionKeeper, Me.m_procstep_catalog, m_loginlevel)
    End Sub

    Private Sub bi_geraete_uplaod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_geraete_uplaod.Click
        If NurLesemodus Then Exit Sub
        Dim daten_aktualisiert As Boolean = False
        HlpRecpipeSelection.doGeraeteUpload(Me.m_ECS_Export, Me.m_ECS_Sprachkuerzel, Me.m_OPCConnectionKeeper, Me.m_procstep_catalog, daten_aktualisiert)

        If daten_aktualisiert Then aktualisiereProgrammliste()
    End Sub

    Private Sub bi_geraetezuordnung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_geraetezuordnung.Click
        If NurLesemodus Then Exit Sub
        Dim daten_aktualisiert As Boolean = False
        HlpRecpipeSelection.aendereGeraetezuordnung(Me.Cursor, Me.Rezepte, Me.m_ECS_Export, Me.m_ECS_Sprachkuerzel, daten_aktualisiert)
        If daten_aktualisiert Then aktualisiereProgrammliste()
    End Sub

    Private Sub bi_filter_aufheben_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_filter_aufheben.Click
        my_flexGroupControl.clearFilterrow()
    End Sub

    Private Sub bi_gruppierung_aufheben_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_gruppierung_aufheben.Click
        my_flexGroupControl.cancelGroups()
    End Sub

    Private Sub bi_drucken_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_drucken.Click
        ' Printing has no read-only check. It uses getAlleRezepte, so it covers all recipes in the
        ' grid rather than only the selection.
        HlpRecpipeSelection.doProgrammUebersichtDrucken(my_flexGroupControl.getAlleRezepte(Me.m_ECS_Export), Me.pd_uebersicht, Me.m_ECS_Export, Me.m_ECS_Sprachkuerzel)
    End Sub

    ''' <summary>
    ''' The selection is read once through Rezepte. After a reported deletion the grid is refilled
    ''' so removed entries disappear.
    ''' </summary>
    Private Sub bi_rezept_loeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_rezept_loeschen.Click
        If NurLesemodus Then Exit Sub
        Dim daten_aktualisiert As Boolean = False
        HlpRecpipeSelection.loescheProgramme(Me.Rezepte, Me.m_ECS_Sprachkuerzel, Me.m_ECS_Export, daten_aktualisiert)
        If daten_aktualisiert Then aktualisiereProgrammliste()

    End Sub

    Private Sub bi_rezept_sichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_rezept_sichern.Click
        If NurLesemodus Then Exit Sub

        ' Saving writes the selection to m_sicherungspfad and does not refresh the grid.
        HlpRecpipeSelection.sichereRezepte(Me.Rezepte, Me.m_sicherungspfad, Me.m_ist_offline_simulationsmodus, Me.m_ECS_Sprachkuerzel)
    End Sub

    ''' <summary>
    ''' This delegates to the grid, which applies the preset plant group there.
    ''' </summary>
    Public Sub setAnlagengruppeVorauswahl(ByVal p_anlagengruppe As String)
        my_flexGroupControl.setAnlagengruppeVorauswahl(p_anlagengruppe)
    End Sub

    ''' <summary>
    ''' The setter disables the three ribbons, and the modifying handlers also test the flag.
    ''' Together these keep writes blocked even after initCtrlOpt re-enables ribbons.
    ''' </summary>
    Public Property NurLesemodus As Boolean
        Get
            Return m_nur_Lesemodus
        End Get
        Set(ByVal value As Boolean)
            m_nur_Lesemodus = value
            Me.rib_geraete.Enabled = Not (value)
            Me.rib_rezept.Enabled = Not (value)
            Me.rib_filter.Enabled = Not (value)
        End Set
    End Property

    ''' <summary>
    ''' Liefert eine Liste mit allen selektierten Rezepten/Programmen für eine Weiterverarbeitung im Steuerungscode
    ''' </summary>
    Public ReadOnly Property Rezepte As List(Of ProgramManagerCommon.HlpRezeptInfo)
        Get
            ' The selection is queried from the grid on every access and is never cached, so
            ' callers that read it twice get two separate calls.
            Return my_flexGroupControl.Rezepte(True)
        End Get
    End Property

    Private Sub pd_uebersicht_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pd_uebersicht.PrintPage
        Try
            ' Rendering is delegated to the print document. Any failure is caught and shown as a
            ' translated error box instead of escaping the PrintPage event.
            Me.pd_uebersicht.DoPrintPage(e)
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.ToString)
            Dim spraz As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
            MessageBox.Show(spraz.translateText(1705, Me.m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!", _
                                               spraz.translateText(1813, Me.m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    Private Sub bi_alle_aufklappen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_alle_aufklappen.Click
        my_flexGroupControl.expandAll()
    End Sub

    Private Sub bi_alle_zuklappen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_alle_zuklappen.Click
        my_flexGroupControl.implodAll()
    End Sub

    Private Sub bi_filterrow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_filterrow.Click
        ' This toggles through the delegating property, so the grid's current state decides the
        ' new one. The group-area button below works the same way.
        Me.FilterRowVisible = Not Me.FilterRowVisible
    End Sub

    Private Sub bi_grouparea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_grouparea.Click
        Me.ShowGroupArea = Not Me.ShowGroupArea
    End Sub

    ''' <summary>
    ''' The event is forwarded only when the selection is not Nothing and holds at least one entry.
    ''' With an empty selection the parent is not notified.
    ''' </summary>
    Public Sub RezeptSelektiert() Implements InfRezepteSuchenEvents.RezeptSelektiert
        If Not (Me.Rezepte Is Nothing) Then
            If Me.Rezepte.Count > 0 Then
                Me.m_parent_frm.RezeptSelektiert()
            End If
        End If
    End Sub

    ''' <summary>
    ''' This uses the same guard as RezeptSelektiert, so an OK press with nothing selected does not
    ''' reach the parent form.
    ''' </summary>
    Public Sub RezeptSelektiertUndOKgedrueckt() Implements InfRezepteSuchenEvents.RezeptSelektiertUndOKgedrueckt
        If Not (Me.Rezepte Is Nothing) Then
            If Me.Rezepte.Count > 0 Then
                Me.m_parent_frm.RezeptSelektiertUndOKgedrueckt()
            End If
        End If
    End Sub

    ''' <summary>
    ''' This lets callers reload the grid directly. Passing -1 for p_anlagen_no_only gives the same
    ''' refill as the internal refresh.
    ''' </summary>
    Public Function fillWithData(ByVal p_ecs_export As AnwECSExport, Optional p_anlagen_no_only As Int32 = -1) As Boolean
        Return my_flexGroupControl.fillWithData(p_ecs_export, p_anlagen_no_only)
    End Function

    ''' <summary>
    ''' This pairs with ladeAktuelleFilterRow below. Both delegate to the grid, which keeps the
    ''' saved filter row.
    ''' </summary>
    Public Sub speichereAktuelleFilterRow()
        Me.my_flexGroupControl.speichereAktuelleFilterRow()
    End Sub

    Public Sub ladeAktuelleFilterRow()
        Me.my_flexGroupControl.ladeAktuelleFilterRow()
    End Sub

    ''' <summary>
    ''' This follows the modifying-action pattern and also passes the offline mode flag to the copy
    ''' helper, which assigns copies of the selected programs to another plant group.
    ''' </summary>
    Private Sub bi_geraetezuordnung_mit_kopie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_geraetezuordnung_mit_kopie.Click
        If NurLesemodus Then Exit Sub
        Dim daten_aktualisiert As Boolean = False
        HlpRecpipeSelection.kopiereProgrammeFuerAndereAnlagengruppe(Me.Cursor, Me.Rezepte, Me.m_ECS_Export, Me.m_ECS_Sprachkuerzel, m_ist_offline_simulationsmodus, daten_aktualisiert)
        If daten_aktualisiert Then aktualisiereProgrammliste()
    End Sub
End Class
