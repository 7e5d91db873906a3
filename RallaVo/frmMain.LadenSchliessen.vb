' Drives the main ribbon form's start-up, its response to login and rights changes, language
' switching, status propagation and shutdown. Load runs its start-up steps in a fixed order and
' records each step in start_error_state, so the outer handler can log which step failed. Every
' failure path sets m_keine_Nachfrage_fuer_Anwendung_schliessen before Close, which makes
' FormClosing skip its confirmation dialogs and do only a short logout. Shown runs the login check
' after Load has finished. Status changes pass through aktualisiereStatus to the recipe editor and
' to initFrmMain.
Option Explicit On
Option Strict On

Imports BralaRen.ProgramManager.ProgramManagerCommon

Imports CalleBex
Imports DORDANOR2000
Imports CalleBexTypes
Imports BralaRen.ProgramManager

Imports System.Resources
Imports System.ComponentModel
Imports DevComponents.DotNetBar

Partial Public Class frmMain
    Inherits DevComponents.DotNetBar.Office2007RibbonForm
    Implements InfRezeptEditorEvents



    ''' <summary>
    ''' Each step depends on the one before it: installation comes before language and text setup,
    ''' and texts come before the dongle check. The mode must be known before the editor is
    ''' initialised, and the editor must exist before units and recipes are read into it.
    ''' start_error_state is set just before each step, so the outer Catch logs the name of the step
    ''' that threw.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim start_error_state As enStartErrorState = enStartErrorState.ok
        Dim textuebersetzen As ECS_Sprachzugriff, bli_handelBeiAnwendungStart As Boolean
        Dim result As AnwRezeptverwaltung.enFillRezeptverwaltung
        Try
            ' If shutdown was already requested before Load ran, nothing is initialised; the
            ' monitor is terminated and the form closes at once.
            If m_beende_die_Anwendung_sobald_wie_moeglich Then
                Monitor.Terminate()
                Me.Close()
                Exit Sub
            End If

            ' Splash screen and watermark errors are only logged, because a missing image must not
            ' stop start-up.
            Try
                SplashScreen.Show(Me, "")
                SplashScreen.StartCloseTimer(True)
                pic_watermark.Image = CType(WellKnownResources.GetResourceImage(WellKnownResources.WellKnownImageResources.DORDANORLogo256Color), Image)
                pic_watermark.SizeMode = PictureBoxSizeMode.Zoom

            Catch ex As Exception
                Monitor.Write(ex)
                Debug.WriteLine(ex.ToString)
            End Try

            ' translateText takes a numeric text id, the current language short code and a German
            ' fallback text, and the messages below are built from it.
            textuebersetzen = ECS_Sprachzugriff.getInstance
            Debug.WriteLine("########-#####################     S T A R T - M a i n      ##################-############")
            '
            '*******************    Installation Start   *******************************
            '
            If Not AnwInstallation.installiereAnwendungUndSimulation Then

                ' The installer step returned False, so the required directories and files are
                ' missing; start-up ends here with an error box.
                MessageBox.Show(textuebersetzen.translateText(3700, AnwECSRegistry.Sprachkuerzel, "Die Rechte reichen nicht aus,") & " " & textuebersetzen.translateText(3701, AnwECSRegistry.Sprachkuerzel, "um die notwendigen Verzeichnisse und Dateien zu erzeugen") & "!", _
                                 "Error", _
                                 MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' This is set before Close, so FormClosing takes its branch without confirmation
                ' questions.
                m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                Me.Close()
                Monitor.Terminate()
                Exit Sub

            End If
            '
            '*******************    Installation Ende    *******************************
            '
            start_error_state = enStartErrorState.initSprachen
            initFrmMain.initSprachen(bi_sprachen, Me)
            '
            '*******************   init Text              ******************************
            '
            start_error_state = enStartErrorState.initControlTexte
            initFrmMain.initControlTexte(Me, True, AnwECSRegistry.Sprachkuerzel)

            Try
                ' A False result sets both flags, but an exception here sets only the no-question
                ' flag; in both cases the form closes without further initialisation.
                If Not initDongle() Then
                    m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                    m_beende_die_Anwendung_sobald_wie_moeglich = True
                    Me.Close()
                    Monitor.Terminate()
                    Exit Sub
                End If
            Catch ex As Exception
                Monitor.Write(ex)
                Debug.WriteLine(ex.ToString)
                m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                Me.Close()
                Monitor.Terminate()
                Exit Sub
            End Try

            '
            '*************************  Ausgangsmodus  **********************************
            '
            start_error_state = enStartErrorState.AktuellerModus1
            ' The stored setting is cast to enModusStatus. Only the two values tested below change
            ' the layout, and any other value keeps the default layout.
            AktuellerModus = CType(My.Settings.aktuellerModus, enModusStatus)

            If AktuellerModus = enModusStatus.Modus_Normale_Rezeptverwaltung Then
                ' Store Manager wurde gestartet , Editor sichtbar machen
                start_error_state = enStartErrorState.schalteAufProgrammManagerModus1
                schalteAufProgrammManagerModus(False)
            End If

            If AktuellerModus = enModusStatus.Modus_Offline_Diffusion Then
                ' Offline diffusion, nur einen Teil zeigen
                start_error_state = enStartErrorState.schalteAufProgrammManagerModus2
                schalteAufOfflineDiffuisonsModus(False)
            End If
            '
            '***************************    init Recipe Editor   *************************
            '
            start_error_state = enStartErrorState.my_rezept_editor_initControl
            ' The form passes itself, an InfRezeptEditorEvents implementer, so the editor can call
            ' back into aktualisiereStatus and updateStatuslleiste.
            my_rezept_editor.initControl(AnwECSRegistry.Sprachkuerzel, m_DORDANOR_Export, Me, False)

            '
            '**************** Editor anzeigen oder nicht  *****************************
            '
            start_error_state = enStartErrorState.editor_sichtbar_umschalten2
            editor_sichtbar_umschalten(False)
            '
            '*********************** set Default TabItem   *******************************
            '
            start_error_state = enStartErrorState.rib_ctrl_SelectedRibbonTabItem
            rib_ctrl.SelectedRibbonTabItem = rti_rezept

            '
            '*************  jetzt die units einlesen            ***********************
            '
            start_error_state = enStartErrorState.leseAnlagenUndRezepteEin
            ' The second argument is True only in offline diffusion mode. The editor receives the
            ' loaded units and programs.
            result = AnwRezeptverwaltung.leseAnlagenUndRezepteEin(m_DORDANOR_Export, _
                                                   (AktuellerModus = enModusStatus.Modus_Offline_Diffusion), _
                                                   True, Me.my_rezept_editor, Nothing, Nothing)
            ' Any result other than success ends start-up. The user sees a dialog, the status is
            ' set to waitingForSave, and the result name is logged before the monitor stops.
            If result <> AnwRezeptverwaltung.enFillRezeptverwaltung.success Then
                Debug.WriteLine("result = " & result.ToString)
                '
                Dim msg As CtrlRecipeEditor.MyMsgBox
                msg = New CtrlRecipeEditor.MyMsgBox(textuebersetzen.translateText(4605, AnwECSRegistry.Sprachkuerzel, "Error while reading Unit-configuration and programms") & "!", _
                                    CtrlRecipeEditor.MyMsgBox.enMsgBoxType.ERROR_2, _
                                    textuebersetzen.translateText(1813, AnwECSRegistry.Sprachkuerzel, "Fehler"), _
                                    AnwECSRegistry.Sprachkuerzel)
                msg.ShowDialog()
                aktualisiereStatus(enAnwStatus.waitingForSave, True, False, Nothing)

                m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                Me.Close()
                Monitor.Msg(Monitor.Type.ExeptionInfo, "AnwRezeptverwaltung.leseAnlagenUndRezepteEin", result.ToString)
                Monitor.Terminate()
                Exit Sub
            End If

            '
            '*************  jetzt die Toolbalken / Fensterstand einlesen ***********************
            '
            start_error_state = enStartErrorState.cb_drucken_rezeptdaten
            cb_drucken_rezeptdaten.Checked = My.Settings.Drucken_Rezeptdaten
            start_error_state = enStartErrorState.cb_drucken_rezeptgrid
            cb_drucken_rezeptgrid.Checked = My.Settings.Drucken_Rezeptgrid
            start_error_state = enStartErrorState.cb_drucken_graphen
            cb_drucken_graphen.Checked = My.Settings.Drucken_Graph
            start_error_state = enStartErrorState.m_OPCConnectionKeeper
            ' The connection keeper created here is the one FormClosing later uses to close all
            ' connections.
            m_OPCConnectionKeeper = New ECS2000.OPCConnectionKeeper.OPCConnect
            If m_OPCConnectionKeeper Is Nothing Then Throw New Exception("Couldn't get an instance from DORDANOR2000.OPCConnectionKeeper.OPCConnect")
            '
            '
            '*************  Fenstergröße / Att einlesen ***********************
            '
            start_error_state = enStartErrorState.maximiert_starten
            ' FormClosing writes this setting on the previous run. Grid and diagrams are resized
            ' after maximising because the available area has just changed.
            If My.Settings.maximiert_starten Then
                start_error_state = enStartErrorState.FormWindowState_Maximized
                Me.WindowState = FormWindowState.Maximized
                start_error_state = enStartErrorState.resizeRecipeGridOPT
                HlpRezeptEditor.resizeRecipeGridOPT(my_rezept_editor, False, True)
                start_error_state = enStartErrorState.resizeSetpvalAndTrackDiagrams
                HlpRezeptEditor.resizeSetpvalAndTrackDiagrams(my_rezept_editor)
            End If
            '
            '***********************  dynamisches Farbschema    **************************
            '
            start_error_state = enStartErrorState.Office2007ColorTable
            ' The stored integer is cast directly to the color scheme enum and applied to the
            ' ribbon.
            Me.rib_ctrl.Office2007ColorTable = CType(My.Settings.Farbschema, Rendering.eOffice2007ColorScheme)

            '
            '***********************  lesemodus ?    **************************
            '
            start_error_state = enStartErrorState.istHOTProjekt
            ' When the registry reports this project type, the form switches to read-only mode.
            bli_handelBeiAnwendungStart = AnwECSRegistry.IstEinHOTProjekt
            If bli_handelBeiAnwendungStart Then

                start_error_state = enStartErrorState.NurLesemodus
                NurLesemodus = True

            End If
            '
            '***********************  handle start aktulisieren    **************************
            '
            start_error_state = enStartErrorState.aktualisiereStatus2
            ' call_editor is True here, so the editor and the form UI both receive
            ' waitingForInput.
            aktualisiereStatus(enAnwStatus.waitingForInput, True, False, Nothing)

            Try
                pic_watermark.Visible = AnwECSRegistry.showEldetixWallpaper
            Catch ex As Exception
                Debug.WriteLine(ex.ToString)
                Monitor.Write(ex)
            End Try
        Catch ex As Exception
            Monitor.Write(ex)
            Monitor.Msg(Monitor.Type.ExeptionInfo, start_error_state.ToString, start_error_state)
            Debug.WriteLine(ex.ToString)
            'Fehlermeldung !! Und dann ?
            textuebersetzen = ECS_Sprachzugriff.getInstance
            MessageBox.Show(textuebersetzen.translateText(3790, AnwECSRegistry.Sprachkuerzel, "Die Anwendung kann nicht gestartet werden"), _
                             textuebersetzen.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), _
                             MessageBoxButtons.OK, MessageBoxIcon.Error)

            m_keine_Nachfrage_fuer_Anwendung_schliessen = True

            Me.Close()
            Monitor.Terminate()
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Shown fires only after Load has completed. The grid is resized again because the final
    ''' layout is known only now.
    ''' </summary>
    Private Sub frmMain_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim textuebersetzen As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
        HlpRezeptEditor.resizeRecipeGridOPT(my_rezept_editor, False, True)
        '
        '********************* wenn wir bis hierhin gekommen sind - kann es losgehen ! ****************
        '
        Try
            ' When the login check returns False, the form closes without setting the no-question
            ' flag, so FormClosing takes the branch that may ask the user.
            If Not initDORDANORLogin() Then
                Me.Close()
                Exit Sub
            End If
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
            ' When an exception occurs, both flags are set so the following Close skips the
            ' questions and only logs out.
            m_keine_Nachfrage_fuer_Anwendung_schliessen = True
            m_beende_die_Anwendung_sobald_wie_moeglich = True
            'Fehlermeldung !! Und dann ?
            MessageBox.Show(textuebersetzen.translateText(3800, AnwECSRegistry.Sprachkuerzel, "Die Login-Level konnten nicht ausgelesen werden") & "!", textuebersetzen.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Exit Sub
        End Try

        ' The interval is set to 500 ms, but the timer is left stopped, so it does not tick until
        ' Start is called.
        tim_lesemodus.Interval = 500
        tim_lesemodus.Enabled = True
        tim_lesemodus.Stop()

    End Sub

    ''' <summary>
    ''' The UI is updated only when the login state or the rights differ from the cached values, or
    ''' on the first call. For example, with cached values logged-in True and rights True, a call
    ''' with (True, True) after the first refresh does nothing.
    ''' </summary>
    Private Sub refreshUIOnUserLoginChange(ByVal user_logged_in As Boolean, ByVal hat_rezeptver_rechte As Boolean)
        If m_DORDANOR_User_Logged_In <> user_logged_in _
            Or m_DORDANOR_User_hat_Rechte <> hat_rezeptver_rechte _
            Or m_DORDANOR_User_first_refresh Then
            '
            m_CalleBex.UpdateCurrentUser(m_DORDANOR_CurUserData)
            sl_user.Text = m_DORDANOR_CurUserData.UserName
            Dim textuebersetzen As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance   ' add on 2.3.2.1
            ' abmelde button vom Menu ändern ...
            bi_user_logout.Text = Me.AktuellerBenutzerName & " " & textuebersetzen.translateText(3805, AnwECSRegistry.Sprachkuerzel, "Abmelden") & " ..."
            ' Rights are forced to False when no one is logged in, before they are cached and
            ' published to AnwECSRegistry, so a logged-out state never keeps edit rights.
            If Not user_logged_in Then hat_rezeptver_rechte = False
            m_DORDANOR_User_Logged_In = user_logged_in
            m_DORDANOR_User_hat_Rechte = hat_rezeptver_rechte
            m_DORDANOR_User_first_refresh = False
            AnwECSRegistry.UserDarfRezepteBearbeiten = hat_rezeptver_rechte
            ' User An und Abmelde ... Buttons umschalten
            bi_user_login.Visible = Not user_logged_in
            bi_user_logout.Visible = user_logged_in
            'start Button und Rezepteinstellseite je nach Berechtigung Sperren
            If Not hat_rezeptver_rechte Then
                'inaktiv, lese Modus
                my_rezept_editor.Visible = False
            Else
                my_rezept_editor.Visible = HlpRezeptEditor.istEditorSichtbar(m_aktueller_Status)
            End If
            bt_office_startbutton.Enabled = hat_rezeptver_rechte

            ' Only RibbonTabItem entries are enabled or disabled; other item types are skipped.
            For Each item As BaseItem In rib_ctrl.Items
                If Not TypeOf item Is RibbonTabItem Then Continue For
                CType(item, RibbonTabItem).Enabled = hat_rezeptver_rechte
            Next

            ' The same rule applies to the ribbon's RibbonPanel child controls, and other control
            ' types keep their state.
            For Each ctrl As Control In rib_ctrl.Controls
                If Not TypeOf ctrl Is RibbonPanel Then Continue For
                CType(ctrl, RibbonPanel).Enabled = hat_rezeptver_rechte
            Next

            lb_bitte_anmelden.Visible = Not user_logged_in

        End If
    End Sub

    ''' <summary>
    ''' Returns the ID of the language whose Culture string equals the application culture string.
    ''' It returns 0 when the language singleton is Nothing or when no entry matches, because
    ''' i_count is never changed.
    ''' </summary>
    Private ReadOnly Property AktuelleSprache() As Integer
        Get

            Dim xml_sprachen As XMLLanguages = XMLLanguages.getInstance

            If xml_sprachen Is Nothing Then Return 0

            Dim i_count As Integer = 0

            For Each sprach As ProgramManagerCommon.XMLLanguages.ICSprache In xml_sprachen.Sprachen
                If sprach.Culture = My.Application.Culture.ToString Then
                    Return sprach.ID
                End If
            Next

            Return i_count

        End Get
    End Property

    ''' <summary>
    ''' sender must be a ButtonItem whose Tag holds an ICSprache, or the casts throw. The UI
    ''' culture, language short code and culture are stored in settings and applied. Control texts
    ''' are then rebuilt in the new language.
    ''' </summary>
    Public Sub SpracheAendernClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Cursor = Cursors.WaitCursor
        'wir brauchen wg der differenz berechnung und dem editor die aktuellen aufgezeichneten daten
        my_rezept_editor.uebernehmeWerteAusGridFuerDiffBerechnung()

        My.Settings.aktuelleUICulture = CType(CType(sender, ButtonItem).Tag, ProgramManagerCommon.XMLLanguages.ICSprache).UICulture
        AnwECSRegistry.Sprachkuerzel = CType(CType(sender, ButtonItem).Tag, ProgramManagerCommon.XMLLanguages.ICSprache).ECSKuerzel
        My.Application.ChangeUICulture(My.Settings.aktuelleUICulture)
        My.Settings.aktuelleCulture = CType(CType(sender, ButtonItem).Tag, ProgramManagerCommon.XMLLanguages.ICSprache).Culture
        My.Application.ChangeCulture(My.Settings.aktuelleCulture)


        ' The second argument is False here, while Load passes True at start-up.
        initFrmMain.initControlTexte(Me, False, AnwECSRegistry.Sprachkuerzel)

        rib_ctrl.Refresh()
        Me.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' aktualisiert werte im ansicht / editor
    ''' </summary>
    ''' <param name="status">momentaner status</param>
    ''' <param name="RezeptDatenWurdenGeaendert">ja/nein</param>
    ''' <param name="p_recipe">betroffenes Rezept</param>
    Public Sub aktualisiereStatus(ByVal status As AnwECSRegistry.enAnwStatus, _
                                    ByVal RezeptDatenWurdenGeaendert As Boolean, _
                                    ByRef p_recipe As AnwRezept) Implements InfRezeptEditorEvents.aktualisiereStatus
        ' This interface overload is the one the editor calls. call_editor is False, so the editor
        ' is not called back, and only the form UI is updated through initFrmMain.
        aktualisiereStatus(status, False, RezeptDatenWurdenGeaendert, p_recipe, False, False)
    End Sub


    ''' <summary>
    ''' When call_editor is True, the editor is updated first and the form UI second; initFrmMain
    ''' receives the current status field and the mode.
    ''' </summary>
    Public Sub aktualisiereStatus(ByVal status As AnwECSRegistry.enAnwStatus, _
                                    ByVal call_editor As Boolean, _
                                    ByVal RezeptDatenWurdenGeaendert As Boolean, _
                                    ByRef p_recipe As AnwRezept, _
                                    Optional ByVal forciere_aenderung As Boolean = False, _
                                    Optional ByVal lesemodus_hat_sich_geaendert As Boolean = False)

        Try
            If call_editor Then my_rezept_editor.aktualisiereStatus(status, RezeptDatenWurdenGeaendert, p_recipe, False, forciere_aenderung)
            initFrmMain.aktualisiereStatus(status, m_aktueller_Status, Me, AnwECSRegistry.Sprachkuerzel, Me.AktuellerModus, forciere_aenderung, lesemodus_hat_sich_geaendert)

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
            ' If either update throws, the form UI is re-run with waitingForSave as a fallback
            ' state, using the same force and read-mode flags.
            initFrmMain.aktualisiereStatus(enAnwStatus.waitingForSave, m_aktueller_Status, Me, AnwECSRegistry.Sprachkuerzel, Me.AktuellerModus, forciere_aenderung, lesemodus_hat_sich_geaendert)
        End Try
    End Sub

    ''' <summary>
    ''' There are two paths. With the no-question flag set, only logout and connection cleanup run.
    ''' Otherwise the user may be asked for confirmation, then connections are closed, the user is
    ''' logged out, the window state is saved and the monitor is terminated.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If m_keine_Nachfrage_fuer_Anwendung_schliessen Then

            ' On the silent path, logout, the not-used message and CloseAllConnections(False) run
            ' only when the object exists and a user is logged in.
            If Not m_CalleBex Is Nothing Then
                If m_CalleBex.UserLoggedIn Then

                    m_CalleBex.Logout(True)

                    m_CalleBexInfo.SendMsg(APPNAMECONST.APPNAME_IS_NOT_USED, LLEVENTCONST.TIMER_TICKED)
                    Try
                        m_OPCConnectionKeeper.CloseAllConnections(False)

                    Catch ex As Exception
                        Debug.WriteLine(ex.ToString)
                        Monitor.Write(ex)
                    End Try

                End If
            End If

        Else
            ' Dialogs appear only for UserClosing; other close reasons go straight to cleanup.
            If e.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then
                'User möchte beenden !
                Dim textuebersetzen As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
                ' While a recipe is being edited or created, the user is asked whether to discard
                ' the changes. Answering No cancels the close and returns focus to the editor.
                If m_aktueller_Status = enAnwStatus.waitingForEditRecipe Or m_aktueller_Status = enAnwStatus.waitingForCreateRecipe Then
                    my_rezept_editor.korrigiereSelektionBeiComboboxFokus()
                    Dim dlg_temp As New CtrlRecipeEditor.MyMsgBox(textuebersetzen.translateText(52, AnwECSRegistry.Sprachkuerzel, "Sollen die Änderungen am Rezept verworfen werden") & "?", _
                                                CtrlRecipeEditor.MyMsgBox.enMsgBoxType.QUESTION_3, _
                                                textuebersetzen.translateText(50, AnwECSRegistry.Sprachkuerzel, "Anwendung beenden"), _
                                                AnwECSRegistry.Sprachkuerzel)
                    If dlg_temp.ShowDialog() = Windows.Forms.DialogResult.No Then
                        e.Cancel = True
                        my_rezept_editor.stelleFokusWiederHer()
                        Exit Sub
                    Else
                        my_rezept_editor.stelleFokusWiederHer()
                    End If
                End If

                If Not m_keine_Nachfrage_fuer_Anwendung_schliessen Then

                    'Prüfungen sind okay, Rückfrage !
                    my_rezept_editor.korrigiereSelektionBeiComboboxFokus()
                    ' This is the general "really quit" question; No again cancels the close and
                    ' restores focus.
                    Dim dlg_temp As New CtrlRecipeEditor.MyMsgBox(textuebersetzen.translateText(53, AnwECSRegistry.Sprachkuerzel, "Wollen Sie die Anwendung wirklich beenden") & "?", _
                                                CtrlRecipeEditor.MyMsgBox.enMsgBoxType.QUESTION_3, _
                                                textuebersetzen.translateText(50, AnwECSRegistry.Sprachkuerzel, "Anwendung beenden"), _
                                                AnwECSRegistry.Sprachkuerzel)
                    If dlg_temp.ShowDialog() = Windows.Forms.DialogResult.No Then
                        e.Cancel = True
                        my_rezept_editor.stelleFokusWiederHer()
                        Exit Sub
                    Else
                        my_rezept_editor.stelleFokusWiederHer()
                    End If
                End If
            End If

            Try
                ' All connections are closed with True, followed by a 500 ms pause before logout.
                ' Errors here are only logged so shutdown can continue.
                m_OPCConnectionKeeper.CloseAllConnections(True)
                System.Threading.Thread.Sleep(500)
            Catch ex As Exception
                Debug.WriteLine(ex.ToString)
                Monitor.Write(ex)
            End Try

            If m_CalleBex.UserLoggedIn Then

                m_CalleBex.Logout(True)

                If Not m_CalleBexInfo.SendMsg(APPNAMECONST.APPNAME_IS_NOT_USED, LLEVENTCONST.TIMER_TICKED) Then
                End If
            End If

            ' The maximised state is stored here, and the next Load reads it to decide whether to
            ' start maximised.
            If Me.WindowState = FormWindowState.Maximized Then
                '2.3.1.9 Fensterstand speichern
                My.Settings.maximiert_starten = True
            Else
                My.Settings.maximiert_starten = False
            End If


            ' The monitor is terminated last, after the log writes above.
            Monitor.Terminate()

        End If

    End Sub

    ''' <summary>
    ''' The editor calls this through InfRezeptEditorEvents to show the current recipe number and
    ''' name in the status bar.
    ''' </summary>
    Private Sub updateStatuslleiste(ByVal rezept_no As String, ByVal rezept_name As String) Implements InfRezeptEditorEvents.updateStatuslleiste

        sl_rezept_no.Text = rezept_no
        sl_rezept_name.Text = rezept_name

    End Sub

    ''' <summary>
    ''' The office start button reuses the load-recipe click handler with the same sender and
    ''' arguments.
    ''' </summary>
    Private Sub Office2007StartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_office_startbutton.Click
        bi_rezept_laden_Click(sender, e)
    End Sub


    Private Sub bi_neues_rezept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_neues_rezept.Click
        my_rezept_editor.rezept_neu()
    End Sub

    ''' <summary>
    ''' rezept_speichern is called with False.
    ''' </summary>
    Private Sub bi_rezept_speichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_rezept_speichern.Click
        my_rezept_editor.rezept_speichern(False)
    End Sub

End Class
