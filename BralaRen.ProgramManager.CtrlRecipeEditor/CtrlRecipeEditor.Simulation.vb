' Handles the simulation side of the recipe editor: copying and deleting recipe steps, starting
' and pausing the timer-driven diffusion simulation, hover readouts on the hardness and process
' charts, the material database dialog, and the recipe number, name and remark fields. Recipe
' edits follow one order: change the grid, mark the recipe modified with aktualisiereStatus,
' discard old results with reset_Diffberechnung, then recompute the total time. The simulation
' shares state through m_Diff and the timer's Tag, where 0 means not running and 1 means running.
' After bt_start_Click starts timer_diffsimulation, each tick calls changeData until
' halteSimulationsverlaufAn or an empty recipe stops it. Most handlers first return early while
' sperreControlEvents is set.
Imports System.Math
Imports BralaRen.ProgramManager.Diffusion
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports Se.Monitor
Imports Steema
Imports Steema.TeeChart
Imports Steema.TeeChart.Styles
Imports Steema.TeeChart.ColorUtils
Imports ECS2000.Config
Imports BralaRen.ProgramManager.ProgramManagerCommon.GenericFunctions
Imports XMLMaterial

Partial Public Class CtrlRecipeEditor
    Inherits System.Windows.Forms.UserControl

    ' im ECS-Registry der aktuelle Status ----------------------------------------

    ' ECS-Regelungsmodul mit der Bedienoberfläche ------------------------------

    ' "True" wandelt Spuraktionswerte für ein und aus in #0 / #1 um, "false" in 0 und 1 ----------

    ' der Rezeptdaten --------------------------------------------------------

    Private Sub bt_schritt_kopieren_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_schritt_kopieren.Click
        ' The whole handler runs inside Try so that a failure sets the error status and shows a
        ' message box, and the exception does not leave the event handler.
        Try

            If sperreControlEvents Then Exit Sub

            ' Kopieren eines Rezeptabschnittes -----------------------------------

            Me.fg_programm.kopiereProgrammSchritt(Me.m_recipe, Me.m_ECS_Sprachkuerzel, Me.m_Prozess, Me.m_Diff, Me.m_uebersetze_sollwerte_spuren_procsteps, Me.m_uebersetze_spur_ein_aus)

            ' Copying adds a row to the program grid, so the grid is resized before the status and
            ' the totals are updated.
            resizeRecipeGridOPT(Me, False, True)

            aktualisiereStatus(AnwECSRegistry.enAnwStatus.modified_by_user, True, Me.m_recipe, False, False)

            ' The stored simulation results describe the recipe as it was before the copy, so they
            ' are discarded.
            reset_Diffberechnung(False)

            ' The copied step brings its own duration, so the recipe total time has to be
            ' recomputed.
            aktualisiereRezeptGesamtzeit()

        Catch ex As Exception
            ' The exception goes to the debug output and to the Write log before the user is told.
            Debug.WriteLine(ex.ToString)
            Write(ex)

            aktualisiereStatus(AnwECSRegistry.enAnwStatus.Fehler, False, Me.m_recipe, False, False)

            ' allg. Mitteilung anzeigen-----------------------------------------
            Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

            ' Both texts come from the translation service, with German fallback strings, in the
            ' current language code.
            MessageBox.Show(sprache.translateText(1705, Me.m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!", _
                            sprache.translateText(1813, Me.m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Fits the program grid to the new tab size first, then the setpoint and track diagrams.
    ''' </summary>
    Public Sub tab_ctrl_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tab_ctrl.SizeChanged
        ' versucht Anzahl der Tracksspuren anzupassen, gilt immer nur für die markierte registerkarte  ----------

        resizeRecipeGridOPT(Me, False, True)
        resizeSetpvalAndTrackDiagrams(Me)

    End Sub

    ''' <summary>
    ''' Each tick advances the diffusion simulation by one changeData(False, 0) call. The timer
    ''' keeps firing until it is stopped here or in halteSimulationsverlaufAn.
    ''' </summary>
    Private Sub timer_diffsimulation_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timer_diffsimulation.Tick
        changeData(False, 0)
    End Sub

    ''' <summary>
    ''' Start either resumes a paused simulation or restarts it from the beginning with the current
    ''' grid values, after the sections pass the optimization check.
    ''' </summary>
    Private Sub bt_start_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_start.Click
        If sperreControlEvents Then Exit Sub

        Try

            ' Start der Diffusionsberechnung bzw. Weiterführung der Diffusionsberechnung --

            If Me.fg_programm.RezeptabschnitteAnzahl = 0 Then
                ' With no recipe sections there is nothing to simulate, so the timer is stopped
                ' and Tag is set to 0 to mark it not running.
                Me.timer_diffsimulation.Stop()
                Me.timer_diffsimulation.Tag = 0
                Exit Sub
            End If

            ' Preset to "unknown"; the check call below overwrites it with the actual result,
            ' which is used for the error text.
            Dim meldung As enOptimierungsCheckFehlermeldung = enOptimierungsCheckFehlermeldung.Fehler_unbekannt

            ' Filled by the check with the index of the section that failed last, so the error
            ' message can name that section.
            Dim IndexAbschnittAufDemZuletztFehlerAufgetretenIst As UInteger = 0

            ' The check returns True only when the sections are usable for the diffusion
            ' calculation. Otherwise meldung says why.
            If checkeNachDiffOptimierungSowieAbschnittszeitenGleichNullUndRufeDieseAufWennNoetig(Me.fg_programm, Me.m_Prozess, Me.m_recipe, Me.fg_kopfdaten, Me.fg_werkstoff, Me.m_Werkstoff, Me.m_Werkstueck, Me.m_Diff, meldung, Me, False, Me.cb_legierungsfaktor_auto.Checked, Me.cb_carbidgrenze_auto.Checked, Me.m_ECS_Sprachkuerzel, Nothing, IndexAbschnittAufDemZuletztFehlerAufgetretenIst) Then
                ' Tag 0 together with a simulation minute above 0 means a run was paused. Example:
                ' paused at minute 120, so Tag is 0 and the minute is 120, and the timer continues
                ' from minute 120.
                If CInt(Me.timer_diffsimulation.Tag) = 0 And Me.m_Diff.AktuelleSimulationsMinute > 0 Then

                    ' A finished run cannot be continued, so its results are cleared and the
                    ' restarted timer begins a fresh run.
                    If Me.m_Diff.SimulationsStatus = Diffusion.SEDiffusion.enSimulationsStatus.Fertig Then
                        ' die bisherigen Ergebnisse löschen -----------------------------
                        reset_Diffberechnung(False)
                    End If
                    ' Tag is set to 1 right after Start, so a later Start click sees a running
                    ' simulation.
                    Me.timer_diffsimulation.Start()
                    Me.timer_diffsimulation.Tag = 1

                Else
                    ' die Simulation wurde von der Bedienperson aufgrund der Verstellung 
                    ' z.B. von Sollwerten angehalten

                    Me.timer_diffsimulation.Stop()
                    ' This branch covers a running simulation (Tag 1) and one that has not started
                    ' yet (minute 0). In both cases it restarts from scratch, so pressing Start
                    ' while running discards the progress made so far.
                    Me.timer_diffsimulation.Tag = 0

                    reset_Diffberechnung(False)
                    ' Grid values are loaded after the reset so the new run uses the current
                    ' setpoints and section data.
                    uebernehmeWerteAusGridFuerDiffBerechnung()

                    ' Prints the simulation's debug information between two marker lines.
                    Debug.WriteLine("----------------------------- bt_start_Click ---------------------------------")
                    Me.m_Diff.gibDebugInfosAus()
                    Debug.WriteLine("----------------------------- bt_start_Click ---------------------------------")


                    Me.timer_diffsimulation.Start()


                    Me.timer_diffsimulation.Tag = 1
                End If
            Else
                ' "All correct but no optimization" is not treated as an error, so no message is
                ' shown, and the timer is not started for it either.
                If meldung <> enOptimierungsCheckFehlermeldung.alles_korrekt_aber_keine_Optimierung_vorhanden Then

                    Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

                    ' The message text is built from the check result and the failing section
                    ' index.
                    MessageBox.Show(getAKOptimierungFehlerText(meldung, Me.m_ECS_Sprachkuerzel, IndexAbschnittAufDemZuletztFehlerAufgetretenIst), _
                                        sprache.translateText(1813, Me.m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            End If

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Write(ex)

            ' allg. Mitteilung anzeigen-----------------------------------------
            Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

            MessageBox.Show(sprache.translateText(1705, Me.m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!", _
                            sprache.translateText(1813, Me.m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Stops the timer and sets Tag to 0 but keeps m_Diff as it is. The next Start click therefore
    ''' sees minute &gt; 0 and resumes instead of restarting.
    ''' </summary>
    Public Sub halteSimulationsverlaufAn()
        ' hält die Simulation an ---------------------------------------------

        Me.timer_diffsimulation.Stop()
        Me.timer_diffsimulation.Tag = 0
    End Sub

    ''' <summary>
    ''' Pause only stops the timer; the results reached so far stay in place.
    ''' </summary>
    Private Sub bt_pause_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_pause.Click
        If sperreControlEvents Then Exit Sub

        ' -------------------------------------------------------------------

        halteSimulationsverlaufAn()
    End Sub

    ''' <summary>
    ''' Deletes the section in the selected grid column. The recipe is marked modified only when
    ''' deleteProgrammabschnitt returns True.
    ''' </summary>
    Private Sub bt_schritt_loeschen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_schritt_loeschen.Click
        Try

            If sperreControlEvents Then Exit Sub

            ' Löschen eines Rezeptabschnittes -----------------------------------

            If Me.fg_programm.deleteProgrammabschnitt(Me.fg_programm.Selection.c1, Me.m_Prozess, Me.m_Diff, Me.m_recipe) Then aktualisiereStatus(AnwECSRegistry.enAnwStatus.modified_by_user, True, Me.m_recipe, False, False)

            ' Results are reset and the total time is recomputed even when the delete returned
            ' False.
            reset_Diffberechnung(False)

            aktualisiereRezeptGesamtzeit()

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Write(ex)

            aktualisiereStatus(AnwECSRegistry.enAnwStatus.Fehler, False, Me.m_recipe, False, False)

            ' allg. Mitteilung anzeigen-----------------------------------------
            Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

            MessageBox.Show(sprache.translateText(1705, Me.m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!", _
                            sprache.translateText(1813, Me.m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' When the program grid has a valid selection, this runs the leave-cell handler so the pending
    ''' cell edit is processed as if the user had left the cell.
    ''' </summary>
    Private Sub ti_diffsimulation_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.fg_programm.Selection.IsValid Then fg_programm_LeaveCell(sender, e)
    End Sub


    ''' <summary>
    ''' Shows or hides the soot limit series in step with its checkbox.
    ''' </summary>
    Private Sub cb_russgrenze_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_russgrenze_graph_anzeigen.CheckedChanged
        If sperreControlEvents Then Exit Sub

        ' blendet die Russgrenze für die Profildarstellung ein oder aus-------------------

        Me.s_russgrenze.Visible = Me.cb_russgrenze_graph_anzeigen.Checked


    End Sub

    ''' <summary>
    ''' Shows or hides the carbide limit series in step with its checkbox.
    ''' </summary>
    Private Sub cb_carbidgrenze_graph_anzeigen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_carbidgrenze_graph_anzeigen.CheckedChanged
        If sperreControlEvents Then Exit Sub

        ' blendet die Carbidgrenze für die Profildarstellung ein oder aus-------------------

        Me.s_carbidgrenze_temperatur.Visible = Me.cb_carbidgrenze_graph_anzeigen.Checked
    End Sub

    ''' <summary>
    ''' Hardness readout: Clicked maps the cursor, converted to chart coordinates, to a point index.
    ''' Each index step is 0.1 mm of depth, so index 15 is shown as 1.5 mm, and the hardness is
    ''' rounded to a whole HV value.
    ''' </summary>
    Private Sub s_haerteverlauf_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles s_haerteverlauf.MouseEnter
        If sperreControlEvents Then Exit Sub

        ' gibt die genauen Haerte Werten an der Position des Mauszeigers aus ------------------------

        Dim index As Integer = CType(sender, Steema.TeeChart.Styles.FastLine).Clicked(Me.ch_haerte.PointToClient(Cursor.Position))
        ' A negative index means no point lies under the cursor, and the label then keeps its
        ' previous text.
        If index >= 0 Then
            ' Haerte ----------------------------------------------------------------

            Me.lb_ch_haerte.Text = CType(sender, Steema.TeeChart.Styles.FastLine).ToString & ": " & (index * 0.1) & "mm, " & Math.Round(CType(sender, Steema.TeeChart.Styles.FastLine).YValues.Value(index), 0) & " [HV]"
        End If
    End Sub

    ''' <summary>
    ''' Leaving the series clears the hardness label.
    ''' </summary>
    Private Sub s_haerteverlauf_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles s_haerteverlauf.MouseLeave
        If sperreControlEvents Then Exit Sub

        lb_ch_haerte.Text = ""
    End Sub

    ''' <summary>
    ''' Shows the EHT depth together with the limit hardness. When EHT is negative, the label is
    ''' left unchanged.
    ''' </summary>
    Private Sub s_grenzhaerte_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles s_grenzhaerte.MouseEnter
        If sperreControlEvents Then Exit Sub

        ' gibt die genauen Haerte Werten an der Position des Mauszeigers aus ------------------------
        If Me.m_Werkstueck.EHT >= 0 Then Me.lb_ch_haerte.Text = CType(sender, Steema.TeeChart.Styles.Points).ToString & ": " & Me.m_Werkstueck.EHT & "mm, " & AnwKonfiguration.korrigiereDisplayFormat(AnwECSRecipeAndConfig.enDisplayFormate.Temperatur, CStr(Me.m_Werkstueck.Grenzhaerte)) & " [HV]"
    End Sub

    Private Sub s_grenzhaerte_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles s_grenzhaerte.MouseLeave
        If sperreControlEvents Then Exit Sub

        lb_ch_haerte.Text = ""
    End Sub

    ''' <summary>
    ''' Carbon profile readout uses the same 0.1 mm per index spacing as the hardness curve, with
    ''' the value formatted as a carbon value.
    ''' </summary>
    Private Sub s_cprofil_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles s_cprofil.MouseEnter
        If sperreControlEvents Then Exit Sub


        Dim index As Integer = CType(sender, Steema.TeeChart.Styles.Area).Clicked(Me.ch_haerte.PointToClient(Cursor.Position))
        If index >= 0 Then
            ' C-Profil --------------------------------------------------------------
            Me.lb_ch_haerte.Text = CType(sender, Steema.TeeChart.Styles.Area).ToString & ": " & (index * 0.1) & "mm, " & AnwKonfiguration.korrigiereDisplayFormat(AnwECSRecipeAndConfig.enDisplayFormate.Kohlenstoff, CStr(CType(sender, Steema.TeeChart.Styles.Area).YValues.Value(index))) & " [%C]"
        End If

    End Sub

    Private Sub s_cprofil_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles s_cprofil.MouseLeave
        If sperreControlEvents Then Exit Sub

        lb_ch_haerte.Text = ""
    End Sub

    ''' <summary>
    ''' Process chart readouts treat the point index as minutes. Index 90 gives 60*90 = 5400 seconds
    ''' for the time string, and CInt rounds the temperature to whole degrees before formatting.
    ''' </summary>
    Private Sub s_temperatur_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles s_temperatur.MouseEnter
        If sperreControlEvents Then Exit Sub

        ' gibt die genauen Prozesswerten an der Position des Mauszeigers aus ------------------------

        Dim index As Integer = CType(sender, Steema.TeeChart.Styles.FastLine).Clicked(Me.ch_prozessverlauf.PointToClient(Cursor.Position))
        Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        If index >= 0 Then
            ' Temperatur ----------------------------------------------------------------

            Me.lb_ch_prozessverlauf.Text = sprache.translateText(1003, Me.m_ECS_Sprachkuerzel, "Temperatur") & ": " & ProgrammFlexGrid.getSekundenToTimeString(60 * index, True) & "h, " & AnwKonfiguration.korrigiereDisplayFormat(AnwECSRecipeAndConfig.enDisplayFormate.Temperatur, CStr(CInt(CType(sender, Steema.TeeChart.Styles.FastLine).YValues.Value(index)))) & " [°C]"

        End If
    End Sub

    ''' <summary>
    ''' Leaving a process series clears the process label.
    ''' </summary>
    Private Sub s_temperatur_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles s_temperatur.MouseLeave
        If sperreControlEvents Then Exit Sub

        lb_ch_prozessverlauf.Text = ""
    End Sub

    ''' <summary>
    ''' C-level readout: same minute indexing as the temperature readout, with the value formatted
    ''' as carbon.
    ''' </summary>
    Private Sub s_cpegel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles s_cpegel.MouseEnter
        If sperreControlEvents Then Exit Sub

        ' gibt die genauen Prozesswerten an der Position des Mauszeigers aus ------------------------

        Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        Dim index As Integer = CType(sender, Steema.TeeChart.Styles.FastLine).Clicked(Me.ch_prozessverlauf.PointToClient(Cursor.Position))
        If index >= 0 Then
            ' Cpegel ----------------------------------------------------------------

            Me.lb_ch_prozessverlauf.Text = sprache.translateText(1000, Me.m_ECS_Sprachkuerzel, "C-Pegel") & ": " & ProgrammFlexGrid.getSekundenToTimeString(60 * index, True) & "h, " & AnwKonfiguration.korrigiereDisplayFormat(AnwECSRecipeAndConfig.enDisplayFormate.Kohlenstoff, CStr(CType(sender, Steema.TeeChart.Styles.FastLine).YValues.Value(index))) & " [%C]"

        End If



    End Sub

    Private Sub s_cpegel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles s_cpegel.MouseLeave
        If sperreControlEvents Then Exit Sub

        lb_ch_prozessverlauf.Text = ""
    End Sub

    ''' <summary>
    ''' Surface carbon readout: same minute indexing, with the value formatted as carbon.
    ''' </summary>
    Private Sub s_randC_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles s_randC.MouseEnter
        If sperreControlEvents Then Exit Sub

        Dim index As Integer
        ' gibt die genauen Prozesswerten an der Position des Mauszeigers aus -----------------------

        index = CType(sender, Steema.TeeChart.Styles.FastLine).Clicked(Me.ch_prozessverlauf.PointToClient(Cursor.Position))

        Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        If index >= 0 Then
            ' randCpegel Spur -------------------------------------------------------

            Me.lb_ch_prozessverlauf.Text = sprache.translateText(1002, Me.m_ECS_Sprachkuerzel, "Rand-C") & ": " & ProgrammFlexGrid.getSekundenToTimeString(60 * index, True) & "h, " & AnwKonfiguration.korrigiereDisplayFormat(AnwECSRecipeAndConfig.enDisplayFormate.Kohlenstoff, CStr(CType(sender, Steema.TeeChart.Styles.FastLine).YValues.Value(index))) & " [%]"

        End If

    End Sub

    Private Sub s_randC_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles s_randC.MouseLeave
        If sperreControlEvents Then Exit Sub

        lb_ch_prozessverlauf.Text = ""
    End Sub

    ''' <summary>
    ''' Soot limit readout: same minute indexing and carbon formatting as the other process series.
    ''' </summary>
    Private Sub s_russgrenze_temp_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles s_russgrenze.MouseEnter
        If sperreControlEvents Then Exit Sub

        ' gibt die genauen Prozesswerten an der Position des Mauszeigers aus -----------------------

        Dim index As Integer = CType(sender, Steema.TeeChart.Styles.FastLine).Clicked(Me.ch_prozessverlauf.PointToClient(Cursor.Position))
        Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        If index >= 0 Then
            ' Russgrenze Spur -------------------------------------------------------

            Me.lb_ch_prozessverlauf.Text = sprache.translateText(2604, Me.m_ECS_Sprachkuerzel, "Russgrenze") & ": " & ProgrammFlexGrid.getSekundenToTimeString(60 * index, True) & "h, " & AnwKonfiguration.korrigiereDisplayFormat(AnwECSRecipeAndConfig.enDisplayFormate.Kohlenstoff, CStr(CType(sender, Steema.TeeChart.Styles.FastLine).YValues.Value(index))) & " [%C]"

        End If

    End Sub

    Private Sub s_russgrenze_temp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles s_russgrenze.MouseLeave
        If sperreControlEvents Then Exit Sub

        lb_ch_prozessverlauf.Text = ""
    End Sub

    ''' <summary>
    ''' Carbide limit readout: same minute indexing and carbon formatting.
    ''' </summary>
    Private Sub s_carbidgrenze_temp_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles s_carbidgrenze_temperatur.MouseEnter
        If sperreControlEvents Then Exit Sub

        ' gibt die genauen Prozesswerten an der Position des Mauszeigers aus -----------------------

        Dim index As Integer = CType(sender, Steema.TeeChart.Styles.FastLine).Clicked(Me.ch_prozessverlauf.PointToClient(Cursor.Position))
        Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        If index >= 0 Then
            ' Carbidgrenze Spur -----------------------------------------------------

            Me.lb_ch_prozessverlauf.Text = sprache.translateText(202, Me.m_ECS_Sprachkuerzel, "Carbidgrenze") & ": " & ProgrammFlexGrid.getSekundenToTimeString(60 * index, True) & "h, " & AnwKonfiguration.korrigiereDisplayFormat(AnwECSRecipeAndConfig.enDisplayFormate.Kohlenstoff, CStr(CType(sender, Steema.TeeChart.Styles.FastLine).YValues.Value(index))) & " [%C]"

        End If
    End Sub

    Private Sub s_carbidgrenze_temp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles s_carbidgrenze_temperatur.MouseLeave
        If sperreControlEvents Then Exit Sub

        lb_ch_prozessverlauf.Text = ""
    End Sub

    ''' <summary>
    ''' Public way to open the material dialog as if the button had been pressed. The handler does
    ''' not use sender or e, so Nothing is passed for both.
    ''' </summary>
    Sub WerkstoffDBOeffnenUndDatenUebernehmenWennMoeglich()


        bt_werkstoffDB_Click(Nothing, Nothing)

    End Sub
    ''' <summary>
    ''' Opens the material dialog and, on OK, copies the chosen material into the material grid and
    ''' prepares the simulation data again.
    ''' </summary>
    Private Sub bt_werkstoffDB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_werkstoffDB.Click
        Try
            If sperreControlEvents Then Exit Sub

            ' ruft den Dialog zur Eingabe des Materials auf ---------------------------------

            If NurLesemodus Then Exit Sub

            ' The flag starts False and is read after the dialog is constructed. The dialog is
            ' shown only if the flag is True at that point.
            Dim werkstoffdatenbankEinsehen As Boolean = False

            Dim lastSelectedWerkstoffBez As String = Nothing, _
                lastSelectedWerkstoffNr As String = Nothing, _
                lastSelectedWerkstoffIntBez As String = Nothing

            ' The last selected name, number and internal name are read from the material grid
            ' only for carburizing programs; otherwise Nothing is passed for all three.
            If Me.fg_programm.IstAufkohlungsprogramm Then
                lastSelectedWerkstoffBez = Me.fg_werkstoff.getValueByAufkohlenKonfigMappingAsString(AnwKonfiguration.enAufkohlenKonfigMapping.Werkstoffbezeichnung)
                lastSelectedWerkstoffNr = Me.fg_werkstoff.getValueByAufkohlenKonfigMappingAsString(AnwKonfiguration.enAufkohlenKonfigMapping.WerkstoffNr)
                lastSelectedWerkstoffIntBez = Me.fg_werkstoff.getValueByAufkohlenKonfigMappingAsString(AnwKonfiguration.enAufkohlenKonfigMapping.Interne_Bezeichnung)
            End If

            ' Using disposes the dialog when the block ends, whether it was shown or not.
            Using dlg_werkstoff As New DlgWerkstoffe(Me.m_ECS_Sprachkuerzel, werkstoffdatenbankEinsehen, lastSelectedWerkstoffBez, lastSelectedWerkstoffNr, lastSelectedWerkstoffIntBez)

            If werkstoffdatenbankEinsehen Then
                ' After OK, the selection is applied only for a carburizing program whose status
                ' is neither undefined nor GoodMorning, and only when the dialog returned a
                ' material.
                If dlg_werkstoff.ShowDialog() = DialogResult.OK Then
                    ' der Anwender hat "Ok" gedrückt ----------------------------------
                    If Me.fg_programm.IstAufkohlungsprogramm And (Me.AktuellerAnwStatus <> AnwECSRegistry.enAnwStatus.undefiniert And Me.AktuellerAnwStatus <> AnwECSRegistry.enAnwStatus.GoodMorning) Then

                        If Not dlg_werkstoff.WerkstoffAuswahl Is Nothing Then
                            ' bisherige Diffusionsdaten haben sich geändert -----------------------------------

                            Me.fg_werkstoff.uebernehmeWerkstoff(dlg_werkstoff.WerkstoffAuswahl, Me.m_recipe)

                            ' The recipe is marked modified before the grid values are copied into
                            ' the simulation and the old results are reset.
                            aktualisiereStatus(AnwECSRegistry.enAnwStatus.modified_by_user, True, Me.m_recipe, False, False)

                            ' füllen des DiffSimulationsGrids mit den Öfendaten und Rezeptabschnittsdaten -----------

                            Me.uebernehmeWerteAusGridFuerDiffBerechnung()

                            reset_Diffberechnung(False)
                        End If

                    End If
                End If
            End If
            End Using

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Write(ex)

            aktualisiereStatus(AnwECSRegistry.enAnwStatus.Fehler, False, Me.m_recipe, False, False)


            ' allg. Mitteilung anzeigen-----------------------------------------
            Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

            MessageBox.Show(sprache.translateText(1705, Me.m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!", _
                            sprache.translateText(1813, Me.m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' On entering the field, the number in it is written to the recipe. Text that is not a valid
    ''' unsigned number leaves ProgrammNr unchanged.
    ''' </summary>
    Private Sub tb_rezept_no_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tb_rezept_no.Enter
        If sperreControlEvents Then Exit Sub

        Dim nr As UInteger
        If Me.m_recipe IsNot Nothing AndAlso UInteger.TryParse(Me.tb_rezept_no.Text, nr) Then Me.m_recipe.ProgrammNr = nr
    End Sub

    ''' <summary>
    ''' Outside the Stopp status, unparsable text is replaced with the recipe's number, and values
    ''' above 9999 are capped. Writing Text raises TextChanged again, so the second pass checks the
    ''' corrected text. In every status, the status bar gets the current number and name.
    ''' </summary>
    Private Sub tb_rezept_no_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tb_rezept_no.TextChanged
        If sperreControlEvents Then Exit Sub

        ' das Setzen der Rezeptnummer ist nur in den sicheren Zuständen möglich -----------------------
        If Me.m_aktueller_Status <> AnwECSRegistry.enAnwStatus.Stopp Then
            ' Rezept wurde verändert muss neu berechnet werden,

            Dim programmNr As Integer = 1 ' Standardprogrammnr
            If Not Integer.TryParse(tb_rezept_no.Text, programmNr) Then
                tb_rezept_no.Text = CStr(m_recipe.ProgrammNr)
            Else
                ' Example: typing 12345 sets the text to "9999", and the re-raised event then
                ' parses 9999 and marks the recipe modified.
                If programmNr > 9999 Then
                    tb_rezept_no.Text = "9999"
                End If
                ' Unlike the step and material handlers, the second argument here is False.
                aktualisiereStatus(AnwECSRegistry.enAnwStatus.modified_by_user, False, Me.m_recipe, False, False)
            End If

        End If
        ' keine Änderung der Prg_No vorher (z.B. während Programm läuft) daher auch
        ' keine Anpassung

        If Me.m_parent_form IsNot Nothing Then Me.m_parent_form.updateStatuslleiste(Me.tb_rezept_no.Text, Me.tb_rezeptbezeichnung.Text)

    End Sub

    ''' <summary>
    ''' A name change marks the recipe modified and shows the new name in the parent form's status
    ''' bar.
    ''' </summary>
    Private Sub tb_rezeptbezeichnung_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tb_rezeptbezeichnung.TextChanged
        If sperreControlEvents Then Exit Sub

        aktualisiereStatus(AnwECSRegistry.enAnwStatus.modified_by_user, False, Me.m_recipe, False, False)

        If Me.m_parent_form IsNot Nothing Then Me.m_parent_form.updateStatuslleiste(Me.tb_rezept_no.Text, Me.tb_rezeptbezeichnung.Text)

    End Sub

    ''' <summary>
    ''' A remark change only marks the recipe modified; the status bar is not updated.
    ''' </summary>
    Private Sub tb_rezept_bemerkung_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tb_rezept_bemerkung.TextChanged
        If sperreControlEvents Then Exit Sub

        aktualisiereStatus(AnwECSRegistry.enAnwStatus.modified_by_user, False, Me.m_recipe, False, False)

    End Sub
End Class
