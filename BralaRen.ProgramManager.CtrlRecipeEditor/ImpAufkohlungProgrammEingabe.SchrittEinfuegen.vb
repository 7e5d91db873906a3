' Builds the program grid of a carburizing recipe editor and turns that grid into a process for
' the diffusion simulation. Each grid column from FixedColumns onward holds one
' HlpProgrammabschnitt in row 0. The two insert routines open a step-selection dialog, prefill the
' new segment's temperature and its setpoint and track defaults from the neighbouring column, and
' add it through addProgrammabschnittImGrid. aktualisiereDiffProgramm walks the columns left to
' right and carries each segment's temperature into the next one. setDiffKalkTemperaturSteuerung
' uses that carried temperature to choose heating, holding or cooling.
Imports System.Math

Imports BralaRen.ProgramManager.Diffusion
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports ECS2000.Resources
Imports ECS2000.Config
Imports Se.Monitor
Imports System.Collections.Generic


Imports C1.Win.C1FlexGrid
Imports BralaRen.ProgramManager.CtrlRecipeEditor.AnwKonfiguration
Imports HlpAnwVerfahren = BralaRen.ProgramManager.CtrlRecipeEditor.AnwVerfahrensschritt

Partial Public Class ImpAufkohlungProgrammEingabe
  Implements IfProgrammEingabe

#Region "Definitions"

#End Region

  ''' <summary>
  ''' fügt links von index einen Prozessschritt der einen Abschnitt besitzt ein
  ''' dazu wird ein Dialog geöffnet, welcher einen Prozess bei Bestätigung per ok zurückgibt.
  ''' wenn cancel benutzt wird, wird das Form geschlossen
  ''' </summary>
  ''' <history>
  '''   09.09.09 - Nur Verfahrenschritte ohne Prozessgas zulassen beim 1 Verfahrenschritt (Index = Fixed Column)
  ''' </history>
  Public Sub fuegeProgrammSchrittLinksEin(ByRef fg As ProgrammFlexGrid, _
                                          ByVal index As Integer, _
                                          ByRef p_recipe As AnwRezept, _
                                          ByVal ecs_sprachkuerzel As String, _
                                          ByVal p_ist_Offline_Diff As Boolean) _
      Implements IfProgrammEingabe.fuegeProgrammSchrittLinksEin

    ' ArgumentOutOfRangeException is logged and swallowed, so a bad column index leaves the grid
    ' as it was without reaching the caller. Any other exception is logged and rethrown.
    Try

      ' The grid counts as empty when it holds only its fixed columns and no segment column yet.
      Dim is_grid_empty As Boolean = fg.Cols.Count <= Me.FixedColumns
      '
      ' ist vor dem Hinzufügen eines Verfahrensschrittes an Pos 1 noch keiner vorhanden, wird der Dialog geöffnet
      ' als Aufruf von Einfügen links
      '
      If fg.Cols.Count > Me.FixedColumns And index = Me.FixedColumns Then
        ' Inserting left of the first segment is handled as inserting right of it instead. The
        ' right-insert path then takes the temperature from the selected column and leaves the
        ' "first step" flag false, even though its index is FixedColumns + 1.
        Me.fuegeProgrammSchrittRechtsEin(fg, index + 1, p_recipe, ecs_sprachkuerzel, p_ist_Offline_Diff)
        Return
      End If

      ' The dialog is told whether the grid is empty and whether the new step becomes the first
      ' one (index = FixedColumns). It also gets the process step number of the column to the
      ' left, so it can restrict which steps are offered.
      Dim dlg As New DlgTMSVerfahrensschrittAuswahl(p_recipe, is_grid_empty, ecs_sprachkuerzel, True,
                                                  index = Me.FixedColumns, ProcstepNo(fg, index - 1), p_ist_Offline_Diff)
      ' On Cancel nothing is created, and the time-cell correction below does not run either.
      If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then

        ' The new segment is built from the chosen step's name and number; its first argument is
        ' the current column count.
        Dim prog_abschnitt As New HlpProgrammabschnitt(fg.Cols.Count, dlg.Verfahrensschritt.Bezeichnung, p_recipe, dlg.Verfahrensschritt.ProcstepNo)

        ' The temperature lives at Sollwert(no - 1) because setpoint numbers are 1-based and the
        ' array is 0-based. If a segment column is selected, the temperature is copied from column
        ' index - 1. The test checks ColSel, not index.
        If fg.ColSel > Me.FixedColumns Then
          prog_abschnitt.Sollwert(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(enAufkohlenKonfigMapping.Sollwert_Temperatur) - 1) = _
                                     DirectCast(fg.Cols(index - 1)(0), HlpProgrammabschnitt).Sollwert(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(enAufkohlenKonfigMapping.Sollwert_Temperatur) - 1)
        Else
          ' With no segment column selected, the temperature starts from the configured initial
          ' value. Whether that setpoint is editable comes from the chosen step's SollwertFree
          ' flag.
          Dim tmpProcstepNo = dlg.Verfahrensschritt.ProcstepNo
          Dim sollwertNo = p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(enAufkohlenKonfigMapping.Sollwert_Temperatur)
          prog_abschnitt.Sollwert(sollwertNo - 1) = _
                                     SollwertDialogInitwert(enAufkohlenKonfigMapping.Sollwert_Temperatur, p_recipe.KonfigDeprecatedDontUseIt(sollwertNo), True, p_recipe.KonfigDeprecatedDontUseIt.Proctep(tmpProcstepNo).SollwertFree(sollwertNo))
        End If


        ' The step dialog is seeded with all setpoint and track values from column index - 1, plus
        ' that column's segment time. Only a True result adds the segment to the grid.
        If Me.ShowVerfahrensschritt(prog_abschnitt, dlg.Verfahrensschritt, p_recipe, ecs_sprachkuerzel,
                                    index = Me.FixedColumns, True,
                                    getDefaultOrBeforeSegmentSetpValues(fg, index, p_recipe),
                                    getDefaultOrBeforeSegmentTrackValues(fg, index, p_recipe, dlg.Verfahrensschritt.ProcstepNo),
                                    getAbschnittszeitVomVorherigenAbschnitt(fg, index - 1)) Then

          ' The chosen step's configuration is handed over with the segment. The grid decides
          ' where column index ends up.
          addProgrammabschnittImGrid(fg, index, prog_abschnitt, p_recipe, p_recipe.KonfigDeprecatedDontUseIt.Proctep(dlg.Verfahrensschritt.ProcstepNo),
                                                             True, False, True)

          ' Runs after the insert so that setpoint carry-over into disabled segments is
          ' recalculated with the new column in place.
          Me.korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte(fg, p_recipe)
        End If

        ' Runs after every OK in the step-selection dialog, even if the step dialog was cancelled.
        ' Every segment whose time may not be edited gets its time reset to 0 when the setpoint
        ' shown in row 0 is one the editor displays.
        For Each tmpCol As Column In fg.Cols
          If tmpCol.Index >= Me.FixedColumns Then
            For Each tmpRow As C1.Win.C1FlexGrid.Row In fg.Rows
              ' Only row 0 passes this test, so the inner loop does real work once per column.
              If tmpRow.Index = 0 AndAlso Not CType(fg.Cols(tmpCol.Index)(0), HlpProgrammabschnitt).AbschnittszeitDarfGeaendertWerden Then ' Zeitzelle kann nicht geändert werden
                If p_recipe.KonfigDeprecatedDontUseIt.istSollwertNoSollwertDerImAKEditorSichtbarSeinSoll(getSollwertNoFromRowIndex(tmpRow.Index, fg)) Then ' ist es der Haltezeit Sollwert, welcher gerade berechnet wird ?
                  CType(fg.Cols(tmpCol.Index)(0), HlpProgrammabschnitt).AbschnittszeitSekunden = 0
                End If
              End If
            Next tmpRow
          End If
        Next tmpCol

      End If

    Catch ex1 As ArgumentOutOfRangeException
      ' Swallowed on purpose: the exception only goes to the log and the debug output.
      Write(ex1)
      Debug.WriteLine(ex1.ToString)
    Catch ex As Exception
      Write(ex)
      Debug.WriteLine(ex.ToString)
      ' Throw ex rethrows the same exception object to the caller after logging.
      Throw ex
    End Try
  End Sub

  ''' <summary>
  ''' Builds one HlpDoubleInfo per configured setpoint, in configuration order, pairing the setpoint
  ''' number with the value getSollwertVomVorherigenAbschnitt returns for column act_col_index - 1.
  ''' For act_col_index = FixedColumns that is the last fixed column.
  ''' </summary>
  Private Function getDefaultOrBeforeSegmentSetpValues(ByRef fg As ProgrammFlexGrid, _
                                                       ByVal act_col_index As Integer, _
                                                       ByVal p_recipe As AnwRezept) As List(Of BralaRen.ProgramManager.ProgramManagerCommon.HlpDoubleInfo)
    Dim p_list As New List(Of BralaRen.ProgramManager.ProgramManagerCommon.HlpDoubleInfo)
    ' One entry per configured setpoint, so the list length always equals Sollwerte.Count.
    For Each abschnitt As AnwKonfiguration.ICSollwertKonfig In p_recipe.KonfigDeprecatedDontUseIt.Sollwerte
      p_list.Add(New BralaRen.ProgramManager.ProgramManagerCommon.HlpDoubleInfo(abschnitt.No, getSollwertVomVorherigenAbschnitt(fg, act_col_index - 1, abschnitt.No, p_recipe)))
    Next
    Return p_list
  End Function

  ''' <summary>
  ''' Builds the track counterpart of the setpoint list: one HlpIntBooleanInfo per configured track,
  ''' holding the value from column act_col_index - 1, the track number and its name. The chosen
  ''' ProcstepNo is passed on to getSteuerspurVomVorherigenAbschnitt.
  ''' </summary>
  Private Function getDefaultOrBeforeSegmentTrackValues(ByRef fg As ProgrammFlexGrid, _
                                                         ByVal act_col_index As Integer, _
                                                         ByVal p_recipe As AnwRezept, _
                                                         ByVal ProcstepNo As Integer) As List(Of BralaRen.ProgramManager.ProgramManagerCommon.HlpIntBooleanInfo)
    Dim p_list As New List(Of BralaRen.ProgramManager.ProgramManagerCommon.HlpIntBooleanInfo)
    For Each abschnitt As ICSteuerspurKonfig In p_recipe.KonfigDeprecatedDontUseIt.Steuerspuren
      ' The constructor order here is value, number, name.
      p_list.Add(New BralaRen.ProgramManager.ProgramManagerCommon.HlpIntBooleanInfo(getSteuerspurVomVorherigenAbschnitt(fg, act_col_index - 1, abschnitt.No, p_recipe, ProcstepNo), abschnitt.No, abschnitt.Name))
    Next
    Return p_list
  End Function

  ''' <summary>
  ''' fügt rechts von index einen Prozessschritt der einen Abschnitt besitzt ein
  ''' dazu wird ein Dialog geöffnet, welcher einen Prozess bei Bestätigung per ok zurückgibt.
  ''' wenn cancel benutzt wird, wird das Form geschlossen
  ''' </summary>
  ''' <history>
  '''   09.09.09 - Nur Verfahrenschritte ohne Prozessgas zulassen beim 1 Verfahrenschritt (Index = Fixed Column)
  ''' </history>
  Public Sub fuegeProgrammSchrittRechtsEin(ByRef fg As ProgrammFlexGrid, _
                                           ByVal index As Integer, _
                                           ByRef p_recipe As AnwRezept, _
                                           ByVal ecs_sprachkuerzel As String, _
                                           ByVal p_ist_Offline_Diff As Boolean) _
      Implements IfProgrammEingabe.fuegeProgrammSchrittRechtsEin

    ' Same flow as the left insert, except for the temperature source and the check that picks it.
    Try
      Dim is_grid_empty As Boolean = fg.Cols.Count <= Me.FixedColumns
      ' The first-step flag is only true when index = FixedColumns, which the left insert never
      ' passes here.
      Dim dlg As New DlgTMSVerfahrensschrittAuswahl(p_recipe, is_grid_empty, ecs_sprachkuerzel, True,
                                                    index = Me.FixedColumns, ProcstepNo(fg, index - 1), p_ist_Offline_Diff)
      If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then

        Dim prog_abschnitt As New HlpProgrammabschnitt(fg.Cols.Count, dlg.Verfahrensschritt.Bezeichnung, p_recipe, dlg.Verfahrensschritt.ProcstepNo)

        ' This checks whether any segment column exists, not which column is selected. The
        ' temperature is then copied from the selected column ColSel, which need not be index - 1.
        If fg.Cols.Count > Me.FixedColumns Then
          ' Setpoint numbers are 1-based, so the temperature sits at array position no - 1.
          prog_abschnitt.Sollwert(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(enAufkohlenKonfigMapping.Sollwert_Temperatur) - 1) = _
                                     DirectCast(fg.Cols(fg.ColSel)(0), HlpProgrammabschnitt).Sollwert(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(enAufkohlenKonfigMapping.Sollwert_Temperatur) - 1)
        Else
          Dim tmpProcstepNo = dlg.Verfahrensschritt.ProcstepNo
          Dim sollwertNo = p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(enAufkohlenKonfigMapping.Sollwert_Temperatur)
          prog_abschnitt.Sollwert(sollwertNo - 1) = _
                                     SollwertDialogInitwert(enAufkohlenKonfigMapping.Sollwert_Temperatur, p_recipe.KonfigDeprecatedDontUseIt(sollwertNo), True, p_recipe.KonfigDeprecatedDontUseIt.Proctep(tmpProcstepNo).SollwertFree(sollwertNo))
        End If

        ' Defaults come from column index - 1, as in the left insert, even though the temperature
        ' was taken from ColSel.
        If Me.ShowVerfahrensschritt(prog_abschnitt, dlg.Verfahrensschritt, p_recipe, ecs_sprachkuerzel,
                                    index = Me.FixedColumns, True,
                                    getDefaultOrBeforeSegmentSetpValues(fg, index, p_recipe),
                                    getDefaultOrBeforeSegmentTrackValues(fg, index, p_recipe, dlg.Verfahrensschritt.ProcstepNo),
                                    getAbschnittszeitVomVorherigenAbschnitt(fg, index - 1)) Then

          addProgrammabschnittImGrid(fg, index, prog_abschnitt, p_recipe, p_recipe.KonfigDeprecatedDontUseIt.Proctep(dlg.Verfahrensschritt.ProcstepNo), True, False, True)

          Me.korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte(fg, p_recipe)
        End If

        ' Same time-cell reset as in the left insert: it runs after every OK in the selection
        ' dialog and only acts on row 0.
        For Each tmpCol As Column In fg.Cols
          If tmpCol.Index >= Me.FixedColumns Then
            For Each tmpRow As C1.Win.C1FlexGrid.Row In fg.Rows
              If tmpRow.Index = 0 AndAlso Not CType(fg.Cols(tmpCol.Index)(0), HlpProgrammabschnitt).AbschnittszeitDarfGeaendertWerden Then ' Zeitzelle kann nicht geändert werden
                If p_recipe.KonfigDeprecatedDontUseIt.istSollwertNoSollwertDerImAKEditorSichtbarSeinSoll(getSollwertNoFromRowIndex(tmpRow.Index, fg)) Then ' ist es der Haltezeit Sollwert, welcher gerade berechnet wird ?
                  CType(fg.Cols(tmpCol.Index)(0), HlpProgrammabschnitt).AbschnittszeitSekunden = 0
                End If
              End If
            Next tmpRow
          End If
        Next tmpCol

      End If

    Catch ex1 As ArgumentOutOfRangeException
      ' ArgumentOutOfRangeException is logged and not passed on.
      Write(ex1)
      Debug.WriteLine(ex1.ToString)
    Catch ex As Exception
      Write(ex)
      Debug.WriteLine(ex.ToString)
      ' Every other exception is rethrown after logging.
      Throw ex
    End Try
  End Sub


  ''' <summary>
  ''' Always True; callers use it to recognise this carburizing input implementation.
  ''' </summary>
  Public Function istAufkohlungProgramm() As Boolean Implements IfProgrammEingabe.istAufkohlungProgramm
    Return True 'darf nur noch von der Aufkohlumg-Eingabe verwendet werden
  End Function

  ''' <summary>
  ''' Returns True as soon as any segment column has the target-carburizing-share track or the
  ''' hardness-profile track set. It returns False for a grid without segment columns, and also when
  ''' neither track is configured.
  ''' </summary>
  Public Function istAKRezeptMitOptimierung(ByVal fg As ProgrammFlexGrid,
                                       ByVal p_recipe As BralaRen.ProgramManager.CtrlRecipeEditor.AnwRezept) As Boolean
    ' Both numbers are 1-based track numbers; -1 is treated as "not configured".
    Dim ziel_aufkohlanteil_spur_no As Integer
    Dim haerteverlauf_spur_no As Integer

    For Each spalte As Column In fg.Cols
      If spalte.Index >= Me.FixedColumns Then

        ' Both lookups are read again for every column, though they depend only on the recipe
        ' configuration.
        haerteverlauf_spur_no = p_recipe.KonfigDeprecatedDontUseIt.SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf)
        ziel_aufkohlanteil_spur_no = p_recipe.KonfigDeprecatedDontUseIt.SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil)
        ' With neither track configured, the first segment column already ends the search with
        ' False.
        If ziel_aufkohlanteil_spur_no = -1 And haerteverlauf_spur_no = -1 Then
          Debug.WriteLine("# istAKRezeptMitOptimierung: keine SteuerspurenIDs gefunden!")
          Return False
        End If

        ' The target share track is checked before the hardness profile, so a column with both
        ' reports the first one.
        If ziel_aufkohlanteil_spur_no <> -1 AndAlso TryCast(spalte(0), HlpProgrammabschnitt).Steuerspur(ziel_aufkohlanteil_spur_no - 1) Then
          Debug.WriteLine("# istAKRezeptMitOptimierung: ChinaModus gefunden!")
          Return True
        End If

        If haerteverlauf_spur_no <> -1 AndAlso TryCast(spalte(0), HlpProgrammabschnitt).Steuerspur(haerteverlauf_spur_no - 1) Then
          Debug.WriteLine("# istAKRezeptMitOptimierung: Härteverlauf gefunden!")
          Return True
        End If

      End If
    Next
    ' Reached only after all segment columns were checked and none had either track set.
    Debug.WriteLine("# istAKRezeptMitOptimierung: keine Optimierung gefunden!")
    Return False
  End Function

  ''' <summary>
  ''' hole die in Höhe aktuell benötigten Grid Höhe in Pixel
  ''' jede Zeile benötigt ebenfalls Pixel
  ''' </summary>
  Public Function getGridHoehe(ByRef p_recipe As AnwRezept) As Integer Implements IfProgrammEingabe.getGridHoehe
    ' 22.25 pixels per row, counting the fixed rows plus one row per setpoint and one per track.
    ' For example, 13 rows give 289.25, which CInt rounds to 289.
    Return CInt(22.25 * (c_fixed_rows_offest + p_recipe.KonfigDeprecatedDontUseIt.Sollwerte.Count + p_recipe.KonfigDeprecatedDontUseIt.Steuerspuren.Count))
  End Function

  ''' <summary>
  ''' Rebuilds p_Prozess from scratch, one process step per segment column keyed by its column
  ''' index. The first segment column becomes a holding step. Each later column gets its
  ''' temperature, carbon-level and end control computed against the previous column's temperature.
  ''' </summary>
  Public Sub aktualisiereDiffProgramm(ByRef fg As ProgrammFlexGrid,
                                      ByRef p_recipe As AnwRezept,
                                      ByRef p_Prozess As SEProzess,
                                      ByRef p_DiffSim As BralaRen.ProgramManager.Diffusion.SEDiffusion)

    Dim inhibit_C_Pegel_Steuerung As Boolean
    Dim _before_temperatur As Integer
    Debug.WriteLine("### aktualisiereDiffProgramm ###")
    ' Clearing first keeps steps of deleted or moved columns from surviving in the simulation.
    p_Prozess.clearProzessSchritte()

    ' The starting temperature is the initial value configured for the CDiff_Init step. It only
    ' matters until the first segment column overwrites it.
    Dim init_temp_proc_step_no As Integer = p_recipe.KonfigDeprecatedDontUseIt.ProcstepNoByWerteID(enProcessStepWerteID.CDiff_Init)
    Dim init_temperature_setp_no As Short = p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(enAufkohlenKonfigMapping.Sollwert_Temperatur)
    _before_temperatur = CInt(SollwertDialogInitwert(enAufkohlenKonfigMapping.Sollwert_Temperatur, p_recipe.KonfigDeprecatedDontUseIt(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(enAufkohlenKonfigMapping.Sollwert_Temperatur)), True, p_recipe.KonfigDeprecatedDontUseIt.Proctep(init_temp_proc_step_no).SollwertFree(init_temperature_setp_no)))

    Dim incompleteC_Diff_flag As Boolean
    ' Both flags are reset per column, so fixed columns and failed lookups leave them False.
    For Each tmpCol As Column In fg.Cols
      inhibit_C_Pegel_Steuerung = False
      incompleteC_Diff_flag = False

      If tmpCol.Index >= Me.FixedColumns Then
        Try
          ' The target carburizing share track counts as inhibiting carbon-level control. If the
          ' lookup or cast fails, as with recipes built on an older configuration, the flag stays
          ' False.
          inhibit_C_Pegel_Steuerung = CType(tmpCol(0), HlpProgrammabschnitt).Steuerspur(p_recipe.KonfigDeprecatedDontUseIt.SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil) - 1)
        Catch ex As Exception
          inhibit_C_Pegel_Steuerung = False
          Debug.WriteLine(ex.ToString)
          Debug.WriteLine("todo: ImpAufkohlungProgrammEingabe.aktualisiereDiffProgramm -> wegen alten Rezepten mit alter AK-Config")
        End Try
        ' The hardness-profile track sets the incomplete-diffusion flag, with the same False
        ' fallback on any exception.
        Try
          incompleteC_Diff_flag = CType(tmpCol(0), HlpProgrammabschnitt).Steuerspur(p_recipe.KonfigDeprecatedDontUseIt.SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf) - 1)
        Catch ex As Exception
          incompleteC_Diff_flag = False
          Debug.WriteLine(ex.ToString)
          Debug.WriteLine("todo: ImpAufkohlungProgrammEingabe.aktualisiereDiffProgramm -> wegen alten Rezepten mit alter AK-Config")
        End Try
      End If
      ' The first segment column always becomes a HALTEN step at its own temperature, with full
      ' carbon capacity and end control off. H2, CO, the step number and both flags come from the
      ' same column.
      If tmpCol.Index = Me.FixedColumns Then ' Booster
        _before_temperatur = CInt(CType(tmpCol(0), HlpProgrammabschnitt).Sollwert(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(enAufkohlenKonfigMapping.Sollwert_Temperatur) - 1))
        ' Its temperature is already stored as the start value for the next column before this
        ' step is added.
        p_Prozess.addProzessSchritt(tmpCol.Index,
                                    New SEProzess.ProzessSchritt(tmpCol.Index,
                                                                 SEProzess.ProzessSchritt.Temperatursteuerung.HALTEN,
                                                                 CType(tmpCol(0), HlpProgrammabschnitt).Sollwert(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(enAufkohlenKonfigMapping.Sollwert_Temperatur) - 1),
                                                                 SEProzess.ProzessSchritt.C_Pegel_Steuerung.VolleKapazitaet,
                                                                 0,
                                                                 SEProzess.ProzessSchritt.EndeSteuerung.AUS,
                                                                 0,
                                                                 CType(tmpCol(0), HlpProgrammabschnitt).Sollwert(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(enAufkohlenKonfigMapping.Sollwert_H2) - 1),
                                                                 CType(tmpCol(0), HlpProgrammabschnitt).Sollwert(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(enAufkohlenKonfigMapping.Sollwert_CO) - 1),
                                                                 CType(tmpCol(0), HlpProgrammabschnitt).ProcstepNo, incompleteC_Diff_flag, inhibit_C_Pegel_Steuerung, 0))
      End If
      ' Every later column is computed relative to _before_temperatur, so the columns must be
      ' processed left to right.
      If tmpCol.Index > Me.FixedColumns Then ' normale Abschnitte

        'Kalkulation und Darstellung Temperatur-Steuerung
        Dim prozess_schritt As New SEProzess.ProzessSchritt(
                      CType(tmpCol(0), HlpProgrammabschnitt).Sollwert(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(enAufkohlenKonfigMapping.Sollwert_H2) - 1),
                      CType(tmpCol(0), HlpProgrammabschnitt).Sollwert(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(enAufkohlenKonfigMapping.Sollwert_CO) - 1),
                      CType(tmpCol(0), HlpProgrammabschnitt).ProcstepNo)
        ' Temperature, carbon level and end control are filled into the same step in this order.
        ' End control gets the segment time in whole minutes through CType rounding: 90 s becomes
        ' 2 and 150 s also becomes 2. istHalteschritt is passed ByRef, so the segment's holding
        ' flag is overwritten by the result.
        setDiffKalkTemperaturSteuerung(_before_temperatur,
                                       CInt(CType(tmpCol(0), HlpProgrammabschnitt).Sollwert(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(enAufkohlenKonfigMapping.Sollwert_Temperatur) - 1)),
                                       CType(tmpCol(0), HlpProgrammabschnitt).AbschnittszeitSekunden,
                                       prozess_schritt, CType(tmpCol(0), HlpProgrammabschnitt).istHalteschritt,
                                       CType(tmpCol(0), HlpProgrammabschnitt).wurdeSollwertEingegeben(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(enAufkohlenKonfigMapping.Sollwert_Temperatur)))
        'Kalkulation und Darstellung C-Pegel

        setDiffKalkCPegelSteuerung(CType(tmpCol(0), HlpProgrammabschnitt).Sollwerte,
                                   CType(tmpCol(0), HlpProgrammabschnitt).Steuerspur(p_recipe.KonfigDeprecatedDontUseIt.SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell) - 1),
                                   CType(tmpCol(0), HlpProgrammabschnitt).Steuerspur(p_recipe.KonfigDeprecatedDontUseIt.SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Russgrenze) - 1),
                                   CType(tmpCol(0), HlpProgrammabschnitt).Steuerspur(p_recipe.KonfigDeprecatedDontUseIt.SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Auto_Diff) - 1),
                                   CType(tmpCol(0), HlpProgrammabschnitt).Steuerspur(p_recipe.KonfigDeprecatedDontUseIt.SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Rand_C) - 1),
                                   prozess_schritt, p_recipe, inhibit_C_Pegel_Steuerung, incompleteC_Diff_flag, p_recipe.KonfigDeprecatedDontUseIt.Proctep(CType(tmpCol(0), HlpProgrammabschnitt).ProcstepNo).WerteID)
        'Kalkulation und Darstellung Ende-Steuerung
        setDiffKalkEndeSteuerung(CType(CType(tmpCol(0), HlpProgrammabschnitt).AbschnittszeitSekunden / 60, Integer),
                                 CInt(CType(tmpCol(0), HlpProgrammabschnitt).Sollwert(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(enAufkohlenKonfigMapping.Sollwert_Temperatur) - 1)),
                                           CType(tmpCol(0), HlpProgrammabschnitt).Sollwert(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(enAufkohlenKonfigMapping.Sollwert_Prozent_von_At) - 1),
                                           prozess_schritt, CType(tmpCol(0), HlpProgrammabschnitt).AbschnittszeitDarfGeaendertWerden,
                                           CType(tmpCol(0), HlpProgrammabschnitt).Steuerspur(p_recipe.KonfigDeprecatedDontUseIt.SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Abschnittszeit_Eingabe) - 1),
                                           CType(tmpCol(0), HlpProgrammabschnitt).Steuerspur(p_recipe.KonfigDeprecatedDontUseIt.SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe) - 1),
                                           inhibit_C_Pegel_Steuerung, incompleteC_Diff_flag,
                                           CType(tmpCol(0), HlpProgrammabschnitt).Steuerspur(p_recipe.KonfigDeprecatedDontUseIt.SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell) - 1),
                                           CType(tmpCol(0), HlpProgrammabschnitt).Steuerspur(p_recipe.KonfigDeprecatedDontUseIt.SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Auto_Diff) - 1),
                                           CType(tmpCol(0), HlpProgrammabschnitt).Steuerspur(p_recipe.KonfigDeprecatedDontUseIt.SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Rand_C) - 1),
                                           CType(tmpCol(0), HlpProgrammabschnitt).Steuerspur(p_recipe.KonfigDeprecatedDontUseIt.SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Russgrenze) - 1),
                                           p_recipe.KonfigDeprecatedDontUseIt.Proctep(CType(tmpCol(0), HlpProgrammabschnitt).ProcstepNo).WerteID)

        ' The step is added only after all three calculations have filled it.
        p_Prozess.addProzessSchritt(tmpCol.Index, prozess_schritt)

        ' Carries this column's temperature forward as the start temperature of the next column.
        _before_temperatur = CInt(CType(tmpCol(0), HlpProgrammabschnitt).Sollwert(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(enAufkohlenKonfigMapping.Sollwert_Temperatur) - 1))

      End If
    Next
  End Sub

#Region "Gemeinsame private Funktionen für die Kalkulation der Steuerspuren für das Diff-Prgramm (Simulation)"

  ''' <summary>
  '''   Die Kalkulation der Temperatursteuerung für den Prozessschritt für das Diff-Programm
  ''' </summary>
  ''' <param name="before_temperatur">Vorher-Temperatur der Kalkulation. Ist die Vorher-Temperatur kleiner als die aktuelle Temperatur, wird in diesem Prozessschritt Geheizt ansonsten Gehalten</param>
  ''' <param name="akt_temperatur">die Ziel-Temperatur dieses Prozessschritts</param>
  Private Shared Sub setDiffKalkTemperaturSteuerung(ByVal before_temperatur As Integer, _
                                                    ByVal akt_temperatur As Integer, _
                                                    ByVal abschnittszeit_sek As Long, _
                                                    ByRef p_Schritt As SEProzess.ProzessSchritt, _
                                                    ByRef p_istHalteschritt As Boolean, _
                                                    ByVal wurde_temperatur_eingegeben As Boolean)
    ' tempDelta is a rate in temperature units per minute for heating and cooling.
    Dim tempDelta As Double = 0.0
    ' A zero segment time would divide by zero, so a fixed rate of 3.0 is used instead.
    If abschnittszeit_sek = 0 Then
      tempDelta = 3.0
    Else
      ' Worked example: from 860 to 930 over 1400 s gives 70 / 23.3333 = 3.0 per minute. From 930
      ' to 850 over 1200 s gives 80 / 20 = 4.0. The result is rounded to five decimals.
      tempDelta = Round(Abs(akt_temperatur - before_temperatur) / (abschnittszeit_sek / 60.0), 5)
    End If
    ' Falls Temperatur festgelegt wird, berechne die Heizrate. Ansonsten gehen wir davon aus, dass die Heizrate
    ' zwischen konstanter Temperatur zum Abschnittsanfang und der (theoretischen) Temperatur am Ende des Abschnitts liegt.
    If akt_temperatur > before_temperatur And wurde_temperatur_eingegeben Then
      ' Heating is only chosen when the temperature was actually entered and is higher than the
      ' previous one.
      p_Schritt.initTemperaturSteuerung(SEProzess.ProzessSchritt.Temperatursteuerung.HEIZEN, tempDelta)
      p_istHalteschritt = False
    ElseIf akt_temperatur = before_temperatur Or Not wurde_temperatur_eingegeben Then
      ' For HALTEN the second argument is the target temperature itself, not a rate.
      p_Schritt.initTemperaturSteuerung(SEProzess.ProzessSchritt.Temperatursteuerung.HALTEN, CDbl(akt_temperatur))
      ' The flag is written back to the caller through ByRef.
      p_istHalteschritt = True
    Else
      ' The remaining case is an entered temperature below the previous one: cooling at the rate
      ' computed above.
      p_Schritt.initTemperaturSteuerung(SEProzess.ProzessSchritt.Temperatursteuerung.KUEHLEN, tempDelta)
      p_istHalteschritt = False
    End If
  End Sub

#End Region

End Class
