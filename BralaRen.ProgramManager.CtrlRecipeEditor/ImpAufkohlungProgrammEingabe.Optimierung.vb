' Tunes the carbon-control setpoint of one process section by running the diffusion simulation
' repeatedly and writing the chosen value back into the program grid. berechneSimulation is the
' shared engine: it initialises an SEDiffusion, advances it one minute at a time and records each
' finished segment's duration in the process steps and grid columns.
' optimiereDiffusionNachHaerteverlauf scans the setpoint coarsely, then finely, and keeps the
' value with the lowest slope measure from simuliereSteigungsmass.
' optimiereNachAKzuDiffVerhaeltnis bisects the setpoint until the carburizing-to-diffusion ratio
' matches the target read from the grid. Both optimisers overwrite the step's Ende and grid cells,
' which are offset by FixedColumns, so the undo and grid-refresh helpers must run afterwards.
Imports BralaRen.ProgramManager.Diffusion
Imports System.Math
Imports BralaRen.ProgramManager.Akt
Imports BralaRen.ProgramManager.ProgramManagerCommon

Partial Public Class ImpAufkohlungProgrammEingabe
    Implements IfProgrammEingabe


    ''' <summary>
    ''' Initialises the simulation through HlpRezeptEditor.initDiffusionsBerechnung, then calls
    ''' berechneEineMinute repeatedly until the status is Berechnung_Fertig or the cycle cap is hit.
    ''' Each change of AktuellerSegmentIndex closes the previous segment, whose duration is stored
    ''' in the process step and possibly in the grid column.
    ''' </summary>
    Public Shared Sub berechneSimulation(ByRef l_DiffSim As BralaRen.ProgramManager.Diffusion.SEDiffusion, _
                                       ByRef p_Werkstoff As BralaRen.ProgramManager.Diffusion.SEWerkstoff, _
                                       ByRef p_Werkstueck As BralaRen.ProgramManager.Diffusion.SEWerkstueck, _
                                       ByRef p_Prozess As BralaRen.ProgramManager.Diffusion.SEProzess, _
                                       ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, _
                                       ByRef fg_werkstueck As FGWerkstoffFlexGrid, _
                                       ByRef p_recipe As AnwRezept, _
                                       ByVal debug_ausgabe As Boolean, _
                                       ByVal cb_legierungsfaktor_Checked As Boolean, _
                                       ByVal cb_carbidgrenze_Checked As Boolean, _
                                       ByRef fg_programm As ProgrammFlexGrid)
        Dim cancel_it As Boolean = False
        Dim abbruch_abschnitt_nicht_erreicht As Boolean = False

        Dim simu_cycle_count As Long = 0
        ' 4*60*60 = 14400 loop passes, and each pass simulates one minute. A simulation that never
        ' reports Berechnung_Fertig therefore stops after 14400 simulated minutes.
        Dim max_simu_cycles As Long = 4 * 60 * 60 ' limit auf 4 stunden

        ' last_segment starts at -1, so the first index reported by the simulation always counts
        ' as a segment change. last_segmin holds the minute at which the previous change was seen.
        Dim last_segmin As Integer = 1
        Dim last_segment As Integer = -1

        ' Diff.simulation initialisieren
        HlpRezeptEditor.initDiffusionsBerechnung(cancel_it, _
                        p_Werkstoff, _
                        p_Werkstueck, _
                        p_Prozess, _
                        l_DiffSim, _
                        abbruch_abschnitt_nicht_erreicht, _
                        fg_werkstueck, _
                        fg_kopfdaten, _
                        p_recipe, _
                        debug_ausgabe, _
                        cb_legierungsfaktor_Checked, _
                        cb_carbidgrenze_Checked)

        ' Diffusionssimulation durchführen
        Do
            ' Every pass advances the simulation by exactly one minute. Segment boundaries are
            ' therefore only resolved to whole minutes.
            simu_cycle_count += 1
            l_DiffSim.berechneEineMinute(debug_ausgabe)

            ' Runs only at a segment transition. Within a segment the loop merely keeps stepping.
            If l_DiffSim.AktuellerSegmentIndex <> last_segment Then
                ' An index of 0 or above ProzessSchritteAnzahl lies outside the process steps, so
                ' nothing is written. Only the bookkeeping further down runs for it.
                If l_DiffSim.AktuellerSegmentIndex > 0 And l_DiffSim.AktuellerSegmentIndex <= p_Prozess.ProzessSchritteAnzahl Then
                    ' simulierte Abschnittszeiten an Programmgrid ergänzen
                    Dim akt_abschnittszeit_minuten As Long ' abgerundeten werte bestimmen
                    ' The duration is the current minute minus the minute of the previous change.
                    ' Example: segment 2 started at minute 40 and segment 3 starts at minute 95,
                    ' so the step at SegIndex 2 (new index minus one) gets 55 minutes.
                    akt_abschnittszeit_minuten = (l_DiffSim.AktuelleSimulationsMinute - last_segmin)
                    ' When index 1 begins, no earlier segment has been timed, so step 0 is given a
                    ' duration of zero.
                    If l_DiffSim.AktuellerSegmentIndex > 1 Then
                        akt_abschnittszeit_minuten = (l_DiffSim.AktuelleSimulationsMinute - last_segmin)

                        p_Prozess.ProzessSchrittBySegIndex(l_DiffSim.AktuellerSegmentIndex - 1).DauerInMinuten = (l_DiffSim.AktuelleSimulationsMinute - last_segmin)
                    Else
                        akt_abschnittszeit_minuten = 0
                        p_Prozess.ProzessSchrittBySegIndex(l_DiffSim.AktuellerSegmentIndex - 1).DauerInMinuten = 0
                    End If

                    ' The grid column is the segment index minus one plus FixedColumns. The
                    ' section time (55 minutes becomes 3300 seconds) is written only when
                    ' AbschnittszeitDarfGeaendertWerden is False and the column is not the first
                    ' section. optimiereNachAKzuDiffVerhaeltnis clears that flag for its section,
                    ' which lets later runs update that section's time.
                    If Not CType(fg_programm.Cols.Item(l_DiffSim.AktuellerSegmentIndex - 1 + fg_programm.FixedColumns).Item(0), HlpProgrammabschnitt).AbschnittszeitDarfGeaendertWerden And Not l_DiffSim.AktuellerSegmentIndex - 1 = 0 Then
                        CType(fg_programm.Cols.Item(l_DiffSim.AktuellerSegmentIndex - 1 + fg_programm.FixedColumns).Item(0), HlpProgrammabschnitt).AbschnittszeitSekunden = akt_abschnittszeit_minuten * 60
                    End If

                End If
                ' Both values are updated even for out-of-range indices, so the next duration is
                ' always measured from the latest transition.
                last_segment = l_DiffSim.AktuellerSegmentIndex
                last_segmin = l_DiffSim.AktuelleSimulationsMinute
            End If

        Loop While simu_cycle_count < max_simu_cycles And Not l_DiffSim.SimulationsStatus = SEDiffusion.enSimulationsStatus.Berechnung_Fertig

    End Sub

    ''' <summary>
    ''' Berechnet die Diffusionssimulation und gibt danach die Steigung auf Koordinatentransformiertem Graphen zurück.
    ''' </summary>
    Private Shared Function simuliereSteigungsmass(ByVal l_DiffSim As BralaRen.ProgramManager.Diffusion.SEDiffusion, _
                                       ByRef p_Werkstoff As BralaRen.ProgramManager.Diffusion.SEWerkstoff, _
                                       ByRef p_Werkstueck As BralaRen.ProgramManager.Diffusion.SEWerkstueck, _
                                       ByRef p_Prozess As BralaRen.ProgramManager.Diffusion.SEProzess, _
                                       ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, _
                                       ByRef fg_werkstueck As FGWerkstoffFlexGrid, _
                                       ByRef p_recipe As AnwRezept, _
                                       ByVal debug_ausgabe As Boolean, _
                                       ByVal cb_legierungsfaktor_Checked As Boolean, _
                                       ByVal cb_carbidgrenze_Checked As Boolean, _
                                       ByRef fg_programm As ProgrammFlexGrid, _
                                       ByVal p_fg_programm_FixedColumns As Integer) As Double
        ' Diffusionssimulation durchführen
        Call berechneSimulation(l_DiffSim, _
                                       p_Werkstoff, _
                                       p_Werkstueck, _
                                       p_Prozess, _
                                       fg_kopfdaten, _
                                       fg_werkstueck, _
                                       p_recipe, _
                                       debug_ausgabe, _
                                       cb_legierungsfaktor_Checked, _
                                       cb_carbidgrenze_Checked, _
                                       fg_programm)
        ' The slope measure is taken from the run that just finished in l_DiffSim, evaluated at
        ' the workpiece's EHT. The hardness optimiser minimises this number.
        Return l_DiffSim.berechneSteigungsMass(p_Werkstueck.EHT) ' Steigung des EHT auf extrapolierter horizontalen Achse
    End Function

    ''' <summary>
    ''' Gibt die Schrittweite für Optimierungs-Durchläufe 
    ''' </summary>
    ''' <returns>double</returns>
    Public Shared ReadOnly Property OptimierungsSchrittweite(ByVal Csteuerung_typ As SEProzess.ProzessSchritt.C_Pegel_Steuerung, ByVal grob As Boolean) As Double
        Get
            ' The step width depends only on the control mode: 0.1 for CPegel and Randkohlenstoff,
            ' 1.25 for ProzentVonAt and Russ, and 0.75 otherwise. Both branches of grob return the
            ' same value, so the coarse and fine scans currently use equal steps.
            Select Case Csteuerung_typ
                Case SEProzess.ProzessSchritt.C_Pegel_Steuerung.CPegel
                    If grob Then
                        Return 0.1
                    Else
                        Return 0.1
                    End If
                Case SEProzess.ProzessSchritt.C_Pegel_Steuerung.ProzentVonAt
                    If grob Then
                        Return 1.25
                    Else
                        Return 1.25
                    End If
                Case SEProzess.ProzessSchritt.C_Pegel_Steuerung.Randkohlenstoff
                    If grob Then
                        Return 0.1
                    Else
                        Return 0.1
                    End If
                Case SEProzess.ProzessSchritt.C_Pegel_Steuerung.Russ
                    If grob Then
                        Return 1.25
                    Else
                        Return 1.25
                    End If
                Case Else : Return 0.75

            End Select
        End Get
    End Property


    ''' <summary>
    ''' Optimiert C-Eingabepegel zum erreichen des geg. Haertewerts. -> 2 Schritte, grob, fein
    ''' </summary>
    ''' <returns>HlpOptimiererRueckgabe</returns>
    Public Function optimiereDiffusionNachHaerteverlauf(ByRef fg_program As ProgrammFlexGrid, _
                                                        ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, _
                                                        ByRef fg_werkstueck As FGWerkstoffFlexGrid, _
                                                        ByRef p_Werkstoff As BralaRen.ProgramManager.Diffusion.SEWerkstoff, _
                                                        ByRef p_Werkstueck As BralaRen.ProgramManager.Diffusion.SEWerkstueck, _
                                                        ByRef p_Prozess As BralaRen.ProgramManager.Diffusion.SEProzess, _
                                                        ByRef p_recipe As AnwRezept, _
                                                        ByRef berechnungsschritt As Integer, _
                                                        ByRef abschnitts_nr As Integer, _
                                                        ByRef akt_Csteuerung_eingabe As Double, _
                                                        ByVal cb_legierungsfaktor_Checked As Boolean, _
                                                        ByVal cb_carbidgrenze_Checked As Boolean) As HlpOptimiererRueckgabe Implements IfProgrammEingabe.optimiereDiffusionNachHaerteverlauf

        ' berechnungsschritt counts simulation runs for the caller and restarts at zero.
        ' abschnitts_nr stays -1 until the recipe check fills it in.
        berechnungsschritt = 0
        Dim startzeit As Date = Date.Now
        abschnitts_nr = -1

        Dim isCsteuerunNachRezeptTeilprozessVariabel As Boolean = False

        Dim C_Csteuerung_modus As SEProzess.ProzessSchritt.C_Pegel_Steuerung = Nothing

        ' Rückgabewerte  belegen
        Dim pivot_haerte As Double
        Dim pvat_sollwert As Double

        Dim warnhinweis As HlpRezeptEditor.enOptimierungsCheckFehlermeldung = HlpRezeptEditor.enOptimierungsCheckFehlermeldung.Fehler_unbekannt

        ' The check supplies the section to optimise, the warning code and the control mode by
        ' reference. If it fails, the result reports failure with zero values and the grid and
        ' process are left unchanged.
        If Not HlpRezeptEditor.istRezeptBezueglichOptimierungKorrekt(p_recipe, _
                                            fg_werkstueck, _
                                            p_Prozess, _
                                            abschnitts_nr, _
                                            warnhinweis, _
                                            isCsteuerunNachRezeptTeilprozessVariabel, _
                                            C_Csteuerung_modus) Then
            Return New HlpOptimiererRueckgabe(False, abschnitts_nr, 0, 0, 0)
        End If

        Dim akt_end_csteuerung_result As Double
        Dim C_Csteuerung_Sollwert_no As Int16 = -1
        Dim akt_End_csteuerung_Sollwert_no As Int16 = -1
        Dim pvat_minshkpk As Double = 0
        Dim akt_maxhkpk As Double = 0
        ' The setpoint number is used as-is for configuration lookups but minus one when indexing
        ' HlpProgrammabschnitt.Sollwert, which is zero-based there.
        C_Csteuerung_Sollwert_no = p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At)
        akt_End_csteuerung_Sollwert_no = p_recipe.KonfigDeprecatedDontUseIt.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Auto_Diff)
        ' The search range comes from the configured High/LowRange of the percent-of-At setpoint.
        ' The upper bound is capped at 100, so a HighRange of 120 is scanned only up to 100.
        akt_maxhkpk = p_recipe.KonfigDeprecatedDontUseIt(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At)).HighRange
        pvat_minshkpk = p_recipe.KonfigDeprecatedDontUseIt(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At)).LowRange
        If akt_maxhkpk > 100 Then akt_maxhkpk = 100
        Dim min_HärteWert As Double
        Dim max_HärteWert As Double
        ' The section's value before optimisation is kept in the ByRef output and returned as the
        ' last field of the result, so the caller can pass it back to the undo method.
        akt_Csteuerung_eingabe = CType(fg_program.Cols(abschnitts_nr + FixedColumns).Item(0), HlpProgrammabschnitt).Sollwert(C_Csteuerung_Sollwert_no - 1)
        Dim l_rueckgabeWerte As New HlpOptimierer
        Dim index As Integer = 0
        ' One SEDiffusion instance is reused for every scan run and for the final run.
        Dim l_DiffSim As New SEDiffusion(True)

        ' grobe schritt 
        For wert As Double = (p_recipe.KonfigDeprecatedDontUseIt(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At)).LowRange) To akt_maxhkpk Step OptimierungsSchrittweite(C_Csteuerung_modus, True)
            p_Prozess.ProzessSchrittBySegIndex(abschnitts_nr).Ende = wert
            l_rueckgabeWerte.addWert(p_Prozess.ProzessSchrittBySegIndex(abschnitts_nr).Ende, simuliereSteigungsmass(l_DiffSim, p_Werkstoff, p_Werkstueck, p_Prozess, fg_kopfdaten, fg_werkstueck, p_recipe, False, cb_legierungsfaktor_Checked, cb_carbidgrenze_Checked, fg_program, Me.FixedColumns))
            index = index + 1
            berechnungsschritt = berechnungsschritt + 1
        Next

        pivot_haerte = 0

        ' HlpOptimierer narrows the coarse results to a window between min_HärteWert and
        ' max_HärteWert for the fine scan. The midpoint computed next is replaced by the fine-scan
        ' result later.
        min_HärteWert = l_rueckgabeWerte.getLowRange(pvat_minshkpk)
        max_HärteWert = l_rueckgabeWerte.getHighRange(pvat_minshkpk, akt_maxhkpk)
        akt_end_csteuerung_result = (max_HärteWert - min_HärteWert) / 2 + min_HärteWert
        ' Clearing the stored pairs ensures the best value is chosen from the fine-scan entries
        ' only.
        l_rueckgabeWerte.removeAllElements()

        ' feine Schritt 

        For wert As Double = min_HärteWert To max_HärteWert Step OptimierungsSchrittweite(C_Csteuerung_modus, False)
            p_Prozess.ProzessSchrittBySegIndex(abschnitts_nr).Ende = wert
            l_rueckgabeWerte.addWert(p_Prozess.ProzessSchrittBySegIndex(abschnitts_nr).Ende, simuliereSteigungsmass(l_DiffSim, p_Werkstoff, p_Werkstueck, p_Prozess, fg_kopfdaten, fg_werkstueck, p_recipe, False, cb_legierungsfaktor_Checked, cb_carbidgrenze_Checked, fg_program, Me.FixedColumns))
            index = index + 1
            berechnungsschritt = berechnungsschritt + 1
        Next
        ' Setpoint and slope are both taken from the pair with the lowest value in the fine scan.
        akt_end_csteuerung_result = l_rueckgabeWerte.getLowestValue.CSteuerung_Sollwert
        pivot_haerte = l_rueckgabeWerte.getLowestValue.Steigungsmass

        ' The chosen value is rounded to the setpoint's configured display format before it is
        ' stored, so the grid shows exactly the value that gets simulated.
        pvat_sollwert = AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(C_Csteuerung_Sollwert_no).Format, akt_end_csteuerung_result)
        CType(fg_program.Cols(abschnitts_nr + Me.FixedColumns).Item(0), HlpProgrammabschnitt).Sollwert(C_Csteuerung_Sollwert_no - 1) = pvat_sollwert
        ' The section time comes from a run with the chosen value, not from the last one scanned.
        p_Prozess.ProzessSchrittBySegIndex(abschnitts_nr).Ende = pvat_sollwert
        ' Re-simulates with the chosen value so that the step's DauerInMinuten matches it. After
        ' the scan loop, the process still holds the last scanned value.
        berechneSimulation(l_DiffSim, p_Werkstoff, p_Werkstueck, p_Prozess, fg_kopfdaten, fg_werkstueck, p_recipe, False, cb_legierungsfaktor_Checked, cb_carbidgrenze_Checked, fg_program)
        ' The section time in the grid is kept in seconds, so the simulated minutes are multiplied
        ' by 60.
        CType(fg_program.Cols(abschnitts_nr + Me.FixedColumns).Item(0), HlpProgrammabschnitt).AbschnittszeitSekunden = p_Prozess.ProzessSchrittBySegIndex(abschnitts_nr).DauerInMinuten * 60
        ' The visible grid cell is updated separately from the HlpProgrammabschnitt object in row
        ' 0. getRowIndexFromSollwertNo locates the setpoint's row.
        fg_program.Cols(abschnitts_nr + Me.FixedColumns)(getRowIndexFromSollwertNo(C_Csteuerung_Sollwert_no, p_recipe, fg_program)) = pvat_sollwert
        ' Propagates the new setpoint into sections whose setpoint entry is disabled.
        Call korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte(fg_program, p_recipe)

        Debug.WriteLine("**** diff[sec]: " & (Date.Now - startzeit).ToString & ", pivotPvAt: " & akt_end_csteuerung_result & _
                        ", steig: " & pivot_haerte & ", PvAt: " & pvat_sollwert & ", fg.index: " & abschnitts_nr + Me.FixedColumns & ", Abschnittszeit: " & p_Prozess.ProzessSchrittBySegIndex(abschnitts_nr).DauerInMinuten * 60)


        ' The result carries success, the section index, the rounded setpoint, the slope rounded
        ' to 0.000 and the pre-optimisation input value.
        Return New HlpOptimiererRueckgabe(True, abschnitts_nr, pvat_sollwert, AnwKonfiguration.korrigiereDisplayFormat(AnwECSRecipeAndConfig.enDisplayFormate.Format_0_000, pivot_haerte), akt_Csteuerung_eingabe)

    End Function

    ''' <summary>
    ''' Restores a previously saved percent-of-At value into the grid and rebuilds the diffusion
    ''' program. Here abschnitt is one-based, hence the column abschnitt + FixedColumns - 1; a value
    ''' of 0 or less does nothing.
    ''' </summary>
    Public Sub macheHaerteverlaufOptimierungRueckgaengig(ByRef fg As ProgrammFlexGrid, ByRef p_recipe As AnwRezept, ByVal abschnitt As Integer, ByVal p_PvAT As Double, _
                                            ByRef p_Prozess As BralaRen.ProgramManager.Diffusion.SEProzess, _
                                            ByRef p_DiffSim As BralaRen.ProgramManager.Diffusion.SEDiffusion) Implements IfProgrammEingabe.macheHaerteverlaufOptimierungRueckgaengig
        If abschnitt > 0 Then
            Dim pvat_sollwertnummer As Int16 = p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At)
            ' The value is rounded to the setpoint's display format, the same way the optimiser
            ' stores it.
            Dim pvat As Double = AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(pvat_sollwertnummer).Format, p_PvAT)
            Debug.WriteLine("macheOptimierungRueckgaengig.col: " & abschnitt + Me.FixedColumns - 1 & ", pvat: " & p_PvAT)

            CType(fg.Cols(abschnitt + Me.FixedColumns - 1).Item(0), HlpProgrammabschnitt).Sollwert(pvat_sollwertnummer - 1) = pvat
            fg.Cols(abschnitt + Me.FixedColumns - 1)(Me.getRowIndexFromSollwertNo(pvat_sollwertnummer, p_recipe, fg)) = pvat
            ' Rebuilds the process data from the grid so the diffusion model reflects the restored
            ' value.
            Me.aktualisiereDiffProgramm(fg, p_recipe, p_Prozess, p_DiffSim)
        End If

    End Sub

    ''' <summary>
    ''' Tests an open interval around vorgabe, so the endpoints do not count. Example: vorgabe 0.40
    ''' and toleranz 0.0005 accept values strictly between 0.3995 and 0.4005.
    ''' </summary>
    Private Shared Function istDoubleInBereich(ByVal vorgabe As Double, ByVal result As Double, ByVal toleranz As Double) As Boolean
        Return result > vorgabe - toleranz And result < vorgabe + toleranz
    End Function

    ''' <param name="simuliere_nur_ohne_werteuebernahme_ins_grid">Wenn true wird nur die Optimierung ausgeführt... im Grid ändert sich danach NIE der input -> nur der return value enthält die info ob die Optimierung erfolgreich war!</param>
    ''' <param name="urspr_CSteuerung_Sollwert">Wird als Outputparameter manipuliert!</param>
    ''' <param name="ak_verhaeltnis">Ziel-AkVerhältnis, wird aus dem Grid gelesen</param>
    ''' <param name="pivot_result">Gibt den schlussendlich optimierten Verhältniswert zurück. (geht nicht verloren, also den returnparameter ursprünnglich einlesen!)</param>
    ''' <param name="berechnungsschritt">Ist ein output wert gibt zurück, in wieviel diffusionsschritten sich der wert dem Ziel genährt hat.</param>
    ''' <returns>True = erfolg; False = misserfolg</returns>
    Public Function optimiereNachAKzuDiffVerhaeltnis(ByRef fg_programm As ProgrammFlexGrid, _
                                            ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, _
                                            ByRef fg_werkstueck As FGWerkstoffFlexGrid, _
                                            ByRef p_Werkstoff As BralaRen.ProgramManager.Diffusion.SEWerkstoff, _
                                            ByRef p_Werkstueck As BralaRen.ProgramManager.Diffusion.SEWerkstueck, _
                                            ByRef p_Prozess As BralaRen.ProgramManager.Diffusion.SEProzess, _
                                            ByRef p_recipe As AnwRezept, _
                                            ByRef abschnitt_mit_CSteuerung As Integer, _
                                            ByVal simuliere_nur_ohne_werteuebernahme_ins_grid As Boolean, _
                                            ByRef urspr_CSteuerung_Sollwert As Double, _
                                            ByRef ak_verhaeltnis As Double, _
                                            ByRef pivot_result As Double, _
                                            ByRef berechnungsschritt As Integer, _
                                            ByVal cb_legierungsfaktor_Checked As Boolean, _
                                            ByVal cb_carbidgrenze_Checked As Boolean) As Boolean Implements IfProgrammEingabe.optimiereNachAKzuDiffVerhaeltnis


        ' A fresh simulation object is created for this optimisation. It is shared by the complete
        ' run and every bisection run.
        Dim l_DiffSim As New SEDiffusion(True)

        ' Hier wird das ganze Programm neu simuliert weil immer irgendwelche Abschnitte ganz falsche 
        ' werte haben die die Diffusionssimulation viele Abschnitte vor dem eigentlichen Optimierungspunkt verändern 
        Me.aktualisiereDiffProgramm(fg_programm, p_recipe, p_Prozess, l_DiffSim)
        ' A complete run with the alloy factor and carbide limit taken from the workpiece grid and
        ' the checkbox settings. It is done before the recipe check and the bisection.
        HlpRezeptEditor.berechneDiffSimulationKomplettDurch(p_Werkstoff, _
                                            p_Werkstueck, _
                                            p_Prozess, _
                                            l_DiffSim, _
                                            HlpRezeptEditor.getLegierungsfaktor(fg_werkstueck, p_Werkstoff, cb_legierungsfaktor_Checked, p_recipe), _
                                            HlpRezeptEditor.getCarbidgrenze(fg_werkstueck, p_Werkstoff, cb_carbidgrenze_Checked, p_recipe), _
                                            p_recipe)

        Dim isCsteuerunNachRezeptTeilprozessVariabel As Boolean = False
        Dim C_Csteuerung_modus As SEProzess.ProzessSchritt.C_Pegel_Steuerung = Nothing

        Dim warnhinweis As HlpRezeptEditor.enOptimierungsCheckFehlermeldung = HlpRezeptEditor.enOptimierungsCheckFehlermeldung.Fehler_unbekannt
        If Not HlpRezeptEditor.istRezeptBezueglichOptimierungKorrekt(p_recipe, _
                                    fg_werkstueck, _
                                    p_Prozess, _
                                    abschnitt_mit_CSteuerung, _
                                    warnhinweis, _
                                    isCsteuerunNachRezeptTeilprozessVariabel, _
                                    C_Csteuerung_modus) Then
            Return False
        End If

        ' Sichern des Original Wertes um später zu sehen ob Werte sich geändert haben.
        Dim akt_maxhkpk As Double = 0
        Dim akt_End_csteuerung_Sollwert_no As Int16 = -1
        Dim pvat_minshkpk As Double = 0
        Dim nachkommastellen As Byte = 1

        ' The step's current Ende is returned through the ByRef parameter. In simulation-only mode
        ' it is written back at the end.
        urspr_CSteuerung_Sollwert = p_Prozess.ProzessSchrittBySegIndex(abschnitt_mit_CSteuerung).Ende
        akt_End_csteuerung_Sollwert_no = p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At)
        akt_maxhkpk = p_recipe.KonfigDeprecatedDontUseIt(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At)).HighRange
        pvat_minshkpk = p_recipe.KonfigDeprecatedDontUseIt(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At)).LowRange
        If akt_maxhkpk > 100 Then akt_maxhkpk = 100

        ' The configured number of decimal places controls both the rounding of every bisection
        ' value and the loop's stopping width.
        nachkommastellen = p_recipe.KonfigDeprecatedDontUseIt(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At)).Nachkommastellen

        ' zwischenspeichern des c-eingabeparameter um zu sehen ob sich vorne etwas ändert ( wird bei AK Optimierung immer. )
        ak_verhaeltnis = CType(fg_programm.Cols(abschnitt_mit_CSteuerung + Me.FixedColumns).Item(0), HlpProgrammabschnitt).Sollwert(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Aufkohlanteil) - 1)
        berechnungsschritt = 0
        ' Bisection starts at the rounded midpoint of the range. Example: a range of 50 to 100
        ' with one decimal place starts at 75.0.
        Dim letzter_csteuerung_wert As Double = Math.Round((pvat_minshkpk + akt_maxhkpk) / 2, nachkommastellen)
        Dim isAkzuDiffradioOK As Boolean = False
        ' The loop ends when the ratio is within 0.0005 of the target, when the bracket is no
        ' wider than 1.01/10^nachkommastellen (0.101 for one decimal place), or after 50 runs.
        Do
            p_Prozess.ProzessSchrittBySegIndex(abschnitt_mit_CSteuerung).Ende = letzter_csteuerung_wert

            berechneSimulation(l_DiffSim, p_Werkstoff, p_Werkstueck, p_Prozess, fg_kopfdaten, fg_werkstueck, p_recipe, False, cb_legierungsfaktor_Checked, cb_carbidgrenze_Checked, fg_programm)

            ' The ratio is computed from the process step durations that the simulation just
            ' wrote.
            pivot_result = berechneVerhaeltnisVonAufkohlZuDiffusionsAbschnitten(p_recipe, p_Prozess)

            berechnungsschritt += 1
            Debug.WriteLine("C-Sollwert: " & letzter_csteuerung_wert & " in Abschnitt: " & abschnitt_mit_CSteuerung & ", berechnungsschritt: " & berechnungsschritt & ", pivot_result%: " & pivot_result & ", ZielAKzuDiff: " & ak_verhaeltnis & ", max: " & akt_maxhkpk & ", min: " & pvat_minshkpk)

            ' Tight tolerance for continuing the search. Example: target 0.40 stops the loop only
            ' for a ratio strictly between 0.3995 and 0.4005.
            isAkzuDiffradioOK = istDoubleInBereich(ak_verhaeltnis / 100, pivot_result, 0.0005)
            If Not isAkzuDiffradioOK Then
                ' A ratio above target makes the current value the new upper bound; otherwise it
                ' becomes the lower bound. Example: at 75 a ratio of 0.45 exceeds 0.40, so the
                ' bracket becomes 50 to 75 and the next value is 62.5.
                If pivot_result > ak_verhaeltnis / 100 Then
                    akt_maxhkpk = letzter_csteuerung_wert
                    letzter_csteuerung_wert = Math.Round((akt_maxhkpk + pvat_minshkpk) / 2, nachkommastellen)
                Else
                    pvat_minshkpk = letzter_csteuerung_wert
                    letzter_csteuerung_wert = Math.Round((akt_maxhkpk + pvat_minshkpk) / 2, nachkommastellen)
                End If
            End If

        Loop While Not isAkzuDiffradioOK And Math.Abs(akt_maxhkpk - pvat_minshkpk) > 1.01 / 10 ^ nachkommastellen And berechnungsschritt < 50

        Debug.WriteLine("abbruch weil -> ziel erfüllt: " & isAkzuDiffradioOK & ", max-berechnungss: " & berechnungsschritt & ", PvAT.Nachk: " & Math.Abs(akt_maxhkpk - pvat_minshkpk) & " > " & 1.01 / 10 ^ nachkommastellen & ", abschnitt_mit_at_eingabe: " & abschnitt_mit_CSteuerung & ", Ziel_Ist: " & pivot_result)
        ' Success is reported with a looser tolerance of 0.0075. A search that stopped on bracket
        ' width with a ratio of 0.405 against 0.40 still counts as successful.
        isAkzuDiffradioOK = istDoubleInBereich(ak_verhaeltnis / 100, pivot_result, 0.0075)

        ' pvat sollwert übernehmen. 
        If Not simuliere_nur_ohne_werteuebernahme_ins_grid Then
            ' Clearing this flag lets later berechneSimulation runs overwrite this section's grid
            ' time with the simulated duration. The time from the last run is stored immediately,
            ' in seconds.
            CType(fg_programm.Cols(abschnitt_mit_CSteuerung + Me.FixedColumns).Item(0), HlpProgrammabschnitt).AbschnittszeitDarfGeaendertWerden = False
            CType(fg_programm.Cols(abschnitt_mit_CSteuerung + Me.FixedColumns).Item(0), HlpProgrammabschnitt).AbschnittszeitSekunden = p_Prozess.ProzessSchrittBySegIndex(abschnitt_mit_CSteuerung).DauerInMinuten * 60
            ' The found value is rounded to the display format before it goes into the section
            ' object, the grid cell and the process step, so all three agree.
            letzter_csteuerung_wert = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At, letzter_csteuerung_wert)
            CType(fg_programm.Cols(abschnitt_mit_CSteuerung + Me.FixedColumns).Item(0), HlpProgrammabschnitt).Sollwert(akt_End_csteuerung_Sollwert_no - 1) = letzter_csteuerung_wert
            fg_programm.Cols(abschnitt_mit_CSteuerung + Me.FixedColumns)(getRowIndexFromSollwertNo(akt_End_csteuerung_Sollwert_no, p_recipe, fg_programm)) = letzter_csteuerung_wert
            p_Prozess.ProzessSchrittBySegIndex(abschnitt_mit_CSteuerung).Ende = letzter_csteuerung_wert


        Else
            ' Simulation-only mode: the original value is restored, formatted according to the
            ' section's control mode. An unrecognised mode throws instead of writing anything.
            Select Case C_Csteuerung_modus
                Case SEProzess.ProzessSchritt.C_Pegel_Steuerung.CPegel
                    urspr_CSteuerung_Sollwert = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_C_Pegel, urspr_CSteuerung_Sollwert)
                Case SEProzess.ProzessSchritt.C_Pegel_Steuerung.ProzentVonAt
                    urspr_CSteuerung_Sollwert = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At, urspr_CSteuerung_Sollwert)
                Case SEProzess.ProzessSchritt.C_Pegel_Steuerung.Randkohlenstoff
                    urspr_CSteuerung_Sollwert = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Rand_C, urspr_CSteuerung_Sollwert)
                Case SEProzess.ProzessSchritt.C_Pegel_Steuerung.Russ
                    urspr_CSteuerung_Sollwert = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Russgrenze, urspr_CSteuerung_Sollwert)
                Case Else
                    Throw New Exception("optimiereNachAKzuDiffVerhaeltnis sim -> falscher Typ: " & C_Csteuerung_modus)
            End Select
            CType(fg_programm.Cols(abschnitt_mit_CSteuerung + Me.FixedColumns).Item(0), HlpProgrammabschnitt).Sollwert(akt_End_csteuerung_Sollwert_no - 1) = urspr_CSteuerung_Sollwert
            fg_programm.Cols(abschnitt_mit_CSteuerung + Me.FixedColumns)(getRowIndexFromSollwertNo(akt_End_csteuerung_Sollwert_no, p_recipe, fg_programm)) = urspr_CSteuerung_Sollwert
            p_Prozess.ProzessSchrittBySegIndex(abschnitt_mit_CSteuerung).Ende = urspr_CSteuerung_Sollwert
        End If
        ' Both branches end by propagating setpoints into disabled sections and refreshing section
        ' times, colours and widths from the process.
        Call korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte(fg_programm, p_recipe)
        ' Grid aktualisieren
        fg_programm.uebernehemeAbschnittszeitenVonSimualtionInGrid(p_Prozess, True)
        fg_programm.aktualisiereAbschnittsZeiten()

        fg_programm.aktualisiereAbschnittsHintergrundfarbenUndBreite()

        ' Returns the result of the looser 0.0075 check, not the loop's stopping condition.
        Return isAkzuDiffradioOK
    End Function

    ''' <summary>
    ''' Befüllt die ComboBox ( cob_ak_abschnitte) mit den Namen der Abschnitte  in denen Aufkohlen stattfindet
    ''' </summary>
    Public Shared Sub fillComboboxMitAufkohlzeitAbschnitten(ByRef cob_ak_abschnitte As ComboBox, _
                                        ByVal p_Prozess As BralaRen.ProgramManager.Diffusion.SEProzess, _
                                        ByVal p_recipe As AnwRezept)
        ' Lists the one-based positions of the process steps whose procedure step is
        ' CDiff_Carburizing, and selects the first entry if there is one.
        cob_ak_abschnitte.Items.Clear()
        Dim abschnittNr As Integer = 1
        For Each x As SEProzess.ProzessSchritt In p_Prozess.ProzessSchritte()
            If x.Verfahrensschritt_No = p_recipe.KonfigDeprecatedDontUseIt.ProcstepNoByWerteID(AnwKonfiguration.enProcessStepWerteID.CDiff_Carburizing) Then
                cob_ak_abschnitte.Items.Add(abschnittNr)
            End If
            ' The counter advances for every step, so the items are positions in the full step
            ' list. Example: carburizing at steps 2 and 4 yields the items 2 and 4.
            abschnittNr += 1
        Next
        If cob_ak_abschnitte.Items.Count > 0 Then
            cob_ak_abschnitte.SelectedIndex = 0
        End If
    End Sub


End Class
