' Part of the main ribbon form: it switches between three work modes (normal recipe management,
' offline diffusion, OPTIPRO), restores and imports recipes and the material database, opens help
' and info dialogs, collapses the ribbon, prints, and reacts to login changes. Three ribbon radio
' buttons are the single record of the mode; the mode property reads them, and its setter checks
' one and saves the choice to My.Settings. Normal and offline switches set the editor's
' OfflineSimulationsmodus, reload unit configuration and recipes through
' AnwRezeptverwaltung.leseAnlagenUndRezepteEin, and then refresh the form through
' aktualisiereStatus. Login events and the NurLesemodus property feed refreshUIOnUserLoginChange
' and aktualisiereStatus, and every editing action checks NurLesemodus first.
Option Explicit On
Option Strict On

Imports System.Threading

Imports ECSDLLtypes
Imports ECSDLLtypes.ECSDLLtypes
Imports DORDANORAxECSUDTResultlib
Imports RallaVo.ProgManGeneral
Imports System.IO
Imports System
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Windows.Forms.DataVisualization.Charting
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.ProgramManagerCommon.DORDANOR_ProgManIO
Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports BralaRen.ProgramManager.CtrlRecipeSelection
Imports BralaRen.ProgramManager.CtrlRecipeGroupSelection

Partial Public Class frmMain
    Inherits DevComponents.DotNetBar.Office2007RibbonForm
    Implements BralaRen.ProgramManager.CtrlRecipeEditor.InfRezeptEditorEvents

#Region "Declarations"
#End Region

#Region "Modusstatus"
    ''' <summary>
    ''' Mode derived from whichever radio button is checked, tested in the order normal, offline,
    ''' OPTIPRO. When no button is checked, it still answers normal recipe management if the
    ''' application status is EditAPC_Recipe, and throws for any other status.
    ''' </summary>
    Public Property AktuellerModus() As enModusStatus
        Get
            If Me.rb_modus_rezeptverwaltung.Checked Then
                Return enModusStatus.Modus_Normale_Rezeptverwaltung
            ElseIf Me.rb_modus_offlinediffusion.Checked Then
                Return enModusStatus.Modus_Offline_Diffusion
            ElseIf Me.rb_modus_optipro.Checked Then
                Return enModusStatus.Modus_OPTIPRO_OCCS
            Else
                If AktuellerAnwStatus = AnwECSRegistry.enAnwStatus.EditAPC_Recipe Then
                    Return enModusStatus.Modus_Normale_Rezeptverwaltung
                End If
                Throw New Exception("invalid mod! state: " & Me.AktuellerAnwStatus.ToString)
            End If

        End Get
        Set(ByVal value As enModusStatus)
            ' In each branch the button is checked before the label text and the setting are
            ' written, because AktuellerModusText and the getter read the buttons; reversed, they
            ' would report the old mode or throw. Any other enum value throws without touching the
            ' UI.
            If value = enModusStatus.Modus_Normale_Rezeptverwaltung Then
                Me.rb_modus_rezeptverwaltung.Checked = True
                sl_anwendung_modus.Text = Me.AktuellerModusText
                ' The value is stored as a Byte of the enum value: 1 for normal management, 2 for
                ' offline diffusion, 3 for OPTIPRO.
                My.Settings.aktuellerModus = CType(Me.AktuellerModus, Byte)
            ElseIf value = enModusStatus.Modus_Offline_Diffusion Then
                Me.rb_modus_offlinediffusion.Checked = True
                sl_anwendung_modus.Text = Me.AktuellerModusText
                My.Settings.aktuellerModus = CType(Me.AktuellerModus, Byte)
            ElseIf value = enModusStatus.Modus_OPTIPRO_OCCS Then
                Me.rb_modus_optipro.Checked = True
                sl_anwendung_modus.Text = Me.AktuellerModusText
                My.Settings.aktuellerModus = CType(Me.AktuellerModus, Byte)
            Else
                Throw New Exception("invalid mod! valid: " & value.ToString)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Label text for the checked button, translated into the current language. Unlike
    ''' AktuellerModus, this has no EditAPC_Recipe fallback, so it throws whenever no mode button is
    ''' checked.
    ''' </summary>
    Public ReadOnly Property AktuellerModusText() As String
        Get
            Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
            If Me.rb_modus_rezeptverwaltung.Checked Then
                Return sprache.translateText(3806, AnwECSRegistry.Sprachkuerzel, "Programm-Manager")
            ElseIf Me.rb_modus_offlinediffusion.Checked Then
                Return sprache.translateText(9999999, AnwECSRegistry.Sprachkuerzel, "CarboDis")
            ElseIf Me.rb_modus_optipro.Checked Then
                Return sprache.translateText(9999999, AnwECSRegistry.Sprachkuerzel, "OPTIPRO")
            Else
                Throw New Exception("invalid mod!")
            End If
        End Get
    End Property

#End Region

#Region "Rezeptverwaltung"
    ''' <summary>
    ''' schalteAufProgrammManagerModus catches its own exceptions, so the cursor is always reset to
    ''' Default even when the switch fails.
    ''' </summary>
    Private Sub rb_modus_rezeptverwaltung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_modus_rezeptverwaltung.Click
        Me.Cursor = Cursors.WaitCursor
        schalteAufProgrammManagerModus(True)
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Switches to normal recipe management, reloading configuration and recipes first when asked.
    ''' If the reload fails or anything throws, it shows or logs the error, falls back to the
    ''' ProgrammVerwaltung status and leaves AktuellerModus unchanged.
    ''' </summary>
    Private Sub schalteAufProgrammManagerModus(ByVal p_lese_config_und_rezepte_neu_ein As Boolean)
        Try
            ' The editor leaves offline simulation before the reload and stays that way even when
            ' the reload fails.
            Me.my_rezept_editor.OfflineSimulationsmodus = False
            If p_lese_config_und_rezepte_neu_ein = True Then
                ' The second argument is False here and True in the offline and OPTIPRO switches;
                ' only an OK result lets the mode change go ahead.
                If Not AnwRezeptverwaltung.leseAnlagenUndRezepteEin(Me.m_DORDANOR_Export, False, True, Me.my_rezept_editor, Nothing, Nothing) = AnwRezeptverwaltung.enFillRezeptverwaltung.OK Then
                    Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
                    MessageBox.Show(sprache.translateText(4605, AnwECSRegistry.Sprachkuerzel, "Error while reading Unit-configuration and programms") & "!", sprache.translateText(1813, AnwECSRegistry.Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.aktualisiereStatus(AnwECSRegistry.enAnwStatus.ProgrammVerwaltung, True, False, Nothing, False, False)
                    Exit Sub
                End If
            End If
            ' The mode is set only after a successful reload, then the form is refreshed with its
            ' current status.
            Me.AktuellerModus = enModusStatus.Modus_Normale_Rezeptverwaltung
            Me.aktualisiereStatus(Me.AktuellerAnwStatus, False, False, Nothing, True, False)
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            Me.aktualisiereStatus(AnwECSRegistry.enAnwStatus.ProgrammVerwaltung, True, False, Nothing, False, False)
        End Try
    End Sub
    ''' <summary>
    ''' Mirror of schalteAufProgrammManagerModus for offline diffusion: the editor is put into
    ''' offline simulation and the reload is called with True as its second argument.
    ''' </summary>
    Private Sub schalteAufOfflineDiffuisonsModus(ByVal p_lese_config_und_rezepte_neu_ein As Boolean)
        Try
            Me.my_rezept_editor.OfflineSimulationsmodus = True
            If p_lese_config_und_rezepte_neu_ein Then
                If Not AnwRezeptverwaltung.leseAnlagenUndRezepteEin(Me.m_DORDANOR_Export, True, True, Me.my_rezept_editor, Nothing, Nothing) = AnwRezeptverwaltung.enFillRezeptverwaltung.OK Then
                    Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
                    MessageBox.Show(sprache.translateText(4605, AnwECSRegistry.Sprachkuerzel, "Error while reading Unit-configuration and programms") & "!", sprache.translateText(1813, AnwECSRegistry.Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.aktualisiereStatus(AnwECSRegistry.enAnwStatus.ProgrammVerwaltung, True, False, Nothing, False, False)
                    Exit Sub
                End If
            End If
            Me.AktuellerModus = enModusStatus.Modus_Offline_Diffusion
            Me.aktualisiereStatus(Me.AktuellerAnwStatus, False, False, Nothing, True, False)
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            Me.aktualisiereStatus(AnwECSRegistry.enAnwStatus.ProgrammVerwaltung, True, False, Nothing, False, False)
        End Try
    End Sub
    Private Sub rb_modus_offlinediffusion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_modus_offlinediffusion.Click
        Me.Cursor = Cursors.WaitCursor
        schalteAufOfflineDiffuisonsModus(True)
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' OPTIPRO switch, done inline: it loads like the offline switch but has no Try block, so the
    ''' cursor is reset by hand before the early exit. On success it only sets the mode and does not
    ''' call aktualisiereStatus.
    ''' </summary>
    Private Sub rb_modus_optipro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_modus_optipro.Click
        Me.Cursor = Cursors.WaitCursor
        Me.my_rezept_editor.OfflineSimulationsmodus = True
        If Not AnwRezeptverwaltung.leseAnlagenUndRezepteEin(Me.m_DORDANOR_Export, True, True, Me.my_rezept_editor, Nothing, Nothing) = AnwRezeptverwaltung.enFillRezeptverwaltung.OK Then
            Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
            MessageBox.Show(sprache.translateText(4605, AnwECSRegistry.Sprachkuerzel, "Error while reading Unit-configuration and programms") & "!", sprache.translateText(1813, AnwECSRegistry.Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.aktualisiereStatus(AnwECSRegistry.enAnwStatus.ProgrammVerwaltung, True, False, Nothing, False, False)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        Me.AktuellerModus = enModusStatus.Modus_OPTIPRO_OCCS
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Restores one or more recipe XML files chosen by the user. Nothing happens in read-only mode
    ''' or when either dialog is cancelled.
    ''' </summary>
    Private Sub bi_rezepte_wiederherstellen2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bi_rezepte_wiederherstellen.Click
        If Me.NurLesemodus Then Exit Sub
        Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
        Dim fdiag As New OpenFileDialog
        fdiag.Title = sprache.translateText(1814, AnwECSRegistry.Sprachkuerzel, "Rezepte wiederherstellen")
        fdiag.SupportMultiDottedExtensions = False
        fdiag.DefaultExt = "xml"
        fdiag.Multiselect = True
        'Konfigurieren der Startdirectory vom Filedialog
        Dim config_plus_recipe_path As String = AnwECSRegistry.PfadECSBasis
        ' Problems reading the saved backup path are only logged, and the dialog then starts in
        ' PfadECSBasis.
        Try
            If Not My.Settings.Sicherungspfad.Equals("") Then
                If System.IO.Directory.Exists(My.Settings.Sicherungspfad) Then config_plus_recipe_path = My.Settings.Sicherungspfad
            End If
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
        End Try
        ' The dialog starts in the backup folder when it is set and exists, and otherwise in
        ' PfadECSBasis.
        fdiag.InitialDirectory = config_plus_recipe_path
        If fdiag.ShowDialog <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        ' All selected files go to the restore dialog together with the editor's current offline
        ' flag. Its result ends the method either way.
        If fdiag.FileNames.Length > 0 Then
            Dim diag_rezept_wh As New BralaRen.ProgramManager.CtrlRecipeEditor.DlgRezeptWiederherstellen(AnwECSRegistry.Sprachkuerzel, Me.m_DORDANOR_Export, fdiag.FileNames, Me.my_rezept_editor.OfflineSimulationsmodus)
            If Not diag_rezept_wh.ShowDialog = System.Windows.Forms.DialogResult.OK Then Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Restores the material database from one XML file after testXMLMaterial accepts it. The
    ''' target folder depends on the editor's mode: PfadDiffSiumulation in offline simulation,
    ''' PfadRezeptverwaltung otherwise. A file that fails the test only shows the invalid-database
    ''' message.
    ''' </summary>
    Private Sub bi_werkstoffe_wiederherstellen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_werkstoffe_wiederherstellen.Click
        If Me.NurLesemodus Then Exit Sub
        Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
        Dim fdiag As New OpenFileDialog
        fdiag.Title = sprache.translateText(1819, AnwECSRegistry.Sprachkuerzel, "Werkstoff-Datenbank wiederherstellen")
        fdiag.SupportMultiDottedExtensions = False
        fdiag.DefaultExt = "xml"
        If fdiag.ShowDialog <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        Dim is_offlinediff_materialDB As Boolean
        If BralaRen.ProgramManager.CtrlRecipeEditor.XMLMaterial.testXMLMaterial(fdiag.FileName, is_offlinediff_materialDB) Then
            Dim pfad_vorl As String = AnwECSRegistry.PfadDiffSiumulation
            If Not Me.my_rezept_editor.OfflineSimulationsmodus Then
                pfad_vorl = AnwECSRegistry.PfadRezeptverwaltung
            End If
            If BralaRen.ProgramManager.CtrlRecipeEditor.XMLMaterial.stelleWerkstoffDBWiederher(fdiag.FileName, pfad_vorl) Then
                MessageBox.Show(sprache.translateText(1808, AnwECSRegistry.Sprachkuerzel, "Die Werkstoff-Datenbank konnte wiederhergestellt werden") & "!", sprache.translateText(1819, AnwECSRegistry.Sprachkuerzel, "Werkstoff-Datenbank wiederherstellen"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(sprache.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!", sprache.translateText(1819, AnwECSRegistry.Sprachkuerzel, "Werkstoff-Datenbank wiederherstellen"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Else
            MessageBox.Show(sprache.translateText(1811, AnwECSRegistry.Sprachkuerzel, "Dies ist keine gültige Werkstoff-DB") & "!", sprache.translateText(1817, AnwECSRegistry.Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Recipe import: the dialog gets the editor's standard process-step catalog, and only after it
    ''' returns OK does importiereRezepte run with the editor's offline flag.
    ''' </summary>
    Private Sub bi_dordanor2000_rezepte_importieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_ecs2000_rezepte_importieren.Click
        If Me.NurLesemodus Then Exit Sub
        Dim recipe_import_dlg As DlgECSRezeptImport = New DlgECSRezeptImport(AnwECSRegistry.Sprachkuerzel, Me.m_DORDANOR_Export, Me.my_rezept_editor.StandardProcstepCatalog)
        If recipe_import_dlg.ShowDialog <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        AnwRezeptverwaltung.importiereRezepte(Me.m_DORDANOR_Export, Me.my_rezept_editor.OfflineSimulationsmodus, Nothing)
    End Sub

#End Region

#Region "Anwendungsmenü, Hilfe"
    ''' <summary>
    ''' Opens the help document for the current language, or the "eng" one when that file does not
    ''' exist. Errors from Process.Start, for example when the English file is missing as well, are
    ''' only logged.
    ''' </summary>
    Private Sub bi_hilfe_sub2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_hilfe_sub.Click
        Try
            If File.Exists(AnwECSRegistry.getECS2000AllgemeinesHilfeDokumentAlsDateiPfad(AnwECSRegistry.Sprachkuerzel)) Then
                Process.Start(AnwECSRegistry.getECS2000AllgemeinesHilfeDokumentAlsDateiPfad(AnwECSRegistry.Sprachkuerzel))
            Else
                Process.Start(AnwECSRegistry.getECS2000AllgemeinesHilfeDokumentAlsDateiPfad("eng"))
            End If
        Catch ex As Exception
            Se.Monitor.Write(ex)
        End Try
    End Sub
    Private Sub bi_hotline2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_hotline.Click
        Dim hotline_dlg As DlgHotline = New DlgHotline(AnwECSRegistry.Sprachkuerzel)
        hotline_dlg.ShowDialog()
    End Sub
    Private Sub bi_info2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_info.Click

        ' Product name and version come from the assembly information of the running application.
        Dim info_dlg As DlgInfo = New DlgInfo(AnwECSRegistry.Sprachkuerzel, My.Application.Info.ProductName, My.Application.Info.Version.ToString())
        info_dlg.ShowDialog()

    End Sub
    ''' <summary>
    ''' Device program list: the user must first agree to discard unsaved editor changes. A recipe
    ''' returned by the upload dialog is shown only if rezept_laden succeeds for its full path. Any
    ''' exception is logged and shown with its full text.
    ''' </summary>
    Private Sub bi_geräteprogrammliste2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_geräteprogrammliste.Click
        If Me.NurLesemodus Then Exit Sub
        Try
            If Not Me.my_rezept_editor.sollenDieVeraenderungenVerworfenWerden Then Exit Sub
            Dim upload_dlg As BralaRen.ProgramManager.CtrlRecipeSelection.DlgRezeptUpload = New BralaRen.ProgramManager.CtrlRecipeSelection.DlgRezeptUpload(Me.m_DORDANOR_Export, True, AnwECSRegistry.Sprachkuerzel, Me.m_OPCConnectionKeeper, Me.my_rezept_editor.StandardProcstepCatalog)
            If upload_dlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                If Not upload_dlg.Rezept Is Nothing Then
                    If Me.my_rezept_editor.rezept_laden(upload_dlg.Rezept.DateinamePlusPfad) Then
                        Me.my_rezept_editor.rezept_anzeigen(upload_dlg.Rezept.DateinamePlusPfad)
                    End If
                End If
            End If
        Catch ex As Exception
            Se.Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)
            Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
            MessageBox.Show(ex.ToString, sprache.translateText(1813, AnwECSRegistry.Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Split Editor"
    ''' <summary>
    ''' The branch depends only on the ribbon's current height: exactly 46 expands it to 130 and
    ''' selects the recipe tab, and any other height collapses it to 46. p_sichtbar affects only the
    ''' editor's visibility. Both branches reload the three print checkboxes from the settings.
    ''' </summary>
    Private Sub editor_sichtbar_umschalten(ByVal p_sichtbar As Boolean)
        Me.my_rezept_editor.Visible = p_sichtbar
        If Me.rib_ctrl.Size.Height = 46 Then

            Me.cb_drucken_rezeptdaten.Checked = My.Settings.Drucken_Rezeptdaten
            Me.cb_drucken_rezeptgrid.Checked = My.Settings.Drucken_Rezeptgrid
            Me.cb_drucken_graphen.Checked = My.Settings.Drucken_Graph
            Me.rib_ctrl.Size = New Size(Me.rib_ctrl.Width, 130)
            Me.rib_ctrl.SelectedRibbonTabItem = Me.rti_rezept
        Else
            Me.cb_drucken_rezeptdaten.Checked = My.Settings.Drucken_Rezeptdaten
            Me.cb_drucken_rezeptgrid.Checked = My.Settings.Drucken_Rezeptgrid
            Me.cb_drucken_graphen.Checked = My.Settings.Drucken_Graph
            Me.rib_ctrl.Size = New Size(Me.rib_ctrl.Width, 46)
        End If
        ' The editor's maximum height grows by what the ribbon gives up: expanded gives 130 - 130
        ' = 0, collapsed gives 130 - 46 = 84.
        Me.my_rezept_editor.aendereMaxEditorHoehe(130 - Me.rib_ctrl.Size.Height)
    End Sub

#End Region

#Region "Drucken"
    ''' <summary>
    ''' Printing takes the three saved print settings, in the order grid, data, graph, rather than
    ''' the checkbox states.
    ''' </summary>
    Private Sub bi_drucken2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_drucken.Click
        Me.my_rezept_editor.rezept_drucken(My.Settings.Drucken_Rezeptgrid, My.Settings.Drucken_Rezeptdaten, My.Settings.Drucken_Graph)
    End Sub
#End Region

#Region "Events from editor"
    ''' <summary>
    ''' Callback from InfRezeptEditorEvents for changed recipe data. It only writes a debug line.
    ''' </summary>
    Public Sub rezeptdatenGeaendert()
        Debug.Print("event from editor -> data changed")
    End Sub


#End Region

#Region "MDI Menü"

#Region "Ansicht"

    Private Sub frmMain_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged


    End Sub


#End Region

#Region "Aktionen"

#Region "Werkstoff / Materialdatenbank"
    ''' <summary>
    ''' The editor opens the material database itself and takes data over from it when it can.
    ''' </summary>
    Private Sub bi_werkstoffDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_werkstoffDB.Click
        Me.my_rezept_editor.WerkstoffDBOeffnenUndDatenUebernehmenWennMoeglich()
    End Sub
    Private Sub bi_rezept_speichern_unter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_rezept_speichern_unter.Click
        Me.my_rezept_editor.rezept_speichern(True)
    End Sub
#End Region


#End Region

#End Region


#Region "Access LoginLevel"
#Region "Declarations"
#End Region

#Region "Public Properties"
    Public ReadOnly Property AktuellerBenutzerName() As String
        Get
            ' Every read of this property first refreshes m_DORDANOR_CurUserData, so the name is
            ' never a cached one.
            Me.m_CalleBex.UpdateCurrentUser(Me.m_DORDANOR_CurUserData)
            Return Me.m_DORDANOR_CurUserData.UserName
        End Get
    End Property
    Public Property CalleBex_Language() As String
        Get
            Return Me.m_CalleBex.Language
        End Get
        Set(ByVal value As String)
            Me.m_CalleBex.Language = value
        End Set
    End Property
#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Login-level event. The UI changes only when UpdateCurrentUser succeeds. A logged-in user
    ''' gets (True, False), meaning no editing, when APP_RALLAVO is not released or is locked, and
    ''' (True, True) otherwise. Without a logged-in user it gets (False, False).
    ''' </summary>
    Private Sub m_cLoginLevelInfo_LoginStatus(ByRef enuStatus As CalleBexTypes.LLEVENTCONST) Handles m_CalleBexInfo.LoginStatus
        Debug.WriteLine("Event -> m_cLoginLevelInfo_LoginStatus")

        Try
            If Me.m_CalleBex.UpdateCurrentUser(Me.m_DORDANOR_CurUserData) Then
                If Me.m_DORDANOR_CurUserData.UserLoggedIn <> 0 Then
                    If Me.m_CalleBex.Status("APP_RALLAVO") = CalleBexTypes.LLOBJSTATUS.LLSTA_APPNAME_NICHT_FREIGEGEBEN _
                        Or Me.m_CalleBex.Status("APP_RALLAVO") = CalleBexTypes.LLOBJSTATUS.LLSTA_APPNAME_GESPERRT Then
                        'Button Schreibschutz ein und Editgruppe deaktivieren, wenn die App-Freigabe durch den Administrator deaktivert ist
                        Me.refreshUIOnUserLoginChange(True, False)
                    Else
                        Call Me.refreshUIOnUserLoginChange(True, True)
                    End If
                Else
                    Call Me.refreshUIOnUserLoginChange(False, False)
                End If
            End If
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            ' Any failure falls back to (False, False). That call is wrapped again so a second
            ' exception is only logged and never leaves the handler.
            Try
                Me.refreshUIOnUserLoginChange(False, False)
            Catch ex1 As Exception
                Debug.WriteLine(ex1.ToString)
                Se.Monitor.Write(ex1)
            End Try
        End Try
    End Sub

#End Region

#End Region

#Region "Lesegeschützter Modus"

    ''' <summary>
    ''' Setting this pushes the flag into the editor and re-runs aktualisiereStatus with the current
    ''' status so the ribbon reflects it. The click handlers in this file return early while it is
    ''' True.
    ''' </summary>
    Public Property NurLesemodus() As Boolean
        Get
            Return Me.m_nur_Lesemodus
        End Get
        Set(ByVal value As Boolean)
            Me.m_nur_Lesemodus = value
            Debug.WriteLine("NurLesemodus - : " & Me.m_nur_Lesemodus)
            Me.my_rezept_editor.NurLesemodus = Me.m_nur_Lesemodus

            Me.aktualisiereStatus(Me.m_aktueller_Status, True, False, Nothing, True, True)
        End Set
    End Property

#End Region

#Region "Login"
    Private Sub bi_user_login_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_user_login.Click
        Dim p_login_successfull As Boolean
        ' Login returns whether the call itself worked; the outcome of the login comes back
        ' through p_login_successfull, which is passed ByRef.
        If Me.m_CalleBex.Login(CalleBexTypes.LOGINTYPECONST.LL_LOGIN_DORDANOR2000, p_login_successfull) Then
            If Not p_login_successfull Then
                ' A failed relogin broadcast is only written to debug output and does not stop the
                ' UI refresh that follows.
                If Not Me.m_CalleBexInfo.SendMsg _
                  (CalleBexTypes.APPNAMECONST.APP_NICHT_GESETZT, CalleBexTypes.LLEVENTCONST.LL_LLEVENT_RELOGIN) Then
                    System.Diagnostics.Debug.WriteLine("Me.m_CalleBexInfo.SendMsg = false")
                End If
                ' Same APP_RALLAVO check as in the LoginStatus handler: not released or locked
                ' keeps editing off, any other status allows it.
                If Me.m_CalleBex.Status("APP_RALLAVO") = CalleBexTypes.LLOBJSTATUS.LLSTA_APPNAME_NICHT_FREIGEGEBEN _
                    Or Me.m_CalleBex.Status("APP_RALLAVO") = CalleBexTypes.LLOBJSTATUS.LLSTA_APPNAME_GESPERRT Then
                    Me.refreshUIOnUserLoginChange(True, False)
                Else
                    'den Schreibschutz Button anzeigen und aktivieren
                    Me.refreshUIOnUserLoginChange(True, True)
                End If
            End If

        End If
    End Sub

#End Region

End Class
