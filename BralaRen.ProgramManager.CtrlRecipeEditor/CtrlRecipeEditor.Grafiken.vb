' Runs the graph tab of the recipe editor. Clicking the tab first runs the optimisation check in
' HlpRezeptEditor, then redraws through cob_graph_SelectedIndexChanged. That handler shows the
' setpoint chart, the control-track chart or both, and each chart is first initialised and then
' filled through fg_programm. Every event handler returns at once while sperreControlEvents is
' True. The Tag of cob_graph_sollwerte is set to 1 at the end of the first tab click, and only
' after that does the setpoint combobox redraw on its own. Focus helpers and the discard-changes
' prompt round out the class.
Option Strict Off
Option Explicit On

Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.Diffusion
Imports ECS2000.Config
Imports Monitor = Se.Monitor

Partial Public Class CtrlRecipeEditor
    Inherits System.Windows.Forms.UserControl



#Region " Glbol " 

    ' aktuell geladenes Rezept

    'Gobal um die zu prüfen (z.B. ob dieses Rezept vom Bediener verwendet werden darf)

#End Region



#Region " Grafiken Optmierungsinfo "


    '/**
    '* wird aufgerufen, wenn das Tab Selected und das Rezept Check Optimierung gilt als erfolgreich im Status
    '*/
    Public Sub ti_graph_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ti_graph.Click

        ' While sperreControlEvents is True, the click is ignored, so neither the check nor the
        ' redraw runs.
        If Me.sperreControlEvents = True Then Return

        Try

            ' Both start as unknown error and 0; they are passed into the check and later used to
            ' build the error text.
            Dim vtmpFehlertext As HlpRezeptEditor.enOptimierungsCheckFehlermeldung = HlpRezeptEditor.enOptimierungsCheckFehlermeldung.Fehler_unbekannt
            Dim vtmoFehlernummer As UInteger = 0

            ' The check gets the grids, the recipe objects and both auto checkboxes; a True result
            ' means the graph can be drawn at once with the current selection.
            If HlpRezeptEditor.checkeNachDiffOptimierungSowieAbschnittszeitenGleichNullUndRufeDieseAufWennNoetig(Me.fg_programm, Me.m_Prozess, Me.m_recipe, Me.fg_kopfdaten, Me.fg_werkstoff, Me.m_Werkstoff, Me.m_Werkstueck, Me.m_Diff, vtmpFehlertext, Me, False, Me.cb_legierungsfaktor_auto.Checked, Me.cb_carbidgrenze_auto.Checked, Me.m_ECS_Sprachkuerzel, Nothing, vtmoFehlernummer) = True Then

                Call Me.cob_graph_SelectedIndexChanged(sender, e)

            Else
                ' A failed check that only reports that no optimisation exists is treated as
                ' acceptable and still draws the graph; every other result shows a translated
                ' error box instead.
                If vtmpFehlertext <> HlpRezeptEditor.enOptimierungsCheckFehlermeldung.alles_korrekt_aber_keine_Optimierung_vorhanden Then
                    Dim mtmpEcs As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
                    ' Caption text 1813 falls back to "Fehler" when no translation is found.
                    MessageBox.Show(HlpRezeptEditor.getAKOptimierungFehlerText(vtmpFehlertext, Me.m_ECS_Sprachkuerzel, vtmoFehlernummer), mtmpEcs.translateText(1813, Me.m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)


                Else
                    Call Me.cob_graph_SelectedIndexChanged(sender, e)

                End If
            End If

        Catch ex As Exception
            ' Any exception is logged to the debug output and to Monitor.
            System.Diagnostics.Debug.WriteLine(ex.ToString)

            Monitor.Write(ex)

            ' After logging, the editor status is switched to Manuell_gesperrt for the current
            ' recipe.
            Call Me.aktualisiereStatus(AnwECSRegistry.enAnwStatus.Manuell_gesperrt, False, Me.m_recipe, False, False)
        End Try


        ' Set after the Try block, so it is also set after a failed check or an exception; from
        ' then on cob_graph_sollwerte_SelectedIndexChanged may redraw.
        cob_graph_sollwerte.Tag = 1


    End Sub

    Private Sub cob_graph_sollwerte_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cob_graph_sollwerte.SelectedIndexChanged
        If Me.sperreControlEvents = True Then Return
        Try
            ' Needs both a selection and Tag = 1; an unset Tag converts to 0 and blocks the redraw
            ' before the first tab click.
            If Me.cob_graph_sollwerte.SelectedIndex >= 0 And CInt(cob_graph_sollwerte.Tag) = 1 Then
                ' The selected item's Index picks which setpoint is drawn; the loop list from
                ' HlpRezeptEditor.getLoopList is passed along with the grids and objects.
                Me.fg_programm.aktualisiereSollwertGraph(Me.ch_sollwert_graph.Chart, Me.m_recipe, CType(cob_graph_sollwerte.SelectedItem, HlpIntInfo).Index, Me.fg_kopfdaten, Me.fg_werkstoff, Me.m_Werkstoff, Me.m_Werkstueck, Me.m_Prozess, Me.cb_legierungsfaktor_auto.Checked, Me.cb_carbidgrenze_auto.Checked, Me.m_ECS_Sprachkuerzel, HlpRezeptEditor.getLoopList(Me, m_recipe))
            End If
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.ToString)

            Monitor.Write(ex)
        End Try


    End Sub

    Private Sub cob_graph_steuerspur_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cob_graph_steuerspur.SelectedIndexChanged
        If Me.sperreControlEvents = True Then Return
        Try
            ' Unlike the setpoint combobox, this one has no Tag gate and redraws on any valid
            ' selection.
            If Me.cob_graph_steuerspur.SelectedIndex >= 0 Then

                Me.fg_programm.aktualisiereSteuerspurGraph(Me.ch_steuerspur_graph.Chart, Me.m_recipe, Me.fg_kopfdaten, Me.fg_werkstoff, Me.m_Werkstoff, Me.m_Werkstueck, Me.m_Prozess, CType(cob_graph_steuerspur.SelectedItem, HlpIntInfo).Index, Me.cb_legierungsfaktor_auto.Checked, Me.cb_carbidgrenze_auto.Checked, Me.m_ECS_Sprachkuerzel, HlpRezeptEditor.getLoopList(Me, m_recipe))
            End If
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.ToString)

            Monitor.Write(ex)
        End Try
    End Sub

    Private Sub tcp_programmdaten_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcp_programmdaten.Enter
        ' Refreshes the page first, then returns focus to fg_programm.
        tcp_programmdaten.Refresh()

        Me.fg_programm.stelleFokusWiederHer()
    End Sub

    Private Sub tcp_programmdaten_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcp_programmdaten.Leave
        ' Leaving the page lets fg_programm fix a selection that a focused combobox may have left
        ' in the grid.
        Me.fg_programm.korrigiereSelektionBeiComboboxFokus(Me.m_recipe)
    End Sub


    Private Sub bt_sollwerte_spuren_auswaehlen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_sollwerte_spuren_auswaehlen.Click
        If Me.sperreControlEvents = True Then Return

        Try
            ' A new dialog is built on every click, using the current recipe and this control.
            Dim mDlg As New DlgSollwerteUndSpurenAuswaehlen(Me.m_recipe, Me, Me.m_ECS_Sprachkuerzel)

            If mDlg.IsShown = False Then
                mDlg.TopLevel = True
                ' Shown modeless with this control as owner, so the editor stays usable while it
                ' is open.
                mDlg.Show(Me)
            Else
                System.Diagnostics.Debug.WriteLine("*** is schon auf ***")
            End If
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.ToString)

            Monitor.Write(ex)
            Dim mtmpEcs As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

            ' Unlike the graph handlers, an error here is also shown to the user, with the full
            ' exception text.
            MessageBox.Show(ex.ToString, mtmpEcs.translateText(1813, Me.m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub


    ''' <summary>
    ''' The selected item's Index picks the view: 0 shows setpoints only, 1 control tracks only, 2
    ''' both. Any other value leaves the charts as they are.
    ''' </summary>
    Public Sub cob_graph_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cob_graph.SelectedIndexChanged
        If sperreControlEvents = True Then
            Return
        End If
        Try
            If cob_graph.SelectedIndex >= 0 Then

                If CType(cob_graph.SelectedItem, HlpIntInfo).Index = 0 Then
                    'Sollwerte

                    Me.ch_sollwert_graph.setSizeAndPostion(False, Me.tcp_graph)

                    ' Init must come before the update, because it fills cob_graph_sollwerte from
                    ' the recipe, and the update reads that selection.
                    Me.fg_programm.initSollwertGraph(Me.ch_sollwert_graph.Chart, Me.m_recipe, Me.cob_graph_sollwerte, Me.m_ECS_Sprachkuerzel)

                    If cob_graph_sollwerte.SelectedIndex >= 0 Then
                        Me.fg_programm.aktualisiereSollwertGraph(Me.ch_sollwert_graph.Chart, Me.m_recipe, CType(Me.cob_graph_sollwerte.SelectedItem, HlpIntInfo).Index, Me.fg_kopfdaten, Me.fg_werkstoff, Me.m_Werkstoff, Me.m_Werkstueck, Me.m_Prozess, Me.cb_legierungsfaktor_auto.Checked, Me.cb_carbidgrenze_auto.Checked, Me.m_ECS_Sprachkuerzel, HlpRezeptEditor.getLoopList(Me, m_recipe))
                    End If

                    ' Visibility is switched only after drawing, and hides the chart of the other
                    ' mode.
                    Me.ch_steuerspur_graph.Visible = False
                    Me.ch_sollwert_graph.Visible = True

                ElseIf CType(cob_graph.SelectedItem, HlpIntInfo).Index = 1 Then
                    'Steuerspuren

                    Me.ch_steuerspur_graph.setSizeAndPostion(False, Me.tcp_graph)

                    ' Init also fills cob_graph_steuerspur, whose selected item is read just
                    ' below.
                    Me.fg_programm.initSteuerspurGraph(Me.ch_steuerspur_graph.Chart, Me.m_recipe, Me.cob_graph_steuerspur, Me.m_ECS_Sprachkuerzel)

                    ' Here the test is for a selected item, not a SelectedIndex of 0 or more as in
                    ' the setpoint branch.
                    If Me.cob_graph_steuerspur.SelectedItem Is Nothing = False Then

                        Me.fg_programm.aktualisiereSteuerspurGraph(Me.ch_steuerspur_graph.Chart, Me.m_recipe, Me.fg_kopfdaten, Me.fg_werkstoff, Me.m_Werkstoff, Me.m_Werkstueck, Me.m_Prozess, CType(cob_graph_steuerspur.SelectedItem, HlpIntInfo).Index, Me.cb_legierungsfaktor_auto.Checked, Me.cb_carbidgrenze_auto.Checked, Me.m_ECS_Sprachkuerzel, HlpRezeptEditor.getLoopList(Me, m_recipe))
                    End If


                    Me.ch_sollwert_graph.Visible = False
                    Me.ch_steuerspur_graph.Visible = True

                ElseIf CType(cob_graph.SelectedItem, HlpIntInfo).Index = 2 Then
                    'Sollwerte + Steuerspuren

                    Me.ch_sollwert_graph.setSizeAndPostion(True, Me.tcp_graph)

                    Me.fg_programm.initSollwertGraph(Me.ch_sollwert_graph.Chart, Me.m_recipe, Me.cob_graph_sollwerte, Me.m_ECS_Sprachkuerzel)

                    If cob_graph_sollwerte.SelectedIndex >= 0 Then
                        Me.fg_programm.aktualisiereSollwertGraph(Me.ch_sollwert_graph.Chart, Me.m_recipe, CType(Me.cob_graph_sollwerte.SelectedItem, HlpIntInfo).Index, Me.fg_kopfdaten, Me.fg_werkstoff, Me.m_Werkstoff, Me.m_Werkstueck, Me.m_Prozess, Me.cb_legierungsfaktor_auto.Checked, Me.cb_carbidgrenze_auto.Checked, Me.m_ECS_Sprachkuerzel, HlpRezeptEditor.getLoopList(Me, m_recipe))
                    End If

                    ' Both charts get the same sizing flag so they share tcp_graph in the combined
                    ' view.
                    Me.ch_steuerspur_graph.setSizeAndPostion(True, Me.tcp_graph)


                    Me.fg_programm.initSteuerspurGraph(Me.ch_steuerspur_graph.Chart, Me.m_recipe, Me.cob_graph_steuerspur, Me.m_ECS_Sprachkuerzel)

                    If Me.cob_graph_steuerspur.SelectedItem Is Nothing = False Then

                        Me.fg_programm.aktualisiereSteuerspurGraph(Me.ch_steuerspur_graph.Chart, Me.m_recipe, Me.fg_kopfdaten, Me.fg_werkstoff, Me.m_Werkstoff, Me.m_Werkstueck, Me.m_Prozess, CType(cob_graph_steuerspur.SelectedItem, HlpIntInfo).Index, Me.cb_legierungsfaktor_auto.Checked, Me.cb_carbidgrenze_auto.Checked, Me.m_ECS_Sprachkuerzel, HlpRezeptEditor.getLoopList(Me, m_recipe))
                    End If


                    Me.ch_sollwert_graph.Visible = True
                    Me.ch_steuerspur_graph.Visible = True

                End If

            End If
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.ToString)

            Monitor.Write(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Public wrapper that logs exceptions instead of passing them to the caller.
    ''' </summary>
    Public Sub korrigiereSelektionBeiComboboxFokus()
        Try
            Me.fg_programm.korrigiereSelektionBeiComboboxFokus(Me.m_recipe)
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.ToString)

            Monitor.Write(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Public wrapper for restoring grid focus; exceptions are logged only.
    ''' </summary>
    Public Sub stelleFokusWiederHer()
        Try
            Me.fg_programm.stelleFokusWiederHer()
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.ToString)

            Monitor.Write(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True without asking unless the status is Rezeptverwaltung_Editor or
    ''' Rezeptverwaltung_ReadOnlyEditor; in those states it asks the user and returns False only on
    ''' No.
    ''' </summary>
    Public Function sollenDieVeraenderungenVerworfenWerden() As Boolean
        Dim mtmpEcs As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

        If Me.m_aktueller_Status = AnwECSRegistry.enAnwStatus.Rezeptverwaltung_Editor Or Me.m_aktueller_Status = AnwECSRegistry.enAnwStatus.Rezeptverwaltung_ReadOnlyEditor Then
            ' The selection is fixed before the message box takes focus, and focus is restored on
            ' both answers.
            Call Me.korrigiereSelektionBeiComboboxFokus()
            ' Texts 52 and 1712 fall back to the given German strings; a question mark is added to
            ' the message.
            If MessageBox.Show(mtmpEcs.translateText(52, Me.m_ECS_Sprachkuerzel, "Sollen die Änderungen am Rezept verworfen werden") & "?", mtmpEcs.translateText(1712, Me.m_ECS_Sprachkuerzel, "Neues Rezept anlegen"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Call Me.stelleFokusWiederHer()
                Return False
            End If
            Call Me.stelleFokusWiederHer()
        End If

        Return True
    End Function


#End Region

End Class
