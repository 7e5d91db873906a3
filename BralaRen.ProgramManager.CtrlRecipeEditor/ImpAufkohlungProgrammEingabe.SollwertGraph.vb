' Fills and translates the recipe grid and sets up the setpoint chart for the carburizing program
' input. uebersetzeGrid writes translated labels into the two fixed label columns and rewrites
' decimal separators in setpoint cells to the current culture. It also fills the procedure-step
' row and the on/off track cells of each section column from the HlpProgrammabschnitt kept in row
' 0 of that column. initSollwertGraph rebuilds the chart so that series i+1 belongs to the i-th
' configured setpoint, refills the setpoint combo box while restoring the previous selection, and
' scales the left axis to the selected setpoint's range.
Imports BralaRen.ProgramManager.CtrlRecipeEditor.AnwKonfiguration
Imports ECS2000.Config
Imports ECS2000.Resources.ressource
Imports Steema.TeeChart.Styles
Imports BralaRen.ProgramManager.ProgramManagerCommon

Imports C1.Win.C1Input


Partial Public Class ImpAufkohlungProgrammEingabe
    Implements IfProgrammEingabe

#Region "Variables"
#End Region

#Region "enums"

#End Region

#Region "HelpClasses"

#End Region

#Region "Konstanten"

    ' Konstanten für die Verschiebung der Elemente im Grid

#End Region

#Region "Properties"

#End Region

#Region "Public Methods"

#End Region

#Region "Methods"
    Public Sub uebersetzeGrid(ByRef fg As ProgrammFlexGrid, ByVal ecs_sprachkuerzel As String, ByVal uebersetze_sollwerte_spuren_procsteps As Boolean, _
                              ByVal uebersetze_spur_ein_aus As Boolean, ByRef p_recipe As AnwRezept) Implements IfProgrammEingabe.uebersetzeGrid
        Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

        ' Rows 1 to 3 of column 1 hold the header labels; the third argument of translateText is
        ' the fallback text.
        fg.Cols(1)(1) = sprache.translateText(1307, ecs_sprachkuerzel, "Abschnitt")
        fg.Cols(1)(2) = sprache.translateText(1309, ecs_sprachkuerzel, "Verfahrensschritt")
        fg.Cols(1)(3) = sprache.translateText(1308, ecs_sprachkuerzel, "Abschnittszeit")


        ' The separator rewrite runs while m_eingabe_ist_gesperrt is True, and the flag is set
        ' back to False right after the loop.
        m_eingabe_ist_gesperrt = True
        For Each col As C1.Win.C1FlexGrid.Column In fg.Cols
            If col.Index >= Me.FixedColumns Then
                For Each row As C1.Win.C1FlexGrid.Row In fg.Rows
                    ' Only setpoint rows of section columns are touched: with offset 2, 6
                    ' setpoints and 1 ignored, rows 3 up to but excluding 8 (3+6-1) are rewritten.
                    If row.Index >= Me.c_fixed_rows_offest + 1 And row.Index < Me.c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl - Me.m_anzahl_sollwerte_ignorieren Then
                        ' Commas become dots or dots become commas to match the culture, and the
                        ' cell is stored back as a string; any other separator leaves the cells
                        ' unchanged.
                        If My.Application.Culture.NumberFormat.NumberDecimalSeparator.Equals(".") Then
                            row(col.Index) = row(col.Index).ToString().Replace(",", ".")
                        End If
                        If My.Application.Culture.NumberFormat.NumberDecimalSeparator.Equals(",") Then
                            row(col.Index) = row(col.Index).ToString().Replace(".", ",")
                        End If
                    End If
                Next
            End If
        Next
        m_eingabe_ist_gesperrt = False

        If uebersetze_sollwerte_spuren_procsteps Then

            ' Übersetzen der Sollwerte
            For Each act_sollwert As AnwKonfiguration.ICSollwertKonfig In p_recipe.KonfigDeprecatedDontUseIt.Sollwerte
                If act_sollwert.IstSichtbar Then
                    ' The row is looked up from the setpoint number; column 0 gets the number, and
                    ' column 1 gets the space-padded translated name followed by the dimension.
                    ' Rows of invisible setpoints keep their old labels.
                    fg.Cols(0)(getRowIndexFromSollwertNo(act_sollwert.No, p_recipe, fg)) = act_sollwert.No
                    fg.Cols(1)(getRowIndexFromSollwertNo(act_sollwert.No, p_recipe, fg)) = " " & act_sollwert.getTransaltionName(sprache, ecs_sprachkuerzel) & " " & act_sollwert.Dimension
                End If
            Next

            ' The row just before the control tracks is blanked in both label columns.
            fg.Cols(0)(getRowIndexBeforeSteuerspuren(p_recipe)) = ""
            fg.Cols(1)(getRowIndexBeforeSteuerspuren(p_recipe)) = ""

            ' Uebersetzen der Steuerspuren
            For Each act_steuerspur As AnwKonfiguration.ICSteuerspurKonfig In p_recipe.KonfigDeprecatedDontUseIt.Steuerspuren
                ' Control track labels are written for every configured track, with no visibility
                ' check as there is for setpoints.
                fg.Cols(0)(getRowIndexFromSteuerspurNo(act_steuerspur.No, p_recipe)) = act_steuerspur.No
                fg.Cols(1)(getRowIndexFromSteuerspurNo(act_steuerspur.No, p_recipe)) = act_steuerspur.getTransaltionName(sprache, ecs_sprachkuerzel)
            Next

            ' Übersetzen der verfahrensschritte in den einzelnen abschnitten
            For Each act_col As C1.Win.C1FlexGrid.Column In fg.Cols
                If act_col.Index >= Me.FixedColumns Then
                    ' Row 2 of each section column gets an HlpIntInfo that pairs the section's
                    ' procstep number with its translated name, resolved through the WerteID of
                    ' that procstep in the configuration.
                    fg.Cols(act_col.Index)(2) = New BralaRen.ProgramManager.ProgramManagerCommon.HlpIntInfo(CType(act_col(0), HlpProgrammabschnitt).ProcstepNo, ICProcStep.getTranslatedProcstepNameForAufkohlkonfig(sprache, _
                                                                         ecs_sprachkuerzel, CType(act_col(0), HlpProgrammabschnitt).Verfahrensschrittbezeichnung, p_recipe.KonfigDeprecatedDontUseIt.Proctep(CType(act_col(0), HlpProgrammabschnitt).ProcstepNo).WerteID), False)
                End If
            Next
        End If

        If uebersetze_spur_ein_aus Then

            For Each act_col As C1.Win.C1FlexGrid.Column In fg.Cols
                If act_col.Index >= Me.FixedColumns Then
                    For Each act_row As C1.Win.C1FlexGrid.Row In fg.Rows
                        ' The strict comparison skips row offset+1+n-ignored, the first row after
                        ' the setpoint rows; with the example above, rows 9 onward are treated as
                        ' track rows.
                        If act_row.Index > Me.c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl - Me.m_anzahl_sollwerte_ignorieren Then
                            ' The section's Steuerspur array is zero-based, so track number 1
                            ' reads element 0.
                            If CType(act_col(0), HlpProgrammabschnitt).Steuerspur(getSteuerspurNoFromRowIndex(act_row.Index, p_recipe) - 1) Then
                                fg.Cols(act_col.Index)(act_row.Index) = New BralaRen.ProgramManager.ProgramManagerCommon.HlpBooleanInfo(True, sprache.translateText(1324, ecs_sprachkuerzel, "EIN"))
                            Else
                                fg.Cols(act_col.Index)(act_row.Index) = New BralaRen.ProgramManager.ProgramManagerCommon.HlpBooleanInfo(False, sprache.translateText(1301, ecs_sprachkuerzel, "AUS"))
                            End If
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    Public Sub addProgrammabschnittBeimLaden(ByRef fg As ProgrammFlexGrid, ByRef prog_abschnitt As HlpProgrammabschnitt, ByRef p_recipe As AnwRezept, _
                                             ByRef p_procstep As ICProcStep, ByVal ecs_sprachkuerzel As String, ByVal uebersetze_sollwerte_spuren_procsteps As Boolean, _
                                             ByVal uebersetze_spur_ein_aus As Boolean, ByVal index As Integer) Implements IfProgrammEingabe.addProgrammabschnittBeimLaden
        ' The section is inserted with fixed flags; the language code and both translate flags of
        ' this method are not passed on.
        addProgrammabschnittImGrid(fg, index, prog_abschnitt, p_recipe, p_procstep, False, True, True)
    End Sub


    Public Sub initSollwertGraph(ByRef fg As ProgrammFlexGrid, ByRef ch_graph As Steema.TeeChart.Chart, ByRef p_recipe As AnwRezept, _
                                 ByRef cob_sollwerte As DevComponents.DotNetBar.Controls.ComboBoxEx, ByVal ecs_sprachkuerzel As String) Implements IfProgrammEingabe.initSollwertGraph

        ' Fallback range for the left axis, kept when the combo box ends up empty.
        Dim TemperaturSollwertOnr As Double = 1000
        Dim TemperaturSollwertUnr As Double = 0

        Dim sprache As ECS_Sprachzugriff

        sprache = ECS_Sprachzugriff.getInstance

        ch_graph.Axes.Left.Labels.Items.Clear()

        ch_graph.Series.Clear()
        Dim series_index As Integer = 0

        ' Series 0 is a black line that is left out of the legend and belongs to no setpoint, so
        ' setpoint series start at index 1.
        ch_graph.Series.Add(New FastLine())
        ch_graph.Series(0).ShowInLegend = False
        ch_graph.Series(0).XValues.DateTime = False
        ch_graph.Series(0).Color = Color.Black
        series_index += 1


        Dim selected_sollwert As Integer = -1

        ' The setpoint number of the current selection is saved before the items are cleared, so
        ' it can be selected again afterwards.
        If cob_sollwerte.SelectedItem IsNot Nothing Then
            If TypeOf cob_sollwerte.SelectedItem Is HlpIntInfo Then
                selected_sollwert = CType(cob_sollwerte.SelectedItem, HlpIntInfo).Index
            End If
        End If

        ' Tag stays 0 while the list is rebuilt and is set to 1 only at the end of the method.
        cob_sollwerte.Tag = 0
        cob_sollwerte.Items.Clear()

        For Each p_sollwert_konfig As ICSollwertKonfig In p_recipe.KonfigDeprecatedDontUseIt.Sollwerte
            ' Every setpoint gets a series, even a hidden one, so a series index always equals the
            ' setpoint's position plus one.
            ch_graph.Series.Add(New FastLine())

            If p_sollwert_konfig.IstSichtbar = False Or p_sollwert_konfig.InGraphAnzeigen = False Then

                'graph nicht in der consolidierten Anzeige einfügen,  also ausblenden
                ch_graph.Series(series_index).Visible = False

            Else
                ' Of the setpoints the configuration marks for the editor, only temperature, C
                ' level and edge C are listed and drawn; all others in that group are hidden.
                ' Setpoints outside the group are listed by their untranslated Name.
                If p_recipe.KonfigDeprecatedDontUseIt.istSollwertNoSollwertDerImAKEditorSichtbarSeinSoll(p_sollwert_konfig.No) Then
                    Select Case p_sollwert_konfig.WerteID
                        Case enAufkohlenKonfigMapping.Sollwert_Temperatur, enAufkohlenKonfigMapping.Sollwert_C_Pegel, enAufkohlenKonfigMapping.Sollwert_Rand_C
                            'Haupt oder Temperatursollwert
                            cob_sollwerte.Items.Add(New HlpIntInfo(p_sollwert_konfig.No, p_sollwert_konfig.getTransaltionName(sprache, ecs_sprachkuerzel), False))
                        Case Else
                            ch_graph.Series(series_index).Visible = False
                    End Select
                Else
                    cob_sollwerte.Items.Add(New HlpIntInfo(p_sollwert_konfig.No, p_sollwert_konfig.Name, False))
                End If
            End If

            ch_graph.Series(series_index).Title = p_sollwert_konfig.getTransaltionName(sprache, ecs_sprachkuerzel)
            ' The colour is chosen by series index, so a setpoint keeps the same colour wherever
            ' it is drawn by that index.
            ch_graph.Series(series_index).Color = ProgrammFlexGrid.SeriesColor(CShort(series_index))
            ch_graph.Series(series_index).VertAxis = VerticalAxis.Left
            CType(ch_graph.Series(series_index), FastLine).LinePen.Width = 2

            series_index += 1
        Next

        Dim sollwerte_anzahl_einzeln = 0
        For Each p_sollwert_konfig As ICSollwertKonfig In p_recipe.KonfigDeprecatedDontUseIt.Sollwerte
            If p_sollwert_konfig.IstSichtbar Then
                If Not p_recipe.KonfigDeprecatedDontUseIt.istSollwertNoSollwertDerImAKEditorSichtbarSeinSoll(p_sollwert_konfig.No) Then
                    sollwerte_anzahl_einzeln += 1
                Else
                    Select Case p_sollwert_konfig.WerteID
                        Case enAufkohlenKonfigMapping.Sollwert_Temperatur, enAufkohlenKonfigMapping.Sollwert_C_Pegel, enAufkohlenKonfigMapping.Sollwert_Rand_C
                            sollwerte_anzahl_einzeln += 1
                    End Select
                End If
            End If
        Next

        If cob_sollwerte.Items.Count > 0 Then
            cob_sollwerte.Enabled = True

            ' A linear search finds the saved setpoint; if it is gone, new_index ends equal to
            ' Count and falls back to the first item.
            If selected_sollwert <> -1 Then
                Dim new_index As Integer = 0
                For Each hlpinfo As HlpIntInfo In cob_sollwerte.Items
                    If hlpinfo.Index = selected_sollwert Then
                        Exit For
                    Else
                        new_index += 1
                    End If
                Next
                If new_index >= cob_sollwerte.Items.Count Then
                    new_index = 0
                End If
                cob_sollwerte.SelectedIndex = new_index
            Else
                ' Without a saved selection, the first item is selected.
                If cob_sollwerte.SelectedIndex <= 0 Or cob_sollwerte.SelectedIndex >= cob_sollwerte.Items.Count Then
                    cob_sollwerte.SelectedIndex = 0
                End If
            End If
            ' The Index of the selected item is the setpoint number, which indexes the
            ' configuration for the axis range.
            TemperaturSollwertOnr = p_recipe.KonfigDeprecatedDontUseIt(CType(cob_sollwerte.SelectedItem, HlpIntInfo).Index).HighRange
            TemperaturSollwertUnr = p_recipe.KonfigDeprecatedDontUseIt(CType(cob_sollwerte.SelectedItem, HlpIntInfo).Index).LowRange
        Else
            cob_sollwerte.Enabled = False
        End If

        For Each ser As Steema.TeeChart.Styles.Series In ch_graph.Series
            ser.XValues.DateTime = False
        Next

        ch_graph.Axes.Bottom.Minimum = 0.0
        ' The time axis starts at zero and scales itself to the data.
        ch_graph.Axes.Bottom.Automatic = True
        ch_graph.Axes.Bottom.Title.Text = sprache.translateText(213, ecs_sprachkuerzel, "Zeit [Stunden]")

        ch_graph.Axes.Left.Automatic = False
        ch_graph.Axes.Left.Minimum = TemperaturSollwertUnr
        ch_graph.Axes.Left.Maximum = TemperaturSollwertOnr
        ' Ticks are a tenth of the span, for example 0 to 1000 gives 100; Abs keeps the step
        ' positive even if the low range exceeds the high range.
        ch_graph.Axes.Left.Increment = Math.Abs((TemperaturSollwertOnr - TemperaturSollwertUnr) / 10)
        ch_graph.Axes.Left.Labels.ValueFormat = "0.0"

        cob_sollwerte.Tag = 1
    End Sub

#End Region

End Class
