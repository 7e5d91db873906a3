''' <summary>
''' Two interfaces define contracts for a recipe editor: the first lets an editor report status,
''' recipe changes and status-bar text back to its host and read the user's level; the second covers
''' the editing logic behind a ProgrammFlexGrid and an AnwRezept recipe. That logic covers building,
''' translating, inserting, loading and deleting program sections, edits before and after a value
''' change, chart updates, two optimisations with matching undo methods, and queries on neighbouring
''' sections and setpoint limits. Almost every member takes the grid and the recipe as arguments, so
''' the caller owns both and passes them in on each call. ByRef parameters let an implementation
''' rebind the caller's variables, and the optimisers return their earlier values and the chosen
''' section through them.
''' </summary>
Public Interface InfRezeptEditorEvents
    'ist dazu da , dass der Container der Resument control Information darüber mitteilen kann was er an Änderungen vorgenommen hat. Dass er das OK buttom
    'aktiv machen kann und das Rezept neu berechnen kann. Wie auch der Name aussagt wird bei dieser Operation der Container vom Resument control, das er zu
    'aktuallisieren hat, instruiert
    'siehe : frmResumeControlRecipeEditor
    'siehe : frmResumeControlSequenceEditor
    'Since  : 1.0.2113.11001

    Sub aktualisiereStatus(ByVal status As ProgramManagerCommon.AnwECSRegistry.enAnwStatus, ByVal RezeptDatenWurdenGeaendert As Boolean, ByRef p_recipe As AnwRezept)

    ''' <summary>
    ''' Both values are passed ByVal as strings, so the implementer cannot change the caller's
    ''' values, and the number arrives as text rather than as a numeric type.
    ''' </summary>
    Sub updateStatuslleiste(ByVal rezept_no As String, ByVal rezept_name As String)

    ''' <summary>
    ''' gibt das aktuelle UserLevel zurück
    ''' </summary>
    ReadOnly Property UserLoginLevel() As Integer

End Interface

''' <summary>
''' The grid, the recipe and the simulation objects are parameters rather than interface members, so
''' any implementation depends on the caller supplying a consistent set on each call.
''' </summary>
Public Interface IfProgrammEingabe

    ''' <summary>
    ''' Takes no arguments, so the answer can come only from state the implementing object already
    ''' holds.
    ''' </summary>
    Function istAufkohlungProgramm() As Boolean
    'gibt den User das ganze neu Programm zurück gegliedert in Sensorik mit keys und ProzessSchritte die aufgrund des Steuersensorikabschnitt gebildet wurden
    Sub neuesProgrammInitialisieren(ByRef fg As ProgrammFlexGrid, ByRef p_recipe As AnwRezept, ByVal kopfdaten_sollwerte_sichtbar As Boolean, ByVal disabled_sichtbar As Boolean, ByVal ecs_sprachkuerzel As String, ByVal uebersetze_sollwerte_spuren_procsteps As Boolean, ByVal uebersetze_spur_ein_aus As Boolean, ByVal p_anzahl_ak_sollwerte_die_in_userdatenvorhanden_sind As Short)
    ''' <summary>
    ''' This method and the right-hand variant have identical parameter lists and differ only in
    ''' name, so a caller chooses the side purely by which method it calls.
    ''' </summary>
    Sub fuegeProgrammSchrittLinksEin(ByRef fg As ProgrammFlexGrid, ByVal index As Integer, ByRef p_recipe As AnwRezept, ByVal ecs_sprachkuerzel As String, ByVal p_ist_Offline_Diff As Boolean)
    Sub fuegeProgrammSchrittRechtsEin(ByRef fg As ProgrammFlexGrid, ByVal index As Integer, ByRef p_recipe As AnwRezept, ByVal ecs_sprachkuerzel As String, ByVal p_ist_Offline_Diff As Boolean)
    ''' <summary>
    ''' If passeHalteTemperaturenAn is omitted it defaults to True. prog_abschnitt and p_procstep
    ''' are ByRef, so the implementation may replace the caller's objects.
    ''' </summary>
    Sub addProgrammabschnittImGrid(ByRef fg As ProgrammFlexGrid, ByVal index As Integer, ByRef prog_abschnitt As HlpProgrammabschnitt, ByRef p_recipe As AnwRezept, ByRef p_procstep As AnwKonfiguration.ICProcStep, ByVal initProcstep As Boolean, ByVal beim_Laden As Boolean, Optional ByVal passeHalteTemperaturenAn As Boolean = True)
    ''' <summary>
    ''' Unlike the general add method, the index comes last here and there is no optional flag;
    ''' instead the language code and both translation flags are passed.
    ''' </summary>
    Sub addProgrammabschnittBeimLaden(ByRef fg As ProgrammFlexGrid, ByRef prog_abschnitt As HlpProgrammabschnitt, ByRef p_recipe As AnwRezept, ByRef p_procstep As AnwKonfiguration.ICProcStep, ByVal ecs_sprachkuerzel As String, ByVal uebersetze_sollwerte_spuren_procsteps As Boolean, ByVal uebersetze_spur_ein_aus As Boolean, ByVal index As Integer)
    ''' <summary>
    ''' The Boolean result tells the caller whether deletion happened; the section is addressed by
    ''' col alone.
    ''' </summary>
    Function deleteProgrammabschnitt(ByRef fg As ProgrammFlexGrid, ByVal col As Integer, ByRef p_recipe As AnwRezept) As Boolean
    ''' <summary>
    ''' Forms a pair with AfterTryToEditSollwert, which takes the position as spalte and reihe
    ''' together with the simulation objects and both header grids.
    ''' </summary>
    Sub BeforeTryToEditSollwert(ByRef fg As ProgrammFlexGrid, ByRef p_recipe As AnwRezept, ByVal c1 As Integer, ByVal r1 As Integer)

    Sub AfterTryToEditSollwert(ByRef fg As ProgrammFlexGrid, ByVal spalte As Integer, ByVal reihe As Integer, ByRef p_Prozess As BralaRen.ProgramManager.Diffusion.SEProzess, ByRef p_DiffSim As BralaRen.ProgramManager.Diffusion.SEDiffusion, ByRef p_recipe As AnwRezept, ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, ByRef fg_werkstoff As FGWerkstoffFlexGrid, ByRef p_werkstoff As BralaRen.ProgramManager.Diffusion.SEWerkstoff, ByRef p_werkstueck As BralaRen.ProgramManager.Diffusion.SEWerkstueck)
    ''' <summary>
    ''' Height is derived from the recipe only; no grid is passed.
    ''' </summary>
    Function getGridHoehe(ByRef p_recipe As AnwRezept) As Integer

    Sub aktualisiereAnzeige(ByRef fg As ProgrammFlexGrid, ByRef p_Prozess As BralaRen.ProgramManager.Diffusion.SEProzess, ByRef p_DiffSim As BralaRen.ProgramManager.Diffusion.SEDiffusion, ByRef p_recipe As AnwRezept)
    ''' <summary>
    ''' Takes a single column index, so the colour refresh covers one column per call.
    ''' </summary>
    Sub aktualisiereAktiveElementeFarben(ByRef fg As ProgrammFlexGrid, ByVal c1 As Integer, ByRef p_recipe As AnwRezept)
    ''' <summary>
    ''' The returned label depends on the language code passed in.
    ''' </summary>
    Function VerfahrensschrittBezeichnung(ByRef fg As ProgrammFlexGrid, ByVal index As Integer, ByVal ecs_sprachkuerzel As String) As String
    'übernimmt die Progrmmschritte aus dem Grid in die p_Rezept pointervariable der Klasse EinloggenAnmelden
    Function uebernehmeProgrammSchritteInRezept(ByRef fg As ProgrammFlexGrid, ByRef p_recipe As AnwRezept, ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, ByRef fg_werkstueck As FGWerkstoffFlexGrid) As Boolean 'Übernimmt die ProgrammSchritte in das Rezept
    ''' <summary>
    ''' Both row queries take only the recipe and no grid, so row layout is decided by the recipe's
    ''' content.
    ''' </summary>
    Function getRowIndexBeforeSteuerspuren(ByRef p_recipe As AnwRezept) As Integer


    Function isSteuerspurRow(ByVal index As Integer, ByRef p_recipe As AnwRezept) As Boolean

    ''' <summary>
    ''' fg_userdaten alone is passed ByVal here, so the implementer cannot rebind the caller's
    ''' variable for it, unlike the other grids.
    ''' </summary>
    Sub schreibeKopfdatenInUnsichtbareSollwerte(ByRef fg As ProgrammFlexGrid, ByRef p_recipe As AnwRezept, ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, ByRef fg_werkstueck As FGWerkstoffFlexGrid, ByVal fg_userdaten As FGUserdaten)
    ''' <summary>
    ''' The two Boolean flags control separately whether setpoints, tracks and process steps are
    ''' translated and whether track on/off texts are translated.
    ''' </summary>
    Sub uebersetzeGrid(ByRef fg As ProgrammFlexGrid, ByVal ecs_sprachkuerzel As String, ByVal uebersetze_sollwerte_spuren_procsteps As Boolean, ByVal uebersetze_spur_ein_aus As Boolean, ByRef p_recipe As AnwRezept)

    ''' <summary>
    ''' Fills a chart and a ComboBoxEx; the combo box presumably supplies the setpoint number that
    ''' the matching update method receives as ref_sollwert_no.
    ''' </summary>
    Sub initSollwertGraph(ByRef fg As ProgrammFlexGrid, ByRef ch_graph As Steema.TeeChart.Chart, ByRef p_recipe As AnwRezept, ByRef cob_sollwerte As DevComponents.DotNetBar.Controls.ComboBoxEx, ByVal ecs_sprachkuerzel As String)

    ''' <summary>
    ''' The parameter order differs from aktualisiereSteuerspurGraph: here the reference number
    ''' comes right after the recipe, there after p_Prozess, so positional calls must not be copied
    ''' between the two.
    ''' </summary>
    Sub aktualisiereSollwertGraph(ByRef fg As ProgrammFlexGrid, ByRef ch_graph As Steema.TeeChart.Chart, _
                                 ByRef p_recipe As AnwRezept, _
                                 ByVal ref_sollwert_no As Short, _
                                 ByRef p_DiffSim As Diffusion.SEDiffusion, _
                                 ByRef p_Werkstueck As Diffusion.SEWerkstueck, _
                                 ByRef p_Prozess As Diffusion.SEProzess, _
                                 ByRef p_Werkstoff As Diffusion.SEWerkstoff, _
                                 ByVal ecs_sprachkuerzel As String, _
                                 ByRef loops As List(Of AnwRezept.ICRezept.ICLoop), _
                                 ByVal fg_werkstoff As FGWerkstoffFlexGrid, _
                                 ByVal cb_legierungsfaktor_auto As Boolean, _
                                 ByVal cb_carbidgrenze_auto As Boolean)

    ''' <summary>
    ''' The steuerspur counterpart of initSollwertGraph, with the same parameter layout.
    ''' </summary>
    Sub initSteuerspurGraph(ByRef fg As ProgrammFlexGrid, ByRef ch_graph As Steema.TeeChart.Chart, ByRef p_recipe As AnwRezept, ByRef cob_steuerspuren As DevComponents.DotNetBar.Controls.ComboBoxEx, ByVal ecs_sprachkuerzel As String)

    Sub aktualisiereSteuerspurGraph(ByRef fg As ProgrammFlexGrid, ByRef ch_graph As Steema.TeeChart.Chart, ByRef p_recipe As AnwRezept, _
                                    ByRef p_DiffSim As Diffusion.SEDiffusion, _
                                    ByRef p_Werkstueck As Diffusion.SEWerkstueck, _
                                    ByRef p_Prozess As Diffusion.SEProzess, _
                                    ByVal ref_steuerspur_no As Short, _
                                    ByRef p_Werkstoff As Diffusion.SEWerkstoff, _
                                    ByVal ecs_sprachkuerzel As String, _
                                    ByRef loops As List(Of AnwRezept.ICRezept.ICLoop), _
                                    ByVal fg_werkstoff As FGWerkstoffFlexGrid, _
                                    ByVal cb_legierungsfaktor_auto As Boolean, _
                                    ByVal cb_carbidgrenze_auto As Boolean)

    ''' <summary>
    ''' When simuliere_nur_ohne_werteuebernahme_ins_grid is True the grid should stay unchanged. The
    ''' section, the previous value, the target setpoint and actual value, and the step counter all
    ''' come back through ByRef.
    ''' </summary>
    Function optimiereNachAKzuDiffVerhaeltnis(ByRef fg_programm As ProgrammFlexGrid, _
                                              ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, _
                                              ByRef fg_werkstueck As FGWerkstoffFlexGrid, _
                                              ByRef p_Werkstoff As BralaRen.ProgramManager.Diffusion.SEWerkstoff, _
                                              ByRef p_Werkstueck As BralaRen.ProgramManager.Diffusion.SEWerkstueck, _
                                              ByRef p_Prozess As BralaRen.ProgramManager.Diffusion.SEProzess, _
                                              ByRef p_recipe As AnwRezept, _
                                              ByRef abschnitt_mit_CSteuerung As Int32, _
                                              ByVal simuliere_nur_ohne_werteuebernahme_ins_grid As Boolean, _
                                              ByRef CSteuerung_before_result As Double, _
                                              ByRef ziel_sollwert As Double, _
                                              ByRef ziel_istwert As Double, _
                                              ByRef berechnungsschritt As Integer, _
                                              ByVal cb_legierungsfaktor_Checked As Boolean, _
                                              ByVal cb_carbidgrenze_Checked As Boolean) As Boolean

    ''' <summary>
    ''' berechnungsschritt is declared Int32 here and Integer in the other optimiser; in VB both are
    ''' the same type. The result is an HlpOptimiererRueckgabe object, not a Boolean.
    ''' </summary>
    Function optimiereDiffusionNachHaerteverlauf(ByRef fg As ProgrammFlexGrid, _
                                            ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, _
                                            ByRef fg_werkstueck As FGWerkstoffFlexGrid, _
                                            ByRef p_Werkstoff As Diffusion.SEWerkstoff, _
                                            ByRef p_Werkstueck As Diffusion.SEWerkstueck, _
                                            ByRef p_Prozess As Diffusion.SEProzess, _
                                            ByRef p_recipe As AnwRezept, _
                                            ByRef berechnungsschritt As Int32, _
                                            ByRef PvAt_abschnitt As Integer, _
                                            ByRef PvAt_before_result As Double, _
                                            ByVal cb_legierungsfaktor_Checked As Boolean, _
                                            ByVal cb_carbidgrenze_Checked As Boolean) As HlpOptimiererRueckgabe

    ''' <summary>
    ''' Takes the section and earlier value that optimiereNachAKzuDiffVerhaeltnis returned through
    ''' ByRef, plus the control type from SEProzess.ProzessSchritt.
    ''' </summary>
    Sub macheAKzuDiffVerhaeltnisOptimierungRueckgaengig(ByRef fg As ProgrammFlexGrid, _
                                                    ByRef p_recipe As AnwRezept, _
                                                    ByVal abschnitt As Integer, _
                                                    ByVal p_CSteuerung_Sollwert As Double, _
                                                    ByRef p_Prozess As Diffusion.SEProzess, _
                                                    ByRef p_DiffSim As Diffusion.SEDiffusion, _
                                                    ByVal C_steuertyp As Diffusion.SEProzess.ProzessSchritt.C_Pegel_Steuerung)

    ''' <summary>
    ''' Returns a Double ratio computed from the recipe and the process object only.
    ''' </summary>
    Function berechneVerhaeltnisVonAufkohlZuDiffusionsAbschnitten(ByRef p_recipe As AnwRezept, _
                                                                  ByRef p_Prozess As Diffusion.SEProzess) As Double

    ''' <summary>
    ''' Counterpart for the hardness-profile optimiser; unlike the other undo method it needs no
    ''' control-type argument.
    ''' </summary>
    Sub macheHaerteverlaufOptimierungRueckgaengig(ByRef fg As ProgrammFlexGrid, _
                                                  ByRef p_recipe As AnwRezept, _
                                                  ByVal abschnitt As Integer, _
                                                  ByVal p_PvAT As Double, _
                                                  ByRef p_Prozess As Diffusion.SEProzess, _
                                                  ByRef p_DiffSim As Diffusion.SEDiffusion)

    ''' <summary>
    ''' Returns Long, a wider type than the Integer used elsewhere, for the previous section's time.
    ''' </summary>
    Function getAbschnittszeitVomVorherigenAbschnitt(ByRef fg As ProgrammFlexGrid, ByVal col_index As Integer) As Long
    ''' <summary>
    ''' Previous-section lookups take the current col_index. The track variant also needs
    ''' procstep_no and returns only a Boolean state.
    ''' </summary>
    Function getSollwertVomVorherigenAbschnitt(ByRef fg As ProgrammFlexGrid, ByVal col_index As Integer, ByVal p_sollwert_no As Integer, ByRef p_recipe As AnwRezept) As Double
    Function getSteuerspurVomVorherigenAbschnitt(ByRef fg As ProgrammFlexGrid, ByVal col_index As Integer, ByVal p_track_no As Integer, ByRef p_recipe As AnwRezept, ByVal procstep_no As Integer) As Boolean

    ''' <summary>
    ''' The recipe is ByVal here, unlike most members. check_if_is_sw_row is ByRef, so the
    ''' implementation can write a Boolean back to the caller.
    ''' </summary>
    Function getSollwertMaximum(ByRef fg As ProgrammFlexGrid, ByVal p_recipe As AnwRezept, ByRef check_if_is_sw_row As Boolean) As Double
    Function getSollwertMinimum(ByRef fg As ProgrammFlexGrid, ByVal p_recipe As AnwRezept, ByRef check_if_is_sw_row As Boolean) As Double
    ''' <summary>
    ''' The text depends on the offline-simulation flag and the language code.
    ''' </summary>
    Function getSollwertText(ByRef fg As ProgrammFlexGrid, ByVal p_recipe As AnwRezept, ByVal ist_Offline_Sim As Boolean, ByVal ecs_sprachkuerzel As String) As String
    Function getSollwertDimension(ByRef fg As ProgrammFlexGrid, ByVal p_recipe As AnwRezept) As String
    'setzt oder löscht den Haken für die übernahme des ganzen Abschnittes
    Sub korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte(ByRef fg As ProgrammFlexGrid, ByRef p_recipe As AnwRezept)

    ''' <summary>
    ''' Byte limits the count to 0–255; the width is a Short.
    ''' </summary>
    ReadOnly Property FixedColumns() As Byte
    ReadOnly Property FixedColumnWidth() As Short

    'Wird zum umschalten von der alten Sequence editor GUI Version auf die neue GUI Version benötigt.
    'geht nur beim Doppelklick , oder beim drücken der InfoTaste auf einer Verfahrensschritt Comboboxausahlzelle
    'löst auch keine Werte übernahme aus.
    Sub ersetzeProgrammSchrittUndRufevorherVerfahrensschrittAuswahlboxAuf(ByRef fg As ProgrammFlexGrid, ByVal index As Integer, ByRef p_recipe As AnwRezept, ByVal ecs_sprachkuerzel As String)
End Interface
