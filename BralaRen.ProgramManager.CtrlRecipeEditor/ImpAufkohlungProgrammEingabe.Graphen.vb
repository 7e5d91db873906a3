' Draws two TeeChart charts from the program grid: one for setpoints and one for on/off control
' tracks. Both update methods walk the grid columns from FixedColumns onward, where each column is
' one program segment. They read the segment duration in seconds from row 0 and add it to a
' running end time. They then add points to the series for each value row and mark the segment
' boundary through a HlpChartAbschnitte helper bound to series 0. When a later segment has a
' duration of zero that may not be edited, its length comes from stepping the SEDiffusion
' simulation one minute at a time. initSteuerspurGraph builds the series and combo items that
' aktualisiereSteuerspurGraph then addresses by index, so it has to run first whenever the set of
' visible tracks changes.
Option Explicit On 

Imports BralaRen.Datamanager
Imports BralaRen.Datamanager.QDKapselung.MapFile
Imports Steema.TeeChart
Imports Steema.TeeChart.Drawing
Imports Steema.TeeChart.Styles
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.Diffusion

Partial Public Class ImpAufkohlungProgrammEingabe
    Implements IfProgrammEingabe

    ''' <summary>
    ''' Scales the left axis to the focused setpoint and clears every series. It runs the diffusion
    ''' simulation once to fill per-minute temperature, C-level and surface-C arrays, then walks the
    ''' grid columns and adds points for each setpoint row. Finally it plots the simulated curves
    ''' minute by minute. Every value is rescaled into the focused setpoint's range, so curves with
    ''' different units share the one left axis.
    ''' </summary>
    Public Sub aktualisiereSollwertGraph(ByRef fg As ProgrammFlexGrid, ByRef ch_graph As Steema.TeeChart.Chart, ByRef p_recipe As AnwRezept, ByVal ref_sollwert_no As Int16, ByRef p_DiffSim As SEDiffusion, ByRef p_Werkstueck As SEWerkstueck, ByRef p_Prozess As SEProzess, ByRef p_Werkstoff As SEWerkstoff, ByVal ecs_sprachkuerzel As String, ByRef loops As List(Of AnwRezept.ICRezept.ICLoop), ByVal fg_werkstoff As FGWerkstoffFlexGrid, ByVal cb_legierungsfaktor_auto As Boolean, ByVal cb_carbidgrenze_auto As Boolean) Implements IfProgrammEingabe.aktualisiereSollwertGraph
        Dim t_start_seg As Long = 0 'Start eines Abschnitte in Sekunden seit Beginn (linke Kante eines Rechtecks)
        ' Running end time in seconds of the segment being processed, i.e. the sum of all
        ' durations so far: durations 3600 and 1800 give 3600, then 5400.
        Dim t_segment As Long = 0
        ' Indexed by simulation minute and filled by the first simulation run, then plotted near
        ' the end of the method.
        Dim c_pegel_sim() As Double
        Dim rand_c_sim() As Double
        Dim temperatur_sim() As Double
        Dim no_temp As Int32
        Dim no_cpegel As Int32
        Dim no_randc As Int32
        Dim t_sim As Integer
        Dim minuten_cnt As Integer
        Dim SegmentNo As Int32 = 0
        Dim steuerspur_no As Int16
        Dim wert As Double
        Dim rand_t As Double
        ' Span of the focused setpoint, used as the scale factor when mapping any other value onto
        ' the left axis.
        Dim i_ch_sollwert_range As Double

        t_start_seg = 0 : t_segment = 0
        minuten_cnt = 0

        With ch_graph
            .Axes.Left.Minimum = p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).LowRange
            .Axes.Left.Maximum = p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).HighRange
            ' Gives ten grid steps over the range, e.g. 800..1000 gives 20. Abs keeps the
            ' increment positive if HighRange is below LowRange.
            .Axes.Left.Increment = Math.Abs((p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).HighRange - p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).LowRange) / 10)
            .Axes.Left.Labels.Items.Clear()
        End With
        '###############################################################################################
        'Abschnitte finden, ernsthaft
        If m_sollwertchart_abschnitte Is Nothing Then
            'erstmalig und sicher aber nicht rentabel
            With ch_graph
                ' Created only on the first call and bound to series 0 of this chart, then reused
                ' on later calls.
                m_sollwertchart_abschnitte = New HlpChartAbschnitte(.Chart, .Series.Item(0))
            End With
        End If
        ' Drops the segment marks from the previous redraw before new ones are added per column
        ' below.
        m_sollwertchart_abschnitte.resetAlleAbschnitte(ch_graph.Series.Item(0))
        '###############################################################################################
        Dim fokus_serie As Int32 = 0
        ' Series index: series 0 holds the segment line, followed by one series per setpoint with
        ' InGraphAnzeigen, in configuration order.
        Dim ih As Int32 = 0

        'die eigentliche Rezeptinformation in Reihe 0
        ch_graph.Series.Item(ih).Clear()
        ih += 1

        'Die anderen Checkenabled´s sind Sollwert-Verläufe
        For Each ref_ds As AnwKonfiguration.ICSollwertKonfig In p_recipe.KonfigDeprecatedDontUseIt.Sollwerte
            If ref_ds.InGraphAnzeigen = True Then
                ' welche ist zu markieren oder anzupassen? 
                If ref_ds.No = ref_sollwert_no Then
                    fokus_serie = ih
                    ' The focused setpoint is drawn at width 4 and all others at width 2.
                    CType(ch_graph.Series.Item(ih), FastLine).LinePen.Width = 4
                Else
                    CType(ch_graph.Series.Item(ih), FastLine).LinePen.Width = 2
                End If
                ch_graph.Series.Item(ih).Clear()
                ih += 1
            End If
        Next
        '###############################################################################################
        ReDim temperatur_sim(CtrlRecipeEditor.MaxSimMinuten)
        ReDim c_pegel_sim(CtrlRecipeEditor.MaxSimMinuten)
        ReDim rand_c_sim(CtrlRecipeEditor.MaxSimMinuten)

        ' With no process steps the simulation is skipped and the three arrays stay all zeros.
        If p_Prozess.ProzessSchritteAnzahl > 0 Then
            ' Starts a fresh simulation from material, workpiece and process. The alloy factor and
            ' carbide limit come from HlpRezeptEditor using the auto checkbox flags, and the
            ' C-level setpoint's HighRange is passed as well.
            p_DiffSim.initDiffBerechnung(p_Werkstoff, p_Werkstueck, p_Prozess, HlpRezeptEditor.getLegierungsfaktor(fg_werkstoff, p_Werkstoff, cb_legierungsfaktor_auto, p_recipe), HlpRezeptEditor.getCarbidgrenze(fg_werkstoff, p_Werkstoff, cb_carbidgrenze_auto, p_recipe), p_recipe.KonfigDeprecatedDontUseIt.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_C_Pegel).HighRange)
            ' Stores each minute's values at the simulation's own minute index. It stops when the
            ' status reaches simuliert or after MaxSimMinuten steps, which bounds the run time.
            Do
                minuten_cnt += 1
                p_DiffSim.berechneEineMinute(False)
                temperatur_sim(p_DiffSim.AktuelleSimulationsMinute) = p_DiffSim.AktuellerTemperaturWert
                c_pegel_sim(p_DiffSim.AktuelleSimulationsMinute) = p_DiffSim.AktuellerCPegelWert
                rand_c_sim(p_DiffSim.AktuelleSimulationsMinute) = p_DiffSim.AktuellerRandCWert

            Loop Until minuten_cnt >= CtrlRecipeEditor.MaxSimMinuten Or p_DiffSim.SimulationsStatus = SEDiffusion.enSimulationsStatus.simuliert
        End If
        '###############################################################################################
        i_ch_sollwert_range = Math.Abs(p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).HighRange - p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).LowRange)
        '###############################################################################################
        For Each fg_col As C1.Win.C1FlexGrid.Column In fg.Cols
            ' Columns before FixedColumns are header columns; every later column is one program
            ' segment.
            If fg_col.Index >= FixedColumns Then
                For Each fg_row As C1.Win.C1FlexGrid.Row In fg.Rows
                    ' Row 0 holds the HlpProgrammabschnitt whose AbschnittszeitSekunden is the
                    ' segment duration.
                    If fg_row.Index = 0 Then
                        t_start_seg = CType(CType(fg.Cols.Item(fg_col.Index).Item(fg_row.Index), HlpProgrammabschnitt).AbschnittszeitSekunden, Decimal)
                        ' Applies to a segment after the first whose duration is zero and may not
                        ' be changed. The simulation is restarted and stepped until it leaves
                        ' segment SegmentNo, adding 60 s for each minute spent inside it. A
                        ' segment lasting 47 simulated minutes thus gets t_start_seg = 2820.
                        If t_start_seg = 0 And Not fg_col.Index = FixedColumns And CType(fg.Cols.Item(fg_col.Index).Item(fg_row.Index), HlpProgrammabschnitt).AbschnittszeitDarfGeaendertWerden = False Then
                            p_DiffSim.initDiffBerechnung(p_Werkstoff, p_Werkstueck, p_Prozess, HlpRezeptEditor.getLegierungsfaktor(fg_werkstoff, p_Werkstoff, cb_legierungsfaktor_auto, p_recipe), HlpRezeptEditor.getCarbidgrenze(fg_werkstoff, p_Werkstoff, cb_carbidgrenze_auto, p_recipe), p_recipe.KonfigDeprecatedDontUseIt.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_C_Pegel).HighRange)
                            ' Reset so the MaxSimMinuten cap applies to this rerun alone.
                            minuten_cnt = 0
                            Do
                                minuten_cnt += 1
                                p_DiffSim.berechneEineMinute(False)
                                If p_DiffSim.AktuellerSegmentIndex = SegmentNo Then t_start_seg += 60
                            Loop Until p_DiffSim.AktuellerSegmentIndex > SegmentNo Or minuten_cnt >= CtrlRecipeEditor.MaxSimMinuten Or p_DiffSim.SimulationsStatus = SEDiffusion.enSimulationsStatus.simuliert

                        End If
                        ' After this, t_segment is the segment's end and t_start_seg still holds
                        ' its duration, so t_segment - t_start_seg is its start.
                        t_segment += t_start_seg
                    End If
                    ' Value rows follow the fixed rows, one per configured setpoint minus
                    ' m_anzahl_sollwerte_ignorieren.
                    If fg_row.Index >= c_fixed_rows_offest + 1 And fg_row.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl() - m_anzahl_sollwerte_ignorieren Then
                        steuerspur_no = getSollwertNoFromRowIndex(fg_row.Index, fg)
                        wert = CType(fg.Cols.Item(fg_col.Index).Item(fg_row.Index), Double)
                        ' Normalises the value to a fraction of its own setpoint's range, and the
                        ' next step maps it into the focused range. For example, 0.9 in 0..1.2
                        ' gives 0.75, which becomes 950 on an 800..1000 axis.
                        rand_t = (wert - p_recipe.KonfigDeprecatedDontUseIt(steuerspur_no).LowRange) / _
                            (p_recipe.KonfigDeprecatedDontUseIt(steuerspur_no).HighRange - p_recipe.KonfigDeprecatedDontUseIt(steuerspur_no).LowRange)

                        wert = i_ch_sollwert_range * rand_t + p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).LowRange
                        ' Setpoints for which this check is true are not plotted here; the Else
                        ' branch is empty.
                        If Not p_recipe.KonfigDeprecatedDontUseIt.istSollwertNoSollwertDerImAKEditorSichtbarSeinSoll(steuerspur_no) Then
                            ' A ramp adds one point at the segment end, so the line runs straight
                            ' from the previous segment's end value.
                            If p_recipe.KonfigDeprecatedDontUseIt(steuerspur_no).Funktion = AnwKonfiguration.ICSollwertKonfig.enSollwertFunktion.Rampe Then
                                ' A zero-width range would make rand_t a division by zero, so the
                                ' raw HighRange is plotted instead.
                                If p_recipe.KonfigDeprecatedDontUseIt(steuerspur_no).HighRange - p_recipe.KonfigDeprecatedDontUseIt(steuerspur_no).LowRange = 0 Then
                                    ' The series is addressed by the setpoint number, so setpoint
                                    ' numbers must line up with the series order built at the top
                                    ' of the method.
                                    ch_graph.Series.Item(steuerspur_no).Add(t_segment, p_recipe.KonfigDeprecatedDontUseIt(steuerspur_no).HighRange)
                                Else
                                    ch_graph.Series.Item(steuerspur_no).Add(t_segment, wert)
                                End If
                            Else
                                'sprunghafter Übergang vom Vorwert (1.Spalte) auf neuen Wert
                                If p_recipe.KonfigDeprecatedDontUseIt(steuerspur_no).HighRange - p_recipe.KonfigDeprecatedDontUseIt(steuerspur_no).LowRange = 0 Then
                                    ' A step adds two points: one 0.01 s after the segment start
                                    ' and one at its end. The offset keeps the x value apart from
                                    ' the previous segment's end point, so the line jumps almost
                                    ' vertically.
                                    ch_graph.Series.Item(steuerspur_no).Add(t_segment - t_start_seg + 0.01, p_recipe.KonfigDeprecatedDontUseIt(steuerspur_no).HighRange)
                                    ch_graph.Series.Item(steuerspur_no).Add(t_segment, p_recipe.KonfigDeprecatedDontUseIt(steuerspur_no).HighRange)
                                Else
                                    ch_graph.Series.Item(steuerspur_no).Add(t_segment - t_start_seg + 0.01, wert)
                                    ch_graph.Series.Item(steuerspur_no).Add(t_segment, wert)
                                End If
                            End If
                        Else
                        End If

                        '###############################################################################################
                    End If

                Next

                '###############################################################################################
                ch_graph.Series.Item(0).Add(t_segment, p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).HighRange * 3.0)
                ' Records this segment end as a boundary in the chart helper.
                m_sollwertchart_abschnitte.nextAbschnittXValue(t_segment)
                '###############################################################################################
                SegmentNo = SegmentNo + 1
            End If
        Next
        '############################################################################################
        no_temp = p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur)
        no_cpegel = p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_C_Pegel)
        no_randc = p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Rand_C)
        ' Plots one point per simulated minute up to the program end in whole minutes, with x in
        ' seconds. Each value goes through the same range mapping as the grid values.
        For t_sim = 1 To (t_segment / 60)
            If p_recipe.KonfigDeprecatedDontUseIt(no_temp).InGraphAnzeigen = True Then
                rand_t = (temperatur_sim(t_sim) - p_recipe.KonfigDeprecatedDontUseIt(no_temp).LowRange) / _
                    (p_recipe.KonfigDeprecatedDontUseIt(no_temp).HighRange - p_recipe.KonfigDeprecatedDontUseIt(no_temp).LowRange)
                wert = i_ch_sollwert_range * rand_t + p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).LowRange
                ' With a zero-width range the LowRange is plotted unscaled, because the division
                ' above has no usable result.
                If p_recipe.KonfigDeprecatedDontUseIt(no_temp).HighRange - p_recipe.KonfigDeprecatedDontUseIt(no_temp).LowRange = 0 Then
                    ch_graph.Series.Item(no_temp).Add(t_sim * 60, p_recipe.KonfigDeprecatedDontUseIt(no_temp).LowRange)
                Else
                    ch_graph.Series.Item(no_temp).Add(t_sim * 60, wert)
                End If
            End If
            If p_recipe.KonfigDeprecatedDontUseIt(no_cpegel).InGraphAnzeigen = True Then
                rand_t = (c_pegel_sim(t_sim) - p_recipe.KonfigDeprecatedDontUseIt(no_cpegel).LowRange) / _
                    (p_recipe.KonfigDeprecatedDontUseIt(no_cpegel).HighRange - p_recipe.KonfigDeprecatedDontUseIt(no_cpegel).LowRange)
                wert = i_ch_sollwert_range * rand_t + p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).LowRange
                If p_recipe.KonfigDeprecatedDontUseIt(no_cpegel).HighRange - p_recipe.KonfigDeprecatedDontUseIt(no_cpegel).LowRange = 0 Then
                    ch_graph.Series.Item(no_cpegel).Add(t_sim * 60, p_recipe.KonfigDeprecatedDontUseIt(no_cpegel).LowRange)
                Else
                    ch_graph.Series.Item(no_cpegel).Add(t_sim * 60, wert)
                End If
            End If

            If p_recipe.KonfigDeprecatedDontUseIt(no_randc).InGraphAnzeigen = True Then
                rand_t = (rand_c_sim(t_sim) - p_recipe.KonfigDeprecatedDontUseIt(no_randc).LowRange) / _
                    (p_recipe.KonfigDeprecatedDontUseIt(no_randc).HighRange - p_recipe.KonfigDeprecatedDontUseIt(no_randc).LowRange)
                wert = i_ch_sollwert_range * rand_t + p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).LowRange
                If p_recipe.KonfigDeprecatedDontUseIt(no_randc).HighRange - p_recipe.KonfigDeprecatedDontUseIt(no_randc).LowRange = 0 Then
                    ch_graph.Series.Item(no_randc).Add(t_sim * 60, p_recipe.KonfigDeprecatedDontUseIt(no_randc).LowRange)
                Else
                    ch_graph.Series.Item(no_randc).Add(t_sim * 60, wert)
                End If
            End If
        Next
        '###############################################################################################
        With ch_graph
            ' Shared language access, used to translate the axis title.
            Dim ers As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

            ' The title is the translated setpoint name, with a space and the Dimension appended
            ' when Dimension is not empty.
            If p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).Dimension = "" Then
                .Axes.Left.Title.Text = p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).getTransaltionName(ers, ecs_sprachkuerzel)
            Else
                .Axes.Left.Title.Text = p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).getTransaltionName(ers, ecs_sprachkuerzel) + " " + p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).Dimension
            End If
        End With
        '###############################################################################################

    End Sub

    ''' <summary>
    ''' Rebuilds the control-track chart from nothing. Series 0 is a black line hidden from the
    ''' legend, followed by one FastLine per control track with InGraphAnzeigen. The combo box is
    ''' refilled with the same tracks, and the earlier selection is restored where possible.
    ''' </summary>
    Public Sub initSteuerspurGraph(ByRef fg As ProgrammFlexGrid, ByRef ch_graph As Steema.TeeChart.Chart, ByRef p_recipe As AnwRezept, ByRef cob_steuerspuren As DevComponents.DotNetBar.Controls.ComboBoxEx, ByVal ecs_sprachkuerzel As String) Implements IfProgrammEingabe.initSteuerspurGraph
        Dim ih As Int32
        ' Counts hidden tracks so the left axis only reserves lanes for visible ones.
        Dim ec As Int32

        ch_graph.Axes.Left.Labels.Items.Clear()
        ch_graph.Series.Clear()

        Dim ers As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
        ih = 0
        'die eigentliche Rezeptinformation in Reihe 0
        ch_graph.Series.Add(New FastLine)
        ch_graph.Series(0).ShowInLegend = False
        ch_graph.Series(0).Color = System.Drawing.Color.Black
        ih += 1
        '#########################################################
        ec = 0
        ' Remembers the selected track number (HlpIntInfo.Index) before Items.Clear discards the
        ' old items.
        Dim selected_item_index As Int32 = -1

        If cob_steuerspuren.SelectedItem IsNot Nothing Then
            If TypeOf cob_steuerspuren.SelectedItem Is HlpIntInfo Then
                selected_item_index = CType(cob_steuerspuren.SelectedItem, HlpIntInfo).Index
            End If
        End If

        cob_steuerspuren.Items.Clear()
        For Each ref_ds As AnwKonfiguration.ICSteuerspurKonfig In p_recipe.KonfigDeprecatedDontUseIt.Steuerspuren
            If ref_ds.InGraphAnzeigen = True Then
                cob_steuerspuren.Items.Add(New HlpIntInfo(ref_ds.No, ref_ds.getTransaltionName(ers, ecs_sprachkuerzel), False))
                ch_graph.Series.Add(New FastLine)
                ch_graph.Series(ih).Title = ref_ds.getTransaltionName(ers, ecs_sprachkuerzel)
                ' Colour is chosen by series index, so the order of visible tracks decides each
                ' track's colour.
                ch_graph.Series(ih).Color = ProgrammFlexGrid.SeriesColor(CShort(ih))
                ch_graph.Series(ih).VertAxis = VerticalAxis.Left
                ch_graph.Series(ih).HorizAxis = HorizontalAxis.Bottom
                CType(ch_graph.Series.Item(ih), FastLine).LinePen.Width = 2
                ih += 1
            Else
                ec += 1
            End If
        Next
        If cob_steuerspuren.Items.Count > 0 Then
            cob_steuerspuren.Enabled = True
            ' Searches the new items for the remembered track number. If none matches, il ends
            ' equal to Count and the first item is selected.
            If Not selected_item_index = -1 Then
                'versuchen alte selektion wieder zu aktivieren
                Dim il As Int32 = 0
                For Each itie As HlpIntInfo In cob_steuerspuren.Items
                    If itie.Index = selected_item_index Then
                        Exit For
                    Else
                        il += 1
                    End If
                Next
                If il < cob_steuerspuren.Items.Count Then
                    cob_steuerspuren.SelectedIndex = il
                Else
                    cob_steuerspuren.SelectedIndex = 0
                End If
            ElseIf Not (cob_steuerspuren.SelectedIndex > 0 And cob_steuerspuren.SelectedIndex < cob_steuerspuren.Items.Count) Then
                'default selektion -> first
                cob_steuerspuren.SelectedIndex = 0

            End If

        Else
            ' With no visible tracks the combo box is disabled.
            cob_steuerspuren.Enabled = False
        End If

        ch_graph.Axes.Bottom.Minimum = 0
        ch_graph.Axes.Bottom.Maximum = 5
        ch_graph.Axes.Bottom.Automatic = True
        ' Text ID 213 is translated, with the given German text as the fallback.
        ch_graph.Axes.Bottom.Title.Text = ers.translateText(213, ecs_sprachkuerzel, "Zeit [Stunden]")
        ch_graph.Axes.Left.Automatic = False
        ch_graph.Axes.Left.Minimum = 0
        ' Each visible track gets m_steuerspurchart_abstand units of height. With a spacing of 3,
        ' five tracks and one hidden, the maximum is 3*4-1 = 11.
        ch_graph.Axes.Left.Maximum = m_steuerspurchart_abstand * (p_recipe.KonfigDeprecatedDontUseIt.getSteuerspurAnzahl() - ec) - 1
        ch_graph.Axes.Left.Increment = 1
    End Sub

    ''' <summary>
    ''' Steuerspurgraph-Kurven berechnen und aktualisieren, sowie auch die Beschriftungen im y-Achsen-Bereich (aus, ein, ....) 
    ''' </summary>
    Public Sub aktualisiereSteuerspurGraph(ByRef fg As ProgrammFlexGrid, ByRef ch_graph As Steema.TeeChart.Chart, ByRef p_recipe As AnwRezept, ByRef p_DiffSim As SEDiffusion, ByRef p_Werkstueck As SEWerkstueck, ByRef p_Prozess As SEProzess, ByVal ref_steuerspur_no As Int16, ByRef p_Werkstoff As SEWerkstoff, ByVal ecs_sprachkuerzel As String, ByRef loops As List(Of AnwRezept.ICRezept.ICLoop), ByVal fg_werkstoff As FGWerkstoffFlexGrid, ByVal cb_legierungsfaktor_auto As Boolean, ByVal cb_carbidgrenze_auto As Boolean) Implements IfProgrammEingabe.aktualisiereSteuerspurGraph
        Dim t_start_seg As Long = 0 'Start eines Abschnitte in Sekunden seit Beginn (linke Kante eines Rechtecks)
        ' Running end time in seconds of the current segment, built up column by column just as in
        ' the setpoint method.
        Dim t_segment As Long = 0
        Dim ers As ECS_Sprachzugriff
        Dim ds_sp As AnwKonfiguration.ICSteuerspurKonfig
        Dim fg_row As C1.Win.C1FlexGrid.Row
        Dim fg_col As C1.Win.C1FlexGrid.Column
        ' Number of hidden tracks met so far in the current column. Subtracting it from the track
        ' number gives both the series index and the lane, so hidden tracks leave no gap.
        Dim y_pos_ref_steuerspur_no As Int32
        Dim sw As Boolean
        Dim new_val As Integer
        Dim minuten_cnt As Int32
        Dim SegmentNo As Int32 = 0
        ' Base y value of the current track's lane; off is drawn at this value and on at one above
        ' it.
        Dim i_paint_reihe As Int16
        Dim ih As Int32

        ' Timing and the column walk follow the setpoint method. Each track row becomes a 0/1 step
        ' line in its own lane, and the axis labels are then written per lane.
        t_start_seg = 0 : t_segment = 0
        minuten_cnt = 0
        ch_graph.Axes.Left.Labels.Items.Clear()

        '###############################################################################################
        'Abschnitte finden, ernsthaft
        If m_steuerspurchart_abschnitte Is Nothing Then
            'erstmalig und sicher aber nicht rentabel
            With ch_graph
                ' Created only on the first call and bound to series 0 of this chart.
                m_steuerspurchart_abschnitte = New HlpChartAbschnitte(.Chart, .Series.Item(0))
            End With
        End If
        ' Drops the previous segment marks before this redraw adds new ones.
        m_steuerspurchart_abschnitte.resetAlleAbschnitte(ch_graph.Series.Item(0))
        '###############################################################################################

        '###############################################################################################
        ih = 0
        ch_graph.Series.Item(ih).Clear()
        ih += 1

        For Each ds_sp In p_recipe.KonfigDeprecatedDontUseIt.Steuerspuren
            If ds_sp.InGraphAnzeigen = True Then
                'welche Serie ist zu markieren oder anzupassen? 
                If ds_sp.No = ref_steuerspur_no Then
                    ' The selected track is drawn at width 5 and the others at width 2.
                    CType(ch_graph.Series.Item(ih), FastLine).LinePen.Width = 5
                Else
                    CType(ch_graph.Series.Item(ih), FastLine).LinePen.Width = 2
                End If
                ch_graph.Series.Item(ih).Clear()
                ih += 1
            End If
        Next
        '###############################################################################################
        p_DiffSim.initDiffBerechnung(p_Werkstoff, p_Werkstueck, p_Prozess, HlpRezeptEditor.getLegierungsfaktor(fg_werkstoff, p_Werkstoff, cb_legierungsfaktor_auto, p_recipe), HlpRezeptEditor.getCarbidgrenze(fg_werkstoff, p_Werkstoff, cb_carbidgrenze_auto, p_recipe), p_recipe.KonfigDeprecatedDontUseIt.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_C_Pegel).HighRange)
        '###############################################################################################
        y_pos_ref_steuerspur_no = 0
        ' The simulation is initialised once before the column loop and never restarted. Each
        ' zero-duration segment therefore continues from where the previous rerun stopped.
        For Each fg_col In fg.Cols
            If fg_col.Index >= FixedColumns Then
                ' Reset for each column because the hidden-track count is rebuilt row by row.
                y_pos_ref_steuerspur_no = 0
                For Each fg_row In fg.Rows
                    If fg_row.Index = 0 Then
                        t_start_seg = CType(CType(fg.Cols.Item(fg_col.Index).Item(fg_row.Index), HlpProgrammabschnitt).AbschnittszeitSekunden, Decimal)
                        ' Same rule as in the setpoint chart: only a later segment with zero,
                        ' non-editable duration is timed by the simulation.
                        If Not CType(fg.Cols.Item(fg_col.Index).Item(fg_row.Index), HlpProgrammabschnitt).AbschnittszeitDarfGeaendertWerden And Not fg_col.Index = FixedColumns And t_start_seg = 0 Then
                            minuten_cnt = 0
                            Do
                                minuten_cnt += 1
                                p_DiffSim.berechneEineMinute(False)
                                If p_DiffSim.AktuellerSegmentIndex = SegmentNo Then t_start_seg += 60
                            Loop Until p_DiffSim.AktuellerSegmentIndex > SegmentNo Or minuten_cnt >= CtrlRecipeEditor.MaxSimMinuten Or p_DiffSim.SimulationsStatus = SEDiffusion.enSimulationsStatus.simuliert
                        End If
                        t_segment += t_start_seg
                    End If

                    '###############################################################################################
                    If fg_row.Index > c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl() - m_anzahl_sollwerte_ignorieren Then
                        ' With a spacing of 3, track 4 and one hidden track before it, the lane
                        ' base is (4-1-1)*3 = 6, so off is drawn at 6 and on at 7.
                        i_paint_reihe = (getSteuerspurNoFromRowIndex(fg_row.Index, p_recipe) - 1 - y_pos_ref_steuerspur_no) * m_steuerspurchart_abstand
                        sw = False
                        If fg_col.Index > FixedColumns Then
                            ' sw is the previous column's state for this row; the first segment
                            ' column treats its predecessor as off.
                            sw = CType(fg.Cols(fg_col.Index - 1).Item(fg_row.Index), HlpBooleanInfo).Wert
                        End If
                        new_val = 0
                        If CType(fg.Cols(fg_col.Index).Item(fg_row.Index), HlpBooleanInfo).Wert Then
                            new_val = 1
                        End If

                        If p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(getSteuerspurNoFromRowIndex(fg_row.Index, p_recipe)).InGraphAnzeigen Then
                            ' When a track switches, one point goes 0.001 s after the segment
                            ' start at the new level and one at the segment end. This gives an
                            ' almost vertical edge at the start of the segment.
                            If sw = False And new_val = 1 Then
                                ch_graph.Series.Item(getSteuerspurNoFromRowIndex(fg_row.Index, p_recipe) - y_pos_ref_steuerspur_no).Add(t_segment - t_start_seg + 0.001, 1 + i_paint_reihe)
                                ch_graph.Series.Item(getSteuerspurNoFromRowIndex(fg_row.Index, p_recipe) - y_pos_ref_steuerspur_no).Add(t_segment, 1 + i_paint_reihe)
                            ElseIf sw = True And new_val = 0 Then
                                ch_graph.Series.Item(getSteuerspurNoFromRowIndex(fg_row.Index, p_recipe) - y_pos_ref_steuerspur_no).Add(t_segment - t_start_seg + 0.001, 0 + i_paint_reihe)
                                ch_graph.Series.Item(getSteuerspurNoFromRowIndex(fg_row.Index, p_recipe) - y_pos_ref_steuerspur_no).Add(t_segment, 0 + i_paint_reihe)
                            Else
                                ' When the state is unchanged, a single point at the segment end
                                ' extends the line level from the previous point.
                                ch_graph.Series.Item(getSteuerspurNoFromRowIndex(fg_row.Index, p_recipe) - y_pos_ref_steuerspur_no).Add(t_segment, new_val + i_paint_reihe)
                            End If
                        Else
                            ' A hidden track shifts every later track down by one series index and
                            ' one lane.
                            y_pos_ref_steuerspur_no += 1
                        End If
                    End If
                Next
                '###############################################################################################
                'mainseries
                ch_graph.Series.Item(0).Add(t_segment, (p_recipe.KonfigDeprecatedDontUseIt.getSteuerspurAnzahl - y_pos_ref_steuerspur_no) * 3 * 3)
                ' Records this segment end as a boundary in the chart helper.
                m_steuerspurchart_abschnitte.nextAbschnittXValue(t_segment)
                '###############################################################################################
                SegmentNo = SegmentNo + 1
            End If
        Next
        '###############################################################################################
        ers = ECS_Sprachzugriff.getInstance
        '###############################################################################################
        For i As Int32 = 0 To m_steuerspurchart_abstand * (p_recipe.KonfigDeprecatedDontUseIt.getSteuerspurAnzahl() - y_pos_ref_steuerspur_no) - 1
            Dim neuwert As Int16 = m_steuerspurchart_abstand * Math.Floor(CType(i, Double) / CType(m_steuerspurchart_abstand, Double)) + 1
            If i Mod m_steuerspurchart_abstand = 0 Then
                'ungerade erste spalte
                ch_graph.Axes.Left.Labels.Items.Add(CType(i, Double), ers.translateText(1301, ecs_sprachkuerzel, "AUS"))
            End If
            If i Mod m_steuerspurchart_abstand = 1 Then
                'ungerade zweite spalte
                ch_graph.Axes.Left.Labels.Items.Add(CType(i, Double), ers.translateText(1324, ecs_sprachkuerzel, "EIN"))
            End If
        Next
        '###############################################################################################

    End Sub

End Class
