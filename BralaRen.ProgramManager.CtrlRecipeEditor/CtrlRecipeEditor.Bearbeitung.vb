' Handles the recipe editor's edit events for its three grids (program, material and header data),
' the toolbar buttons for stepping through recipe sections and inserting steps, and the reset and
' redraw of the diffusion simulation charts. Every event handler first checks sperreControlEvents
' and does nothing while it is set. A program-grid edit or a step insertion runs in a fixed order:
' apply the change to the grid, update the status, call reset_Diffberechnung(False), then
' recompute the total time. The reset stops timer_diffsimulation, clears every chart series and
' copies the grid values back into m_Werkstueck and m_Werkstoff, which the section-step buttons
' then use to rerun the simulation up to a chosen segment.
Imports System.Diagnostics
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports BralaRen.ProgramManager.Diffusion
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports MapFile.MapFileDatastructure
Imports Steema.TeeChart
Imports BralaRen.ProgramManager.Diffusion.SEControlling
Imports System.Threading
Imports System.Math


Partial Public Class CtrlRecipeEditor
    Inherits System.Windows.Forms.UserControl


#Region "Messagepump, Win32-Functions"

    Private Sub fg_programm_LeaveCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles fg_programm.LeaveCell
        If Me.sperreControlEvents Then
            Exit Sub
        End If

        ' Columns 1 to Cols.Count - 1 have editing switched back on when the cell is left; column
        ' 0 and out-of-range indexes are never touched.
        If Me.fg_programm.Selection.c1 >= 1 And Me.fg_programm.Selection.c1 < Me.fg_programm.Cols.Count Then
            Me.fg_programm.Cols(Me.fg_programm.Selection.c1).AllowEditing = True
        End If
    End Sub
#End Region

#Region "Editmode"

#Region "TextFiles and Simulation"

    ''' <summary>
    ''' With p_new_recipe True, the grid values are not copied into the calculation objects, so only
    ''' the timer, text boxes and chart series are reset.
    ''' </summary>
    Public Sub reset_Diffberechnung(ByVal p_new_recipe As Boolean)
        If Me.sperreControlEvents Then
            Exit Sub
        End If

        ' The simulation start time and minute counter restart from here, so a later run counts
        ' from the moment of the reset and not from an earlier run.
        Me.m_start = Date.Now
        Me.m_tmp_minuten = 1


        ' The timer is stopped and its Tag is set to 0 before anything else is cleared. Tag 1 is
        ' the value that keeps the section-step loops below calling changeData, so setting it to 0
        ' ends that state.
        Me.timer_diffsimulation.Stop()
        Me.timer_diffsimulation.Tag = 0

        If p_new_recipe = False Then
            uebernehmeWerteAusGridFuerDiffBerechnung()
        End If
        Me.tb_simminute.Text = ""
        Me.tb_abschnittsbezeichnung.Text = ""

        ' Delete(0, Count) removes every point from index 0 to the end, so each series is empty,
        ' and an already empty series is passed a count of 0.
        Me.s_cprofil.Delete(0, Me.s_cprofil.Count)
        Me.s_haerteverlauf.Delete(0, Me.s_haerteverlauf.Count)
        Me.s_upperbound.Delete(0, Me.s_upperbound.Count)
        Me.s_temperatur.Delete(0, Me.s_temperatur.Count)
        Me.s_cpegel.Delete(0, Me.s_cpegel.Count)
        Me.s_randC.Delete(0, Me.s_randC.Count)
        Me.s_russgrenze.Delete(0, Me.s_russgrenze.Count)
        Me.s_carbidgrenze_temperatur.Delete(0, Me.s_carbidgrenze_temperatur.Count)


        Me.s_aufkohlungstiefe.Delete(0, Me.s_aufkohlungstiefe.Count)
        Me.s_einsatzhaertetiefe.Delete(0, Me.s_einsatzhaertetiefe.Count)
        ' The section markers are reset against s_upperbound, so that series must exist, as a
        ' Steema Series, before this call.
        Me.m_prozessverlauf_abschnitte.resetAlleAbschnitte(CType(Me.s_upperbound, Steema.TeeChart.Styles.Series))

    End Sub

    Public Sub uebernehmeWerteAusGridFuerDiffBerechnung()
        ' The copy only runs for carburizing programs; for other program types m_Werkstueck,
        ' m_Werkstoff and the diffusion setup are left as they are.
        If (Me.fg_programm.IstAufkohlungsprogramm) Then
            Me.fg_kopfdaten.uebernehmeWerteAusGridFuerDiffBerechnung(Me.m_Werkstueck)
            Me.fg_werkstoff.uebernehmeWerteAusGridFuerDiffBerechnung(Me.m_Werkstoff)
            Me.initDiffusionsBerechnung()
        End If
    End Sub

    Private Sub initDiffusionsBerechnung()
        ' The two checkbox states decide whether the alloy factor and the carbide limit are set
        ' automatically or taken from the grids when the calculation is set up.
        HlpRezeptEditor.initDiffusionsBerechnung(Me.m_Diffusionsberechnung_vorhanden, _
                Me.m_Werkstoff, Me.m_Werkstueck, Me.m_Prozess, Me.m_Diff, Me.m_init_Diffusionsberechnung, Me.fg_werkstoff, Me.fg_kopfdaten, Me.m_recipe, True, _
                Me.cb_legierungsfaktor_auto.Checked, Me.cb_carbidgrenze_auto.Checked)
    End Sub

    Private Sub zeigeHaerteverlaufDiagrammAn()

        ' These five series are rebuilt from the current m_Diff state on every call, so they are
        ' emptied first to stop points from piling up between calls.
        Me.s_cprofil.Delete(0, Me.s_cprofil.Count)
        Me.s_haerteverlauf.Delete(0, Me.s_haerteverlauf.Count)
        Me.s_aufkohlungstiefe.Delete(0, Me.s_aufkohlungstiefe.Count)
        Me.s_einsatzhaertetiefe.Delete(0, Me.s_einsatzhaertetiefe.Count)
        Me.s_carbidgrenze.Delete(0, Me.s_carbidgrenze.Count)

        ' Runs 201 steps with x = i / 10, so the profile and hardness curves cover 0.0 to 20.0 in
        ' steps of 0.1. For example, i = 35 is plotted at x = 3.5 with m_Diff.getCProfil(35).
        For i As Integer = 0 To 200
            Me.s_cprofil.Add(i / 10, Me.m_Diff.getCProfil(i))
            ' The hardness value is passed through SEDiffusion.Hrc2Hv before it is plotted, so
            ' this series is not in the units that getHaerteverlauf returns.
            Me.s_haerteverlauf.Add(i / 10, SEDiffusion.Hrc2Hv(Me.m_Diff.getHaerteverlauf(i)))
            ' The carbide-limit series only gets the points i = 0 to 8, which is x from 0.0 to
            ' 0.8. None of its arguments depend on i, so all nine points share one y value and
            ' form a short horizontal line.
            If i <= 8 Then

                Me.s_carbidgrenze.Add(i / 10, SEDiffusion.berechneRussgrenze(Me.m_Diff.AktuellerTemperaturWert, HlpRezeptEditor.getCarbidgrenze(Me.fg_werkstoff, Me.m_Werkstoff, Me.cb_carbidgrenze_auto.Checked, Me.m_recipe)))

            End If
        Next

        ' The decimal count used for rounding comes from the user-data configuration when
        ' Aufkohlungstiefe is configured as user data, and from the setpoint configuration
        ' otherwise. Both markers use the Aufkohlungstiefe decimal count.
        If m_recipe.KonfigDeprecatedDontUseIt.istValueTypeIDAufkohlungsUserdate(AnwKonfiguration.enAufkohlenKonfigMapping.Aufkohlungstiefe) Then
            ' Each depth is shown as one point at its rounded x, at a fixed height (1.55 for the
            ' carburizing depth, 1.8 for the case-hardening depth). For example, an AT value of
            ' 0.8437 with 2 decimals is drawn at x = 0.84. Math.Round rounds midpoints to even by
            ' default.
            Me.s_aufkohlungstiefe.Add(System.Math.Round(Me.m_Diff.AktuellerATWert, CInt(Me.m_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Aufkohlungstiefe).Nachkommastellen)), 1.55)
            Me.s_einsatzhaertetiefe.Add(System.Math.Round(Me.m_Diff.AktuellerEHTWert, CInt(Me.m_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Aufkohlungstiefe).Nachkommastellen)), 1.8)
        Else
            Me.s_aufkohlungstiefe.Add(System.Math.Round(Me.m_Diff.AktuellerATWert, CInt(Me.m_recipe.KonfigDeprecatedDontUseIt.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Aufkohlungstiefe).Nachkommastellen)), 1.55)
            Me.s_einsatzhaertetiefe.Add(System.Math.Round(Me.m_Diff.AktuellerEHTWert, CInt(Me.m_recipe.KonfigDeprecatedDontUseIt.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Aufkohlungstiefe).Nachkommastellen)), 1.8)
        End If

        ' The hardness axis is adjusted using both the target depth entered in the header grid and
        ' the depth the simulation has just computed.
        Me.aktualisiereHaerteachse(Me.fg_kopfdaten.getValueByAufkohlenKonfigMappingAsDouble(AnwKonfiguration.enAufkohlenKonfigMapping.Aufkohlungstiefe), Me.m_Diff.AktuellerATWert)
    End Sub

#End Region

#Region "Programm-FlexGrid"

    Private Sub fg_programm_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fg_programm.BeforeEdit
        If Me.sperreControlEvents Then
            Exit Sub
        End If
        ' The current recipe is passed to the grid's setpoint check before the cell editor opens.
        Me.fg_programm.BeforeTryToEditSollwert(Me.m_recipe)
    End Sub

    Private Sub fg_programm_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fg_programm.AfterEdit
        If Me.sperreControlEvents Then
            Exit Sub
        End If
        Debug.WriteLine("*** fg_programm_AfterEdit ***")
        ' The edited cell comes from the selection's top-left corner, passed as column and then
        ' row, not from e.Col and e.Row as in the other grids.
        Me.fg_programm.AfterTryToEditSollwert(Me.fg_programm.Selection.c1, Me.fg_programm.Selection.r1, Me.m_Prozess, Me.m_Diff, Me.m_recipe,
                                              Me.fg_kopfdaten, Me.fg_werkstoff, Me.m_Werkstoff, Me.m_Werkstueck)
        Me.aktualisiereStatus(AnwECSRegistry.enAnwStatus.formatfehler, True, Me.m_recipe, False, False)
        ' The reset must come after AfterTryToEditSollwert so that, with False, it copies the
        ' newly edited values into the calculation.
        Me.reset_Diffberechnung(False)
        Me.aktualisiereRezeptGesamtzeit()
    End Sub

#End Region

#Region "Werkstoff-FlexGrid"

    Private Sub fg_werksoff_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fg_werkstoff.BeforeEdit
        If Me.sperreControlEvents Then
            Exit Sub
        End If
        ' Unlike the program grid, this grid takes the cell from the event arguments.
        Me.fg_werkstoff.BeforeTryToEdit(e.Col, e.Row)
    End Sub

    Private Sub fg_werkstoff_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fg_werkstoff.AfterEdit
        If Me.sperreControlEvents Then
            Exit Sub
        End If
        ' A material edit only updates the total time here; the simulation is not reset by this
        ' handler.
        Me.fg_werkstoff.AfterTryToEdit(e.Col, e.Row, Me.m_recipe, Me)
        Me.aktualisiereRezeptGesamtzeit()
    End Sub

#End Region

#Region "Kopfdaten-FlexGrid"

    Private Sub fg_kopfdaten_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fg_kopfdaten.BeforeEdit
        If Me.sperreControlEvents Then
            Exit Sub
        End If
        Me.fg_kopfdaten.BeforeTryToEdit(e.Col, e.Row)
    End Sub

    Private Sub fg_kopfdaten_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fg_kopfdaten.AfterEdit
        If Me.sperreControlEvents Then
            Exit Sub
        End If
        ' The control itself is passed along so the grid can call back into the editor after the
        ' edit.
        Me.fg_kopfdaten.AfterTryToEdit(e.Col, e.Row, Me.m_recipe, Me)
        Me.aktualisiereRezeptGesamtzeit()
    End Sub

#End Region

#End Region

    Public Sub aktualisiereSimualtionMitNeuenDaten()
        ' The timer is stopped here directly because reset_Diffberechnung returns at once while
        ' sperreControlEvents is set. This way the simulation halts even while events are locked.
        Me.timer_diffsimulation.Stop()
        Me.timer_diffsimulation.Tag = 0
        Me.reset_Diffberechnung(False)
        ' The header-data setpoints are refreshed from the program grid after the reset, so they
        ' reflect the state that was just copied in.
        Me.fg_programm.aktualisiereKopfdatenSollwerte(Me.m_recipe, Me.fg_kopfdaten, Me.fg_werkstoff, Me.fg_Userdaten)
    End Sub

#Region "ToolbarElements"

    Private Sub bt_abschnitt_zurueck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_abschnitt_zurueck.Click
        If sperreControlEvents Then
            Exit Sub
        End If
        Try
            ' With no recipe sections there is nothing to step to, so only the simulation is
            ' halted.
            If Me.fg_programm.RezeptabschnitteAnzahl = 0 Then
                Me.timer_diffsimulation.Stop()
                Me.timer_diffsimulation.Tag = 0
                Exit Sub
            End If

            ' enFehler starts as Fehler_unbekannt. When the check below returns False, an error
            ' box is shown unless enFehler equals alles_korrekt_aber_keine_Optimierung_vorhanden;
            ' in that case nothing happens.
            Dim enFehler As HlpRezeptEditor.enOptimierungsCheckFehlermeldung = HlpRezeptEditor.enOptimierungsCheckFehlermeldung.Fehler_unbekannt
            Dim iAktTimer As UInteger = 0

            If (HlpRezeptEditor.checkeNachDiffOptimierungSowieAbschnittszeitenGleichNullUndRufeDieseAufWennNoetig(Me.fg_programm, Me.m_Prozess, Me.m_recipe, Me.fg_kopfdaten, Me.fg_werkstoff, _
                                                                                               Me.m_Werkstoff, Me.m_Werkstueck, Me.m_Diff, enFehler, Me, False, Me.cb_legierungsfaktor_auto.Checked, Me.cb_carbidgrenze_auto.Checked, Me.m_ECS_Sprachkuerzel, Nothing, iAktTimer)) Then

                ' The segment index is read before reset_Diffberechnung runs, so it holds the
                ' position reached before the reset.
                Dim i_index As Integer = Me.m_Diff.AktuellerSegmentIndex() ' letztes Segment-Index
                Me.timer_diffsimulation.Stop()
                Me.timer_diffsimulation.Tag = 0
                Me.reset_Diffberechnung(False)

                ' The target is i_index - 1, so indexes 0 and 1 are raised to 2 to make the target
                ' at least 1. For example, index 1 gives target 1, and index 5 gives target 4.
                If i_index - 1 <= 0 Then
                    i_index = 2
                End If

                ' The timer is started before Tag is set to 1. The loop then keeps calling
                ' changeData toward the target segment and only ends once Tag holds a value other
                ' than 1.
                Me.timer_diffsimulation.Start()

                Me.timer_diffsimulation.Tag = 1
                While CInt(Me.timer_diffsimulation.Tag) = 1
                    Me.changeData(True, i_index - 1)
                End While

            ElseIf enFehler <> HlpRezeptEditor.enOptimierungsCheckFehlermeldung.alles_korrekt_aber_keine_Optimierung_vorhanden Then
                Dim purewin As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
                ' iAktTimer is passed into the error text together with enFehler, so the message
                ' can name the timer the check ran on.
                MessageBox.Show(HlpRezeptEditor.getAKOptimierungFehlerText(enFehler, Me.m_ECS_Sprachkuerzel, iAktTimer), purewin.translateText(1813, Me.m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)

            End If

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            ' Any exception in the check or the stepping is caught, logged and shown as the
            ' translated generic error text 1705; the third argument of translateText is the
            ' German text that goes with the ID.
            Dim purewin As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
            System.Windows.Forms.MessageBox.Show(purewin.translateText(1705, Me.m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") + "!", purewin.translateText(1813, Me.m_ECS_Sprachkuerzel, "Fehler"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)

        End Try
    End Sub

    Private Sub bt_abschnitt_vor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_abschnitt_vor.Click
        If sperreControlEvents Then
            Exit Sub
        End If
        Try
            If Me.fg_programm.RezeptabschnitteAnzahl = 0 Then
                Me.timer_diffsimulation.Stop()
                Me.timer_diffsimulation.Tag = 0
                Exit Sub
            End If

            Dim enFehler As HlpRezeptEditor.enOptimierungsCheckFehlermeldung = HlpRezeptEditor.enOptimierungsCheckFehlermeldung.Fehler_unbekannt
            Dim iAktTimer As UInteger = 0

            If (HlpRezeptEditor.checkeNachDiffOptimierungSowieAbschnittszeitenGleichNullUndRufeDieseAufWennNoetig(Me.fg_programm, Me.m_Prozess, Me.m_recipe, Me.fg_kopfdaten, Me.fg_werkstoff, _
                                                                                               Me.m_Werkstoff, Me.m_Werkstueck, Me.m_Diff, enFehler, Me, False, Me.cb_legierungsfaktor_auto.Checked, Me.cb_carbidgrenze_auto.Checked, Me.m_ECS_Sprachkuerzel, Nothing, iAktTimer)) Then

                ' Stepping forward targets i_index + 1 with no clamp, so, for example, index 3
                ' runs the simulation toward segment 4.
                Dim i_index As Integer = Me.m_Diff.AktuellerSegmentIndex() ' letztes Segment-Index
                Me.timer_diffsimulation.Stop()
                Me.timer_diffsimulation.Tag = 0
                Me.reset_Diffberechnung(False)

                Me.timer_diffsimulation.Start()

                ' The same Tag handshake as the back button is used: the loop ends only when Tag
                ' is no longer 1.
                Me.timer_diffsimulation.Tag = 1
                While CInt(Me.timer_diffsimulation.Tag) = 1
                    Me.changeData(True, i_index + 1)
                End While

            ElseIf enFehler <> HlpRezeptEditor.enOptimierungsCheckFehlermeldung.alles_korrekt_aber_keine_Optimierung_vorhanden Then
                Dim purewin As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
                MessageBox.Show(HlpRezeptEditor.getAKOptimierungFehlerText(enFehler, Me.m_ECS_Sprachkuerzel, iAktTimer), purewin.translateText(1813, Me.m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)

            End If
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            Dim purewin As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
            System.Windows.Forms.MessageBox.Show(purewin.translateText(1705, Me.m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") + "!", purewin.translateText(1813, Me.m_ECS_Sprachkuerzel, "Fehler"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)

        End Try
    End Sub

    Private Sub bt_schritt_einfuegen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_schritt_einfuegen.Click
        If Me.sperreControlEvents Then
            Exit Sub
        End If
        Try
            Dim purewin As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

            ' When the section count has already reached MaximaleRezeptabschnitte, no step is
            ' inserted. The selection is corrected, a message is shown and focus goes back to the
            ' grid before the method returns.
            If Me.fg_programm.getAbschnitteAnzahl() >= Me.m_recipe.KonfigDeprecatedDontUseIt.MaximaleRezeptabschnitte Then
                Me.fg_programm.korrigiereSelektionBeiComboboxFokus(Me.m_recipe)
                System.Windows.Forms.MessageBox.Show(purewin.translateText(3865, Me.m_ECS_Sprachkuerzel, "Die maximal möglich Anzahl von Programmabschnitten ist bereits erreicht") + ".", purewin.translateText(1813, Me.m_ECS_Sprachkuerzel, "Fehler"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                Debug.WriteLine("Me.fg_programm.getAbschnitteAnzahl: " & CStr(Me.fg_programm.getAbschnitteAnzahl) & ", Me.m_konfig.MaximaleRezeptabschnitte: " & CInt(Me.m_recipe.KonfigDeprecatedDontUseIt.MaximaleRezeptabschnitte))
                Me.fg_programm.stelleFokusWiederHer()
                Exit Sub
            End If

            ' The insertion gets the diffusion object, the translation settings and the
            ' offline-simulation flag, so the new step's column can be filled in from them as it
            ' is created.
            Me.fg_programm.fuegeProgrammSchrittRechtsEin(Me.m_recipe, Me.m_Prozess, Me.m_Diff, Me.fg_kopfdaten, Me.fg_werkstoff, Me.m_ECS_Sprachkuerzel, Me.m_uebersetze_sollwerte_spuren_procsteps, Me.m_uebersetze_spur_ein_aus, Me.fg_Userdaten, Me.m_offline_simulationsmodus)
            ' The grid is resized before the status update and the reset, so the following steps
            ' see the widened grid.
            HlpRezeptEditor.resizeRecipeGridOPT(Me, False, False)
            Me.aktualisiereStatus(AnwECSRegistry.enAnwStatus.formatfehler, True, Me.m_recipe, False, False)
            Me.reset_Diffberechnung(False)
            Me.aktualisiereRezeptGesamtzeit()

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            ' After a failed insertion the status is set to nicht_definiert with False, instead of
            ' the formatfehler and True used on success.
            Me.aktualisiereStatus(AnwECSRegistry.enAnwStatus.nicht_definiert, False, Me.m_recipe, False, False)
            Dim purewin As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
            System.Windows.Forms.MessageBox.Show(purewin.translateText(1705, Me.m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") + "!", purewin.translateText(1813, Me.m_ECS_Sprachkuerzel, "Fehler"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)

        End Try
    End Sub

    Private Sub bt_schritt_links_einfuegen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_schritt_links_einfuegen.Click
        If Me.sperreControlEvents Then
            Exit Sub
        End If
        Try
            Dim purewin As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

            ' Same limit check as right-insert. This variant shows the message with an error icon
            ' and keeps the period inside the translated fallback text.
            If Me.fg_programm.getAbschnitteAnzahl() >= Me.m_recipe.KonfigDeprecatedDontUseIt.MaximaleRezeptabschnitte Then
                Me.fg_programm.korrigiereSelektionBeiComboboxFokus(Me.m_recipe)
                System.Windows.Forms.MessageBox.Show(purewin.translateText(3865, Me.m_ECS_Sprachkuerzel, "Die maximal möglich Anzahl von Programmabschnitten ist bereits erreicht."), purewin.translateText(1813, Me.m_ECS_Sprachkuerzel, "Fehler"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                Debug.WriteLine("Me.fg_programm.getAbschnitteAnzahl: " & CStr(Me.fg_programm.getAbschnitteAnzahl) & ", Me.m_konfig.MaximaleRezeptabschnitte: " & CInt(Me.m_recipe.KonfigDeprecatedDontUseIt.MaximaleRezeptabschnitte))
                Me.fg_programm.stelleFokusWiederHer()
                Exit Sub
            End If

            ' Only the insertion side differs from the right-insert handler; the resize, status
            ' update, reset and total-time steps run in the same order.
            Me.fg_programm.fuegeProgrammSchrittLinksEin(Me.m_recipe, Me.m_Prozess, Me.m_Diff, Me.fg_kopfdaten, Me.fg_werkstoff, Me.m_ECS_Sprachkuerzel, Me.m_uebersetze_sollwerte_spuren_procsteps, Me.m_uebersetze_spur_ein_aus, Me.fg_Userdaten, Me.m_offline_simulationsmodus)
            HlpRezeptEditor.resizeRecipeGridOPT(Me, False, False)
            Me.aktualisiereStatus(AnwECSRegistry.enAnwStatus.formatfehler, True, Me.m_recipe, False, False)
            Me.reset_Diffberechnung(False)
            Me.aktualisiereRezeptGesamtzeit()

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            Me.aktualisiereStatus(AnwECSRegistry.enAnwStatus.nicht_definiert, False, Me.m_recipe, False, False)
            Dim purewin As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
            System.Windows.Forms.MessageBox.Show(purewin.translateText(1705, Me.m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") + "!", purewin.translateText(1813, Me.m_ECS_Sprachkuerzel, "Fehler"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub

#End Region


#Region "Controls"

#End Region

End Class
