' Loads a recipe already held in m_recipe into the editor, exports the editor's current state as
' XML, and settles the number, name and file name before a save. rezept_anzeigen freezes the
' program grid and, for carburizing recipes, compares segment times and may ask the user which
' times to keep. It then fills the grids through AnwRezeptverwaltung, copies header values into
' the text boxes, builds the graphs and sets the status. The text boxes it fills (number, name,
' file path, creation date in Tag) are the state that the save helper later reads back, changes
' and restores.
Imports BralaRen.ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff
Imports BralaRen.ProgramManager.CtrlRecipeEditor.HlpRezeptEditor
Imports BralaRen.ProgramManager.ProgramManagerCommon


Partial Public Class CtrlRecipeEditor
    Inherits System.Windows.Forms.UserControl

    '##ModelId=516A9618001F

    '##ModelId=516FB55E0096
    '##ModelId=515E254603CC
    '##ModelId=51943C39019F

    '##ModelId=5162B4220029
    '##ModelId=5162B4310003
    '##ModelId=5162B44201E0
    '##ModelId=5162B43D032C

    '##ModelId=51C9E99C004D
    '##ModelId=51C9EABE0303

    '##ModelId=51C9E99601EB


    Public Function rezept_anzeigen(ByVal p_DateinamePlusPfad As String) As Boolean
        Dim m_translate As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
        Try
            ' Redraw and layout stay suspended while the grid is refilled, and each exit path
            ' turns them back on before any message box is shown.
            fg_programm.Redraw = False
            fg_programm.SuspendLayout()
            ' The load call below refills this list, so clearing it keeps field values from a
            ' recipe shown earlier from carrying over.
            m_datafield_values.Clear()

            ' Computed once and used both to decide on the segment-time check and, with the
            ' mismatch flag, to decide on the comparison dialog.
            Dim carb As Boolean = m_recipe.istAufkohlProgramm()

            ' The starting values matter for non-carburizing recipes: no comparison dialog is
            ' shown, and the recipe ends in the geladen status because the equal flag stays True.
            Dim retting_times_are_equal As Boolean = True
            Dim retting_times_are_not_equal As Boolean = False
            Dim segment_comparison As New HlpRecipeSegmentComparison()
            If m_recipe Is Nothing Then Throw New Exception("First call 'rezept_laden'")
            If carb Then
                Try
                    ' With False the segment times are only compared; the outcome is read back
                    ' from retting_times_are_equal, and segment_comparison collects the details
                    ' that the dialog displays.
                    m_recipe.aktualisiereDiffusionsabschnitteOhneZuOptimieren(False, AnwECSRegistry.AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInPercent, AnwECSRegistry.AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInMinutes, retting_times_are_equal, segment_comparison)
                    Debug.WriteLine("### berechneDiffusionsabschnitteOhneZuOptimieren -> Zeiten sind gleich: " & retting_times_are_equal)
                    retting_times_are_not_equal = Not retting_times_are_equal
                    If retting_times_are_not_equal Then
                        Se.Monitor.Msg(Se.Monitor.Type.SE, m_recipe.ProgrammBezeichnung, "Recipe-Carb Time-Diff after upload")
                    End If
                Catch ex As Exception
                    ' Any failure during the comparison counts as a time difference, so the user
                    ' is still asked which times to use.
                    retting_times_are_not_equal = True
                End Try
            End If
            If retting_times_are_not_equal And carb Then
                ' Yes recomputes the segments with True, which takes over the simulated times; any
                ' other answer switches the recipe to manual segment time entry.
                Dim dlg_nachfrage As New DlgProgrammAbschnittszeitenVergleich(m_ECS_Sprachkuerzel, segment_comparison)
                If dlg_nachfrage.ShowDialog = Windows.Forms.DialogResult.Yes Then
                    Try
                        ' If this recomputation throws, the user gets an error box, the editor
                        ' status is reset to empty and the load reports False before the grid is
                        ' filled.
                        m_recipe.aktualisiereDiffusionsabschnitteOhneZuOptimieren(True, AnwECSRegistry.AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInPercent, AnwECSRegistry.AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInMinutes, True, Nothing)
                    Catch ex As Exception
                        Dim m_MyMsgBox As New MyMsgBox(m_translate.translateText(3605, AnwECSRegistry.Sprachkuerzel, "Kein Dongle vorhanden, oder ein ungültiger Dongle") & "!", _
                                                       MyMsgBox.enMsgBoxType.OK_Box, _
                                                       m_translate.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), _
                                                       m_ECS_Sprachkuerzel)
                        m_MyMsgBox.ShowDialog()
                        fg_programm.Redraw = True
                        fg_programm.ResumeLayout()
                        'default isOptimized after loading is true -> false
                        aktualisiereStatus(AnwECSRegistry.enAnwStatus.leer, False, m_recipe, False, False)
                        Return False
                    End Try
                    Se.Monitor.Msg(Se.Monitor.Type.SpecificUser, "Recipe-Carb Time-Diff after loading", m_recipe.Anlagengruppe, m_recipe.ProgrammNr, m_recipe.ProgrammBezeichnung, "Set Segments to Sim-Times")
                Else
                    m_recipe.setzeAufkohlungsprogrammAufManuelleAbschnittszeitenEingabe()
                    Se.Monitor.Msg(Se.Monitor.Type.SpecificUser, "Recipe-Carb Time-Diff after loading", m_recipe.Anlagengruppe, m_recipe.ProgrammNr, m_recipe.ProgrammBezeichnung, "Set Segments to Manual-Time-Input")
                End If
                Se.Monitor.Msg(Se.Monitor.Type.SE, "Recipe-Carb Time-Diff after loading")
            End If


            ' On failure the grid is re-enabled and its selection and focus are repaired around
            ' the error box, and the status becomes empty, so the caller sees False with nothing
            ' loaded.
            If Not AnwRezeptverwaltung.ladeRezeptInEditor(m_recipe, m_Prozess, m_Diff, _
                                              m_ECS_Sprachkuerzel, _
                                              m_uebersetze_sollwerte_spuren_procsteps, _
                                              m_uebersetze_spur_ein_aus, Me, m_recipe.Anlagengruppe, m_datafield_values, m_Werkstoff, m_Werkstueck) Then

                fg_programm.Redraw = True
                fg_programm.ResumeLayout()
                Me.fg_programm.korrigiereSelektionBeiComboboxFokus(m_recipe)
                Dim m_MyMsgBox As New MyMsgBox(m_translate.translateText(3501, AnwECSRegistry.Sprachkuerzel, "Die Datei konnte nicht eingelesen werden") & "! (rz)", _
                                               MyMsgBox.enMsgBoxType.Critical_OK_Box, _
                                               m_translate.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), _
                                               m_ECS_Sprachkuerzel)
                m_MyMsgBox.ShowDialog()
                Me.fg_programm.stelleFokusWiederHer()
                aktualisiereStatus(AnwECSRegistry.enAnwStatus.leer, False, m_recipe, False, False)
                Return False
            End If
            ' The total recipe time can only be computed once the grid has been filled from the
            ' recipe.
            aktualisiereRezeptGesamtzeit()

            fg_programm.Redraw = True
            fg_programm.ResumeLayout()

            ' The save helper later reads this box as the recipe's current file path.
            tb_rezept_dateiname.Text = p_DateinamePlusPfad

            tb_rezept_no.Text = m_recipe.ProgrammNr
            ' The length limit is set before the text so the recipe name is limited by the
            ' configured maximum.
            tb_rezeptbezeichnung.MaxLength = m_recipe.KonfigDeprecatedDontUseIt.MaximaleRezeptnamensLaenge
            tb_rezeptbezeichnung.Text = m_recipe.ProgrammBezeichnung
            tb_ofengruppe.Text = m_recipe.Anlagengruppe


            tb_rezept_erzeugt.Text = m_recipe.RezeptErstellt.ToString("dd.MM.yyyy HH:mm")
            ' Tag keeps the full Date, while Text drops the seconds; the save helper reads the
            ' date back from Tag with CDate, so the stored value is not rebuilt from the
            ' minute-rounded text.
            tb_rezept_erzeugt.Tag = m_recipe.RezeptErstellt

            tb_rezept_veraendert.Text = m_recipe.RezeptVeraendert.ToString("dd.MM.yyyy HH:mm")
            tb_rezept_veraendert.Tag = m_recipe.RezeptVeraendert
            tb_rezept_bemerkung.Text = m_recipe.Bemerkung

            ' The data field configuration has to be applied first, because the values set next
            ' are assigned to those configured fields.
            Me.gp_datenfelder.init(Me.m_recipe.KonfigDeprecatedDontUseIt.DatafieldKonfigs)
            Me.gp_datenfelder.setDatafieldValues(m_datafield_values)

            If Me.fg_programm.IstAufkohlungsprogramm Then
                '2009 02 09 vor laden Datenwerte in das Ui.FG aktuallisieren.
                uebernehmeWerteAusGridFuerDiffBerechnung()
                ' The auto box is checked only when the value computed from the material, after
                ' format correction, equals the value shown in the material grid; a manually
                ' changed factor therefore leaves it unchecked.
                Me.cb_legierungsfaktor_auto.Checked = (m_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Legierungsfaktor, m_Werkstoff.berechneLegierungsfaktor()) = fg_werkstoff.getValueByAufkohlenKonfigMappingAsDouble(AnwKonfiguration.enAufkohlenKonfigMapping.Legierungsfaktor))
                Me.cb_carbidgrenze_auto.Checked = (m_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Carbidgrenze, m_Werkstoff.berechneCarbidgrenze()) = fg_werkstoff.getValueByAufkohlenKonfigMappingAsDouble(AnwKonfiguration.enAufkohlenKonfigMapping.Carbidgrenze))
                'einmalig nach dem laden aller konfigurationsdateien
                fg_werkstoff.initSollwerteNos(m_recipe)
                fg_kopfdaten.initSollwerteNos(m_recipe)
            End If

            'Sollwertgraph und Combobox initialisieren
            fg_programm.initSollwertGraph(Me.ch_sollwert_graph.Chart, m_recipe, Me.cob_graph_sollwerte, m_ECS_Sprachkuerzel)

            fg_programm.initSteuerspurGraph(Me.ch_steuerspur_graph.Chart, m_recipe, Me.cob_graph_steuerspur, m_ECS_Sprachkuerzel)
            'Schleifeninformationen 
            ch_schleifen.initChart(m_recipe.KonfigDeprecatedDontUseIt.MaximaleRezeptabschnitte, m_ECS_Sprachkuerzel)

            'Sollwertecombobox in  initSollwertgraph initialisieren
            cob_graph.SelectedIndex = 0
            ' The Tag starts at index 0 to match the selection just set on the other graph combo
            ' box.
            cob_graph_sollwerte.Tag = 0

            ' Called with False after the grids and graphs have been set up.
            reset_Diffberechnung(False)

            ' A recipe whose segment times differed is marked optimiert instead of geladen,
            ' because its segments were changed while loading.
            If Not retting_times_are_equal Then
                aktualisiereStatus(AnwECSRegistry.enAnwStatus.optimiert, False, m_recipe, False, False)
            Else
                aktualisiereStatus(AnwECSRegistry.enAnwStatus.geladen, False, m_recipe, False, False)
            End If
            resizeRecipeGridOPT(Me, True, True)
            fg_programm.aktualisiereAnzeige(m_recipe)
            ' Runs only after a successful load. The failure paths return before this point. m_Diff
            ' is made by the control's Load, which has not run while the editor is still hidden.
            If Not Me.m_Diff Is Nothing Then Me.m_Diff.OptimierungIstAbgeschlossenOderErfolgtJetzt()
            Return True

        Catch ex As Exception
            ' Any unexpected error during loading ends like a failed load: grid re-enabled, error
            ' box, status empty, result False.
            fg_programm.Redraw = True
            fg_programm.ResumeLayout()
            Me.fg_programm.korrigiereSelektionBeiComboboxFokus(m_recipe)
            Dim m_MyMsgBox As New MyMsgBox(m_translate.translateText(3501, AnwECSRegistry.Sprachkuerzel, "Die Datei konnte nicht eingelesen werden") & "! (exep)", _
                                           MyMsgBox.enMsgBoxType.Critical_OK_Box, _
                                           m_translate.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), _
                                           m_ECS_Sprachkuerzel)
            m_MyMsgBox.ShowDialog()
            Me.fg_programm.stelleFokusWiederHer()
            aktualisiereStatus(AnwECSRegistry.enAnwStatus.leer, False, m_recipe, False, False)
            Debug.Write(ex.ToString)
            Se.Monitor.Write(ex)
            Return False
        End Try
    End Function

    Public Function ProgrammAnlagengruppe() As String
        ' Returns the group as shown in the text box, which a save-as or manual edit may have set
        ' apart from m_recipe.
        Return tb_ofengruppe.Text
    End Function


    Public Function rezept_als_XML_exportieren(ByVal prog_nr As Integer, ByVal prog_name As String) As String
        ' Header setpoints are first copied from the grids into m_recipe so the exported XML
        ' matches what the editor currently shows.
        Me.fg_programm.aktualisiereKopfdatenSollwerte(Me.m_recipe, Me.fg_kopfdaten, Me.fg_werkstoff, Me.fg_Userdaten)
        ' The result is returned by assigning to the function name; number and name come from the
        ' arguments, not from the text boxes.
        rezept_als_XML_exportieren = AnwRezeptverwaltung.getTemporaeresRezeptVomEditorAlsXML(Me.fg_programm, Me.m_recipe, Me.fg_werkstoff, Me.fg_kopfdaten, Me.m_Prozess, Me.m_Diff, Me, prog_nr, prog_name, Me.m_datafield_values, Me.m_recipe.Versuchsrezept, Me.m_recipe.CPA_ID, fg_Userdaten)
    End Function

    ''' <summary>
    ''' Returns False when the user cancels or refuses an overwrite; on True the ByRef arguments
    ''' hold the number, name and file name to save under, and dateiname_zu_loeschen_wenn_nicht_leer
    ''' may name a file to delete afterwards.
    ''' </summary>
    Private Function loeseDasSpeichernUnterRezeptEindeutigkeitsUndNrGeaendertProblem(ByVal speichern_unter As Boolean, ByRef rezept_no As String, ByRef rezept_name As String, ByRef rezept_dateiname As String, ByRef dateiname_zu_loeschen_wenn_nicht_leer As String) As Boolean
        Dim m_translate As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
        rezept_dateiname = Me.tb_rezept_dateiname.Text
        dateiname_zu_loeschen_wenn_nicht_leer = ""
        ' And binds tighter than Or, so the dialog path is taken for every save-as, and for a
        ' manually created recipe only while its name is still empty.
        If m_aktueller_Status = AnwECSRegistry.enAnwStatus.Neues_Rezept_manuell_angelegt And Me.tb_rezeptbezeichnung.Text.Equals("") Or speichern_unter Then
            ' The old values are kept so a cancelled save-as can restore the text boxes, ID,
            ' creation date and status.
            Dim alt_status As AnwECSRegistry.enAnwStatus = m_aktueller_Status
            Dim alt_No As Integer = CInt(Me.tb_rezept_no.Text)
            Dim alt_ID As Guid = m_recipe.ID
            Dim alt_dateiname As String = Me.tb_rezept_dateiname.Text
            Dim alt_rezeptname As String = Me.tb_rezeptbezeichnung.Text
            Dim alt_erstellt As Date = CDate(tb_rezept_erzeugt.Tag)

            ' Save-as starts a copy: no file name, a new ID, the next free number for the furnace
            ' group, a translated copy prefix on the name and the current time as creation date.
            If speichern_unter Then
                Me.tb_rezept_dateiname.Text = ""
                m_recipe.ID = Guid.NewGuid
                Me.tb_rezept_no.Text = m_ECS_Export.getNeueRezeptNrFuerOfengruppe(Me.tb_ofengruppe.Text)
                Me.tb_rezeptbezeichnung.Text = m_translate.translateText(1402, m_ECS_Sprachkuerzel, "Kopie von") & " " & Me.tb_rezeptbezeichnung.Text
                tb_rezept_erzeugt.Tag = Date.Now
                Me.tb_rezept_erzeugt.Text = Date.Now.ToString("dd.MM.yyyy HH:mm")
            End If

            ' CType to UInt16 means the number shown must lie between 0 and 65535.
            Dim dlgSpeichern As New DlgRezeptSpeichern(m_recipe, CType(Me.tb_rezept_no.Text, UInt16), Me.tb_rezeptbezeichnung.Text, Me.tb_ofengruppe.Text, m_ECS_Export, tb_rezept_dateiname.Text, m_recipe.ID, m_ECS_Sprachkuerzel, m_offline_simulationsmodus, speichern_unter)

            If dlgSpeichern.ShowDialog() = DialogResult.OK Then
                Dim tmp_dateiname As String = rezept_dateiname
                Dim tmp_id As Guid = m_recipe.ID
                Dim ergebnis As AnwECSExport.enRezeptEindeutigkeit = m_ECS_Export.istRezeptEindeutigFuerEigeneRezepteOPT(dlgSpeichern.RezeptNo, dlgSpeichern.Rezeptname, Me.tb_ofengruppe.Text, tmp_dateiname, tmp_id)
                ' When the chosen number and name do not point to a free slot, the file name in
                ' tmp_dateiname is passed out so the caller can delete it.
                If Not AnwECSExport.enRezeptEindeutigkeit.RezeptPlatzIstEindeutigFrei = ergebnis Then
                    dateiname_zu_loeschen_wenn_nicht_leer = tmp_dateiname
                End If
                rezept_name = dlgSpeichern.Rezeptname
                rezept_no = dlgSpeichern.RezeptNo
                Me.tb_rezept_no.Text = dlgSpeichern.RezeptNo
                Me.tb_rezeptbezeichnung.Text = dlgSpeichern.Rezeptname
                ' After a confirmed dialog the recipe always gets a new ID, also when only the
                ' number or name was confirmed.
                m_recipe.ID = Guid.NewGuid()
                rezept_dateiname = dlgSpeichern.Dateiname
                If speichern_unter Then
                    tb_rezept_erzeugt.Tag = Date.Now
                    Me.tb_rezept_erzeugt.Text = Date.Now.ToString("dd.MM.yyyy HH:mm")
                End If
                Return True
            Else
                ' Only save-as changed the boxes beforehand, so only then are the old values and
                ' status put back; a plain cancel leaves them untouched.
                If speichern_unter Then
                    Me.tb_rezept_no.Text = alt_No
                    m_recipe.ID = alt_ID
                    Me.tb_rezept_dateiname.Text = alt_dateiname
                    Me.tb_rezeptbezeichnung.Text = alt_rezeptname
                    tb_rezept_erzeugt.Tag = alt_erstellt
                    Me.tb_rezept_erzeugt.Text = alt_erstellt.ToString("dd.MM.yyyy HH:mm")
                    aktualisiereStatus(alt_status, False, m_recipe, False, False)
                End If
                Me.fg_programm.stelleFokusWiederHer()
                Return False
            End If

        Else
            ' Plain save: number, name and file name come from the text boxes and are written into
            ' m_recipe before the uniqueness check.
            rezept_name = Me.tb_rezeptbezeichnung.Text
            rezept_no = Me.tb_rezept_no.Text
            rezept_dateiname = Me.tb_rezept_dateiname.Text
            Dim tmp_dateiname As String = rezept_dateiname
            ' Compares the number typed in the box with the number stored in the recipe, for
            ' example 12 in the box against 10 in the recipe gives True.
            Dim rezeptnummer_wurde_geaendert As Boolean = Not m_recipe.ProgrammNr = CInt(rezept_no)
            Dim alt_ProgrammNr As UInteger = m_recipe.ProgrammNr
            Dim alt_ProgrammBezeichnung As String = m_recipe.ProgrammBezeichnung
            m_recipe.ProgrammNr = CUInt(rezept_no)
            m_recipe.ProgrammBezeichnung = rezept_name

            Dim result As AnwECSExport.enRezeptEindeutigkeit
            ' On False, the previous number and name are written back into m_recipe.
            If Not AnwRezeptverwaltung.sollRezeptWennNichtEindeutigUeberschriebenWerden(m_ECS_Export, m_ECS_Sprachkuerzel, m_recipe, tmp_dateiname, True, result) Then
                m_recipe.ProgrammNr = alt_ProgrammNr
                m_recipe.ProgrammBezeichnung = alt_ProgrammBezeichnung
                Me.fg_programm.stelleFokusWiederHer()
                Return False
            End If

            Debug.WriteLine("loeseDasSpeichernUnterRezeptEindeutigkeitsUndNrGeaendertProblem -> result: " & result.ToString & ", tmp_dateiname: " & tmp_dateiname)

            ' A changed number on a free slot makes the recipe a new manual recipe with a fresh ID
            ' and no file name, so it is saved as a new file; on an occupied slot the status
            ' becomes optimiert and the file name from the check is used.
            If rezeptnummer_wurde_geaendert Then
                If result = AnwECSExport.enRezeptEindeutigkeit.RezeptPlatzIstEindeutigFrei Then
                    m_aktueller_Status = AnwECSRegistry.enAnwStatus.Neues_Rezept_manuell_angelegt
                    m_recipe.ID = Guid.NewGuid
                    rezept_dateiname = ""
                Else
                    m_aktueller_Status = AnwECSRegistry.enAnwStatus.optimiert
                    rezept_dateiname = tmp_dateiname
                End If

            Else
                ' With an unchanged number, only a manually created recipe gets a new ID and an
                ' empty file name; a loaded recipe keeps its ID and file.
                If m_aktueller_Status = AnwECSRegistry.enAnwStatus.Neues_Rezept_manuell_angelegt Then
                    m_recipe.ID = Guid.NewGuid()
                    rezept_dateiname = ""
                Else
                    'ID bleibt
                End If
            End If
            Return True
        End If
    End Function

End Class
