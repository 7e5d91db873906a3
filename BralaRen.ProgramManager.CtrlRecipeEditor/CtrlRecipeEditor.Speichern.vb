' Saves, deletes and copies recipes for the recipe editor control; each routine returns at once in
' read-only mode, and each wraps its work in a Catch that logs to Monitor, sets the Fehler status
' and shows a translated message. Saving and copying first run the same diffusion-optimisation and
' section-time check through HlpRezeptEditor. Only when that check passes do they go on to
' AnwRezeptverwaltung. The combobox selection is corrected before every message box and focus is
' restored afterwards. The DEBUG constant defined here makes the Debug.WriteLine blocks in this
' file compile whatever the build configuration.
#Const DEBUG = True

Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.Diffusion
Imports Monitor = Se.Monitor

Partial Public Class CtrlRecipeEditor
    Inherits System.Windows.Forms.UserControl


#Region "Rezeptverwaltung"

    ''' <summary>
    ''' Saves the current recipe through one of two branches. A new recipe gets both creation and
    ''' change time set to now, while an existing one keeps its creation time. speichern_unter is
    ''' only passed on to the uniqueness and number check, which decides number, name and target
    ''' file.
    ''' </summary>
    Public Sub rezept_speichern(Optional ByVal speichern_unter As Boolean = False)
        If Me.NurLesemodus Then Return
        ' Declared outside the Try so the Catch can log whatever values had been filled in when
        ' the failure happened.
        Dim sDateiname As String = ""
        Dim sPrgNo As String = ""
        Dim sPrgName As String = ""
        Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        Try
            sDateiname = Me.tb_rezept_dateiname.Text
            Dim sOriDateinameZumLoeschen As String = ""
            ' Fehler_unbekannt is the value the error branch below sees unless the check helper
            ' assigns another result.
            Dim optimErgebnis As HlpRezeptEditor.enOptimierungsCheckFehlermeldung = HlpRezeptEditor.enOptimierungsCheckFehlermeldung.Fehler_unbekannt
            ' The title is copied from the text box into the recipe before the check, so both the
            ' check and the save see the current text.
            Me.m_recipe.ProgrammBezeichnung = Me.tb_rezeptbezeichnung.Text
            Dim optim_fehlermeldung As String = ""
            Dim fehlercode As UInteger
            ' The outcome splits three ways. True leads to the save. False with
            ' alles_korrekt_aber_keine_Optimierung_vorhanden ends silently. Any other False shows
            ' an error chosen from optimErgebnis.
            Dim ausgabeOK As Boolean = HlpRezeptEditor.checkeNachDiffOptimierungSowieAbschnittszeitenGleichNullUndRufeDieseAufWennNoetig( _
                Me.fg_programm, _
                Me.m_Prozess, _
                Me.m_recipe, _
                Me.fg_kopfdaten, _
                Me.fg_werkstoff, _
                Me.m_Werkstoff, _
                Me.m_Werkstueck, _
                Me.m_Diff, _
                optimErgebnis, _
                Me, _
                True, _
                Me.cb_legierungsfaktor_auto.Checked, _
                Me.cb_carbidgrenze_auto.Checked, _
                Me.m_ECS_Sprachkuerzel, _
                optim_fehlermeldung, _
                fehlercode)

            If ausgabeOK = True Then
                Me.fg_programm.korrigiereSelektionBeiComboboxFokus(Me.m_recipe)
                ' Fills sPrgNo, sPrgName, sDateiname and sOriDateinameZumLoeschen for the save
                ' below. sPrgNo has to come back as a numeric string, because CInt below throws on
                ' anything else, for example the empty starting value, and that ends in the Catch.
                If Me.loeseDasSpeichernUnterRezeptEindeutigkeitsUndNrGeaendertProblem(speichern_unter, sPrgNo, sPrgName, sDateiname, sOriDateinameZumLoeschen) = False Then
                    'Speichern hat nicht geklappt, ErrorMessage liegt schon vor, wird vor dem Return des Aufrufs ausgegeben
                    Me.fg_programm.stelleFokusWiederHer()
                    Return
                End If

                ' Stays False unless one of the two save branches succeeds, so the single error
                ' box further down covers both branches.
                Dim rezept_speichern_erfolgreich As Boolean = False

                ' Die neusten Sollwerte und Ukontrolle mit aktueller sw_CARB mit Rezeptkopfdaten abgleichen
                Me.fg_programm.aktualisiereKopfdatenSollwerte(Me.m_recipe, Me.fg_kopfdaten, Me.fg_werkstoff, Me.fg_Userdaten)

                ' The data field values are read fresh here and stored in the field, so both save
                ' branches get the current values. rezept_kopieren later passes this same field on
                ' when copying.
                Me.m_datafield_values = Me.gp_datenfelder.getDatafieldValues()

                ' Only the NeuesRezept status takes this branch. Every other status, including
                ' edited or loaded recipes, goes to the Else branch, which preserves the stored
                ' creation time.
                If Me.m_aktueller_Status = AnwECSRegistry.enAnwStatus.NeuesRezept Then
                    rezept_speichern_erfolgreich = AnwRezeptverwaltung.speichereRezept(Me.OfflineSimulationsmodus, _
                                                sDateiname, _
                                                CInt(sPrgNo), _
                                                sPrgName, _
                                                Me.m_recipe, _
                                                Me.fg_programm, _
                                                Me.fg_werkstoff, _
                                                Me.fg_kopfdaten, _
                                                Me.tb_rezept_bemerkung.Text, _
                                                Date.Now(), _
                                                Date.Now(), _
                                                Me.tb_ofengruppe.Text, _
                                                Me.m_recipe.ReferenzAnlagenID, _
                                                Me.m_ECS_Export, _
                                                HlpRezeptEditor.getLoopList(Me, Me.m_recipe), _
                                                Me.m_datafield_values, _
                                                Me.m_recipe.Versuchsrezept, _
                                                Me.m_recipe.CPA_ID, Me.fg_Userdaten)

                    If rezept_speichern_erfolgreich Then
                    ' The header text boxes are written back only after a successful save, so a
                    ' failed save leaves the displayed number, name and file unchanged.
                    Me.tb_rezept_no.Text = sPrgNo
                    Me.tb_rezeptbezeichnung.Text = sPrgName
                    ' Tag keeps the Date value that the Else branch reads back as the creation
                    ' time on later saves. Text is only the display form, day.month.year
                    ' hours:minutes on a 24-hour clock.
                    Me.tb_rezept_erzeugt.Tag = Date.Now()
                    Me.tb_rezept_erzeugt.Text = Date.Now().ToString("dd.MM.yyyy HH:mm")
                    Me.tb_rezept_veraendert.Tag = Date.Now()
                    Me.tb_rezept_veraendert.Text = Date.Now().ToString("dd.MM.yyyy HH:mm")
                    Me.tb_rezept_dateiname.Text = sDateiname
                    ' da speicher nun auch benutzt wird wenn der User auf "nur speichern" klickt
                    ' wird ein erfolgreiches speichern wieder als bestaetigt geschrieben.
                    Me.aktualisiereStatus(AnwECSRegistry.enAnwStatus.RezeptGeladen, False, Me.m_recipe, True, False)
                    End If

                Else

                    ' Here the creation time comes from the Tag of tb_rezept_erzeugt, which must
                    ' therefore hold a Date. The new-recipe branch stores one there after a first
                    ' save.
                    rezept_speichern_erfolgreich = AnwRezeptverwaltung.speichereRezept( _
                                                                        Me.OfflineSimulationsmodus, _
                                                                        sDateiname, _
                                                                        CInt(sPrgNo), _
                                                                        sPrgName, _
                                                                        Me.m_recipe, _
                                                                        Me.fg_programm, _
                                                                        Me.fg_werkstoff, _
                                                                        Me.fg_kopfdaten, _
                                                                        Me.tb_rezept_bemerkung.Text, _
                                                                        Date.Now(), _
                                                                        CType(Me.tb_rezept_erzeugt.Tag, Date), _
                                                                        Me.tb_ofengruppe.Text, _
                                                                        Me.m_recipe.ReferenzAnlagenID, _
                                                                        Me.m_ECS_Export, _
                                                                        HlpRezeptEditor.getLoopList(Me, Me.m_recipe), _
                                                                        Me.m_datafield_values, _
                                                                        Me.m_recipe.Versuchsrezept, _
                                                                        Me.m_recipe.CPA_ID, Me.fg_Userdaten)

                    If rezept_speichern_erfolgreich Then
                        ' nun die sdf-Datei wieder loeschen die zuvor geändert wurde um sdfs loeschen zu können
                        If Not sOriDateinameZumLoeschen.Equals("") Then
#If DEBUG Then
                            ' Only compiled while DEBUG is defined, which the constant at the top
                            ' of this file guarantees.
                            System.Diagnostics.Debug.WriteLine("### wegen Rezept überschreiben das alte gelöscht: " & sOriDateinameZumLoeschen)
#End If
                            ' The original file is removed only after the new save succeeded, so a
                            ' failed save keeps it on disk. File.Delete does not throw when the
                            ' file is already gone, and the entry is then also removed from the
                            ' export.
                            System.IO.File.Delete(sOriDateinameZumLoeschen)
                            Me.m_ECS_Export.loescheRezept(sOriDateinameZumLoeschen)
                        End If
                        ' Only the change time is refreshed here; the creation time in Tag and
                        ' Text stays as it was.
                        Me.tb_rezept_veraendert.Text = Date.Now().ToString("dd.MM.yyyy HH:mm")
                        Me.tb_rezept_veraendert.Tag = Date.Now()
                        Me.tb_rezept_dateiname.Text = sDateiname
                        ' da speicher nun auch benutzt wird wenn der User auf "nur speichern" klickt
                        ' wird ein erfolgreiches speichern wieder als bestaetigt geschrieben.
                        Me.aktualisiereStatus(AnwECSRegistry.enAnwStatus.RezeptGeladen, False, Me.m_recipe, True, False)
                    End If
                End If

                ' Reached by both branches. A failed save shows one generic message and leaves the
                ' status as it was before the save.
                If rezept_speichern_erfolgreich = False Then
                    MessageBox.Show(sprache.translateText(1605, m_ECS_Sprachkuerzel, "Fehler beim Speichern des Rezept") & "!", sprache.translateText(902, m_ECS_Sprachkuerzel, "Rezept speichern"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            ElseIf optimErgebnis <> HlpRezeptEditor.enOptimierungsCheckFehlermeldung.alles_korrekt_aber_keine_Optimierung_vorhanden Then
                Me.fg_programm.korrigiereSelektionBeiComboboxFokus(Me.m_recipe)
                ' Loop errors carry their own message text from the check. Every other result is
                ' turned into text from optimErgebnis and fehlercode.
                If optimErgebnis = HlpRezeptEditor.enOptimierungsCheckFehlermeldung.Loops_fehlerhaft Then
                    MessageBox.Show(optim_fehlermeldung, sprache.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show(HlpRezeptEditor.getAKOptimierungFehlerText( _
                                        optimErgebnis, _
                                        Me.m_ECS_Sprachkuerzel, _
                                        fehlercode), _
                                    sprache.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If

            ' Reached after a save, a failed save or a failed check. The early Return above
            ' restores focus itself, so this call is not needed on that path.
            Me.fg_programm.stelleFokusWiederHer()

        Catch ex As Exception
            ' The exception is logged first, then the file name, number and name as far as they
            ' were known, which are empty strings if the failure came before they were set.
            Monitor.Write(ex)
            Monitor.Msg(Monitor.Type.error, "Dateiname: " & sDateiname, "PrgNo: " & sPrgNo, "PrgName: " & sPrgName)
#If DEBUG Then
            System.Diagnostics.Debug.WriteLine(ex.ToString())
#End If
            ' An unexpected failure always puts the editor into the Fehler status, unlike a plain
            ' failed save, which leaves the status alone.
            Me.aktualisiereStatus(AnwECSRegistry.enAnwStatus.Fehler, False, Me.m_recipe, False, False)
            MessageBox.Show(sprache.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!", sprache.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the loaded recipe after a confirmation. The ID comes from m_recipe, while the name
    ''' and file name come from the text boxes.
    ''' </summary>
    Public Sub rezept_loeschen()
        If Me.NurLesemodus Then Return
        Dim sDateiname As String = ""
        Dim sPrgName As String = ""
        Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        Try
            ' Only a loaded or edited recipe can be deleted. In any other status nothing happens
            ' and no message is shown.
            If Me.m_aktueller_Status = AnwECSRegistry.enAnwStatus.RezeptEditiert Or Me.m_aktueller_Status = AnwECSRegistry.enAnwStatus.RezeptGeladen Then
                sDateiname = Me.tb_rezept_dateiname.Text
                sPrgName = Me.tb_rezeptbezeichnung.Text

                Me.fg_programm.korrigiereSelektionBeiComboboxFokus(Me.m_recipe)
                ' Answering No leaves the recipe and the status untouched and only restores focus.
                If MessageBox.Show(sprache.translateText(1720, m_ECS_Sprachkuerzel, "Soll das Rezept wirklich gelöscht werden") & "?", sprache.translateText(1715, m_ECS_Sprachkuerzel, "Rezept löschen"), MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                    ' Success leaves the editor without a loaded recipe. A False result sets the
                    ' Fehler status and shows the generic error.
                    If AnwRezeptverwaltung.loescheRezept(Me.m_recipe.ID, sPrgName, sDateiname, Me.m_ECS_Export) Then
                        Me.aktualisiereStatus(AnwECSRegistry.enAnwStatus.KeinRezeptGeladen, False, Me.m_recipe, False, False)
                    Else
                        Me.aktualisiereStatus(AnwECSRegistry.enAnwStatus.Fehler, False, Me.m_recipe, False, False)
                        MessageBox.Show(sprache.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!", sprache.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
                ' Runs whether the user confirmed or declined.
                Me.fg_programm.stelleFokusWiederHer()
            End If

        Catch ex As Exception
#If DEBUG Then
            System.Diagnostics.Debug.WriteLine(ex.ToString())
#End If
            Monitor.Write(ex)
            Monitor.Msg(Monitor.Type.error, "Dateiname: " & sDateiname, "PrgName: " & sPrgName)
            Me.aktualisiereStatus(AnwECSRegistry.enAnwStatus.Fehler, False, Me.m_recipe, False, False)
            MessageBox.Show(sprache.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!", sprache.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the recipe through DlgRezeptKopieren, then loads and displays the new copy. Unsaved
    ''' edits block copying, and the same optimisation check as in rezept_speichern must pass first.
    ''' </summary>
    Public Sub rezept_kopieren()
        If Me.NurLesemodus Then Return
        ' Never changed here; it is only handed to the copy dialog.
        Dim kopieren_neues_rezept_erzeugen As Boolean = True
        Dim sRezeptPfadDateiname As String = ""
        Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        Try
            ' With unsaved edits only an information message is shown and nothing is copied.
            If Me.m_aktueller_Status = AnwECSRegistry.enAnwStatus.RezeptEditiert Then
                MessageBox.Show(sprache.translateText(3756, m_ECS_Sprachkuerzel, "Das Rezept muss zunächst gespeichert werden") & "!", sprache.translateText(1403, m_ECS_Sprachkuerzel, "Rezept kopieren"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else

                ' #######################
                ' calc neu starten und falls keine Optimierungsdaten vorhanden sind, diesen Umstand wieder auf 
                ' den Default-Werten setzen, werkstoffdaten etc. nur den key der werkstoff- und diffusionsstrategieliste merken 
                ' und Strategemanager matchen lassen
                Dim optim_fehlermeldung As String = ""
                ' As in rezept_speichern, this is the value the error branch sees unless the check
                ' assigns another result.
                Dim optimErgebnis As HlpRezeptEditor.enOptimierungsCheckFehlermeldung = HlpRezeptEditor.enOptimierungsCheckFehlermeldung.Fehler_unbekannt
                Dim fehlercode As UInteger
                ' The same check and arguments as in rezept_speichern, so a recipe that cannot be
                ' saved cannot be copied either.
                Dim ausgabeOK As Boolean = HlpRezeptEditor.checkeNachDiffOptimierungSowieAbschnittszeitenGleichNullUndRufeDieseAufWennNoetig( _
                    Me.fg_programm, _
                    Me.m_Prozess, _
                    Me.m_recipe, _
                    Me.fg_kopfdaten, _
                    Me.fg_werkstoff, _
                    Me.m_Werkstoff, _
                    Me.m_Werkstueck, _
                    Me.m_Diff, _
                    optimErgebnis, _
                    Me, _
                    True, _
                    Me.cb_legierungsfaktor_auto.Checked, _
                    Me.cb_carbidgrenze_auto.Checked, _
                    Me.m_ECS_Sprachkuerzel, _
                    optim_fehlermeldung, _
                    fehlercode)
                ' #######################
                If ausgabeOK = True Then
                    ' ####################
                    ' DIF-Berechnung inkl.  
                    ' ####################
                    Dim sSollWerk As String = Nothing 'FG22
                    ' All three stay Nothing for programs that are not carburizing programs and
                    ' are passed to the dialog that way.
                    Dim sSollwNr As String = Nothing 'FG23
                    Dim sInternWerk As String = Nothing 'werkstoff intern bezeichnung

                    ' The material name, material number and internal name are read only for
                    ' carburizing programs.
                    If Me.fg_programm.IstAufkohlungsprogramm() Then
                        sSollWerk = Me.fg_werkstoff.getValueByAufkohlenKonfigMappingAsString(AnwKonfiguration.enAufkohlenKonfigMapping.Werkstoffbezeichnung) 'FG8
                        sSollwNr = Me.fg_werkstoff.getValueByAufkohlenKonfigMappingAsString(AnwKonfiguration.enAufkohlenKonfigMapping.WerkstoffNr) 'FG9
                        sInternWerk = Me.fg_werkstoff.getValueByAufkohlenKonfigMappingAsString(AnwKonfiguration.enAufkohlenKonfigMapping.Interne_Bezeichnung)
                    End If

                    ' The dialog receives the recipe, the export, the furnace group and whether
                    ' this is a carburizing recipe with optimisation. The three material values
                    ' are passed as well.
                    Dim dlgKopieren As New DlgRezeptKopieren(Me.fg_programm.IstAufkohlungsprogramm(), _
                                                        Me, _
                                                        kopieren_neues_rezept_erzeugen, _
                                                        Me.m_recipe, _
                                                        Me.m_ECS_Export, _
                                                        Me.tb_ofengruppe.Text, _
                                                        Me.m_ECS_Sprachkuerzel, _
                                                        Me.m_offline_simulationsmodus, _
                                                        Me.fg_programm.istAKRezeptMitOptimierung(Me.m_recipe), _
                                                        sSollWerk, _
                                                        sSollwNr, _
                                                        sInternWerk)

                    '###############################################################
                    ' Dialog Kopieren zeigen
                    Dim dummyGuid As Guid = Guid.NewGuid()
                    ' The target path is taken from the dialog at this point. This same variable
                    ' is then handed to the copy and used to load and display the result.
                    sRezeptPfadDateiname = dlgKopieren.Dateiname

                    ' Cancelling the dialog ends the copy without any message.
                    If dlgKopieren.ShowDialog() = Windows.Forms.DialogResult.OK Then

                        ' Read-only mode is checked again once the modal dialog returns. If it is
                        ' set, the copy is abandoned without a message.
                        If Me.NurLesemodus Then Exit Sub

                        ' Rezept kopieren
                        ausgabeOK = AnwRezeptverwaltung.kopiereRezept( _
                                    Me.OfflineSimulationsmodus, _
                                    dlgKopieren.RezeptNo, _
                                    dlgKopieren.Rezeptname, _
                                    Me.fg_programm.IstAufkohlungsprogramm(), _
                                    dlgKopieren.WerkstoffAuswahl, _
                                    Me, _
                                    Me.m_recipe, _
                                    Me.tb_rezept_bemerkung.Text, _
                                    Me.tb_ofengruppe.Text, _
                                    (Me.m_recipe.ReferenzAnlagenID), _
                                    sRezeptPfadDateiname, _
                                    dummyGuid, _
                                    Me.m_ECS_Sprachkuerzel, _
                                    Me.m_Prozess, _
                                    Me.m_Diff, _
                                    Me.m_Werkstoff, _
                                    Me.m_Werkstueck, _
                                    Me.m_ECS_Export, _
                                    Me.m_datafield_values, _
                                    Me.m_recipe.Versuchsrezept, _
                                    Me.m_recipe.CPA_ID)


                        ' ausgabeOK is reused here and now holds the result of the copy.
                        If ausgabeOK = True Then

                            ' Schritt 2: gerade kopiertes Rezept 
                            ausgabeOK = Me.rezept_laden(sRezeptPfadDateiname)
                            ' The message suffixes tell the failing step apart: #1 is loading, #2
                            ' is copying and #3 is displaying.
                            If ausgabeOK = False Then
                                Me.fg_programm.korrigiereSelektionBeiComboboxFokus(Me.m_recipe)
                                MessageBox.Show(sprache.translateText(1401, m_ECS_Sprachkuerzel, "Fehler beim Kopieren des Rezepts") & "(#1)!", sprache.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Me.fg_programm.stelleFokusWiederHer()
                            End If

                            ' Schritt 3: gerade kopiertes Rezept angezeigt
                            ausgabeOK = Me.rezept_anzeigen(sRezeptPfadDateiname)
                            ' Display is attempted even when loading reported a failure, so both
                            ' messages can appear one after the other.
                            If ausgabeOK = False Then
                                Me.fg_programm.korrigiereSelektionBeiComboboxFokus(Me.m_recipe)
                                MessageBox.Show(sprache.translateText(1401, m_ECS_Sprachkuerzel, "Fehler beim Kopieren des Rezepts") & "(#3)!", sprache.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Me.fg_programm.stelleFokusWiederHer()
                            End If

                        Else
                            ' The copy itself failed; nothing is loaded or displayed.
                            Me.fg_programm.korrigiereSelektionBeiComboboxFokus(Me.m_recipe)
                            MessageBox.Show(sprache.translateText(1401, m_ECS_Sprachkuerzel, "Fehler beim Kopieren des Rezepts") & "(#2)!", sprache.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Me.fg_programm.stelleFokusWiederHer()
                        End If
                    End If
                Else
                    ' The same filter as in rezept_speichern: a passing check with no optimisation
                    ' present shows no message.
                    If optimErgebnis <> HlpRezeptEditor.enOptimierungsCheckFehlermeldung.alles_korrekt_aber_keine_Optimierung_vorhanden Then
                        Me.fg_programm.korrigiereSelektionBeiComboboxFokus(Me.m_recipe)
                        If optimErgebnis = HlpRezeptEditor.enOptimierungsCheckFehlermeldung.Loops_fehlerhaft Then
                            MessageBox.Show(optim_fehlermeldung, sprache.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Else
                            MessageBox.Show(HlpRezeptEditor.getAKOptimierungFehlerText( _
                                                optimErgebnis, _
                                                Me.m_ECS_Sprachkuerzel, _
                                                fehlercode), _
                                            sprache.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                        ' Focus is restored only on this path. When no optimisation exists,
                        ' nothing is shown and focus is left alone.
                        Me.fg_programm.stelleFokusWiederHer()
                    End If
                End If
            End If
        Catch ex As Exception
#If DEBUG Then
            System.Diagnostics.Debug.WriteLine(ex.ToString())
#End If
            ' Logs the target path as far as it was read from the dialog, or an empty string if
            ' the failure came before that.
            Monitor.Write(ex)
            Monitor.Msg(Monitor.Type.error, "Dateiname: " & sRezeptPfadDateiname)
            ' Any unexpected failure during copying sets the Fehler status, as in saving and
            ' deleting.
            Me.aktualisiereStatus(AnwECSRegistry.enAnwStatus.Fehler, False, Me.m_recipe, False, False)
            MessageBox.Show(sprache.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!", sprache.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

End Class
