' Builds a diffusion simulation from the recipe's segments, then either checks the segment
' durations against it or replaces them with the simulated ones. The method reads material and
' workpiece values through the configuration and turns each segment into one process step in an
' SEProzess. It runs SEDiffusion over those steps, then walks the resulting steps in order,
' pairing the n-th step with the n-th recipe segment. Depending on the caller's choice, it either
' overwrites time-controlled segment durations with simulated ones and reports deviations beyond a
' tolerance, or leaves them as they are and throws once any mismatch has been reported. Findings
' flow back through a ByRef flag and an optional comparison collector, while a second method
' leaves recipe validity to the configuration.
Imports Se.Monitor
Imports BralaRen.ProgramManager.Diffusion
Imports BralaRen.ProgramManager.ProgramManagerCommon

Partial Public Class AnwRezept

    ''' <summary>
    ''' Works on the _rezept and _konfig of this instance. p_uebernehme_berechnete_Abschnittszeiten
    ''' chooses adopt mode, which writes simulated durations into the recipe, or check mode, which
    ''' throws on a mismatch. The ByRef flag is only ever set to False here and never back to True,
    ''' so a fresh check needs True passed in; passing False skips every tolerance comparison in
    ''' adopt mode. p_segment_vergleichswerte, when given, receives one entry per deviating segment
    ''' with simulated and recipe seconds.
    ''' </summary>
    Public Sub aktualisiereDiffusionsabschnitteOhneZuOptimieren(ByVal p_uebernehme_berechnete_Abschnittszeiten As Boolean, _
                                                        ByVal p_erlaubte_Abweichung_in_Prozent As Double, _
                                                        ByVal p_erlaubte_Abweichung_in_Minuten As UInt32, _
                                                        Optional ByRef p_PvAT_Abschnittszeiten_sind_gleichgeblieben As Boolean = True, _
                                                        Optional ByVal p_segment_vergleichswerte As HlpRecipeSegmentComparison = Nothing)

        ' When both tolerances are positive, only the percent rule is kept; the minute rule is
        ' dropped in the registry setting and for this call, so the two are never combined.
        If p_erlaubte_Abweichung_in_Minuten > 0 And p_erlaubte_Abweichung_in_Prozent > 0 Then
            'Kumulation kann beim benutzer zu unvernünftigen Einstellungen führen
            AnwECSRegistry.AllowedPercentFromCaseDepthDifferenceBetweenPCandDeviceInMinutes = 0
            ' The parameter is ByVal, so this zero affects only the current call; the registry
            ' write above is what carries it beyond the call.
            p_erlaubte_Abweichung_in_Minuten = 0
        End If

        ' All simulation objects are created fresh on each call and nothing is kept between calls,
        ' so every call rebuilds the whole process from the current recipe.
        Dim diffSim As New SEDiffusion(True)
        Dim prozess As New SEProzess

        Dim werkstoff As New SEWerkstoff
        Dim werkstueck As New SEWerkstueck

        ' With no segments, nothing is simulated, no duration changes and the ByRef flag keeps
        ' whatever value the caller passed.
        If _rezept.Segmente.Count > 0 Then
            ' The eleven alloy fractions are passed by position, so their order here must match
            ' the parameter order of SEWerkstoff.init.
            werkstoff.init(_rezept.getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C, _konfig), _
                           _rezept.getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn, _konfig), _
                           _rezept.getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si, _konfig), _
                           _rezept.getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr, _konfig), _
                           _rezept.getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni, _konfig), _
                           _rezept.getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo, _konfig), _
                           _rezept.getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V, _konfig), _
                           _rezept.getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al, _konfig), _
                           _rezept.getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu, _konfig), _
                           _rezept.getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P, _konfig), _
                           _rezept.getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S, _konfig))

            ' The workpiece values are also passed by position: quench intensity, grain size,
            ' representative diameter, case depth and limit hardness.
            werkstueck.init(_rezept.getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(AnwKonfiguration.enAufkohlenKonfigMapping.Abschreckintensitaet, _konfig), _
                            _rezept.getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(AnwKonfiguration.enAufkohlenKonfigMapping.Korngroesse, _konfig), _
                            _rezept.getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(AnwKonfiguration.enAufkohlenKonfigMapping.Repraesentativer_Werkstoffdurchmesser, _konfig), _
                            _rezept.getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(AnwKonfiguration.enAufkohlenKonfigMapping.Aufkohlungstiefe, _konfig), _
                            _rezept.getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(AnwKonfiguration.enAufkohlenKonfigMapping.Grenzhaerte, _konfig))

            ' Must run after both init calls, because the workpiece calculation takes the
            ' initialised material; the limit carbon it yields is logged below.
            werkstueck.RechneAlles(werkstoff)

            Dim segmente_waren_unveraendert As Boolean = False

            'bool besonders für NDAS None with Avg
            Dim parameter_alt_berechnet As Boolean

            Debug.WriteLine("C-Gehalt für Grenzh: " & werkstueck.GrenzKohlenstoff)

            ' One process step is added per segment, in segment order; the comparison loop further
            ' down relies on this order to pair steps with segments by position.
            For segno As Integer = 0 To _rezept.Segmente.Count - 1
                ' True if any of the three tracks (percent-At input, hardness profile or
                ' carburizing portion) is switched on for the segment; the value is passed to
                ' addProzessSchritt and printed if that call fails.
                parameter_alt_berechnet = _rezept.Segmente.Item(segno).Steuerspur(_konfig.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe)) Or _
                                          _rezept.Segmente.Item(segno).Steuerspur(_konfig.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf)) Or _
                                          _rezept.Segmente.Item(segno).Steuerspur(_konfig.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil))

                ' The tracks for segment time input and automatic diffusion are passed on to
                ' decide how the step ends in the simulation.
                Dim segcalczeitact As Boolean = _rezept.Segmente.Item(segno).Steuerspur(_konfig.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Abschnittszeit_Eingabe))
                Dim autodiffact As Boolean = _rezept.Segmente.Item(segno).Steuerspur(_konfig.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Auto_Diff))

                'wenn man eine ZoneTempererung besitzt, so ist das Zeitglied entbehrlich und es wird als Abschnittszeit das voreingestellte Sollwertintervall verwendet.
                'analog hierzu: wenn segcalczeitact auf False steht, so ist damit noch lange nicht gesagt, dass die Zeit bereits als Ziel erreicht gilt.
                If (segcalczeitact = False And autodiffact = False And _konfig.Proctep(_rezept.Segmente.Item(segno).VerfahrensschrittNo).WerteID = AnwKonfiguration.enProcessStepWerteID.None) Then
                    ' A segment with neither time input nor auto diffusion, whose process step
                    ' WerteID is None, is treated as time-controlled so that its preset duration
                    ' is used. Example: both tracks False and WerteID None gives segcalczeitact
                    ' True; with any other WerteID the flag stays False.
                    segcalczeitact = True
                End If

                ' The duration is passed in minutes, so 5400 recipe seconds become 90. The last
                ' argument tells the process whether the segment's process step has WerteID None.
                Dim ergebnis_ProzessAnlegen As SEProzess.en_addProzessSchritt = prozess.addProzessSchritt(_rezept.Segmente.Item(segno).AbschnittszeitSekunden / 60, _
                                                                                                          _rezept.Segmente.Item(segno).Sollwert(_konfig.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur)), _
                                                                                                          _rezept.Segmente.Item(segno).Sollwert(_konfig.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At)), _
                                                                                                          _rezept.Segmente.Item(segno).Sollwert(_konfig.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Russgrenze)), _
                                                                                                          _rezept.Segmente.Item(segno).Sollwert(_konfig.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_C_Pegel)), _
                                                                                                          _rezept.Segmente.Item(segno).Sollwert(_konfig.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Rand_C)), _
                                                                                                          _rezept.Segmente.Item(segno).Sollwert(_konfig.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_CO)), _
                                                                                                          _rezept.Segmente.Item(segno).Sollwert(_konfig.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_H2)), _
                                                                                                          _rezept.Segmente.Item(segno).Steuerspur(_konfig.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell)), _
                                                                                                          _rezept.Segmente.Item(segno).Steuerspur(_konfig.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Rand_C)), _
                                                                                                          _rezept.Segmente.Item(segno).Steuerspur(_konfig.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Russgrenze)), _
                                                                                                          autodiffact, segcalczeitact, parameter_alt_berechnet, _
                                                                                                          _konfig.Proctep(_rezept.Segmente.Item(segno).VerfahrensschrittNo).WerteID = AnwKonfiguration.enProcessStepWerteID.None)

                ' Any result other than Ok aborts the whole update with an exception whose message
                ' is the result name; at that point the recipe has not been changed yet.
                If ergebnis_ProzessAnlegen <> SEProzess.en_addProzessSchritt.Ok Then
                    Debug.WriteLine("seg: " & segno & ", result: " & ergebnis_ProzessAnlegen.ToString & ", PvAT: " & parameter_alt_berechnet)
                    Throw New Exception(ergebnis_ProzessAnlegen.ToString)
                End If
            Next

            ' Combines material, workpiece and process with the alloy factor, the carbide limit
            ' and the high range of the C-level setpoint configuration. It must follow the segment
            ' loop, because the process is complete only after it.
            diffSim.initDiffBerechnung(werkstoff, werkstueck, prozess, _
                                       _rezept.getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(AnwKonfiguration.enAufkohlenKonfigMapping.Legierungsfaktor, _konfig), _
                                       _rezept.getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(AnwKonfiguration.enAufkohlenKonfigMapping.Carbidgrenze, _konfig), _
                                       _konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_C_Pegel).HighRange)

            ' Runs the simulation; the returned total duration is only logged, and the loop below
            ' reads the per-step durations from the same process object.
            Debug.WriteLine("Gesamtdauer.AnwRezept: " & diffSim.berechneGesamteSimulation())

            ' Position counter that pairs each process step with the recipe segment of the same
            ' index; it advances for every step, including steps skipped below.
            Dim segNoAct As Integer = 0
            For Each prozessSchritt As SEProzess.ProzessSchritt In prozess.ProzessSchritte

                ' Only steps that end by their own section time are compared or adopted; every
                ' other end type leaves its segment untouched.
                If prozessSchritt.Ende_Typ = SEProzess.ProzessSchritt.EndeSteuerung.ZeitIstMitEigenemAbschnittszeitglied Then
                    'Die folgenden Zeiten können nur zustande kommen, indem eine Segmentzeit bei der Eingabe eingegeben wurde
                    'falls ein prozess nicht mit einer steuerzeit sondern mit einem autodiff zustadn kam, so wurde die autodiff berechnet.

                    Dim wurde_segzeit_eingelesen As Boolean
                    ' Unlike parameter_alt_berechnet, this test uses the time-input track in place
                    ' of the carburizing-portion track; a step with none of these three tracks set
                    ' is skipped.
                    wurde_segzeit_eingelesen = _rezept.Segmente.Item(segNoAct).Steuerspur(_konfig.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe)) Or _
                                               _rezept.Segmente.Item(segNoAct).Steuerspur(_konfig.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf)) Or _
                                               _rezept.Segmente.Item(segNoAct).Steuerspur(_konfig.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Abschnittszeit_Eingabe))

                    If wurde_segzeit_eingelesen Then
                        ' In adopt mode the recipe is compared against the tolerance only while
                        ' the ByRef flag is still True, then the recipe duration is overwritten
                        ' with the simulated one.
                        If p_uebernehme_berechnete_Abschnittszeiten Then
                            'hier wird die Berechnung aller Abschnittszeiten vorgenommen, auch bei denjenigen, die bereits Rev-Level 10 erreicht haben.
                            ' Die Vorteile einer Veränderungs-Warnung: der User bleibt damit darüber informiert, dass Änderungen vorliegen.
                            If p_PvAT_Abschnittszeiten_sind_gleichgeblieben Then
                                ' The minute tolerance band includes both ends. Example: a
                                ' simulated 60 min with tolerance 5 gives 55 to 65; a recipe of
                                ' 3900 s (65 min) passes, 3960 s (66 min) fails. A pass does
                                ' nothing here.
                                If p_erlaubte_Abweichung_in_Minuten > 0 Then
                                    'NDAS With AVG
                                    If _rezept.Segmente.Item(segNoAct).AbschnittszeitSekunden / 60 <= (prozessSchritt.DauerInMinuten + p_erlaubte_Abweichung_in_Minuten) _
                                    And _rezept.Segmente.Item(segNoAct).AbschnittszeitSekunden / 60 >= (prozessSchritt.DauerInMinuten - p_erlaubte_Abweichung_in_Minuten) Then
                                    Else
                                        ' Outside the band, a warning names the segment and gives
                                        ' both the recipe minutes and the simulated minutes.
                                        Msg(Type.Warning, "Diffusion-Calculation-Tollerance", _
                                            ID.ToString, "ProgNo: " & ProgrammNr, _
                                            ProgrammBezeichnung, "Segment: " & segNoAct, _
                                            "Unacceptable Difference!", "Recipe(min): " & _rezept.Segmente.Item(segNoAct).AbschnittszeitSekunden / 60, "Sim(min): " & prozessSchritt.DauerInMinuten)
                                        ' Once this is False, the enclosing check is skipped for
                                        ' all later segments, so adopt mode reports and records at
                                        ' most one deviation per call; every matching segment is
                                        ' still overwritten.
                                        p_PvAT_Abschnittszeiten_sind_gleichgeblieben = False

                                        'Ist da ein Segment? Die Werte aus der Simulation muss man zwar auch nach erneuter Berechnung noch erhalten,
                                        ' aber kann man das nicht anders lösen, als so den einen Wert innerhalb der Methode hier abzugreifen?

                                        'SChritt-Nr merken und später an Sim weiterleiten
                                        'diesen Wert ueber das segment an die simulation weiterreichen und aus dem segment an Diagramm/Sim anzeigen
                                        'die einzelnen segmente optimieren können, ob abschnitte verlängert oder verkürzt wurden, kann hier noch nicht identifiziert werden.
                                        'erst speichern, danach übernehmen, siehe weiter unten in dieser Methode

                                        If Not p_segment_vergleichswerte Is Nothing Then
                                            ' Stores the simulated time converted to seconds next
                                            ' to the recipe seconds, before the recipe value is
                                            ' overwritten below.
                                            p_segment_vergleichswerte.addSegment(segNoAct, prozessSchritt.DauerInMinuten * 60, _rezept.Segmente.Item(segNoAct).AbschnittszeitSekunden)
                                        End If

                                    End If
                                ElseIf p_erlaubte_Abweichung_in_Prozent > 0 Then
                                    ' The percent band is taken around the simulated time and
                                    ' includes both ends. Example: a simulated 60 min at 10 %
                                    ' gives 54 to 66 min, so 3600 s passes and 4200 s (70 min)
                                    ' fails. Above 100 % the lower bound is negative, so only the
                                    ' upper bound applies.
                                    If _rezept.Segmente.Item(segNoAct).AbschnittszeitSekunden / 60 <= (prozessSchritt.DauerInMinuten * (1 + (p_erlaubte_Abweichung_in_Prozent / 100))) _
                                    And _rezept.Segmente.Item(segNoAct).AbschnittszeitSekunden / 60 >= (prozessSchritt.DauerInMinuten * (1 - (p_erlaubte_Abweichung_in_Prozent / 100))) Then
                                        ' Even within tolerance, an info message with the allowed
                                        ' bounds is issued for each such segment.
                                        Msg(Type.Info, "Diffusion-Calculation-Tollerance", _
                                            ID.ToString, "ProgNo: " & ProgrammNr, _
                                            ProgrammBezeichnung, _
                                            "Recipe(min): " & _rezept.Segmente.Item(segNoAct).AbschnittszeitSekunden / 60, "Max-Allowed: " & (prozessSchritt.DauerInMinuten * (1 + (p_erlaubte_Abweichung_in_Prozent / 100))), _
                                            "Min-Allowed: " & (prozessSchritt.DauerInMinuten * (1 - (p_erlaubte_Abweichung_in_Prozent / 100))))
                                    Else
                                        ' Outside the percent band, the warning carries both
                                        ' bounds; then the flag and the collector are updated as
                                        ' in the minute case.
                                        Msg(Type.Warning, "Diffusion-Calculation-Tollerance", _
                                            ID.ToString, "ProgNo: " & ProgrammNr, _
                                            ProgrammBezeichnung, "Segment: " & segNoAct, _
                                            "Unacceptable Difference!", "Recipe(min): " & _rezept.Segmente.Item(segNoAct).AbschnittszeitSekunden / 60, "Max-Allowed: " & (prozessSchritt.DauerInMinuten * (1 + (p_erlaubte_Abweichung_in_Prozent / 100))), _
                                            "Min-Allowed: " & (prozessSchritt.DauerInMinuten * (1 - (p_erlaubte_Abweichung_in_Prozent / 100))))
                                        p_PvAT_Abschnittszeiten_sind_gleichgeblieben = False

                                        If Not p_segment_vergleichswerte Is Nothing Then
                                            p_segment_vergleichswerte.addSegment(segNoAct, prozessSchritt.DauerInMinuten * 60, _rezept.Segmente.Item(segNoAct).AbschnittszeitSekunden)
                                        End If
                                    End If
                                Else
                                    'NDAS None With Zero Allowance
                                    'return to classic method and reset the compare value the way it's been used before!
                                    'if values are different
                                    If _rezept.Segmente.Item(segNoAct).AbschnittszeitSekunden / 60 <> prozessSchritt.DauerInMinuten Then
                                        ' With no tolerance, recipe minutes must equal simulated
                                        ' minutes exactly; any difference, however small, counts
                                        ' as a deviation.
                                        Msg(Type.Warning, "Diffusion-Calculation-Tollerance", _
                                            ID.ToString, "ProgNo: " & ProgrammNr, _
                                            ProgrammBezeichnung, "Segment: " & segNoAct, _
                                            "Unacceptable Difference!", "Recipe(min): " & _rezept.Segmente.Item(segNoAct).AbschnittszeitSekunden / 60, "Sim(min): " & prozessSchritt.DauerInMinuten)
                                        p_PvAT_Abschnittszeiten_sind_gleichgeblieben = False

                                        'Ist da ein Segment? Die Werte aus der Simulation muss man zwar auch nach erneuter Berechnung noch erhalten,
                                        ' aber kann man das nicht anders lösen, als so den einen Wert innerhalb der Methode hier abzugreifen?

                                        'SChritt-Nr merken und später an Sim weiterleiten
                                        'diesen Wert ueber das segment an die simulation weiterreichen und aus dem segment an Diagramm/Sim anzeigen
                                        'die einzelnen segmente optimieren können, ob abschnitte verlängert oder verkürzt wurden, kann hier noch nicht identifiziert werden.
                                        'erst speichern, danach übernehmen, siehe weiter unten in dieser Methode

                                        If Not p_segment_vergleichswerte Is Nothing Then
                                            p_segment_vergleichswerte.addSegment(segNoAct, prozessSchritt.DauerInMinuten * 60, _rezept.Segmente.Item(segNoAct).AbschnittszeitSekunden)
                                        End If
                                    End If
                                End If
                            End If

                            Debug.WriteLine("seg: " & segNoAct & ", Rez: " & (_rezept.Segmente.Item(segNoAct).AbschnittszeitSekunden / 60) & ", Sim: " & prozessSchritt.DauerInMinuten)
                            ' Runs for every time-controlled segment in adopt mode, whether or not
                            ' a comparison took place or it deviated; simulated minutes are stored
                            ' back as seconds, e.g. 62.5 min becomes 3750.
                            _rezept.Segmente.Item(segNoAct).AbschnittszeitSekunden = prozessSchritt.DauerInMinuten * 60
                        Else
                            Debug.WriteLine("seg: " & segNoAct & ", Rez: " & (_rezept.Segmente.Item(segNoAct).AbschnittszeitSekunden / 60) & ", Sim: " & prozessSchritt.DauerInMinuten)
                            ' Check mode compares exactly, without tolerance, and never writes the
                            ' recipe in this branch.
                            If _rezept.Segmente.Item(segNoAct).AbschnittszeitSekunden / 60 <> prozessSchritt.DauerInMinuten Then
                                'OAH-Check: compatiblilty!
                                p_PvAT_Abschnittszeiten_sind_gleichgeblieben = False
                                If Not p_segment_vergleichswerte Is Nothing Then
                                    p_segment_vergleichswerte.addSegment(segNoAct, prozessSchritt.DauerInMinuten * 60, _rezept.Segmente.Item(segNoAct).AbschnittszeitSekunden)
                                End If
                                ' Here a warning is issued for every mismatching segment, because
                                ' the ByRef flag does not gate this comparison as it does in adopt
                                ' mode.
                                Msg(Type.Warning, ID.ToString, _
                                    ProgrammNr, _
                                    ProgrammBezeichnung, "Segment: " & segNoAct, _
                                    "Unacceptable Difference!", "Recipe(min): " & _rezept.Segmente.Item(segNoAct).AbschnittszeitSekunden / 60, "Sim(min): " & prozessSchritt.DauerInMinuten)
                                ' Marks that at least one mismatch was found; the exception is
                                ' raised only after the loop, so all warnings and comparison
                                ' entries are produced first.
                                segmente_waren_unveraendert = True
                                'SChritt-Nr merken und später an Sim weiterleiten
                                'diesen Wert ueber das segment an die simulation weiterreichen und aus dem segment an Diagramm/Sim anzeigen
                                'die einzelnen segmente optimieren können, ob abschnitte verlängert oder verkürzt wurden, kann hier noch nicht identifiziert werden.
                            Else
                            End If

                        End If
                    End If
                End If

                segNoAct += 1
            Next

            ' In check mode any mismatch ends the call with this exception after the ByRef flag
            ' and the collector have been updated, so a caller catching it can still read both.
            If segmente_waren_unveraendert Then
                Throw New Exception("Wrong recipe convertion to sim!?")
            End If

        Else
            ' Nothing is simulated for an empty recipe and no Msg is sent; only this debug line
            ' records the case.
            Debug.WriteLine("**** berechneDiffusionsabschnitteOhneZuOptimieren -> Keine Segmente!")
        End If

    End Sub

    ''' <summary>
    ''' Validity is decided entirely by the configuration object, checked against this instance's
    ''' recipe.
    ''' </summary>
    Public Function istGueltigBezueglichDerKonfig() As Boolean
        Return _konfig.istRezeptGueltigBezueglichDerKonfig(_rezept)
    End Function

End Class
