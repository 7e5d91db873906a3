' Event handlers for the recipe editor control. They cover the loop fields, the program, header,
' material and user-data grids, the chart axis labels, the editor splitter and several buttons.
' Most edit handlers first check sperreControlEvents, then report the change through
' aktualisiereStatus with m_recipe. The loop handlers also redraw the loop chart and refresh the
' total program time, in that order. Several handlers share m_recipe, m_Prozess, m_Diff and
' m_ECS_Sprachkuerzel with the other parts of the class. Exceptions in the hover and button
' handlers are written to Debug and Monitor; some handlers also set the status to unbestimmt and
' show a translated error box.
Imports System.ComponentModel
Imports C1.Win.C1FlexGrid
Imports Monitor = Se.Monitor

Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.Diffusion


Partial Public Class CtrlRecipeEditor
  Inherits System.Windows.Forms.UserControl

  ''' <summary>
  ''' Each loop text box (start, end and repetitions for loops 5 to 8) runs this same sequence. It
  ''' marks the recipe unsaved, repaints the loop chart and recomputes the total time. The total
  ''' time comes from getLoopList(Me, m_recipe), which receives this control, so it runs after the
  ''' edit has reached the text box.
  ''' </summary>
  Private Sub tb_loops_wiederholungen_5_TextChanged(ByVal sender As Object, _
                                                    ByVal e As System.EventArgs) _
                                                    Handles tb_loops_wiederholungen_5.TextChanged
    ' While sperreControlEvents is set, the text change is ignored entirely. Text written while
    ' the flag is raised does not mark the recipe unsaved and does not redraw anything.
    If sperreControlEvents Then Return
    ' Only a change that hasChanged reports goes on. A TextChanged event where hasChanged is false
    ' leaves the status, the chart and the total time untouched.
    If tb_loops_wiederholungen_5.hasChanged Then
      aktualisiereStatus(enAnwStatus.ungespeichert, True, m_recipe)
      tryToPaintLoops(Me, ch_schleifen)
      aktualisiereRezeptGesamtzeit()
    End If
  End Sub

  ''' <summary>
  ''' Same three steps as above for the start field of loop 6. The True argument to
  ''' aktualisiereStatus matches the other loop handlers.
  ''' </summary>
  Private Sub tb_loops_von_6_TextChanged(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) _
                                         Handles tb_loops_von_6.TextChanged
    If sperreControlEvents Then Return
    If tb_loops_von_6.hasChanged Then
      aktualisiereStatus(enAnwStatus.ungespeichert, True, m_recipe)
      tryToPaintLoops(Me, ch_schleifen)
      aktualisiereRezeptGesamtzeit()
    End If
  End Sub

  Private Sub tb_loops_bis_6_TextChanged(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) _
                                         Handles tb_loops_bis_6.TextChanged
    If sperreControlEvents Then Return
    If tb_loops_bis_6.hasChanged Then
      aktualisiereStatus(enAnwStatus.ungespeichert, True, m_recipe)
      tryToPaintLoops(Me, ch_schleifen)
      aktualisiereRezeptGesamtzeit()
    End If
  End Sub

  Private Sub tb_loops_wiederholungen_6_TextChanged(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) _
                                         Handles tb_loops_wiederholungen_6.TextChanged
    If sperreControlEvents Then Return
    If tb_loops_wiederholungen_6.hasChanged Then
      aktualisiereStatus(enAnwStatus.ungespeichert, True, m_recipe)
      tryToPaintLoops(Me, ch_schleifen)
      aktualisiereRezeptGesamtzeit()
    End If
  End Sub

  Private Sub tb_loops_von_7_TextChanged(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) _
                                         Handles tb_loops_von_7.TextChanged
    If sperreControlEvents Then Return
    If tb_loops_von_7.hasChanged Then
      aktualisiereStatus(enAnwStatus.ungespeichert, True, m_recipe)
      tryToPaintLoops(Me, ch_schleifen)
      aktualisiereRezeptGesamtzeit()
    End If
  End Sub

  Private Sub tb_loops_bis_7_TextChanged(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) _
                                         Handles tb_loops_bis_7.TextChanged
    If sperreControlEvents Then Return
    If tb_loops_bis_7.hasChanged Then
      aktualisiereStatus(enAnwStatus.ungespeichert, True, m_recipe)
      tryToPaintLoops(Me, ch_schleifen)
      aktualisiereRezeptGesamtzeit()
    End If
  End Sub

  Private Sub tb_loops_wiederholungen_7_TextChanged(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) _
                                         Handles tb_loops_wiederholungen_7.TextChanged
    If sperreControlEvents Then Return
    If tb_loops_wiederholungen_7.hasChanged Then
      aktualisiereStatus(enAnwStatus.ungespeichert, True, m_recipe)
      tryToPaintLoops(Me, ch_schleifen)
      aktualisiereRezeptGesamtzeit()
    End If
  End Sub

  Private Sub tb_loops_von_8_TextChanged(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) _
                                         Handles tb_loops_von_8.TextChanged
    If sperreControlEvents Then Return
    If tb_loops_von_8.hasChanged Then
      aktualisiereStatus(enAnwStatus.ungespeichert, True, m_recipe)
      tryToPaintLoops(Me, ch_schleifen)
      aktualisiereRezeptGesamtzeit()
    End If
  End Sub

  Private Sub tb_loops_bis_8_TextChanged(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) _
                                         Handles tb_loops_bis_8.TextChanged
    If sperreControlEvents Then Return
    If tb_loops_bis_8.hasChanged Then
      aktualisiereStatus(enAnwStatus.ungespeichert, True, m_recipe)
      tryToPaintLoops(Me, ch_schleifen)
      aktualisiereRezeptGesamtzeit()
    End If
  End Sub

  Private Sub tb_loops_wiederholungen_8_TextChanged(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) _
                                         Handles tb_loops_wiederholungen_8.TextChanged
    If sperreControlEvents Then Return
    If tb_loops_wiederholungen_8.hasChanged Then
      aktualisiereStatus(enAnwStatus.ungespeichert, True, m_recipe)
      tryToPaintLoops(Me, ch_schleifen)
      aktualisiereRezeptGesamtzeit()
    End If
  End Sub

  ''' <summary>
  ''' Unlike the text box handlers, this has no sperreControlEvents guard. Entering the loops tab
  ''' page repaints the chart even while control events are locked.
  ''' </summary>
  Private Sub tcp_loops_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tcp_loops.Enter
    tryToPaintLoops(Me, ch_schleifen)
  End Sub

  Private Sub fg_programm_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) _
                Handles fg_programm.SelChange
    ' Selection changes caused while events are locked do not move the column highlight.
    If sperreControlEvents Then Return

    fg_programm.markSelectedColumn()
  End Sub

  ''' <summary>
  ''' Opens the device assignment dialog with the recipe name, oven group, file name, export setting
  ''' and reference plant ID. Only the returned Anlagengruppe is copied back. The call passes False
  ''' as the second argument to aktualisiereStatus, where the loop handlers pass True.
  ''' </summary>
  Public Sub rezept_geraetezuordnung_aendern()
    If NurLesemodus Then Return
    Dim dlg_geraetezuordnung As New DlgGeraetezuordnung(Me.tb_rezeptbezeichnung.Text, _
                                                        Me.tb_ofengruppe.Text, _
                                                        Me.tb_rezept_dateiname.Text, _
                                                        m_ECS_Export, _
                                                        m_recipe.ReferenzAnlagenID, _
                                                        False)

    Dim res As DialogResult = dlg_geraetezuordnung.ShowDialog()
    If res = Windows.Forms.DialogResult.OK Then
      ' NurLesemodus is read again after the modal dialog closes. If it is set by then, the chosen
      ' group is dropped and the status stays as it was.
      If NurLesemodus Then Return
      Me.tb_ofengruppe.Text = dlg_geraetezuordnung.Anlagengruppe
      aktualisiereStatus(enAnwStatus.ungespeichert, False, m_recipe)
    End If
  End Sub

  ''' <summary>
  ''' Es wird die Gesamtzeit des Programms berechnet und angezeigt.
  ''' </summary>
  Public Sub aktualisiereRezeptGesamtzeit()
    ' The grid builds the time string from its own steps plus the loop list. Any change to loop
    ' values must therefore be visible through getLoopList before this runs.
    Me.tb_rezept_gesamtzeit.Text = Me.fg_programm.getProgrammGesamtZeitStr(getLoopList(Me, m_recipe))
  End Sub


  ''' <summary>
  ''' Limits the program grid to the space below it on the tab page, less the given amount. Example:
  ''' page height 600, grid top at 40 and aenderung 20 give MaxGridHoehe 540.
  ''' </summary>
  Public Sub aendereMaxEditorHoehe(ByVal aenderung As Integer)
    fg_programm.MaxGridHoehe = Me.tcp_programmdaten.Height - Me.fg_programm.Location.Y - aenderung
  End Sub

  Private Sub ch_sollwert_graph_GetAxisLabel(ByVal sender As Object, ByVal e As Steema.TeeChart.GetAxisLabelEventArgs) Handles ch_sollwert_graph.GetAxisLabel
    ' Only labels of the bottom (time) axis are rewritten. The label text is converted to Long as
    ' a number of seconds and replaced by the formatted time string.
    If TryCast(sender, Steema.TeeChart.Axis).Equals(ch_sollwert_graph.Axes.Bottom) Then
      Dim zeitwert As Long = e.LabelText
      e.LabelText = ProgrammFlexGrid.getSekundenToTimeString(zeitwert)
    End If
  End Sub

  Private Sub ch_steuerspur_graph_GetAxisLabel(ByVal sender As Object, ByVal e As Steema.TeeChart.GetAxisLabelEventArgs) Handles ch_steuerspur_graph.GetAxisLabel
    ' Same bottom-axis formatting as the set-point chart, here for the control-track chart.
    If TryCast(sender, Steema.TeeChart.Axis).Equals(ch_steuerspur_graph.Axes.Bottom) Then
      Dim zeitwert As Long = e.LabelText
      e.LabelText = ProgrammFlexGrid.getSekundenToTimeString(zeitwert)
    End If
  End Sub

  Private Sub ch_prozessverlauf_GetAxisLabel(ByVal sender As Object, ByVal e As Steema.TeeChart.GetAxisLabelEventArgs) Handles ch_prozessverlauf.GetAxisLabel
    If TryCast(sender, Steema.TeeChart.Axis).Equals(ch_prozessverlauf.Axes.Bottom) Then
      ' Bottom-axis labels are converted only for carburizing programs. Other programs keep the
      ' chart's own label text.
      If fg_programm.IstAufkohlungsprogramm Then
        Dim zeitwert As Long = e.LabelText
        ' Da die Zeit beim Aufkohlen in Minuten gespeichert ist, muss hier auf Sekunden umgerechnet werden.
        e.LabelText = ProgrammFlexGrid.getSekundenToTimeString(zeitwert * 60)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Exports the diffusion calculation to an Excel worksheet. First the optimization check runs,
  ''' and it may start the optimization itself. A False result stops the export with an error box,
  ''' unless the result is "all correct but no optimization present", which lets the export go on.
  ''' The export then builds a fresh SEDiffusion from the current material, workpiece, process,
  ''' header and material grids.
  ''' </summary>
  Private Sub bt_excel_diff_export_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_excel_diff_export.Click
    If sperreControlEvents Then Return
    ' Starts as Fehler_unbekannt, so the error text stays generic unless the check call overwrites
    ' it. read_plc_counter starts at 0 and is passed on to the error text as well.
    Dim enCheckErgebnis As enOptimierungsCheckFehlermeldung = enOptimierungsCheckFehlermeldung.Fehler_unbekannt
    Dim read_plc_counter As UInteger = 0
    If checkeNachDiffOptimierungSowieAbschnittszeitenGleichNullUndRufeDieseAufWennNoetig _
                     (fg_programm _
                    , m_Prozess _
                    , m_recipe _
                    , fg_kopfdaten _
                    , fg_werkstoff _
                    , m_Werkstoff _
                    , m_Werkstueck _
                    , m_Diff _
                    , enCheckErgebnis _
                    , Me _
                    , False _
                    , cb_legierungsfaktor_auto.Checked _
                    , cb_carbidgrenze_auto.Checked _
                    , m_ECS_Sprachkuerzel _
                    , Nothing _
                    , read_plc_counter _
                    ) = False Then
      ' The one failing outcome that does not block the export. With no optimization present, the
      ' export still runs on the current values.
      If enCheckErgebnis <> enOptimierungsCheckFehlermeldung.alles_korrekt_aber_keine_Optimierung_vorhanden Then
        Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        MessageBox.Show(getAKOptimierungFehlerText(enCheckErgebnis, m_ECS_Sprachkuerzel, read_plc_counter) _
                       , sprache.translateText(1813, m_ECS_Sprachkuerzel, "Fehler") _
                       , MessageBoxButtons.OK, MessageBoxIcon.Error)
        Exit Sub
      End If
    End If
    ' The wait cursor covers both the diffusion setup and the worksheet export, and is reset
    ' afterwards.
    Cursor = Cursors.WaitCursor
    ' A new SEDiffusion instance is used only for this export, separate from m_Diff, which the
    ' optimization check receives.
    Dim diffusion_export As SEDiffusion = New SEDiffusion(True)
    HlpRezeptEditor.initDiffusionsBerechnung(False, _
                             m_Werkstoff, m_Werkstueck, m_Prozess, _
                             diffusion_export, False, _
                             fg_werkstoff, fg_kopfdaten, m_recipe, False, _
                             cb_legierungsfaktor_auto.Checked, cb_carbidgrenze_auto.Checked)
    exportToExcelWorkSheet(diffusion_export)
    Cursor = Cursors.Default
  End Sub

  Public ReadOnly Property StandardProcstepCatalog() As XMLProcstepCatalog
    Get
      ' Exposes the standard procedure-step catalog held by this control.
      Return m_sdt_procstep_catalog
    End Get
  End Property

  Private Sub fg_programm_AfterResizeColumn(ByVal sender As Object, _
                                            ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) _
                                            Handles fg_programm.AfterResizeColumn
    ' The column index is checked against the column count before indexing. Only a valid column's
    ' new width is passed on to resizeColumns.
    If e.Col >= 0 And e.Col < fg_programm.Cols.Count Then
      fg_programm.resizeColumns(fg_programm.Cols(e.Col).Width)
    End If
  End Sub

  ''' <summary>
  ''' Opens the dialog that computes the representative material diameter. A new value is written
  ''' into the header grid as text. The diffusion calculation is then initialized, the grid values
  ''' are taken over, and the recipe is marked unsaved. The grid is written before
  ''' uebernehmeWerteAusGridFuerDiffBerechnung, so that step picks up the new diameter.
  ''' </summary>
  Private Sub bt_werkstoffdurchmesser_berechnen_Click(ByVal sender As System.Object, _
                                                      ByVal e As System.EventArgs) Handles _
                                                      bt_werkstoffdurchmesser_berechnen.Click
    Try
      If NurLesemodus Then Return
      ' The old value is kept for comparison. If the dialog returns the same diameter, nothing is
      ' written and the recipe status does not change.
      Dim alterWert As Double = fg_kopfdaten.getValueByAufkohlenKonfigMappingAsDouble(enAufkohlenKonfigMapping.Repraesentativer_Werkstoffdurchmesser)
      Dim dlg_werkstoffdurchmesser As New DlgWerkstoffdurchmesser(m_recipe, _
                                                                  fg_kopfdaten.getValueByAufkohlenKonfigMappingAsDouble(enAufkohlenKonfigMapping.Repraesentativer_Werkstoffdurchmesser))
      If dlg_werkstoffdurchmesser.ShowDialog() = Windows.Forms.DialogResult.OK Then
        ' Compared as Double with <>, so any difference, however small, counts as a change.
        If dlg_werkstoffdurchmesser.BerechneterRepraesentativerWerkstoffdurchmesser <> alterWert Then
          fg_kopfdaten.setValueByAufkohlenKonfigMapping(enAufkohlenKonfigMapping.Repraesentativer_Werkstoffdurchmesser, _
                                                        dlg_werkstoffdurchmesser.BerechneterRepraesentativerWerkstoffdurchmesser.ToString())
          initDiffusionsBerechnung()
          uebernehmeWerteAusGridFuerDiffBerechnung()
          aktualisiereStatus(enAnwStatus.ungespeichert, True, m_recipe)
        End If
      End If
    Catch ex As Exception
      ' Errors here are only logged. No message box appears and the status is not changed.
      Debug.WriteLine(ex.ToString)
      Monitor.Write(ex)
    End Try
  End Sub

  Private Sub fg_kopfdaten_MouseHoverCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles fg_kopfdaten.MouseHoverCell
    Try
      ' The previous tooltip is hidden on every hover, so moving off a qualifying cell leaves no
      ' stale tip.
      stt_kopfdaten.HideTooltip()
      ' Only cells in column 1 below row 0 get a tooltip. Any other cell disables the tooltip
      ' component. Title and description come from the grid.
      If (fg_kopfdaten.MouseCol = 1 And fg_kopfdaten.MouseRow > 0) Then
        stt_kopfdaten.Enabled = True
        ' Minimum tooltip size 275 by 10 pixels, the same as for the material grid.
        stt_kopfdaten.MinimumTooltipSize = New Size(275, 10)

        stt_kopfdaten.SetSuperTooltip(fg_kopfdaten, _
                                      New DevComponents.DotNetBar.SuperTooltipInfo(fg_kopfdaten.getTooltipTitle(), _
                                                                                   "", _
                                                                                   fg_kopfdaten.getTooltipDiscription(), _
                                                                                   Nothing, _
                                                                                   Nothing, _
                                                                                   CType(17, DevComponents.DotNetBar.eTooltipColor)))

        ' show the super tooltip
        stt_kopfdaten.ShowTooltip(fg_kopfdaten)
      Else
        stt_kopfdaten.Enabled = False
      End If
    Catch ex As Exception
      Debug.WriteLine(ex.ToString)
      Monitor.Write(ex)
    End Try
  End Sub

  Private Sub fg_werkstoff_MouseHoverCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles fg_werkstoff.MouseHoverCell
    Try
      stt_werkstoff.HideTooltip()
      ' Same tooltip logic as the header grid, but only for rows above 14 in column 1. Rows 0 to
      ' 14 get no tooltip.
      If (fg_werkstoff.MouseCol = 1 And fg_werkstoff.MouseRow > 14) Then
        stt_werkstoff.Enabled = True
        stt_werkstoff.MinimumTooltipSize = New Size(275, 10)

        stt_werkstoff.SetSuperTooltip(fg_werkstoff, _
                                      New DevComponents.DotNetBar.SuperTooltipInfo(fg_werkstoff.getTooltipTitle(), _
                                                                                   "", _
                                                                                   fg_werkstoff.getTooltipDiscription(), _
                                                                                   Nothing, _
                                                                                   Nothing, _
                                                                                   CType(17, DevComponents.DotNetBar.eTooltipColor)))

        ' show the super tooltip
        stt_werkstoff.ShowTooltip(fg_werkstoff)
      Else
        stt_werkstoff.Enabled = False
      End If
    Catch ex As Exception
      Debug.WriteLine(ex.ToString)
      Monitor.Write(ex)
    End Try
  End Sub

  Private Sub s_carbidgrenze_temp_MouseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles s_carbidgrenze_temperatur.Click
    ' Only writes a debug line. The click has no other effect.
    Debug.WriteLine("s_carbidgrenze_temp_MouseClick")

  End Sub


  Private Sub bt_hilfe_haerteverlauf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_hilfe_haerteverlauf.Click
    Try
      ' Using disposes the help dialog after it closes. Errors are only logged.
      Using dlg As New DlgHelpHaerteverlauf
        dlg.ShowDialog()
      End Using
    Catch ex As Exception
      Debug.WriteLine(ex.ToString)
      Monitor.Write(ex)
    End Try
  End Sub

  Private Sub bt_hilfe_prozessverlauf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_hilfe_prozessverlauf.Click
    Try
      ' Same pattern as the hardness help: modal dialog, disposed by Using, errors only logged.
      Using dlg As New DlgHelpProzessverlauf
        dlg.ShowDialog()
      End Using
    Catch ex As Exception
      Debug.WriteLine(ex.ToString)
      Monitor.Write(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Runs after the splitter has moved. It resizes the hardness and process charts to fit the lower
  ''' panel below gp_simulation.
  ''' </summary>
  Private Sub spc_editor_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles spc_editor.SplitterMoved
    ' Panel height minus the simulation group minus 33 pixels. Example: panel 500 and group 200
    ' give 267. A result of 0 or less sets both chart heights to 0 instead.
    Dim splitterHeigth As Integer = spc_editor.Panel2.Height - gp_simulation.Height - 25 - 8
    If splitterHeigth > 0 Then
      ch_haerte.Height = splitterHeigth
      ch_prozessverlauf.Height = splitterHeigth
      ' Panel width minus the chart's left position minus 12 pixels. Example: width 900 and X 100
      ' give 788. Zero or less sets the width to 0.
      Dim width As Integer = spc_editor.Panel2.Width - ch_prozessverlauf.Location.X - 10 - 2 'offset wertebereichs links
      If width > 0 Then
        ch_prozessverlauf.Width = width
      Else
        ch_prozessverlauf.Width = 0
      End If

    Else
      ch_haerte.Height = 0
      ch_prozessverlauf.Height = 0
    End If

  End Sub

  Private Sub fg_programm_MouseHoverCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles fg_programm.MouseHoverCell
    Try
      Dim res As Boolean = False
      ' The set-point range tooltip appears only while the program editor tab is selected.
      If tab_ctrl.SelectedTab Is ti_programmeditor Then
        ' The maximum and minimum are each read with res as a success flag. If either lookup
        ' fails, the tooltip is left as it was.
        Dim sollwert_maximum As Double = Me.fg_programm.getSelectedSollwertMaximum(m_recipe, res)
        If res Then
          Dim sollwert_minimum As Double = Me.fg_programm.getSelectedSollwertMinimum(m_recipe, res)
          If res Then
            Dim sollwert_text As String = Me.fg_programm.getSelectedSollwertText(m_recipe, OfflineSimulationsmodus, m_ECS_Sprachkuerzel)
            Dim sollwert_dim As String = Me.fg_programm.getSelectedSollwertDimension(m_recipe)
            ' Both text and dimension must be non-null. Then the tip reads like "min <= text dim
            ' <= max", for example "20 <= T °C <= 950". The tooltip is switched off while its text
            ' is replaced and switched on again afterwards.
            If Not IsNothing(sollwert_text) And Not IsNothing(sollwert_dim) Then
              Me.stt_sollwert_maxmin.Active = False
              Me.stt_sollwert_maxmin.SetToolTip(Me.fg_programm, CStr(sollwert_minimum) + " <= " + sollwert_text + " " + sollwert_dim + " <= " + CStr(sollwert_maximum))
              Me.stt_sollwert_maxmin.Active = True
            End If
          End If
        End If
      End If
    Catch ex As Exception
      Debug.WriteLine(ex.ToString)
      Monitor.Write(ex)
      ' A failure while hovering sets the status to unbestimmt and shows a translated error box.
      aktualisiereStatus(enAnwStatus.unbestimmt, False, m_recipe)
      Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
      MessageBox.Show(sprache.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") + "!" _
                       , sprache.translateText(1813, m_ECS_Sprachkuerzel, "Fehler") _
                       , MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  Private Sub bt_schritt_links_verschieben_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_schritt_links_verschieben.Click
    Try
      ' Carburizing programs cannot have their steps moved. The click returns without a message.
      If Me.fg_programm.IstAufkohlungsprogramm Then Exit Sub
      ' The grid moves the selected step and receives the recipe, process, diffusion object,
      ' language and the two translation settings.
      Me.fg_programm.verschiebeProgrammSchrittNachLinks(m_recipe, m_Prozess, m_Diff, m_ECS_Sprachkuerzel, m_uebersetze_sollwerte_spuren_procsteps, m_uebersetze_spur_ein_aus)
    Catch ex As Exception
      Debug.WriteLine(ex.ToString)
      Monitor.Write(ex)
      aktualisiereStatus(enAnwStatus.unbestimmt, False, m_recipe)
      Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
      MessageBox.Show(sprache.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") + "!" _
                       , sprache.translateText(1813, m_ECS_Sprachkuerzel, "Fehler") _
                       , MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  Private Sub bt_schritt_rechts_verschieben_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_schritt_rechts_verschieben.Click
    Try
      ' Mirror of the left move. Carburizing programs are skipped, and any exception sets the
      ' status to unbestimmt and shows the error box.
      If Me.fg_programm.IstAufkohlungsprogramm Then Exit Sub
      Me.fg_programm.verschiebeProgrammSchrittNachRechts(m_recipe, m_Prozess, m_Diff, m_ECS_Sprachkuerzel, m_uebersetze_sollwerte_spuren_procsteps, m_uebersetze_spur_ein_aus)
    Catch ex As Exception
      Debug.WriteLine(ex.ToString)
      Monitor.Write(ex)
      aktualisiereStatus(enAnwStatus.unbestimmt, False, m_recipe)
      Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
      MessageBox.Show(sprache.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") + "!" _
                       , sprache.translateText(1813, m_ECS_Sprachkuerzel, "Fehler") _
                       , MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  Private Sub fg_programm_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles fg_programm.MouseDoubleClick
    ' Only a double click on grid row 1 replaces a program step. Any other row is ignored.
    If Me.fg_programm.MouseRow <> 1 Then Exit Sub
    Me.fg_programm.ersetzeProgrammSchritt(m_recipe, m_ECS_Sprachkuerzel)
  End Sub

  ''' <summary>
  ''' Same name as the click handler above but with a MouseEventArgs parameter. It has no Handles
  ''' clause and no body.
  ''' </summary>
  Private Sub s_carbidgrenze_temp_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

  End Sub

  Private Sub fg_Userdaten_AfterEdit(ByVal sender As Object, _
                                     ByVal e As C1.Win.C1FlexGrid.RowColEventArgs _
                                     ) Handles fg_Userdaten.AfterEdit
    If sperreControlEvents Then Return
    ' AfterTryToEdit receives the edited cell, the recipe, this control, the language and whether
    ' the user's login level is administrator. A False result sets the status to unbestimmt.
    If Not Me.fg_Userdaten.AfterTryToEdit(e.Col, e.Row, m_recipe, Me, m_ECS_Sprachkuerzel, _
                                          istAdministratorLoginLevel(m_parent_form.UserLoginLevel)) Then
      aktualisiereStatus(enAnwStatus.unbestimmt, False, m_recipe)
    End If
  End Sub

  Private Sub fg_Userdaten_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fg_Userdaten.BeforeEdit
    If sperreControlEvents Then Return
    ' BeforeTryToEdit gets the same cell and rights information, but not this control. A False
    ' result sets the status to unbestimmt.
    If Not Me.fg_Userdaten.BeforeTryToEdit(e.Col, e.Row, m_recipe, m_ECS_Sprachkuerzel, _
                                           istAdministratorLoginLevel(m_parent_form.UserLoginLevel)) Then
      aktualisiereStatus(enAnwStatus.unbestimmt, False, m_recipe)
    End If

  End Sub

  ''' <summary>
  ''' No Handles clause and no body.
  ''' </summary>
  Private Sub fg_Userdaten_SelChange(ByVal sender As Object, ByVal e As System.EventArgs)

  End Sub
End Class
