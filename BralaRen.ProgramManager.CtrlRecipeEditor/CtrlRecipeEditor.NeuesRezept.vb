' Builds the editor's recipe in three ways: as a new recipe for a furnace group chosen in
' DlgNeuesRezept, read from a file path, or copied from a given AnwRezept object. It also reports
' whether the current recipe fits its configuration. Each path replaces the shared m_recipe and
' then drives grids, charts and the editor status through aktualisiereStatus. Failures follow one
' pattern: the cursor goes back to default, korrigiereSelektionBeiComboboxFokus runs before the
' message box and stelleFokusWiederHer after it, and the status falls back to geladeneKonfig. In
' rezept_neu the recipe object must exist before the grids, charts, data fields and user-data grid
' are initialised from it.
Option Strict On

Imports Monitor = Se.Monitor
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.Diffusion

Partial Public Class CtrlRecipeEditor
    Inherits UserControl

    'DataField-Values


    Public Sub rezept_neu()
        ' In read-only mode the request is dropped without any message.
        If NurLesemodus Then Return
        Dim lang As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
        ' Only a loaded or edited recipe can hold work to lose, so only in these two states is the
        ' user asked to confirm discarding it; VB's Or evaluates both comparisons, which does no
        ' harm here.
        If m_aktueller_Status = AnwECSRegistry.enAnwStatus.geladenesRezept Or
            m_aktueller_Status = AnwECSRegistry.enAnwStatus.editiertesRezept Then
            ' The combobox selection is corrected before the modal box takes focus, and focus is
            ' restored afterwards whichever answer is given.
            korrigiereSelektionBeiComboboxFokus()
            If MessageBox.Show(lang.translateText(52, m_ECS_Sprachkuerzel, "Sollen die Änderungen am Rezept verworfen werden") & "?",
               lang.translateText(1712, m_ECS_Sprachkuerzel, "Neues Rezept anlegen"),
               MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                stelleFokusWiederHer()
                Exit Sub
            End If
            stelleFokusWiederHer()
        End If

        Try
            'Prozedurdaten zurücksetzen
            reset_Diffberechnung(True)
            ' The procedure data were already reset just above, so cancelling this dialog still
            ' leaves them cleared while the old recipe stays in m_recipe.
            Dim v_dialog As New DlgNeuesRezept(m_ECS_Export, m_ECS_Sprachkuerzel, m_offline_simulationsmodus)
            'Jetzt steht in den Controls der Name des geladenen Rezeptes
            If v_dialog.ShowDialog = DialogResult.OK Then
                ' Two separate checks, told apart by "(1)" and "(2)" in the message: no group
                ' chosen in the dialog, or no group in the export matching the chosen index and
                ' name.
                If v_dialog.Ofengruppe Is Nothing Then
                    korrigiereSelektionBeiComboboxFokus()
                    MessageBox.Show(lang.translateText(1707, m_ECS_Sprachkuerzel, "Es wurde keine Ofengruppe festgelegt") & "(1)!", lang.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    stelleFokusWiederHer()
                    aktualisiereStatus(AnwECSRegistry.enAnwStatus.geladeneKonfig, False, m_recipe, False, False)
                    Exit Sub
                End If
                ' The group is looked up by the dialog's Index together with its Bezeichnung; a
                ' mismatch in either yields Nothing and the abort below.
                Dim gruppe As AnwECSExport.ICGruppe = m_ECS_Export.getGruppeByReferenzofenID(v_dialog.Ofengruppe.Index, v_dialog.Ofengruppe.Bezeichnung)
                If gruppe Is Nothing Then
                    korrigiereSelektionBeiComboboxFokus()
                    MessageBox.Show(lang.translateText(1707, m_ECS_Sprachkuerzel, "Es wurde keine Ofengruppe festgelegt") & "(2)!", lang.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    stelleFokusWiederHer()
                    aktualisiereStatus(AnwECSRegistry.enAnwStatus.geladeneKonfig, False, m_recipe, False, False)
                    Exit Sub
                End If

                'Es kann losgehen... das Rezeptobjekt erstellen!
                Dim v_loaded As Boolean = True
                ' From here on every exit path must set the cursor back to Default, which each
                ' error branch and the Catch block do.
                Me.Cursor = Cursors.WaitCursor

                ' Starts as Unexpected_error and is handed to the constructor as its outcome; only
                ' the value OK lets creation continue.
                Dim v_enNewRecipe As AnwRezept.enNewRecipe = AnwRezept.enNewRecipe.Unexpected_error
                ' The recipe is built from the group's configuration XML, the language code, the
                ' active process step info for the chosen unit, and a flag that is True only for
                ' the Aufkohlen recipe type.
                m_recipe = New AnwRezept(gruppe.ConfigXML, m_ECS_Sprachkuerzel,
                                         m_sdt_procstep_catalog.getActivProcstepInfoOfUnit(v_dialog.Ofengruppe.Bezeichnung),
                                         v_dialog.RezeptTyp = AnwKonfiguration.enRezeptTyp.Aufkohlen,
                                         v_enNewRecipe)

                Debug.WriteLine("New.Recipe in Editor -> UD-Value-Count: " & m_recipe.UserdataValues.Count)

                ' Any result other than OK is logged as a critical error with the reference
                ' furnace ID and group name. It is then mapped to a message suffix: CRC errors of
                ' config or PSW give "(CRC-Check)", illegal process steps or config give none, and
                ' anything else gives "(Unexp)". m_recipe keeps the failed object and is passed to
                ' aktualisiereStatus.
                If v_enNewRecipe <> AnwRezept.enNewRecipe.OK Then
                    Monitor.Msg(Monitor.Type.critical_error, v_enNewRecipe.ToString, {gruppe.ReferenzofenID, gruppe.Name})
                    If v_enNewRecipe = AnwRezept.enNewRecipe.Config_CRC_error Or
                       v_enNewRecipe = AnwRezept.enNewRecipe.PSW_CRC_error Then
                        Me.Cursor = Cursors.Default
                        korrigiereSelektionBeiComboboxFokus()
                        MessageBox.Show(lang.translateText(3500, m_ECS_Sprachkuerzel, "Die Geräte-Konfig ist ungültig") & "! (CRC-Check)", lang.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        stelleFokusWiederHer()
                        aktualisiereStatus(AnwECSRegistry.enAnwStatus.geladeneKonfig, False, m_recipe, False, False)
                        Exit Sub
                    ElseIf v_enNewRecipe = AnwRezept.enNewRecipe.PSW_Procsteps_illegal Or
                           v_enNewRecipe = AnwRezept.enNewRecipe.Config_illegal Then
                        Me.Cursor = Cursors.Default
                        korrigiereSelektionBeiComboboxFokus()
                        MessageBox.Show(lang.translateText(3500, m_ECS_Sprachkuerzel, "Die Geräte-Konfig ist ungültig") & "!", lang.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        stelleFokusWiederHer()
                        aktualisiereStatus(AnwECSRegistry.enAnwStatus.geladeneKonfig, False, m_recipe, False, False)
                        Exit Sub
                    Else
                        Me.Cursor = Cursors.Default
                        korrigiereSelektionBeiComboboxFokus()
                        MessageBox.Show(lang.translateText(3500, m_ECS_Sprachkuerzel, "Die Geräte-Konfig ist ungültig") & "! (Unexp)", lang.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        stelleFokusWiederHer()
                        aktualisiereStatus(AnwECSRegistry.enAnwStatus.geladeneKonfig, False, m_recipe, False, False)
                        Exit Sub
                    End If
                End If

                ' Only carburising recipes clear the process steps and set up the material and
                ' header grids with their setpoint numbers; every other type initialises just the
                ' program grid.
                If v_dialog.RezeptTyp = AnwKonfiguration.enRezeptTyp.Aufkohlen Then
                    m_Prozess.clearProzessSchritte()

                    'Da der Programmrezeptgrid nicht mit den normalen Methoden den Rezeptinhalt aktualisiert (ganze Kopfdaten per Programm fg_programm.neuesProgrammInitialisieren)
                    'kann der leicht leider nicht mit den Default-Rezeptvaiablen (die kommen aus dem Sollwertgrid) enger gesetzt werden
                    m_sperre_Control_Events = True
                    '--------- Für Programm-Grid
                    fg_programm.neuesProgrammInitialisieren(True, m_recipe, cb_kopfdatensollwerte_anzeigen.Checked, cb_disabled_sichtbar.Checked, True, cob_graph, m_ECS_Sprachkuerzel, m_uebersetze_sollwerte_spuren_procsteps, m_uebersetze_spur_ein_aus, bt_schritt_kopieren.Visible)
                    '--------- Für Kopfdaten-Grid (incl Enger-Setzen)
                    HlpRezeptEditor.initKopfdatenGrid(fg_werkstoff, fg_kopfdaten, m_Werkstoff, m_Werkstueck, m_Prozess, fg_programm.IstAufkohlungsprogramm, m_recipe, m_ECS_Sprachkuerzel, cb_legierungsfaktor_auto, cb_carbidgrenze_auto)
                    '--------- h_Nos einsetzen
                    fg_werkstoff.initSollwerteNos(m_recipe)
                    fg_kopfdaten.initSollwerteNos(m_recipe)
                    ' Both auto checkboxes are set while m_sperre_Control_Events is still True;
                    ' the Catch block also resets the flag, so an exception in this block does not
                    ' leave events locked.
                    cb_legierungsfaktor_auto.Checked = True
                    cb_carbidgrenze_auto.Checked = True
                    m_sperre_Control_Events = False

                Else
                    '--------- Für Programm-Grid
                    fg_programm.neuesProgrammInitialisieren(False, m_recipe, cb_kopfdatensollwerte_anzeigen.Checked, cb_disabled_sichtbar.Checked, True, cob_graph, m_ECS_Sprachkuerzel, m_uebersetze_sollwerte_spuren_procsteps, m_uebersetze_spur_ein_aus, bt_schritt_kopieren.Visible)
                End If

                ' The setpoint chart and the control-track chart are both built from the new
                ' recipe, and the loop chart is sized by the configuration's
                ' MaximaleRezeptabschnitte.
                fg_programm.initSollwertGraph(ch_sollwert_graph.Chart, m_recipe, cob_graph_sollwerte, m_ECS_Sprachkuerzel)
                fg_programm.initSteuerspurGraph(ch_steuerspur_graph.Chart, m_recipe, cob_graph_steuerspur, m_ECS_Sprachkuerzel)
                ch_schleifen.initChart(m_recipe.KonfigDeprecatedDontUseIt.MaximaleRezeptabschnitte, m_ECS_Sprachkuerzel)
                ' The graph selection starts at its first entry, and the setpoint combobox's Tag
                ' is set to 0.
                cob_graph.SelectedIndex = 0
                cob_graph_sollwerte.Tag = 0

                '---- Datafields
                m_datafield_values.Clear()

                ' A newly created recipe always starts as a non-trial recipe.
                m_recipe.Versuchsrezept = False
                m_recipe.CPA_ID = Guid.Empty

                ' The data field panel is first configured from the recipe's data field configs,
                ' then the cleared m_datafield_values is filled with defaults and written back to
                ' it; the defaults depend on the panel already being configured.
                gp_datenfelder.init(m_recipe.KonfigDeprecatedDontUseIt.DatafieldKonfigs)
                gp_datenfelder.initDatafieldValuesWithDefault(m_datafield_values)
                gp_datenfelder.setDatafieldValues(m_datafield_values)

                'User-Data-Grid
                v_loaded = fg_Userdaten.initGrid(m_ECS_Sprachkuerzel, m_recipe, v_dialog.RezeptTyp = AnwKonfiguration.enRezeptTyp.Aufkohlen)
                ' A user-data grid failure aborts with "(PUD)"; by then the other grids and charts
                ' already show the new recipe, but the status is set back to geladeneKonfig.
                If Not v_loaded Then
                    Me.Cursor = Cursors.Default
                    korrigiereSelektionBeiComboboxFokus()
                    MessageBox.Show(lang.translateText(3500, m_ECS_Sprachkuerzel, "Die Geräte-Konfig ist ungültig") & "! (PUD)", lang.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    stelleFokusWiederHer()
                    aktualisiereStatus(AnwECSRegistry.enAnwStatus.geladeneKonfig, False, m_recipe, False, False)
                    Exit Sub
                End If

                '------------------------------------------

                'Alles unnötige deaktivieren:
                HlpRezeptEditor.initOberflaecheFuerNeuesProgramm(Me)
                ' The total recipe time is recalculated after the interface has been reset for a
                ' new program.
                aktualisiereRezeptGesamtzeit()

                Me.Cursor = Cursors.Default

                ' CInt throws if the configured maximum cannot be converted to Integer, and the
                ' outer Catch then reports "(Exep)".
                tb_rezeptbezeichnung.MaxLength = CInt(m_recipe.KonfigDeprecatedDontUseIt.MaximaleRezeptnamensLaenge)

                ' Setting editiertesRezept makes a later call to rezept_neu ask before discarding
                ' this recipe.
                aktualisiereStatus(AnwECSRegistry.enAnwStatus.editiertesRezept, False, m_recipe, False, False)
                HlpRezeptEditor.resizeRecipeGridOPT(Me, True, True)

                'Name der Ofengruppe
                tb_ofengruppe.Text = v_dialog.Ofengruppe.Bezeichnung
                'Defaultmäsig ist die Ofengruppe immer die aus den Kopfdaten!!
                m_recipe.ReferenzAnlagenID = v_dialog.Ofengruppe.Index

                Dim v_path_recipe As String = AnwECSRegistry.PfadDiffSiumulation
                If Not m_offline_simulationsmodus Then v_path_recipe = AnwECSRegistry.PfadRezeptverwaltung

                ' The recipe number field gets the next number the export assigns for this group's
                ' name.
                tb_rezept_no.Text = CStr(m_ECS_Export.getNeueRezeptNrFuerOfengruppe(v_dialog.Ofengruppe.Bezeichnung))
            End If
        Catch ex As Exception
            Try 'Debug: Konfiguration speichern
                Dim str_Key As String = My.Settings.KonfigAKEnglischWithPSW1 & My.Settings.KonfigAKEnglischWithPSW2
                Dim writer As New StreamWriter(AnwECSRegistry.PfadTemporaerteDateien & "\CarboConfig.xml", False, System.Text.Encoding.UTF8)
                writer.WriteLine(str_Key)
                writer.Close()
            Catch exd As Exception
                Debug.WriteLine(exd.ToString)
                Monitor.Write(exd)
            End Try
            ' An exception can occur midway through setup, so the cursor and the event lock are
            ' reset here before the "(Exep)" message, the fallback to geladeneKonfig, and logging.
            Me.Cursor = Cursors.Default
            m_sperre_Control_Events = False
            korrigiereSelektionBeiComboboxFokus()
            MessageBox.Show(lang.translateText(3500, m_ECS_Sprachkuerzel, "Die Geräte-Konfig ist ungültig") & "! (Exep)", lang.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            stelleFokusWiederHer()
            aktualisiereStatus(AnwECSRegistry.enAnwStatus.geladeneKonfig, False, m_recipe, False, False)
            Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the recipe's own check. With no recipe it returns Nothing, which VB converts to
    ''' False for a Boolean, and an exception is logged and also gives False.
    ''' </summary>
    Public Function istRezeptBezueglichDerKonfigGueltig() As Boolean
        Try
            If Not m_recipe Is Nothing Then
                Return m_recipe.istGueltigBezueglichDerKonfig
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Debug.Write(ex.ToString)
            Monitor.Write(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' m_recipe is replaced by a fresh AnwRezept before loading, so after a failed load it holds
    ''' that new object rather than the previous recipe. A read failure or exception returns False
    ''' and sets geladeneKonfig; a config mismatch only warns.
    ''' </summary>
    Public Function rezept_laden(ByVal p_DateinamePlusPfad As String) As Boolean
        Dim lang As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
        Try
            m_recipe = New AnwRezept
            If m_recipe.laden(p_DateinamePlusPfad) = False Then
                ' These focus helpers belong to fg_programm and take the recipe, unlike the
                ' control's own helpers used in rezept_neu.
                fg_programm.korrigiereSelektionBeiComboboxFokus(m_recipe)
                Call (New MyMsgBox(lang.translateText(3501, AnwECSRegistry.Sprachkuerzel, "Die Datei konnte nicht eingelesen werden") & "! (rec)", MyMsgBox.enMsgBoxType.Critical_OK_Box, lang.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), m_ECS_Sprachkuerzel)).ShowDialog()
                fg_programm.stelleFokusWiederHer()

                aktualisiereStatus(AnwECSRegistry.enAnwStatus.geladeneKonfig, False, m_recipe, False, False)
                Return False
            End If
            ' A recipe that does not match its config is still reported as loaded: the user sees a
            ' warning, the result is True and the status is left unchanged.
            If m_recipe.istGueltigBezueglichDerKonfig = False Then
                fg_programm.korrigiereSelektionBeiComboboxFokus(m_recipe)
                Call (New MyMsgBox(lang.translateText(3734, AnwECSRegistry.Sprachkuerzel, "Die Konfig stimmt mit dem Programm nicht überein") & "!", MyMsgBox.enMsgBoxType.Critical_OK_Box, lang.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), m_ECS_Sprachkuerzel)).ShowDialog()
                fg_programm.stelleFokusWiederHer()

                Return True
            End If
            Return True
        Catch ex As Exception
            fg_programm.korrigiereSelektionBeiComboboxFokus(m_recipe)
            Call (New MyMsgBox(lang.translateText(3501, AnwECSRegistry.Sprachkuerzel, "Die Datei konnte nicht eingelesen werden") & "! (exep)", MyMsgBox.enMsgBoxType.Critical_OK_Box, lang.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), m_ECS_Sprachkuerzel)).ShowDialog()
            fg_programm.stelleFokusWiederHer()

            aktualisiereStatus(AnwECSRegistry.enAnwStatus.geladeneKonfig, False, m_recipe, False, False)
            Debug.Write(ex.ToString)
            Monitor.Write(ex)
            Return False
        End Try
    End Function
    '''<summary>Funktioniert NUR OFFLINE mit Rezepten, OHNE korrigierenden Eingriff, der die Rezeptverwaltung korrumpieren würde</summary>
    Public Function rezept_laden(ByVal p_recipe As AnwRezept) As Boolean
        ' Same flow as the file overload, but the fresh AnwRezept is filled by Copy(p_recipe,
        ' False) instead of being read from disk, so the passed object is not itself stored in
        ' m_recipe.
        Dim lang As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
        Try
            m_recipe = New AnwRezept
            ' A False result from Copy is reported with the "(rz)" suffix and ends with status
            ' geladeneKonfig and a False result.
            If m_recipe.Copy(p_recipe, False) = False Then
                fg_programm.korrigiereSelektionBeiComboboxFokus(m_recipe)
                Call (New MyMsgBox(lang.translateText(3501, AnwECSRegistry.Sprachkuerzel, "Die Datei konnte nicht eingelesen werden") & "! (rz)", MyMsgBox.enMsgBoxType.Critical_OK_Box, lang.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), m_ECS_Sprachkuerzel)).ShowDialog()
                fg_programm.stelleFokusWiederHer()

                aktualisiereStatus(AnwECSRegistry.enAnwStatus.geladeneKonfig, False, m_recipe, False, False)
                Return False
            End If
            ' As in the file overload, a config mismatch only triggers a warning and still returns
            ' True.
            If m_recipe.istGueltigBezueglichDerKonfig = False Then
                fg_programm.korrigiereSelektionBeiComboboxFokus(m_recipe)
                Call (New MyMsgBox(lang.translateText(3734, AnwECSRegistry.Sprachkuerzel, "Die Konfig stimmt mit dem Programm nicht überein") & "!", MyMsgBox.enMsgBoxType.Critical_OK_Box, lang.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), m_ECS_Sprachkuerzel)).ShowDialog()
                fg_programm.stelleFokusWiederHer()

                Return True
            End If
            Return True
        Catch ex As Exception
            ' Any exception during copying or checking shows "(exep)", sets geladeneKonfig, logs
            ' the exception and returns False.
            fg_programm.korrigiereSelektionBeiComboboxFokus(m_recipe)
            Call (New MyMsgBox(lang.translateText(3501, AnwECSRegistry.Sprachkuerzel, "Die Datei konnte nicht eingelesen werden") & "! (exep)", MyMsgBox.enMsgBoxType.Critical_OK_Box, lang.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), m_ECS_Sprachkuerzel)).ShowDialog()
            fg_programm.stelleFokusWiederHer()

            aktualisiereStatus(AnwECSRegistry.enAnwStatus.geladeneKonfig, False, m_recipe, False, False)
            Debug.Write(ex.ToString)
            Monitor.Write(ex)
            Return False
        End Try
    End Function

End Class
