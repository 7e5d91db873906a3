' Prints and previews the displayed recipe, and handles the program-editor tab, the automatic
' alloy-factor and carbide-limit checkboxes, and the loop fields of the recipe editor control.
' Both print entry points first run the diffusion-optimisation check from HlpRezeptEditor. If it
' passes, they put fg_programm into its printing state, let pd_rezept lay out the pages, show a
' dialog and print, and the PrintDocument then raises pd_rezept_PrintPage for each page. Grid
' state and focus are restored on every path that leaves after the printing state was set. The
' checkbox and loop-field handlers share the sperreControlEvents guard and, on a real change, move
' the editor into the AbschnittEinfuegen status before updating dependent views.
Option Strict Off
Option Explicit On

Imports BralaRen.Configuration
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.Diffusion
Imports System.Linq.Enumerable
Imports System.Diagnostics
Imports System.Globalization 'für Konvertierung der Trennzeichen
Imports C1.Win.C1FlexGrid
Imports System.Drawing.Printing

''' <summary>
''' Hauptklasse zur Darstellung eines Rezeptes. Hier wird das Rezept dargestellt, Aufgekohlte Einsatzhärtetiefen aufgrund von Online-Berechnungen vorgeschlagen usw.
''' </summary>
''' <remarks>
''' !! Achtung !!
''' Es wird eine Klasse, die diese Steuerung als Parent hat über den Fokusstatus Kenntnis erhalten!
''' Wenn also hier Sachen am Fokus geändert werden, muss im Wrapper AnwRezeptFrame zumindest der Funktionsaufruf im Fokuszweig angepasst werden!!!!
''' </remarks>
Partial Public Class CtrlRecipeEditor
    Inherits System.Windows.Forms.UserControl

#Region "Rezept drucken Standard"

    ''' <summary>
    ''' Raised by pd_rezept once per page after Print. The whole page content comes from
    ''' pd_rezept.DoPrintPage, which receives this control. Any exception is caught here so it does
    ''' not propagate out of the PrintPage event. It is written to the debug output and reported in
    ''' a translated error box.
    ''' </summary>
    Private Sub pd_rezept_PrintPage(ByVal sender As Object, _
                                   ByVal e As System.Drawing.Printing.PrintPageEventArgs) _
                                   Handles pd_rezept.PrintPage
        Try
            pd_rezept.DoPrintPage(Me, e)
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Dim zugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
            ' translateText takes a text ID, the language code m_ECS_Sprachkuerzel and a German
            ' default text. The same pattern is used for every message box in this file.
            MessageBox.Show(zugriff.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") + "!", _
                (zugriff.translateText(1813, m_ECS_Sprachkuerzel, "Fehler")), _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' drucken die Daten, die mitgebracht sind
    ''' </summary>
    ''' <param name="p_Drucken_Rezeptgrid">true: das Grid wird gedruckt</param>
    ''' <param name="p_Drucken_Rezeptdaten">true: die Rezeptdaten werden gedruckt</param>
    ''' <param name="p_Drucken_Graph">true: ein vorhandener Graph wird gedruckt</param>
    ''' <remarks></remarks>
    Public Sub rezept_drucken(ByVal p_Drucken_Rezeptgrid As Boolean, ByVal p_Drucken_Rezeptdaten As Boolean, ByVal p_Drucken_Graph As Boolean)

        ' A recipe without sections is not checked, laid out or printed. The method returns before
        ' the tab control refresh at its end.
        If fg_programm.RezeptabschnitteAnzahl <= 0 Then
            Exit Sub
        End If

        Dim zugriff As ECS_Sprachzugriff
        ' Initialised outside the Try so the Catch block can always log it, even when reading the
        ' text box is what failed.
        Dim tmp_rezeptdateiname As String = ""
        Dim druckdialog As PrintDialog
        zugriff = ECS_Sprachzugriff.getInstance()

        Try
            tmp_rezeptdateiname = tb_rezept_dateiname.Text

            '########################################################################
            'Diffusionsoptimierung
            '########################################################################
            Dim errorMsgOPT As String = ""
            ' These start as unknown error and zero. They are handed to the check call and read
            ' afterwards to choose which error message to show.
            Dim fehlercodeOPT As HlpRezeptEditor.enOptimierungsCheckFehlermeldung = HlpRezeptEditor.enOptimierungsCheckFehlermeldung.Fehler_unbekannt
            Dim fehlercodeParameterOPT As UInteger = 0

            ' The check returns True when printing may go ahead. On False, fehlercodeOPT decides
            ' in the ElseIf below which message appears. The states of both auto checkboxes are
            ' forwarded, so the check sees whether alloy factor and carbide limit are in automatic
            ' mode.
            If HlpRezeptEditor.checkeNachDiffOptimierungSowieAbschnittszeitenGleichNullUndRufeDieseAufWennNoetig(fg_programm, m_Prozess, m_recipe, fg_kopfdaten, fg_werkstoff, m_Werkstoff, m_Werkstueck, m_Diff, fehlercodeOPT, Me, False, cb_legierungsfaktor_auto.Checked, cb_carbidgrenze_auto.Checked, m_ECS_Sprachkuerzel, errorMsgOPT, fehlercodeParameterOPT) Then

                ' Calls the graph selection handler directly with Nothing for sender and e, so it
                ' runs once more right before the pages are laid out.
                cob_graph_SelectedIndexChanged(Nothing, Nothing)
                ' Only carburizing programs reset and rerun the diffusion data. changeData gets
                ' the section count plus one, so a recipe with 4 sections passes 5.
                If fg_programm.IstAufkohlungsprogramm Then
                    reset_Diffberechnung(False)
                    changeData(True, fg_programm.RezeptabschnitteAnzahl + 1)
                End If

                ' The dialog is bound to the same pd_rezept instance whose PrintPage event is
                ' handled above, so printer choices made in the dialog apply to that document.
                druckdialog = New PrintDialog
                druckdialog.Document = (pd_rezept)
                ' The grid is switched to its printing rows before initPrinting receives it. Each
                ' later exit of this branch, and the Catch, calls reSetFixedRowsForPrinting and
                ' stelleFokusWiederHer to undo this.
                fg_programm.setFixedRowsForPrinting()
                fg_programm.korrigiereSelektionBeiComboboxFokus(m_recipe)

                ' The data flag comes first and the grid flag second, the reverse of this method's
                ' parameters. The third argument is True only when data is requested for a
                ' carburizing program. VB evaluates '=' before 'And', so the fifth argument is
                ' p_Drucken_Graph And (IstAufkohlungsprogramm = False). With a graph requested for
                ' a carburizing program, the fourth is therefore True and the fifth False. The
                ' last argument is True when the configuration reports more than zero user data
                ' entries for this program kind.
                pd_rezept.initPrinting(p_Drucken_Rezeptdaten, p_Drucken_Rezeptgrid, _
                                       (fg_programm.IstAufkohlungsprogramm And p_Drucken_Rezeptdaten), _
                                       p_Drucken_Graph And fg_programm.IstAufkohlungsprogramm, _
                                       p_Drucken_Graph And fg_programm.IstAufkohlungsprogramm = False, _
                                       fg_programm, m_ECS_Sprachkuerzel, _
                                       m_recipe.KonfigDeprecatedDontUseIt.getUserdatenAnzahlDieUnabhaengigSindVomAufkohlenOPT(fg_programm.IstAufkohlungsprogramm, 0UI) > 0)

                ' Orientation is taken from the first page and is read only after initPrinting has
                ' been called with the current selection.
                druckdialog.Document.DefaultPageSettings.Landscape = pd_rezept.getLandscapeOfFirstPage()

                ' Lets the user enter a page range in the dialog, preset below to 1 through
                ' Seitenanzahl.
                druckdialog.AllowSomePages = True
                ' A page count of zero or less produces an information box and leaves without
                ' opening the dialog. Grid and focus are restored first.
                If pd_rezept.Seitenanzahl <= 0 Then
                    MessageBox.Show(zugriff.translateText(102, m_ECS_Sprachkuerzel, "Es gibt aktuell keine Seiten zu drucken") + ".", _
                            zugriff.translateText(106, m_ECS_Sprachkuerzel, "Rezept drucken"), _
                            MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    fg_programm.reSetFixedRowsForPrinting()
                    fg_programm.stelleFokusWiederHer()
                    Exit Sub
                End If

                druckdialog.PrinterSettings.FromPage = 1
                druckdialog.PrinterSettings.ToPage = pd_rezept.Seitenanzahl
                If druckdialog.ShowDialog() = DialogResult.OK Then
                    ' The chosen range must lie within 1 to Seitenanzahl. With 3 pages, a range of
                    ' 2 to 5 has ToPage 5 > 3 and is rejected with the generic error, restoring
                    ' the grid before leaving.
                    If druckdialog.PrinterSettings.FromPage < 1 Or druckdialog.PrinterSettings.ToPage > pd_rezept.Seitenanzahl Then
                        MessageBox.Show(zugriff.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") + "!", _
                              zugriff.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), _
                              MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                        fg_programm.reSetFixedRowsForPrinting()
                        fg_programm.stelleFokusWiederHer()
                        Exit Sub
                    End If
                    ' initSeitenindex is called directly before Print, here and after the preview,
                    ' so each print run starts from a freshly initialised page index.
                    pd_rezept.initSeitenindex()
                    pd_rezept.Print()
                End If
                ' Reached whether the dialog was confirmed or cancelled.
                fg_programm.reSetFixedRowsForPrinting()
                fg_programm.stelleFokusWiederHer()

                ' Update makes the tab control redraw its invalidated regions immediately.
                tab_ctrl.Update()


            ElseIf fehlercodeOPT <> HlpRezeptEditor.enOptimierungsCheckFehlermeldung.alles_korrekt_aber_keine_Optimierung_vorhanden Then
                'Der Check geht nicht durch und es ist keine Diffusionsberechnung möglich!
                If fehlercodeOPT = HlpRezeptEditor.enOptimierungsCheckFehlermeldung.Loops_fehlerhaft Then
                    ' Loop errors show the check's own message text. Every other code is turned
                    ' into text by getAKOptimierungFehlerText together with the extra parameter
                    ' value. The code alles_korrekt_aber_keine_Optimierung_vorhanden matches
                    ' neither branch, so in that case the method ends without a message and
                    ' without printing.
                    MessageBox.Show(errorMsgOPT, _
                           zugriff.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), _
                           MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    'Wie immer wenn eine Diffusionsoptimierung nicht läuft!
                    MessageBox.Show(HlpRezeptEditor.getAKOptimierungFehlerText(fehlercodeOPT, m_ECS_Sprachkuerzel, fehlercodeParameterOPT), _
                           zugriff.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), _
                           MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If

            '########################################################################
            'Ende Diffusionsoptimierung
            '########################################################################

        Catch ex As Exception
            ' The grid is reset and the selection corrected even when the exception occurred
            ' before setFixedRowsForPrinting was reached.
            Debug.WriteLine(ex.ToString)
            fg_programm.reSetFixedRowsForPrinting()
            fg_programm.korrigiereSelektionBeiComboboxFokus(m_recipe)
            MessageBox.Show(zugriff.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") + "!", _
               (zugriff.translateText(1813, m_ECS_Sprachkuerzel, "Fehler")), _
               MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Logs the file name captured before the work began, so the error entry names the
            ' recipe even when the failure happened early.
            Se.Monitor.Msg(Se.Monitor.Type.ERR, _
                    "Dateiname: " + tmp_rezeptdateiname)
            fg_programm.stelleFokusWiederHer()
        End Try
        ' Runs after normal completion, after the failed-check messages and after the Catch. The
        ' Exit Sub statements inside the Try skip it.
        tab_ctrl.Refresh()
    End Sub
#End Region

    ''' <summary>
    ''' drucken die Daten, die mitgebracht sind
    ''' </summary>
    ''' <param name="Drucken_Rezeptgrid">true: das Grid wird gedruckt</param>
    ''' <param name="Drucken_Rezeptdaten">true: die Rezeptdaten werden gedruckt</param>
    ''' <param name="Drucken_Graph">true: ein vorhandener Graph wird gedruckt</param>
    ''' <remarks></remarks>
    Public Sub rezept_seitenvorschau_drucken(ByVal Drucken_Rezeptgrid As Boolean, ByVal Drucken_Rezeptdaten As Boolean, ByVal Drucken_Graph As Boolean)

        ' Same early exit as rezept_drucken for a recipe without sections.
        If fg_programm.RezeptabschnitteAnzahl <= 0 Then
            Exit Sub
        End If

        Dim zugriff As ECS_Sprachzugriff
        zugriff = ECS_Sprachzugriff.getInstance()
        ' Declared as Nothing outside the Try so the Finally block disposes it only when it was
        ' actually created.
        Dim prevdruckdialog As PrintPreviewDialog = Nothing
        Try
            '########################################################################
            'Diffusionsoptimierung
            '########################################################################
            Dim errorMsgOPT As String = ""
            Dim fehlercodeOPT As HlpRezeptEditor.enOptimierungsCheckFehlermeldung = HlpRezeptEditor.enOptimierungsCheckFehlermeldung.Fehler_unbekannt
            Dim fehlercodeParameterOPT As UInteger = 0

            ' Same check and same error messages as in rezept_drucken. Only the dialog differs,
            ' and no file name is logged on exceptions.
            If HlpRezeptEditor.checkeNachDiffOptimierungSowieAbschnittszeitenGleichNullUndRufeDieseAufWennNoetig(fg_programm, m_Prozess, m_recipe, fg_kopfdaten, fg_werkstoff, m_Werkstoff, m_Werkstueck, m_Diff, fehlercodeOPT, Me, False, cb_legierungsfaktor_auto.Checked, cb_carbidgrenze_auto.Checked, m_ECS_Sprachkuerzel, errorMsgOPT, fehlercodeParameterOPT) Then

                cob_graph_SelectedIndexChanged(Nothing, Nothing)
                If fg_programm.IstAufkohlungsprogramm Then
                    reset_Diffberechnung(False)
                    changeData(True, fg_programm.RezeptabschnitteAnzahl + 1)
                End If

                prevdruckdialog = New PrintPreviewDialog()
                prevdruckdialog.Document = (pd_rezept)
                fg_programm.setFixedRowsForPrinting()
                fg_programm.korrigiereSelektionBeiComboboxFokus(m_recipe)
                ' Same argument mapping as in rezept_drucken. The graph request becomes the fourth
                ' argument for carburizing programs and the fifth for all others.
                pd_rezept.initPrinting(Drucken_Rezeptdaten, Drucken_Rezeptgrid, _
                                       (fg_programm.IstAufkohlungsprogramm And Drucken_Rezeptdaten), _
                                       Drucken_Graph And fg_programm.IstAufkohlungsprogramm, _
                                       Drucken_Graph And fg_programm.IstAufkohlungsprogramm = False, _
                                       fg_programm, m_ECS_Sprachkuerzel, _
                                       m_recipe.KonfigDeprecatedDontUseIt.getUserdatenAnzahlDieUnabhaengigSindVomAufkohlenOPT(fg_programm.IstAufkohlungsprogramm, 0UI) > 0)

                prevdruckdialog.Document.DefaultPageSettings.Landscape = pd_rezept.getLandscapeOfFirstPage()

                ' Fixed dialog size of 1000 by 700 pixels, applied before the page count check.
                prevdruckdialog.Width = 1000
                prevdruckdialog.Height = 700

                ' Checked before the preview opens, so a document without pages never reaches the
                ' preview.
                If pd_rezept.Seitenanzahl <= 0 Then
                    MessageBox.Show(zugriff.translateText(102, m_ECS_Sprachkuerzel, "Es gibt aktuell keine Seiten zu drucken") + ".", _
                            zugriff.translateText(106, m_ECS_Sprachkuerzel, "Rezept drucken"), _
                            MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    fg_programm.reSetFixedRowsForPrinting()
                    fg_programm.stelleFokusWiederHer()
                    Exit Sub
                End If

                ' The preview has already run through the pages to render them, so the page index
                ' is reinitialised before the actual print.
                If prevdruckdialog.ShowDialog() = DialogResult.OK Then
                    Debug.WriteLine("Drucke -> nach Seitenvorschau")

                    pd_rezept.initSeitenindex()
                    pd_rezept.Print()
                End If

                ' Grid state and focus are restored whether or not the preview was confirmed.
                fg_programm.reSetFixedRowsForPrinting()
                fg_programm.stelleFokusWiederHer()
                tab_ctrl.Update()

            ElseIf fehlercodeOPT <> HlpRezeptEditor.enOptimierungsCheckFehlermeldung.alles_korrekt_aber_keine_Optimierung_vorhanden Then
                'Der Check geht nicht durch und es ist keine Diffusionsberechnung möglich!
                If fehlercodeOPT = HlpRezeptEditor.enOptimierungsCheckFehlermeldung.Loops_fehlerhaft Then
                    MessageBox.Show(errorMsgOPT, _
                           zugriff.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), _
                           MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    'Wie immer wenn eine Diffusionsoptimierung nicht läuft!
                    MessageBox.Show(HlpRezeptEditor.getAKOptimierungFehlerText(fehlercodeOPT, m_ECS_Sprachkuerzel, fehlercodeParameterOPT), _
                           zugriff.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), _
                           MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If

            '########################################################################
            'Ende Diffusionsoptimierung
            '########################################################################
        Catch ex As Exception
            ' Restores the grid and shows the generic error. Unlike rezept_drucken, nothing is
            ' logged to the monitor here.
            Debug.WriteLine(ex.ToString)
            fg_programm.reSetFixedRowsForPrinting()
            fg_programm.korrigiereSelektionBeiComboboxFokus(m_recipe)
            MessageBox.Show(zugriff.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") + "!", _
                (zugriff.translateText(1813, m_ECS_Sprachkuerzel, "Fehler")), _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            fg_programm.stelleFokusWiederHer()
        Finally
            ' A Finally also runs on the Exit Sub after the empty-page message, so the preview
            ' dialog is disposed on every exit once created.
            If prevdruckdialog IsNot Nothing Then
                prevdruckdialog.Dispose()
            End If
        End Try
    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

    ''' <summary>
    ''' springt ins Tab der Rezeptdaten, diese sind bei nicht Aufkohlprogrammen leer und daher nicht einsehbar
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub selectRezeptDatenTab()
        ' Switches the visible tab from code. The tab's content is not checked or filled here.
        tab_ctrl.SelectedTab = (ti_rezeptdaten)
    End Sub

    ''' <summary>
    ''' Liefert zurück, ob es sich bei der angezeigten Rezepturdatei um ein Versuchsrezept handelt
    ''' </summary>
    ''' <value>true wenn das Rezept ein Versuchsrezept ist</value>
    ''' <returns>true wenn das Rezept ein Versuchsrezept ist</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Versuchsrezept() As Boolean
        Get
            Try
                ' With no recipe loaded the result is False. Any exception while reading the flag
                ' also yields False, so callers always get a Boolean.
                If (Not m_recipe Is Nothing) Then
                    Return m_recipe.Versuchsrezept
                Else
                    Return False
                End If

            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Liefert Informationen zu einem Rezept.
    ''' => sofern der Modus nicht eindeutig ist, wird NOTHing zurückgegeben!
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>fixed 14.06.2010</remarks>
    Public ReadOnly Property RezeptInfo() As HlpRezeptInfo
        Get
            ' Information is only returned for a loaded recipe (the state in which it can be
            ' sent) and in the AbschnittEinfuegen and WerkstoffAendern states. In every other
            ' state the result is Nothing, and callers must check for it.
            If m_aktueller_Status = AnwECSRegistry.enAnwStatus.RezeptGeladen Or m_aktueller_Status = AnwECSRegistry.enAnwStatus.AbschnittEinfuegen Or _
               m_aktueller_Status = AnwECSRegistry.enAnwStatus.WerkstoffAendern Then

                ' ID, reference plant ID and trial flag come from m_recipe. File name, number,
                ' designation and furnace group are read from the text boxes, so those parts
                ' reflect what is currently displayed. The number text is converted with CInt.
                Return New HlpRezeptInfo(m_recipe.ID, _
                                         tb_rezept_dateiname.Text, _
                                         CInt(tb_rezept_no.Text), _
                                         tb_rezeptbezeichnung.Text, _
                                         tb_ofengruppe.Text, m_recipe.ReferenzAnlagenID, m_recipe.Versuchsrezept)
            Else
                Return Nothing
            End If
        End Get
    End Property

    '#############################################################################################################################################################################
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    'TabPage PG_Editor
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

    ''' <summary>
    ''' wird Simulationstab angezeigt, so wird der Graphentyp ausgegraut
    ''' die komplette Größe des Rezepteditors prüfen, AUCH OFFLINE => also kein Client-Server-Zugriff durchgeführt
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>24.05.2010 Umbenannt von tg_simulation_CheckedChanged in ti_programmeditor_click</remarks>
    Private Sub ti_programmeditor_Click(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) Handles ti_programmeditor.Click
        ' All six simulation and graph elements follow the same flag. They are shown together for
        ' carburizing programs and hidden together otherwise.
        gp_simulation.Visible = fg_programm.IstAufkohlungsprogramm
        gp_graph_optionen.Visible = fg_programm.IstAufkohlungsprogramm
        ch_haerte.Visible = fg_programm.IstAufkohlungsprogramm
        ch_prozessverlauf.Visible = fg_programm.IstAufkohlungsprogramm
        lb_ch_haerte.Visible = fg_programm.IstAufkohlungsprogramm
        lb_ch_prozessverlauf.Visible = fg_programm.IstAufkohlungsprogramm
        ' Called after the visibility changes, so the grid is resized against the layout just set.
        HlpRezeptEditor.resizeRecipeGridOPT(Me, False, True)
    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    'TabPage tiAOZeit
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

    ''' <summary>
    ''' Genau so wie der cb_carbidgrenze_CheckedChanged
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cb_legierungsfaktor_CheckedChanged(ByVal sender As System.Object, _
                                                    ByVal e As System.EventArgs) _
                                                    Handles cb_legierungsfaktor_auto.CheckedChanged
        ' While sperreControlEvents is set, the handler does nothing. Setting the checkbox from
        ' code therefore neither recalculates nor changes editability.
        If sperreControlEvents Then
            Exit Sub
        End If

        ' Only switching to automatic recomputes: the diffusion calculation is initialised, the
        ' grid values are taken over, then the status moves to AbschnittEinfuegen, one of the
        ' states in which RezeptInfo still returns data. Unchecking skips all three steps.
        If cb_legierungsfaktor_auto.Checked Then
            'Rechenweg durchlaufen!
            initDiffusionsBerechnung()
            uebernehmeWerteAusGridFuerDiffBerechnung()

            aktualisiereStatus(AnwECSRegistry.enAnwStatus.AbschnittEinfuegen, True, m_recipe, False, False)
        End If
        ' Runs on both check and uncheck. The alloy factor stays editable in the material grid
        ' exactly when automatic mode is off.
        fg_werkstoff.setLegierungsfaktorEditierbar(Not cb_legierungsfaktor_auto.Checked)
    End Sub
    ''' <summary>
    ''' Mirrors cb_legierungsfaktor_CheckedChanged step for step for the carbide limit, ending in
    ''' setCarbidgrenzeEditierbar instead.
    ''' </summary>
    Private Sub cb_carbidgrenze_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_carbidgrenze_auto.CheckedChanged
        If sperreControlEvents Then
            Exit Sub
        End If

        ' Same order as for the alloy factor: initialise, take over grid values, then update the
        ' status. Nothing is recalculated when the box is cleared.
        If cb_carbidgrenze_auto.Checked Then
            'Rechenweg durchlaufen!
            initDiffusionsBerechnung()
            uebernehmeWerteAusGridFuerDiffBerechnung()

            aktualisiereStatus(AnwECSRegistry.enAnwStatus.AbschnittEinfuegen, True, m_recipe, False, False)
        End If
        ' The carbide limit becomes editable exactly when its automatic box is cleared, whichever
        ' way the box changed.
        fg_werkstoff.setCarbidgrenzeEditierbar(Not cb_carbidgrenze_auto.Checked)
    End Sub

    '###################################################################################################################################################################
    ' SCHLEIFEN
    '###################################################################################################################################################################

#Region "Schleifen"

    ''' <summary>
    ''' Die Schleifen-Überprüfung
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bt_loops_check_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) Handles bt_loops_check.Click
        ' Ignored while control events are suppressed.
        If sperreControlEvents Then
            Exit Sub
        End If

        Dim errorMsg As String = ""
        Dim zugriff As ECS_Sprachzugriff
        zugriff = ECS_Sprachzugriff.getInstance()
        ' checkLoops gets the global AnwECSRegistry.Sprachkuerzel for its message text, while the
        ' captions use m_ECS_Sprachkuerzel. On failure errorMsg is shown exactly as returned.
        If Not HlpRezeptEditor.checkLoops(Me, AnwECSRegistry.Sprachkuerzel, errorMsg) Then
            'anzeigen soll die anzeige wann und wo etwas nicht stimmt!
            MessageBox.Show(errorMsg, _
          zugriff.translateText(3735, m_ECS_Sprachkuerzel, "Schleifenüberprüfung"), _
          MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            ' Both outcomes use the information icon. A passing check only confirms with a fixed
            ' translated text.
            MessageBox.Show(zugriff.translateText(3736, m_ECS_Sprachkuerzel, "Schleifenüberprüfung OK") + "!", _
          zugriff.translateText(3735, m_ECS_Sprachkuerzel, "Schleifenüberprüfung"), _
          MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' kümmert sich um die erste Schleife!
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tb_loops_von_1_TextChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles tb_loops_von_1.TextChanged
        ' Suppressed events skip the whole update chain, so loading loop values from code does not
        ' change the status.
        If sperreControlEvents Then
            Exit Sub
        End If

        ' The work runs only when hasChanged reports a change for this field. Otherwise no status
        ' change, repaint or recalculation happens.
        If tb_loops_von_1.hasChanged() Then
            ' The order is status first, then ch_schleifen is redrawn from the whole control, then
            ' the total recipe time is recalculated. Every loop field handler below uses this same
            ' sequence.
            aktualisiereStatus(AnwECSRegistry.enAnwStatus.AbschnittEinfuegen, True, m_recipe, False, False)
            HlpRezeptEditor.tryToPaintLoops(Me, ch_schleifen)
            aktualisiereRezeptGesamtzeit()
        End If
    End Sub

    ''' <summary>
    ''' kümmert sich um die erste Schleife!
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tb_loops_bis_1_TextChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles tb_loops_bis_1.TextChanged
        If sperreControlEvents Then
            Exit Sub
        End If

        ' End field of loop 1, using the same hasChanged gate and update sequence as its start
        ' field.
        If tb_loops_bis_1.hasChanged() Then
            aktualisiereStatus(AnwECSRegistry.enAnwStatus.AbschnittEinfuegen, True, m_recipe, False, False)
            HlpRezeptEditor.tryToPaintLoops(Me, ch_schleifen)
            aktualisiereRezeptGesamtzeit()
        End If
    End Sub
    ''' <summary>
    ''' Schleife Wiederholungen  1
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tb_loops_wiederholungen_1_TextChanged(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) Handles tb_loops_wiederholungen_1.TextChanged
        If sperreControlEvents Then
            Exit Sub
        End If

        ' Repetition count of loop 1, which goes through the same status, chart and total-time
        ' steps.
        If tb_loops_wiederholungen_1.hasChanged() Then
            aktualisiereStatus(AnwECSRegistry.enAnwStatus.AbschnittEinfuegen, True, m_recipe, False, False)
            HlpRezeptEditor.tryToPaintLoops(Me, ch_schleifen)
            aktualisiereRezeptGesamtzeit()
        End If
    End Sub
    ''' <summary>
    ''' kümmert sich um die zweite Schleife!
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tb_loops_von_2_TextChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles tb_loops_von_2.TextChanged
        If sperreControlEvents Then
            Exit Sub
        End If

        ' Start field of loop 2. tryToPaintLoops receives no loop number, so the identical call
        ' serves every loop field.
        If tb_loops_von_2.hasChanged() Then
            aktualisiereStatus(AnwECSRegistry.enAnwStatus.AbschnittEinfuegen, True, m_recipe, False, False)
            HlpRezeptEditor.tryToPaintLoops(Me, ch_schleifen)
            aktualisiereRezeptGesamtzeit()
        End If
    End Sub

    ''' <summary>
    ''' kümmert sich um die zweite Schleife!
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tb_loops_bis_2_TextChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles tb_loops_bis_2.TextChanged
        If sperreControlEvents Then
            Exit Sub
        End If

        ' End field of loop 2, handled exactly like its start field.
        If tb_loops_bis_2.hasChanged() Then
            aktualisiereStatus(AnwECSRegistry.enAnwStatus.AbschnittEinfuegen, True, m_recipe, False, False)
            HlpRezeptEditor.tryToPaintLoops(Me, ch_schleifen)
            aktualisiereRezeptGesamtzeit()
        End If
    End Sub
    ''' <summary>
    ''' Schleife Wiederholungen  2
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tb_loops_wiederholungen_2_TextChanged(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) Handles tb_loops_wiederholungen_2.TextChanged
        If sperreControlEvents Then
            Exit Sub
        End If

        ' Repetitions of loop 2. A changed value also refreshes the total recipe time.
        If tb_loops_wiederholungen_2.hasChanged() Then
            aktualisiereStatus(AnwECSRegistry.enAnwStatus.AbschnittEinfuegen, True, m_recipe, False, False)
            HlpRezeptEditor.tryToPaintLoops(Me, ch_schleifen)
            aktualisiereRezeptGesamtzeit()
        End If
    End Sub


    ''' <summary>
    ''' kümmert sich um die dritte Schleife!
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tb_loops_von_3_TextChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles tb_loops_von_3.TextChanged
        If sperreControlEvents Then
            Exit Sub
        End If

        ' Start field of loop 3. Any changed loop field sets AbschnittEinfuegen, regardless of
        ' which loop it belongs to.
        If tb_loops_von_3.hasChanged() Then
            aktualisiereStatus(AnwECSRegistry.enAnwStatus.AbschnittEinfuegen, True, m_recipe, False, False)
            HlpRezeptEditor.tryToPaintLoops(Me, ch_schleifen)
            aktualisiereRezeptGesamtzeit()
        End If
    End Sub
    ''' <summary>
    ''' kümmert sich um die dritte Schleife!
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tb_loops_bis_3_TextChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles tb_loops_bis_3.TextChanged
        If sperreControlEvents Then
            Exit Sub
        End If

        ' End field of loop 3, with the same guard, gate and sequence.
        If tb_loops_bis_3.hasChanged() Then
            aktualisiereStatus(AnwECSRegistry.enAnwStatus.AbschnittEinfuegen, True, m_recipe, False, False)
            HlpRezeptEditor.tryToPaintLoops(Me, ch_schleifen)
            aktualisiereRezeptGesamtzeit()
        End If
    End Sub
    ''' <summary>
    ''' Schleife Wiederholungen  3
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tb_loops_wiederholungen_3_TextChanged(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) Handles tb_loops_wiederholungen_3.TextChanged
        If sperreControlEvents Then
            Exit Sub
        End If

        ' Repetitions of loop 3. The total time is recalculated only after the chart has been
        ' redrawn.
        If tb_loops_wiederholungen_3.hasChanged() Then
            aktualisiereStatus(AnwECSRegistry.enAnwStatus.AbschnittEinfuegen, True, m_recipe, False, False)
            HlpRezeptEditor.tryToPaintLoops(Me, ch_schleifen)
            aktualisiereRezeptGesamtzeit()
        End If
    End Sub


    ''' <summary>
    ''' kümmert sich um die vierte Schleife!
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tb_loops_von_4_TextChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles tb_loops_von_4.TextChanged
        If sperreControlEvents Then
            Exit Sub
        End If

        ' Start field of loop 4, following the shared loop-field sequence.
        If tb_loops_von_4.hasChanged() Then
            aktualisiereStatus(AnwECSRegistry.enAnwStatus.AbschnittEinfuegen, True, m_recipe, False, False)
            HlpRezeptEditor.tryToPaintLoops(Me, ch_schleifen)
            aktualisiereRezeptGesamtzeit()
        End If
    End Sub

    ''' <summary>
    ''' kümmert sich um die vierte Schleife!
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tb_loops_bis_4_TextChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles tb_loops_bis_4.TextChanged
        If sperreControlEvents Then
            Exit Sub
        End If

        ' End field of loop 4. An unchanged value leaves status, chart and total time untouched.
        If tb_loops_bis_4.hasChanged() Then
            aktualisiereStatus(AnwECSRegistry.enAnwStatus.AbschnittEinfuegen, True, m_recipe, False, False)
            HlpRezeptEditor.tryToPaintLoops(Me, ch_schleifen)
            aktualisiereRezeptGesamtzeit()
        End If
    End Sub
    ''' <summary>
    ''' Schleife Wiederholungen  4
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tb_loops_wiederholungen_4_TextChanged(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) Handles tb_loops_wiederholungen_4.TextChanged
        If sperreControlEvents Then
            Exit Sub
        End If

        ' Repetitions of loop 4, with the same status, chart and total-time updates.
        If tb_loops_wiederholungen_4.hasChanged() Then
            aktualisiereStatus(AnwECSRegistry.enAnwStatus.AbschnittEinfuegen, True, m_recipe, False, False)
            HlpRezeptEditor.tryToPaintLoops(Me, ch_schleifen)
            aktualisiereRezeptGesamtzeit()
        End If
    End Sub

    ''' <summary>
    ''' kümmert sich um die fuenfte Schleife!
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tb_loops_von_5_TextChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles tb_loops_von_5.TextChanged
        If sperreControlEvents Then
            Exit Sub
        End If

        ' Start field of loop 5, handled like all other loop start fields.
        If tb_loops_von_5.hasChanged() Then
            aktualisiereStatus(AnwECSRegistry.enAnwStatus.AbschnittEinfuegen, True, m_recipe, False, False)
            HlpRezeptEditor.tryToPaintLoops(Me, ch_schleifen)
            aktualisiereRezeptGesamtzeit()
        End If
    End Sub

    ''' <summary>
    ''' kümmert sich um die fuenfte Schleife!
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tb_loops_bis_5_TextChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles tb_loops_bis_5.TextChanged
        If sperreControlEvents Then
            Exit Sub
        End If

        ' End field of loop 5. A change sets the status, redraws ch_schleifen and recalculates the
        ' total time, in that order.
        If tb_loops_bis_5.hasChanged() Then
            aktualisiereStatus(AnwECSRegistry.enAnwStatus.AbschnittEinfuegen, True, m_recipe, False, False)
            HlpRezeptEditor.tryToPaintLoops(Me, ch_schleifen)
            aktualisiereRezeptGesamtzeit()
        End If
    End Sub

#End Region

End Class
