' Lays out a recipe program in a ProgrammFlexGrid and handles its editing, storage and charts.
' Columns from FixedColumns on are segments: hidden row 0 carries each segment's
' HlpProgrammabschnitt, rows 2 and 3 hold process step and section time, then come the setpoints,
' a blank row and the control tracks. BeforeTryToEditSollwert picks editor, saved value and
' editability for a cell; AfterTryToEditSollwert then validates, clamps or checks interlocks, and
' a shared lock flag makes both skip cells this class writes itself. Locked setpoints inherit from
' the left, uebernehmeProgrammSchritteInRezept copies the grid into the recipe, and two chart
' routines plot setpoints and tracks over time.
Imports C1.Win.C1FlexGrid
Imports Steema.TeeChart.Drawing
Imports Steema.TeeChart.Styles
Imports Monitor = Se.Monitor
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.Diffusion
Imports BralaRen.ProgramManager.CtrlRecipeEditor.FGBerechnungsdatenFlexGrid
Imports BralaRen.ProgramManager.CtrlRecipeEditor.FGWerkstoffFlexGrid

Public Class ImpStandardProgrammEingabe
    Implements IfProgrammEingabe

    ''' <summary>
    ''' Editor handed to the grid for the process-step row and the track rows.
    ''' BeforeTryToEditSollwert replaces it with a fresh, filled ComboBoxEx for each such cell and
    ''' AfterTryToEditSollwert reads SelectedItem from that same instance, so for one cell the two
    ''' calls must run in that order. For setpoint and time rows it is left as Nothing.
    ''' </summary>
    Private m_combobox_editor As New DevComponents.DotNetBar.Controls.ComboBoxEx

    ''' <summary>
    ''' Holds the step last written by initProcstep or initProgHelpAbschnitt, or read by
    ''' BeforeTryToEditSollwert for the column about to be edited; it is one value
    ''' for the whole grid, not one per column.
    ''' </summary>
    Private m_old_procstep_no As Int16 = 0
    ''' <summary>
    ''' True while this class writes cells itself (initProcstep, initProgHelpAbschnitt,
    ''' uebersetzeGrid, addProgrammabschnittBeimLaden and the track branch of
    ''' AfterTryToEditSollwert); both edit hooks return at once while it is set, so those writes are
    ''' not handled as user edits. Each of these writers clears it at its end, and both catch blocks
    ''' of AfterTryToEditSollwert clear it after a failure.
    ''' </summary>
    Private m_eingabe_ist_gesperrt As Boolean = False

    ''' <summary>
    ''' Created on the first setpoint chart refresh with the chart's series 0 of that moment; later
    ''' refreshes keep this object and pass the current series 0 to resetAlleAbschnitte.
    ''' </summary>
    Private m_sollwertchart_abschnitte As HlpChartAbschnitte = Nothing
    ''' <summary>
    ''' Track-chart counterpart, created on the first aktualisiereSteuerspurGraph call and reused
    ''' afterwards in the same way.
    ''' </summary>
    Private m_steuerspurchart_abschnitte As HlpChartAbschnitte = Nothing
    ''' <summary>
    ''' Height in axis units of one track band: off is drawn at the band base, on one unit above it,
    ''' and the third unit keeps neighbouring bands apart. initSteuerspurGraph uses it for the axis
    ''' maximum, aktualisiereSteuerspurGraph for the band offsets and the label loop.
    ''' </summary>
    Private m_steuerspurchart_abstand As Byte = 3

    ''' <summary>
    ''' Row index just before the first setpoint row: rows 0 to 3 are the hidden segment object,
    ''' segment marker, process step and section time, row 4 stays blank, and setpoint n sits at row
    ''' 4 + n. Every row/number conversion in this class builds on it.
    ''' </summary>
    Private Shared c_fixed_rows_offest As Int32 = 4

    Public ReadOnly Property FixedColumnWidth() As Int16 Implements IfProgrammEingabe.FixedColumnWidth
        Get
            Return 140
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the empty grid skeleton for a recipe: it cuts the columns back to the two label
    ''' columns, sizes the rows to the recipe's configuration, styles the label columns and writes
    ''' the row labels. Segments are added afterwards through the insert or load methods, which
    ''' expect this row layout.
    ''' </summary>
    Public Sub neuesProgrammInitialisieren(ByRef fg As ProgrammFlexGrid, _
                                           ByRef p_recipe As AnwRezept, _
                                           ByVal kopfdaten_sollwerte_sichtbar As Boolean, _
                                           ByVal disabled_sichtbar As Boolean, _
                                           ByVal ecs_sprachkuerzel As String, _
                                           ByVal uebersetze_sollwerte_spuren_procsteps As Boolean, _
                                           ByVal uebersetze_spur_ein_aus As Boolean, _
                                           ByVal p_anzahl_ak_sollwerte_die_in_userdatenvorhanden_sind As Int16) Implements IfProgrammEingabe.neuesProgrammInitialisieren

        ' Setting Count to FixedColumns drops every segment column left over from a previously
        ' shown program.
        fg.Cols.Count = FixedColumns
        fg.Cols.Fixed = FixedColumns

        ' Rows 0 and 1 are frozen header rows; row 0 is hidden below because it only carries the
        ' HlpProgrammabschnitt object of each column.
        fg.Rows.Fixed = 2
        ' The count ends exactly at the last track row: with 3 setpoints and 2 tracks there are 11
        ' rows, setpoints at rows 5 to 7, the separator at 8 and the tracks at 9 and 10.
        fg.Rows.Count = p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl + p_recipe.KonfigDeprecatedDontUseIt.getSteuerspurAnzahl + c_fixed_rows_offest + 2 'mit 1 Unbenutzen Row für Kopfdaten Sollwertgruppen und einem Puffer

        fg.Rows.Item(0).Visible = False

        '### DIVIDER
        fg.Cols.Item(0).Width = 27

        fg.Cols.Item(0).StyleNew.BackColor = Color.Gray
        fg.Cols.Item(0).StyleNew.ForeColor = Color.White

        fg.Cols.Item(0).StyleFixedNew.BackColor = Color.Gray
        fg.Cols.Item(0).StyleFixedNew.ForeColor = Color.White
        '###

        fg.Cols.Item(1).Width = 190

        fg.Cols.Item(1).StyleNew.BackColor = Color.Gray
        fg.Cols.Item(1).StyleNew.ForeColor = Color.White
        fg.Cols.Item(1).StyleNew.TextAlign = TextAlignEnum.LeftCenter

        fg.Cols.Item(1).StyleFixedNew.BackColor = Color.Gray
        fg.Cols.Item(1).StyleFixedNew.ForeColor = Color.White
        fg.Cols.Item(1).StyleFixedNew.TextAlign = TextAlignEnum.LeftCenter


        ' Called before the label loops; at this point only the label columns exist, so its
        ' per-segment separator pass finds nothing and it only writes the header labels of column
        ' 1.
        uebersetzeGrid(fg, ecs_sprachkuerzel, uebersetze_sollwerte_spuren_procsteps, uebersetze_spur_ein_aus, p_recipe)

        ' Column 0 gets the setpoint number and column 1 its name and unit, both at row 4 +
        ' number, so the configured numbers have to run from 1 to the setpoint count to fill the
        ' setpoint block without gaps.
        For Each sollwert As AnwKonfiguration.ICSollwertKonfig In p_recipe.KonfigDeprecatedDontUseIt.Sollwerte
            fg.Cols.Item(0).Item(c_fixed_rows_offest + sollwert.No) = sollwert.No
            fg.Cols.Item(1).Item(c_fixed_rows_offest + sollwert.No) = " " + sollwert.Name + " " + sollwert.Dimension
        Next sollwert

        ' The separator row between the setpoint block and the track block is blanked in both
        ' label columns.
        fg.Cols.Item(0).Item(c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl) = ""
        fg.Cols.Item(1).Item(c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl) = ""

        ' Track n is labelled at row 5 + setpoint count + n, one row below the separator.
        For Each steuerspur As AnwKonfiguration.ICSteuerspurKonfig In p_recipe.KonfigDeprecatedDontUseIt.Steuerspuren
            fg.Cols.Item(0).Item(c_fixed_rows_offest + 1 + steuerspur.No + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl) = steuerspur.No
            fg.Cols.Item(1).Item(c_fixed_rows_offest + 1 + steuerspur.No + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl) = steuerspur.Name
        Next steuerspur

    End Sub

    Private Sub combobox_editor_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

        Debug.WriteLine("index changed: " & m_combobox_editor.SelectedIndex)


    End Sub

    Private Property OldProcstepNo() As Int16
        Get
            Return m_old_procstep_no
        End Get
        Set(ByVal Value As Int16)
            m_old_procstep_no = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns 22.25 per visible row, that is the row count of neuesProgrammInitialisieren minus
    ''' the hidden row 0. The Double product is narrowed to Int32 with banker's rounding, so 3
    ''' setpoints and 2 tracks give 22.25 × 10 = 222.5, returned as 222.
    ''' </summary>
    Public Function getGridHoehe(ByRef p_recipe As AnwRezept) As Int32 Implements IfProgrammEingabe.getGridHoehe
        Return 22.25 * (p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl + p_recipe.KonfigDeprecatedDontUseIt.getSteuerspurAnzahl + c_fixed_rows_offest + 1)
    End Function


    ''' <summary>
    ''' Puts one segment into column index. Outside loading a new column is inserted there first;
    ''' during loading the column must already exist. With the flags the insert methods pass (init
    ''' True, loading False) initProcstep first writes the step's defaults and initProgHelpAbschnitt
    ''' then overwrites them with prog_abschnitt's values; the load path writes only the defaults
    ''' and leaves the stored values to addProgrammabschnittBeimLaden.
    ''' </summary>
    Public Sub addProgrammabschnittImGrid(ByRef fg As ProgrammFlexGrid, _
                                          ByVal index As Integer, _
                                          ByRef prog_abschnitt As HlpProgrammabschnitt, _
                                          ByRef p_recipe As AnwRezept, _
                                          ByRef p_procstep As AnwKonfiguration.ICProcStep, _
                                          ByVal p_initProcstep As Boolean, _
                                          ByVal beim_Laden As Boolean, _
                                          Optional ByVal passeHalteTemperaturenAn As Boolean = True) Implements IfProgrammEingabe.addProgrammabschnittImGrid

        ' Insert moves the old column at index and everything to its right one place right; Fixed
        ' is set again so the frozen column count stays at FixedColumns.
        If Not beim_Laden Then
            'Spalte einfügen
            fg.Cols.Insert(index)
            'Spaltenkopf einfügen deprecated
            fg.Cols.Fixed = FixedColumns
        End If

        fg.Cols.Item(index).StyleNew.TextAlign = 4
        fg.Cols.Item(index).StyleFixedNew.TextAlign = 4
        fg.Cols.Item(index).StyleFixedNew.BackColor = Color.White
        fg.Cols.Item(index).StyleFixedNew.ForeColor = Color.Black

        ' Row 0 stores a new HlpProgrammabschnitt built from prog_abschnitt, so the column keeps
        ' its own instance; the section time and the setpoints copied in by
        ' korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte are kept on this object.
        fg.Cols.Item(index).Item(0) = New HlpProgrammabschnitt(prog_abschnitt)
        ' Row 1 receives the column index of the grid's current selection at the moment of the
        ' call.
        fg.Cols.Item(index).Item(1) = fg.Selection.c1

        ' Row 3 gets a fixed text here; the section time itself lives in the row-0 object, which
        ' BeforeTryToEditSollwert reads when the time cell is about to be edited.
        fg.Cols.Item(index).Item(3) = "wird später anhand der Werte in prog_abschnitt optisch angepasst" 'Abschnittszeit

        '###################################################################################################
        'Procstep setzen
        '###################################################################################################
        fg.Cols.Item(index).Item(c_fixed_rows_offest) = ""

        If p_initProcstep Then
            initProcstep(fg, index, p_recipe, p_procstep)
        End If

        If Not beim_Laden Then
            initProgHelpAbschnitt(fg, index, p_recipe, p_procstep, prog_abschnitt)
        End If

    End Sub

    ''' <summary>
    ''' Writes a whole segment column from prog_abschnitt: the process step into row 2 in blue, each
    ''' setpoint from its 0-based Sollwert array (setpoint n at index n − 1) formatted by that
    ''' setpoint's Format, and each track as an HlpBooleanInfo carrying the configured on or off
    ''' text. OldProcstepNo is set to this step, and the lock flag is held for the duration of the
    ''' writes.
    ''' </summary>
    Private Sub initProgHelpAbschnitt(ByRef fg As ProgrammFlexGrid, _
                                      ByVal c1 As Integer, _
                                      ByRef p_recipe As AnwRezept, _
                                      ByRef p_procstep As AnwKonfiguration.ICProcStep, _
                                      ByRef prog_abschnitt As HlpProgrammabschnitt)

        fg.Cols(c1)(2) = New HlpIntInfo(p_procstep.No, p_procstep.Name, False)
        fg.GetCellRange(2, c1, 2, c1).StyleNew.ForeColor = Color.Blue
        m_eingabe_ist_gesperrt = True
        OldProcstepNo = p_procstep.No


        For Each sollwert As AnwKonfiguration.ICSollwertKonfig In p_recipe.KonfigDeprecatedDontUseIt.Sollwerte
            fg.Cols(c1)(c_fixed_rows_offest + sollwert.No) = AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(sollwert.No).Format, prog_abschnitt.Sollwert(sollwert.No - 1).ToString)
        Next sollwert

        fg.Cols(c1)(c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl) = ""

        For Each steuerspur As AnwKonfiguration.ICSteuerspurKonfig In p_recipe.KonfigDeprecatedDontUseIt.Steuerspuren
            If prog_abschnitt.Steuerspur(steuerspur.No - 1) Then
                fg.Cols(c1)(c_fixed_rows_offest + 1 + steuerspur.No + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl) = New HlpBooleanInfo(True, p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(steuerspur.No).ActivText)
            Else
                fg.Cols(c1)(c_fixed_rows_offest + 1 + steuerspur.No + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl) = New HlpBooleanInfo(False, p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(steuerspur.No).DeactivText)
            End If
        Next steuerspur

        m_eingabe_ist_gesperrt = False

    End Sub

    ''' <summary>
    ''' Same layout as initProgHelpAbschnitt, but the values come from the configuration: each
    ''' setpoint's DefaultValue and each track's value as returned by the process step's indexer.
    ''' AfterTryToEditSollwert calls it when the user picks a different step, so a step change
    ''' resets every setpoint and track of that column.
    ''' </summary>
    Private Sub initProcstep(ByRef fg As ProgrammFlexGrid, _
                             ByVal c1 As Integer, _
                             ByRef p_recipe As AnwRezept, _
                             ByRef p_procstep As AnwKonfiguration.ICProcStep)

        fg.Cols(c1)(2) = New HlpIntInfo(p_procstep.No, p_procstep.Name, False)
        fg.GetCellRange(2, c1, 2, c1).StyleNew.ForeColor = Color.Blue
        m_eingabe_ist_gesperrt = True
        OldProcstepNo = p_procstep.No

        For Each sollwert As AnwKonfiguration.ICSollwertKonfig In p_recipe.KonfigDeprecatedDontUseIt.Sollwerte
            fg.Cols(c1)(c_fixed_rows_offest + sollwert.No) = AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(sollwert.No).Format, CStr(sollwert.DefaultValue))
        Next sollwert

        fg.Cols(c1)(c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl) = ""

        For Each steuerspur As AnwKonfiguration.ICSteuerspurKonfig In p_recipe.KonfigDeprecatedDontUseIt.Steuerspuren
            fg.Cols(c1)(c_fixed_rows_offest + 1 + steuerspur.No + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl) = p_procstep(steuerspur.No, steuerspur)
        Next steuerspur

        m_eingabe_ist_gesperrt = False

    End Sub

    ''' <summary>
    ''' Setpoint rows start at 5, so row 6 maps to setpoint 2; the Int32 difference is narrowed to
    ''' Int16 on return. No range check is made here; callers test the row range first.
    ''' </summary>
    Public Shared Function getSollwertNoFromRowIndex(ByVal r1 As Int32) As Int16
        Return r1 - c_fixed_rows_offest
    End Function

    ''' <summary>
    ''' Track rows follow the setpoint block and the separator: with 3 setpoints, row 9 gives 9 − 5
    ''' − 3 = track 1.
    ''' </summary>
    Public Shared Function getSteuerspurNoFromRowIndex(ByVal r1 As Int32, ByRef p_recipe As AnwRezept) As Int16
        Return r1 - (c_fixed_rows_offest + 1) - p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl
    End Function

    ''' <summary>
    ''' Inverse of getSollwertNoFromRowIndex: setpoint 2 is at row 6.
    ''' </summary>
    Public Shared Function getRowIndexFromSollwertNo(ByVal sollwert_no As Int16) As Int32
        Return sollwert_no + c_fixed_rows_offest
    End Function

    ''' <summary>
    ''' Inverse of getSteuerspurNoFromRowIndex: with 3 setpoints, track 2 is at row 2 + 5 + 3 = 10.
    ''' </summary>
    Public Shared Function getRowIndexFromSteuerspurNo(ByVal steuer_no As Int16, ByRef p_recipe As AnwRezept) As Int32
        Return steuer_no + c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl
    End Function

    ''' <summary>
    ''' Prepares cell (r1, c1) before the grid opens its editor: it picks the editor, stores the
    ''' current value in one of the grid's Old… properties for AfterTryToEditSollwert to compare or
    ''' restore, and sets AllowEditing. Editor, ComboList and AllowEditing belong to the whole
    ''' column, so they are cleared and recomputed for every cell entered.
    ''' </summary>
    Public Sub BeforeTryToEditSollwert(ByRef fg As ProgrammFlexGrid, _
                                       ByRef p_recipe As AnwRezept, _
                                       ByVal c1 As Int32, _
                                       ByVal r1 As Int32) Implements IfProgrammEingabe.BeforeTryToEditSollwert

        ' Cells written by this class arrive here while the lock is set and are ignored.
        If m_eingabe_ist_gesperrt Then
            Debug.WriteLine("gesperrt c1: " & c1 & ", r1: " & r1)
            Return
        End If

        Dim a As Boolean = False

        m_combobox_editor = Nothing
        fg.Cols.Item(c1).Editor = Nothing
        fg.Cols.Item(c1).ComboList = ""

        ' Process-step row: the combo is filled from the configuration, told whether this is the
        ' first segment and which step the column to the left holds (ProcstepNo gives -1 left of
        ' the first segment). The current step is saved in OldProcstepNo so AfterTryToEditSollwert
        ' can recognise a real change.
        If r1 = 2 Then
            OldProcstepNo = ProcstepNo(fg, c1)
            m_combobox_editor = Nothing
            m_combobox_editor = New DevComponents.DotNetBar.Controls.ComboBoxEx
            m_combobox_editor.DropDownStyle = ComboBoxStyle.DropDownList

            p_recipe.KonfigDeprecatedDontUseIt.fillComboboxWithProcsteps(m_combobox_editor.Items, False, Nothing, "", (c1 = FixedColumns), ProcstepNo(fg, c1 - 1))

            fg.Cols.Item(c1).Editor = m_combobox_editor

            a = True
            fg.Cols.Item(c1).AllowEditing = a

        ElseIf r1 = 3 Then
            ' Section-time row: the old seconds come from the row-0 object, and only columns right
            ' of the first segment may be edited, so the first segment's time stays fixed.
            fg.OldTimeValue = CType(fg.Cols.Item(c1).Item(0), HlpProgrammabschnitt).AbschnittszeitSekunden

            a = c1 > FixedColumns
            fg.Cols.Item(c1).AllowEditing = a

        ElseIf r1 < c_fixed_rows_offest + 1 Then
            ' Only rows 0, 1 and the blank row 4 reach this branch; none of them is editable.
            a = False
            fg.Cols.Item(c1).AllowEditing = a

        ElseIf r1 >= c_fixed_rows_offest + 1 And r1 < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then
            ' Setpoint row: the old value is parsed with CDbl, which follows the current culture,
            ' and the cell is editable only if the column's process step frees this setpoint.
            Dim proc_no As Int16 = CType(fg.Cols.Item(c1).Item(2), HlpIntInfo).Index
            Dim sollwert_no As Int16 = getSollwertNoFromRowIndex(r1)

            fg.OldSetpValCellValue = CDbl(fg.Cols.Item(c1).Item(r1))
            a = p_recipe.KonfigDeprecatedDontUseIt.Proctep(proc_no).SollwertFree(sollwert_no)
            fg.Cols.Item(c1).AllowEditing = a

        ElseIf r1 = c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then
            ' The separator row between setpoints and tracks is never editable.
            a = False
            fg.Cols.Item(c1).AllowEditing = a

        ElseIf r1 > c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then
            ' Track row: the old on/off state is saved, a combo is filled with the values the
            ' column's step allows for this track, and editability follows the step's
            ' SteuerspurFree.
            Dim proc_no As Int16 = CType(fg.Cols.Item(c1).Item(2), HlpIntInfo).Index
            Dim steuer_no As Int16 = getSteuerspurNoFromRowIndex(r1, p_recipe)

            fg.OldTrackCellValue = CType(fg.Cols.Item(c1).Item(r1), HlpBooleanInfo).Wert

            m_combobox_editor = Nothing
            m_combobox_editor = New DevComponents.DotNetBar.Controls.ComboBoxEx
            m_combobox_editor.DropDownStyle = ComboBoxStyle.DropDownList

            p_recipe.KonfigDeprecatedDontUseIt.fillComboboxWithSteuerspurValues(proc_no, steuer_no, m_combobox_editor.Items, False)

            fg.Cols.Item(c1).Editor = m_combobox_editor

            a = p_recipe.KonfigDeprecatedDontUseIt.Proctep(proc_no).SteuerspurFree(steuer_no)
            fg.Cols.Item(c1).AllowEditing = a

        Else
            a = False
            fg.Cols.Item(c1).AllowEditing = a

        End If


    End Sub

    ''' <summary>
    ''' Applies the value just entered in (r1, c1), keyed on the same row kinds as
    ''' BeforeTryToEditSollwert: a new process step resets the column, a time is parsed and written
    ''' to the row-0 object, a setpoint is formatted, clamped and propagated, and a track choice is
    ''' checked against its interlocks before it is stored.
    ''' </summary>
    Public Sub AfterTryToEditSollwert(ByRef fg As ProgrammFlexGrid, _
                                      ByVal c1 As Int32, _
                                      ByVal r1 As Int32, _
                                      ByRef p_Prozess As ProgramManager.Diffusion.SEProzess, _
                                      ByRef p_DiffSim As ProgramManager.Diffusion.SEDiffusion, _
                                      ByRef p_recipe As AnwRezept, _
                                      ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, _
                                      ByRef fg_werkstoff As FGWerkstoffFlexGrid, _
                                      ByRef p_werkstoff As ProgramManager.Diffusion.SEWerkstoff, _
                                      ByRef p_werkstueck As ProgramManager.Diffusion.SEWerkstueck) Implements IfProgrammEingabe.AfterTryToEditSollwert

        Try
            If m_eingabe_ist_gesperrt Then
                Debug.WriteLine("gesperrt c1: " & c1 & ", r1: " & r1)
                Return
            End If

            If r1 = 2 Then 'Procstep geändert über Combobox
                ' Only a different step triggers initProcstep; choosing the same step just
                ' rewrites its label from the configuration, undoing any text change in the cell.
                If OldProcstepNo <> CType(m_combobox_editor.SelectedItem, HlpIntInfo).Index Then
                    initProcstep(fg, c1, p_recipe, p_recipe.KonfigDeprecatedDontUseIt.Proctep(CType(m_combobox_editor.SelectedItem, HlpIntInfo).Index))
                Else
                    'zurücksetzen auf alten wert, falls dieser trotzdem geändert wurde bei der gleichen procstep no
                    fg.Cols(c1)(2) = New HlpIntInfo(p_recipe.KonfigDeprecatedDontUseIt.Proctep(CType(m_combobox_editor.SelectedItem, HlpIntInfo).Index).No, p_recipe.KonfigDeprecatedDontUseIt.Proctep(CType(m_combobox_editor.SelectedItem, HlpIntInfo).Index).Name, False)
                End If
                Return
            End If

            If r1 = 3 Then 'Abschnittszeit geändert über Textbox
                ' The cell text is parsed back to seconds. An invalid entry or an unchanged time
                ' restores the saved value; otherwise the new time is written back in canonical
                ' form and stored on the row-0 object, which is where
                ' uebernehmeProgrammSchritteInRezept later reads it.
                Dim zeit_sekunden As Int64 = ProgrammFlexGrid.getTimeStringToSekunden(CType(fg.Cols(c1)(r1), Object).ToString)
                If zeit_sekunden = ProgrammFlexGrid.UngueltigeZeiteingabe Or zeit_sekunden = fg.OldTimeValue Then
                    fg.Cols(c1)(r1) = ProgrammFlexGrid.getSekundenToTimeString(fg.OldTimeValue, False)
                    CType(fg.Cols(c1)(0), HlpProgrammabschnitt).AbschnittszeitSekunden = fg.OldTimeValue
                Else
                    fg.Cols(c1)(r1) = ProgrammFlexGrid.getSekundenToTimeString(zeit_sekunden, False)
                    CType(fg.Cols(c1)(0), HlpProgrammabschnitt).AbschnittszeitSekunden = zeit_sekunden
                End If
                Return
            End If

            If r1 >= c_fixed_rows_offest + 1 And r1 < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then 'Sollwert geändert über Textbox
                Dim proc_no As Int32 = CType(fg.Cols(c1)(2), HlpIntInfo).Index
                Dim sollwert_no As Int32 = getSollwertNoFromRowIndex(r1)
                ' korrigiereDisplayFormat returning Nothing is taken as invalid input, and the
                ' formatted saved value is put back.
                Dim neuer_wert As String = AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).Format, CType(fg.Cols(c1)(r1), Object).ToString)


                If neuer_wert Is Nothing Then
                    fg.Cols(c1)(r1) = AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).Format, fg.OldSetpValCellValue.ToString)
                ElseIf CDbl(neuer_wert) = fg.OldSetpValCellValue Then
                    Return
                Else
                    ' Out-of-range values are clamped, not rejected: with LowRange 0 and HighRange
                    ' 1000, entering 1200 stores 1000 and entering -5 stores 0.
                    If CDbl(neuer_wert) < p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r1)).LowRange Then neuer_wert = p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r1)).LowRange.ToString
                    If CDbl(neuer_wert) > p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r1)).HighRange Then neuer_wert = p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r1)).HighRange.ToString
                    Debug.WriteLine("## korrigiereDisplayFormat: " & AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).Format, neuer_wert.ToString) & ", Format: " & p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).Format.ToString & ", Cell: " & CStr(fg.Cols(c1)(r1)))
                    fg.Cols(c1)(r1) = AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).Format, neuer_wert.ToString)
                    Debug.WriteLine("## Cell.after: " & CStr(fg.Cols(c1)(r1)))

                    ' Any accepted setpoint change can alter what locked segments further right
                    ' inherit, so every setpoint row of the grid is recomputed.
                    korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte(fg, p_recipe)

                End If
                Return
            End If

            If r1 > c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then 'Steuerspur geändert über Combobox
                ' Raised before the cell is rewritten below so that those writes are ignored by
                ' both edit hooks; every path out of this branch, including the catch blocks,
                ' clears it.
                m_eingabe_ist_gesperrt = True

                ' The interlock test runs for any value picked, on or off: it only asks whether a
                ' track locked against this one is already on in this column.
                Dim proc_no As Int32 = CType(fg.Cols(c1)(2), HlpIntInfo).Index
                Dim steuer_no As Int16 = getSteuerspurNoFromRowIndex(r1, p_recipe)
                Dim gegen_steuer_no As Int16 = -1
                'Die Spur mit der Nummer gegen_spur_no ist verriegelt mit der aktuell geänderten Spur. Prüfe ob diese dazu führt das die gegen_spur_no Spur aktiv sein muss oder nicht sein darf.
                If istSteuerspurVerriegelt(fg, p_recipe, proc_no, steuer_no, gegen_steuer_no, c1) Then
                    'gegen_spur_no muss aktiv bleiben -> toggle wieder zurückschalten
                    If p_recipe.KonfigDeprecatedDontUseIt.Proctep(proc_no).SteurspurMustOn(steuer_no) Then
                        ' When the step demands this track on, the cell is forced on and no
                        ' message is shown.
                        fg.Cols.Item(c1).Item(r1) = New HlpBooleanInfo(True, p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(steuer_no).ActivText)
                    Else
                        'übersetze aktive und inaktive Spur bezeichnung und baue die Fehlermeldung 

                        fg.Cols.Item(c1).Item(r1) = New HlpBooleanInfo(False, p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(steuer_no).DeactivText)
                        ' Otherwise the track is forced off and the user is told which active
                        ' track blocks it, using both track names with trailing spaces removed.
                        fg.korrigiereSelektionBeiComboboxFokus(p_recipe)

                        'Fehlermeldung
                        Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

                        Dim fehler As String

                        fehler = _
                            p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(steuer_no).Name.TrimEnd(" "c) + _
                            " " + _
                            sprache.translateText(4300, AnwECSRegistry.Sprachkuerzel, "ist verriegelt gegen") + _
                            ": " + _
                            p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(gegen_steuer_no).Name.TrimEnd(" "c)

                        MessageBox.Show(fehler, sprache.translateText(1813, AnwECSRegistry.Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)

                        fg.stelleFokusWiederHer()
                    End If
                Else
                    ' Without a conflict the HlpBooleanInfo object chosen in the combo is itself
                    ' stored in the cell.
                    Debug.WriteLine("korrigiereInterlocks = true, value: " + CType(m_combobox_editor.SelectedItem, HlpBooleanInfo).Wert.ToString)
                    fg.Cols.Item(c1).Item(r1) = CType(m_combobox_editor.SelectedItem, HlpBooleanInfo)
                End If

                m_eingabe_ist_gesperrt = False

                Return
            End If

        Catch ex As InvalidCastException
            ' A failed cast is logged to Debug only; like the general handler, it writes the saved
            ' setpoint value back into the edited cell, re-enables editing for the column and
            ' clears the lock.
            Debug.WriteLine("ex ok -> ImpStandardProgrammEingabe.AfterTryToEditSollwert " + ex.ToString)
            Try
                fg.Cols(c1)(r1) = fg.OldSetpValCellValue
                fg.Cols.Item(c1).AllowEditing = True
            Catch ex1 As Exception
                Monitor.Write(ex1)
            End Try
            m_eingabe_ist_gesperrt = False
        Catch ex As Exception
            ' Any other exception takes the same recovery path; only the logging differs.
            Debug.WriteLine("ex n.ok -> ImpStandardProgrammEingabe.AfterTryToEditSollwert " + ex.ToString)
            Try
                fg.Cols(c1)(r1) = fg.OldSetpValCellValue
                fg.Cols.Item(c1).AllowEditing = True
            Catch ex1 As Exception
                Monitor.Msg(Monitor.Type.Warning, ex.ToString)
                Debug.WriteLine("ex n1.ok -> ImpStandardProgrammEingabe.AfterTryToEditSollwert -> alten Wert zurückschreiben " + ex.ToString)
            End Try
            m_eingabe_ist_gesperrt = False
        End Try


    End Sub

    ''' <summary>
    ''' Returns True for the first track that the configuration locks against akt_st_no and that is
    ''' on in column col_index, reporting its number in gegen_st_no; otherwise gegen_st_no stays -1.
    ''' Example: track 3 locked against tracks 1 and 4 with only track 4 on gives True and
    ''' gegen_st_no = 4.
    ''' </summary>
    Public Function istSteuerspurVerriegelt(ByRef fg As ProgrammFlexGrid, ByRef p_recipe As AnwRezept, ByVal ps_no As Int16, ByVal akt_st_no As Int16, ByRef gegen_st_no As Int16, ByVal col_index As Int32) As Boolean

        gegen_st_no = -1
        For Each st_no As Int16 In p_recipe.KonfigDeprecatedDontUseIt.getSteuerspurLocks(akt_st_no)
            Debug.WriteLine("St: " & akt_st_no & " ist verriegelt gegen: " & st_no)
            Dim gegen_st_r1 As Int32 = getRowIndexFromSteuerspurNo(st_no, p_recipe)
            If CType(fg.Cols(col_index)(gegen_st_r1), HlpBooleanInfo).Wert Then
                Debug.WriteLine("St: " & akt_st_no & " ist verriegelt gegen: " & st_no & " ========> TRUE")
                gegen_st_no = st_no
                Return True
            End If
        Next st_no

        Return False

    End Function

    ''' <summary>
    ''' For every setpoint, walks the segment columns left to right and gives each column whose step
    ''' does not free that setpoint the value of the nearest freed column to its left, in the cell
    ''' and on the row-0 object. A locked first segment gets the configured default, which is then
    ''' carried on. Example: freed 850, locked, freed 900, locked yields 850, 850, 900, 900.
    ''' </summary>
    Public Sub korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte(ByRef fg As ProgrammFlexGrid, ByRef p_recipe As AnwRezept) Implements IfProgrammEingabe.korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte

        For Each row As Row In fg.Rows
            ' Declared with an initializer inside the loop, so it restarts at 0 for every row and
            ' no setpoint inherits another setpoint's value.
            Dim sw_wert As Double = 0
            If row.Index >= c_fixed_rows_offest + 1 And row.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then
                Dim sw_no As Int16 = getSollwertNoFromRowIndex(row.Index)
                Dim setpval_found_in_enabled_cell As Boolean = False
                For Each col As Column In fg.Cols
                    If col.Index >= Me.FixedColumns Then
                        Dim proc_no As Int16 = CType(fg.Cols(col.Index)(2), HlpIntInfo).Index
                        ' Freed cells are never changed here; they only set the value carried to
                        ' the right.
                        If p_recipe.KonfigDeprecatedDontUseIt.Proctep(proc_no).SollwertFree(sw_no) Then
                            setpval_found_in_enabled_cell = True
                            sw_wert = CDbl(fg.Cols(col.Index)(row.Index))
                        ElseIf col.Index = Me.FixedColumns Then
                            If Not p_recipe.KonfigDeprecatedDontUseIt.Proctep(proc_no).SollwertFree(sw_no) Then
                                CType(fg.Cols(col.Index)(0), HlpProgrammabschnitt).Sollwert(sw_no - 1) = p_recipe.KonfigDeprecatedDontUseIt(sw_no).DefaultValue
                                fg.Cols(col.Index)(row.Index) = AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(sw_no).Format, p_recipe.KonfigDeprecatedDontUseIt(sw_no).DefaultValue.ToString)
                                sw_wert = p_recipe.KonfigDeprecatedDontUseIt(sw_no).DefaultValue
                            End If
                            setpval_found_in_enabled_cell = False
                        Else
                            CType(fg.Cols(col.Index)(0), HlpProgrammabschnitt).Sollwert(sw_no - 1) = sw_wert
                            fg.Cols(col.Index)(row.Index) = AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(sw_no).Format, sw_wert.ToString)
                        End If
                    End If
                Next col
            End If
        Next row

    End Sub

    ''' <summary>
    ''' Removes the segment at column c1 and recomputes inherited setpoints, since the removed
    ''' column may have been the source for locked columns to its right. Label columns are refused
    ''' with False.
    ''' </summary>
    Public Function deleteProgrammabschnitt(ByRef fg As ProgrammFlexGrid, ByVal c1 As Int32, ByRef p_recipe As AnwRezept) As Boolean Implements IfProgrammEingabe.deleteProgrammabschnitt

        '!!prüfe ob Abschnitt wirklich gelöscht werden darf
        If c1 < FixedColumns Then
            Return False
        End If

        fg.Cols.Remove(c1)

        korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte(fg, p_recipe)

        Return True

    End Function

    ''' <summary>
    ''' Delegates to the grid's own refresh; only the recipe is passed on.
    ''' </summary>
    Public Sub aktualisiereAnzeige(ByRef fg As ProgrammFlexGrid, ByRef p_Prozess As ProgramManager.Diffusion.SEProzess, ByRef p_DiffSim As ProgramManager.Diffusion.SEDiffusion, ByRef p_recipe As AnwRezept) Implements IfProgrammEingabe.aktualisiereAnzeige
        fg.aktualisiereAnzeige(p_recipe)
    End Sub

    ''' <summary>
    ''' Builds the setpoint values a segment at act_col_index would start with: for each setpoint,
    ''' the value getSollwertVomVorherigenAbschnitt finds from the column to its left, falling back
    ''' to the configured default.
    ''' </summary>
    Private Function getDefaultOrBeforeSegmentSetpValues(ByRef fg As ProgrammFlexGrid, _
                                                 ByVal act_col_index As Int32, _
                                                 ByVal p_recipe As AnwRezept) As List(Of HlpDoubleInfo)
        Dim setp_vals As New List(Of HlpDoubleInfo)

        For Each sollwert As AnwKonfiguration.ICSollwertKonfig In p_recipe.KonfigDeprecatedDontUseIt.Sollwerte
            'setze per default den vorgaenger Wert, oder falls dieser nicht freigegeben ist sein default value
            setp_vals.Add(New HlpDoubleInfo(sollwert.No, getSollwertVomVorherigenAbschnitt(fg, act_col_index - 1, sollwert.No, p_recipe)))
        Next sollwert

        Return setp_vals

    End Function


    ''' <summary>
    ''' Asks for a process step and inserts a new segment at index, moving the segment that was
    ''' there one column right. A first-position insert gets time 0 that cannot be changed, and the
    ''' former first segment, now second, gets an editable time of 0; any other position starts at
    ''' 3600 seconds. Inherited setpoints are then recomputed.
    ''' </summary>
    Public Sub fuegeProgrammSchrittLinksEin(ByRef fg As ProgrammFlexGrid, _
                                            ByVal index As Integer, _
                                            ByRef p_recipe As AnwRezept, _
                                            ByVal ecs_sprachkuerzel As String, _
                                            ByVal p_ist_Offline_Diff As Boolean) Implements IfProgrammEingabe.fuegeProgrammSchrittLinksEin

        Try
            ' The dialog is told whether the new segment will be first and which step the column
            ' left of index holds, -1 when there is none.
            Dim dlg As New DlgVfsAuswahl(p_recipe, ecs_sprachkuerzel, (index = FixedColumns), ProcstepNo(fg, index - 1))

            If dlg.ShowDialog = DialogResult.OK Then
                Dim prog_abschnitt As New HlpProgrammabschnitt(fg.Cols.Count, dlg.ProcStep.Name, Nothing, dlg.ProcStep.No)
                prog_abschnitt.initMitProcstepDefaultValues(dlg.ProcStep.No, p_recipe.KonfigDeprecatedDontUseIt, dlg.ProcStep.Name)

                If index = FixedColumns Then 'Abschnittszeit ist bei erstem Abschnitt immer Null
                    prog_abschnitt.AbschnittszeitDarfGeaendertWerden = False
                    prog_abschnitt.AbschnittszeitSekunden = 0
                    If fg.Cols.Count > FixedColumns Then
                        CType(fg.Cols.Item(index).Item(0), HlpProgrammabschnitt).AbschnittszeitDarfGeaendertWerden = True
                        CType(fg.Cols.Item(index).Item(0), HlpProgrammabschnitt).AbschnittszeitSekunden = 0
                    End If
                Else
                    prog_abschnitt.AbschnittszeitDarfGeaendertWerden = True
                    prog_abschnitt.AbschnittszeitSekunden = 3600 '1 stunde
                End If

                addProgrammabschnittImGrid(fg, index, prog_abschnitt, p_recipe, dlg.ProcStep, True, False)
                korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte(fg, p_recipe)
            End If
        Catch ex As ArgumentOutOfRangeException
            Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)
        Catch ex As Exception
            Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)
            Throw ex
        End Try


    End Sub

    ''' <summary>
    ''' Same steps as fuegeProgrammSchrittLinksEin, including the insert at index, which the caller
    ''' chooses; unlike it, the time of the segment already at a first-position index is left
    ''' untouched.
    ''' </summary>
    Public Sub fuegeProgrammSchrittRechtsEin(ByRef fg As ProgrammFlexGrid, _
                                             ByVal index As Integer, _
                                             ByRef p_recipe As AnwRezept, _
                                             ByVal ecs_sprachkuerzel As String, _
                                             ByVal p_ist_Offline_Diff As Boolean) Implements IfProgrammEingabe.fuegeProgrammSchrittRechtsEin

        Try
            Dim dlg As New DlgVfsAuswahl(p_recipe, ecs_sprachkuerzel, (index = FixedColumns), ProcstepNo(fg, index - 1))

            If dlg.ShowDialog = DialogResult.OK Then
                Dim prog_abschnitt As New HlpProgrammabschnitt(fg.Cols.Count, dlg.ProcStep.Name, Nothing, dlg.ProcStep.No)
                prog_abschnitt.initMitProcstepDefaultValues(dlg.ProcStep.No, p_recipe.KonfigDeprecatedDontUseIt, dlg.ProcStep.Name)

                If index = FixedColumns Then 'Abschnittszeit ist bei erstem Abschnitt immer Null
                    prog_abschnitt.AbschnittszeitDarfGeaendertWerden = False
                    prog_abschnitt.AbschnittszeitSekunden = 0
                Else
                    prog_abschnitt.AbschnittszeitDarfGeaendertWerden = True
                    prog_abschnitt.AbschnittszeitSekunden = 3600 '1 stunde
                End If

                addProgrammabschnittImGrid(fg, index, prog_abschnitt, p_recipe, dlg.ProcStep, True, False)
                korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte(fg, p_recipe)
            End If
        Catch ex As ArgumentOutOfRangeException
            Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)
        Catch ex As Exception
            Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Colours one segment column by what its step allows: freed setpoints black, locked ones grey
    ''' on light grey, freed tracks green when on and black when off, locked tracks grey on light
    ''' grey. The first segment's time is grey, later ones black; for the first column, the second
    ''' column's time turns black if it may be changed.
    ''' </summary>
    Public Sub aktualisiereAktiveElementeFarben(ByRef fg As ProgrammFlexGrid, _
                                                ByVal c1 As Int32, _
                                                ByRef p_recipe As AnwRezept) Implements IfProgrammEingabe.aktualisiereAktiveElementeFarben
        Dim proc_no As Int16
        Dim sw_no As Int16
        Dim st_no As Int16
        Dim c As CellRange

        ' Label columns and indexes past the last column are ignored.
        If c1 < FixedColumns Or c1 >= fg.Cols.Count Then
            Exit Sub
        Else
            Try
                For Each r As Row In fg.Rows
                    ' The step is read from row 2 of the column on every row pass; a cell without
                    ' an HlpIntInfo throws and ends the whole colouring in the catch block.
                    proc_no = CType(fg.Cols.Item(c1).Item(2), HlpIntInfo).Index

                    If r.Index = 3 Then
                        If c1 > FixedColumns Then
                            c = fg.GetCellRange(r.Index, c1)
                            c.StyleNew.ForeColor = Color.Black
                        Else
                            c = fg.GetCellRange(r.Index, c1)
                            c.StyleNew.ForeColor = Color.Gray
                        End If
                    End If

                    If r.Index >= c_fixed_rows_offest + 1 And r.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then
                        sw_no = getSollwertNoFromRowIndex(r.Index)
                        If p_recipe.KonfigDeprecatedDontUseIt.Proctep(proc_no).SollwertFree(sw_no) Then
                            c = fg.GetCellRange(r.Index, c1)
                            c.StyleNew.ForeColor = Color.Black
                        Else
                            c = fg.GetCellRange(r.Index, c1)
                            c.StyleNew.ForeColor = Color.Gray
                            c = fg.GetCellRange(r.Index, c1)
                            c.StyleNew.BackColor = Color.LightGray
                        End If
                        Continue For
                    End If

                    If r.Index > c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then
                        st_no = getSteuerspurNoFromRowIndex(r.Index, p_recipe)
                        If p_recipe.KonfigDeprecatedDontUseIt.Proctep(proc_no).SteuerspurFree(st_no) Then
                            If CType(fg.Cols.Item(c1).Item(r.Index), HlpBooleanInfo).Wert Then
                                c = fg.GetCellRange(r.Index, c1)
                                c.StyleNew.ForeColor = Color.Green
                            Else
                                c = fg.GetCellRange(r.Index, c1)
                                c.StyleNew.ForeColor = Color.Black
                            End If
                        Else
                            c = fg.GetCellRange(r.Index, c1)
                            c.StyleNew.ForeColor = Color.Gray
                            c = fg.GetCellRange(r.Index, c1)
                            c.StyleNew.BackColor = Color.LightGray
                        End If
                    End If
                Next r

                If fg.Cols.Count >= (FixedColumns + 2) And c1 = FixedColumns Then 'Abschnittszeit
                    If CType(fg.Cols.Item(c1 + 1).Item(0), HlpProgrammabschnitt).AbschnittszeitDarfGeaendertWerden Then
                        c = fg.GetCellRange(3, c1 + 1)
                        c.StyleNew.ForeColor = Color.Black
                    End If
                End If

            Catch ex As Exception
                Monitor.Write(ex)
                Debug.WriteLine(ex)
                Debug.WriteLine("c1: " & c1)
            End Try
        End If

    End Sub

    Public Function istAufkohlungProgramm() As Boolean Implements IfProgrammEingabe.istAufkohlungProgramm
        Return False
    End Function

    Public Function VerfahrensschrittBezeichnung(ByRef fg As ProgrammFlexGrid, ByVal index As Integer, ByVal ecs_sprachkuerzel As String) As String Implements IfProgrammEingabe.VerfahrensschrittBezeichnung
        Return "-"
    End Function

    ''' <summary>
    ''' Segment columns start at this index; the two columns before it hold the row numbers and
    ''' labels.
    ''' </summary>
    Public ReadOnly Property FixedColumns() As Byte Implements IfProgrammEingabe.FixedColumns
        Get
            Return 2
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the recipe's segment list from the grid: one segment per column from FixedColumns
    ''' on, numbered from 0, with step number and name from row 2, time from the row-0 object,
    ''' setpoints parsed from the cells and tracks from their HlpBooleanInfo. On any error the list
    ''' is emptied again and False returned, so the recipe never keeps only part of the grid.
    ''' </summary>
    Public Function uebernehmeProgrammSchritteInRezept(ByRef fg As ProgrammFlexGrid, _
                                                    ByRef p_recipe As AnwRezept, _
                                                    ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, _
                                                    ByRef fg_werkstueck As FGWerkstoffFlexGrid) As Boolean Implements IfProgrammEingabe.uebernehmeProgrammSchritteInRezept

        Try
            Dim segment_no As Int16 = 0
            p_recipe.resetProgrammSegmente()

            For Each col As Column In fg.Cols
                Dim segment As New AnwRezept.ICRezept.ICSegment
                If col.Index >= Me.FixedColumns Then
                    segment.VerfahrensschrittNo = CType(fg.Cols.Item(col.Index)(2), HlpIntInfo).Index
                    segment.Verfahrensschritt = CType(fg.Cols.Item(col.Index)(2), HlpIntInfo).Bezeichnung
                    segment.AbschnittszeitSekunden = CType(col.Item(0), HlpProgrammabschnitt).AbschnittszeitSekunden
                    segment.SegmentNo = segment_no

                    For Each r As Row In fg.Rows
                        If r.Index >= c_fixed_rows_offest + 1 And r.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then
                            ' CType to Double parses the cell text with the current culture;
                            ' uebersetzeGrid aligns the decimal separators of these cells to that
                            ' culture.
                            segment(getSollwertNoFromRowIndex(r.Index)) = CType(fg.Cols.Item(col.Index).Item(r.Index), Double)
                        End If
                        If r.Index > c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then
                            segment.Steuerspur(getSteuerspurNoFromRowIndex(r.Index, p_recipe)) = CType(fg.Cols.Item(col.Index).Item(r.Index), HlpBooleanInfo).Wert
                        End If
                    Next r

                    p_recipe.addProgrammSegment(segment)
                    segment_no += 1
                End If
            Next col

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
            p_recipe.resetProgrammSegmente()
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Index of the blank separator row; track rows start right after it.
    ''' </summary>
    Public Function getRowIndexBeforeSteuerspuren(ByRef p_recipe As AnwRezept) As Int32 Implements IfProgrammEingabe.getRowIndexBeforeSteuerspuren
        Return c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl
    End Function

    ''' <summary>
    ''' True for rows from separator + 1 to the last track: with 3 setpoints and 2 tracks, rows 9
    ''' and 10.
    ''' </summary>
    Public Function isSteuerspurRow(ByVal index As Int32, ByRef p_recipe As AnwRezept) As Boolean Implements IfProgrammEingabe.isSteuerspurRow
        Return index > c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl And index <= c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl + p_recipe.KonfigDeprecatedDontUseIt.getSteuerspurAnzahl
    End Function

    ''' <summary>
    ''' Writes the header labels of column 1 in the given language, then rewrites every setpoint
    ''' cell of the segment columns so its decimal separator matches the application culture, for
    ''' example 850,5 becomes 850.5 under a culture using a point. Cultures with any other separator
    ''' leave the cells unchanged. A failing cell is logged and the pass goes on.
    ''' </summary>
    Public Sub uebersetzeGrid(ByRef fg As ProgrammFlexGrid, _
                              ByVal ecs_sprachkuerzel As String, _
                              ByVal uebersetze_sollwerte_spuren_procsteps As Boolean, _
                              ByVal uebersetze_spur_ein_aus As Boolean, _
                              ByRef p_recipe As AnwRezept) Implements IfProgrammEingabe.uebersetzeGrid

        Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

        fg.Cols.Item(1).Item(0) = ""

        fg.Cols.Item(1).Item(1) = sprache.translateText(1307, ecs_sprachkuerzel, "Abschnitt")
        fg.Cols.Item(1).Item(2) = sprache.translateText(1309, ecs_sprachkuerzel, "Verfahrensschritt")
        fg.Cols.Item(1).Item(3) = sprache.translateText(1308, ecs_sprachkuerzel, "Abschnittszeit")

        m_eingabe_ist_gesperrt = True

        For Each col As Column In fg.Cols
            If col.Index >= FixedColumns Then

                For Each row As Row In fg.Rows
                    Try
                        If row.Index >= c_fixed_rows_offest + 1 And row.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then
                            If My.Application.Culture.NumberFormat.NumberDecimalSeparator.Equals(".") Then
                                row.Item(col.Index) = CType(row.Item(col.Index), Object).ToString.Replace(",", ".")
                            End If
                            If My.Application.Culture.NumberFormat.NumberDecimalSeparator.Equals(",") Then
                                row.Item(col.Index) = CType(row.Item(col.Index), Object).ToString.Replace(".", ",")
                            End If
                        End If
                    Catch ex As Exception
                        Debug.WriteLine("std_program.uebersetzeGrid -> sw: " & getSollwertNoFromRowIndex(row.Index) & ", val: " & CStr(row.Item(col.Index)))
                        Monitor.Write(ex)
                        Debug.WriteLine(ex.ToString)
                    End Try

                Next row
            End If
        Next col

        m_eingabe_ist_gesperrt = False

    End Sub

    ''' <summary>
    ''' Has no effect in this input.
    ''' </summary>
    Public Sub schreibeKopfdatenInUnsichtbareSollwerte(ByRef fg As ProgrammFlexGrid, _
                                                       ByRef p_recipe As AnwRezept, _
                                                       ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, _
                                                       ByRef fg_werkstueck As FGWerkstoffFlexGrid, _
                                                       ByVal fg_userdaten As FGUserdaten) Implements IfProgrammEingabe.schreibeKopfdatenInUnsichtbareSollwerte

    End Sub

    ''' <summary>
    ''' Fills an existing column at index from a stored segment while a program is loaded. The first
    ''' segment's time is forced to 0 before addProgrammabschnittImGrid copies the object into row
    ''' 0; the stored setpoints and tracks then overwrite the step defaults it wrote, each track
    ''' cell taking the text the track configuration returns for the stored on/off value.
    ''' </summary>
    Public Sub addProgrammabschnittBeimLaden(ByRef fg As ProgrammFlexGrid, _
                                             ByRef prog_abschnitt As HlpProgrammabschnitt, _
                                             ByRef p_recipe As AnwRezept, _
                                             ByRef p_procstep As AnwKonfiguration.ICProcStep, _
                                             ByVal ecs_sprachkuerzel As String, _
                                             ByVal uebersetze_sollwerte_spuren_procsteps As Boolean, _
                                             ByVal uebersetze_spur_ein_aus As Boolean, _
                                             ByVal index As Integer) Implements IfProgrammEingabe.addProgrammabschnittBeimLaden

        Dim alter_fg_col_count As Int32 = fg.Cols.Count

        'Für erstes Segment Abschnittszeit auf null setzen 
        If index = FixedColumns Then prog_abschnitt.AbschnittszeitSekunden = 0

        ' The loading flag means no column is inserted and initProgHelpAbschnitt is skipped, so
        ' the caller must have created the column at index beforehand.
        addProgrammabschnittImGrid(fg, index, prog_abschnitt, p_recipe, p_procstep, True, True)

        m_eingabe_ist_gesperrt = True
        For Each sollwert As AnwKonfiguration.ICSollwertKonfig In p_recipe.KonfigDeprecatedDontUseIt.Sollwerte
            ' CDbl turns the stored value into a number before it is formatted with the setpoint's
            ' configured Format.
            fg.Cols.Item(index).Item(getRowIndexFromSollwertNo(sollwert.No)) = AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(sollwert.No).Format, CDbl(prog_abschnitt.Sollwert(sollwert.No - 1)).ToString)
        Next sollwert
        ' The row of track 1 minus one is the separator row.
        fg.Cols.Item(index).Item(getRowIndexFromSteuerspurNo(1, p_recipe) - 1) = ""
        For Each steuerspur As AnwKonfiguration.ICSteuerspurKonfig In p_recipe.KonfigDeprecatedDontUseIt.Steuerspuren
            fg.Cols.Item(index).Item(getRowIndexFromSteuerspurNo(steuerspur.No, p_recipe)) = New HlpBooleanInfo(prog_abschnitt.Steuerspur(steuerspur.No - 1), p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(steuerspur.No)(prog_abschnitt.Steuerspur(steuerspur.No - 1)))
        Next steuerspur
        m_eingabe_ist_gesperrt = False


        ' Leaves the new column selected at row 1.
        fg.Select(1, index)

    End Sub

    ''' <summary>
    ''' Sets up the setpoint chart: series 0 is a hidden black line for segment marks, then one
    ''' FastLine per setpoint shown in the graph, in configuration order, which is the order
    ''' aktualisiereSollwertGraph relies on to find each series. The combo is refilled with the same
    ''' setpoints and keeps the earlier choice while it still exists.
    ''' </summary>
    Public Sub initSollwertGraph(ByRef fg As ProgrammFlexGrid, _
                                 ByRef ch_graph As Steema.TeeChart.Chart, _
                                 ByRef p_recipe As AnwRezept, _
                                 ByRef cob_sollwerte As DevComponents.DotNetBar.Controls.ComboBoxEx, _
                                 ByVal ecs_sprachkuerzel As String) Implements IfProgrammEingabe.initSollwertGraph

        Dim min_value As Double = 0
        Dim max_value As Double = 1000

        ch_graph.Axes.Left.Labels.Items.Clear()
        ch_graph.Series.Clear()

        Dim series_index As Int16 = 0

        '-SERIES -------------------------a---------------------------------------------
        ch_graph.Series.Add(New FastLine)
        ch_graph.Series(0).ShowInLegend = False
        ch_graph.Series(0).Color = Color.Black
        ch_graph.Series(0).XValues.DateTime = False
        series_index += 1

        '### Combobox Sollwert
        Dim selected_sollwert_no As Int32 = -1
        ' The chosen setpoint number is read before the items are cleared; an item that is no
        ' HlpIntInfo counts as no choice.
        If Not cob_sollwerte.SelectedItem Is Nothing Then
            If Not TryCast(cob_sollwerte.SelectedItem, HlpIntInfo) Is Nothing Then selected_sollwert_no = TryCast(cob_sollwerte.SelectedItem, HlpIntInfo).Index
        End If
        cob_sollwerte.Items.Clear()

        '### Sollwert Graphen initialisieren
        For Each sollwert As AnwKonfiguration.ICSollwertKonfig In p_recipe.KonfigDeprecatedDontUseIt.Sollwerte
            If sollwert.InGraphAnzeigen Then
                cob_sollwerte.Items.Add(New HlpIntInfo(sollwert.No, sollwert.Name, False))
                '### Series
                ch_graph.Series.Add(New FastLine)
                ch_graph.Series(series_index).Title = sollwert.Name
                ch_graph.Series(series_index).Color = ProgrammFlexGrid.SeriesColor(series_index)
                ch_graph.Series(series_index).VertAxis = VerticalAxis.Left '3-Achsen-Logik
                CType(ch_graph.Series(series_index), FastLine).LinePen.Width = 2
                series_index += 1
            End If
        Next

        If cob_sollwerte.Items.Count > 0 Then
            cob_sollwerte.Enabled = True
            If selected_sollwert_no <> -1 Then
                Dim i As Int32 = 0
                For Each item As HlpIntInfo In cob_sollwerte.Items
                    If item.Index = selected_sollwert_no Then Exit For
                    i += 1
                Next item
                ' If the earlier setpoint is no longer shown, the search runs to the end and the
                ' first item is chosen instead.
                If i >= cob_sollwerte.Items.Count Then i = 0
                cob_sollwerte.SelectedIndex = i
            ElseIf Not (cob_sollwerte.SelectedIndex > 0 And cob_sollwerte.SelectedIndex < cob_sollwerte.Items.Count) Then
                cob_sollwerte.SelectedIndex = 0
            End If
            ' Axis bounds come from the chosen setpoint; with no shown setpoint they stay 0 to
            ' 1000.
            max_value = p_recipe.KonfigDeprecatedDontUseIt(CType(cob_sollwerte.SelectedItem, HlpIntInfo).Index).HighRange
            min_value = p_recipe.KonfigDeprecatedDontUseIt(CType(cob_sollwerte.SelectedItem, HlpIntInfo).Index).LowRange
        Else
            cob_sollwerte.Enabled = False
        End If

        '##### Sekundenachsenformat einstellen ###################
        For Each s As Steema.TeeChart.Styles.Series In ch_graph.Series
            s.XValues.DateTime = False
        Next

        Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

        ch_graph.Axes.Bottom.Automatic = True
        ch_graph.Axes.Bottom.Title.Text = sprache.translateText(213, ecs_sprachkuerzel, "Zeit [Stunden]")
        ch_graph.Axes.Bottom.Labels.DateTimeFormat = "H:mm:ss"

        ch_graph.Axes.Left.Automatic = False
        ch_graph.Axes.Left.Minimum = min_value
        ch_graph.Axes.Left.Maximum = max_value

        ' Ten ticks over the span: 0 to 1000 gives an increment of 100.
        ch_graph.Axes.Left.Increment = Math.Abs(max_value - min_value) / 10

        ch_graph.Axes.Left.Labels.ValueFormat = "0.0"

    End Sub

    ''' <summary>
    ''' Redraws every shown setpoint curve over cumulative section time on one left axis scaled to
    ''' ref_sollwert_no. Each value is mapped into the reference range by its relative position in
    ''' its own range, so curves with different units share the axis. Recipe loops are drawn by
    ''' jumping back over columns while the time keeps growing.
    ''' </summary>
    Public Sub aktualisiereSollwertGraph(ByRef fg As ProgrammFlexGrid, _
                                         ByRef ch_graph As Steema.TeeChart.Chart, _
                                         ByRef p_recipe As AnwRezept, _
                                         ByVal ref_sollwert_no As Int16, _
                                         ByRef p_DiffSim As ProgramManager.Diffusion.SEDiffusion, _
                                         ByRef p_Werkstueck As ProgramManager.Diffusion.SEWerkstueck, _
                                         ByRef p_Prozess As ProgramManager.Diffusion.SEProzess, _
                                         ByRef p_Werkstoff As ProgramManager.Diffusion.SEWerkstoff, _
                                         ByVal ecs_sprachkuerzel As String, _
                                         ByRef loops As List(Of AnwRezept.ICRezept.ICLoop), _
                                         ByVal fg_werkstoff As FGWerkstoffFlexGrid, _
                                         ByVal cb_legierungsfaktor_auto As Boolean, _
                                         ByVal cb_carbidgrenze_auto As Boolean) Implements IfProgrammEingabe.aktualisiereSollwertGraph

        Dim sw_range As Double
        Dim rel_wert As Double
        Dim abs_wert As Double
        Dim gesamt_sekunden As Int64 = 0
        Dim abschnittszeit As Int64 = 0

        ch_graph.Axes.Left.Minimum = p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).LowRange
        ch_graph.Axes.Left.Maximum = p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).HighRange

        '3 - Achsen Logik
        ch_graph.Axes.Left.Increment = Math.Abs(p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).HighRange - p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).LowRange) / 10
        ch_graph.Axes.Left.Labels.Items.Clear()

        If m_sollwertchart_abschnitte Is Nothing Then
            m_sollwertchart_abschnitte = New HlpChartAbschnitte(ch_graph.Chart, ch_graph.Series(0))
        End If

        '   ###################################################################
        '   ### Spur Schaltzeiten anzeigen: markiere Abschnitts-Grenzen für Zahlen an der X-Achse
        '   ###################################################################

        m_sollwertchart_abschnitte.resetAlleAbschnitte(ch_graph.Series(0))

        Dim index_ref_spur As Int32 = 0
        Dim index As Int32 = 0

        'Next Serie needs after abschnitte_reset!
        ch_graph.Series(index).Clear()
        index = index + 1

        ' Series positions follow initSollwertGraph: 1 plus the count of shown setpoints before
        ' this one; the reference curve is drawn thicker.
        For Each sw As AnwKonfiguration.ICSollwertKonfig In p_recipe.KonfigDeprecatedDontUseIt.Sollwerte

            If sw.InGraphAnzeigen Then
                If sw.No = ref_sollwert_no Then
                    index_ref_spur = index
                    CType(ch_graph.Series(index), FastLine).LinePen.Width = 4
                Else
                    CType(ch_graph.Series(index), FastLine).LinePen.Width = 2
                End If
                ch_graph.Series(index).Clear()
                index = index + 1
            End If

        Next sw

        sw_range = Math.Abs(p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).HighRange - p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).LowRange)

        Dim ref_zeitachse As New Date(2000, 1, 1, 0, 0, 0)
        ' A loop with No 0 means no active loop; it is replaced by the first recipe loop when
        ' there is one.
        Dim loop_akt As New AnwRezept.ICRezept.ICLoop(0, 0, 0, 0)

        If Not loops Is Nothing Then
            If loops.Count > 0 Then loop_akt = loops(0)
        End If

        Dim alert_abschnitte_index As Int32 = 0
        Dim ignoriere_doppelt_sichtbare_abschnitte_in_anderen_segmanten As Int32 = 0


        ' Assigning c1 inside this For changes where the next pass starts; the upper bound is
        ' fixed when the loop begins.
        For c1 As Int32 = Me.FixedColumns To fg.Cols.Count - 1

            If c1 >= Me.FixedColumns Then
                ' Counts hidden setpoints met so far in this column; subtracting it from the
                ' setpoint number gives the series index, so with setpoint 2 hidden, setpoint 3 is
                ' drawn into series 2.
                ignoriere_doppelt_sichtbare_abschnitte_in_anderen_segmanten = 0
                For Each r As Row In fg.Rows
                    If r.Index = 0 Then
                        ' Row 0 comes first in the row loop, so gesamt_sekunden already holds this
                        ' segment's end time when the setpoint rows are drawn.
                        abschnittszeit = CType(fg.Cols.Item(c1).Item(r.Index), HlpProgrammabschnitt).AbschnittszeitSekunden
                        gesamt_sekunden += abschnittszeit
                    End If
                    If r.Index >= c_fixed_rows_offest + 1 And r.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then
                        ' Example: reference range 0 to 1000, a setpoint with range 0 to 2 and
                        ' value 1.5 give rel_wert 0.75 and abs_wert 750. A zero span makes
                        ' rel_wert non-finite, and the branches below plot LowRange for such
                        ' setpoints instead.
                        rel_wert = (CDbl(fg.Cols.Item(c1).Item(r.Index)) - p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r.Index)).LowRange) / (p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r.Index)).HighRange - p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r.Index)).LowRange)
                        abs_wert = sw_range * rel_wert + p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).LowRange

                        If p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r.Index)).InGraphAnzeigen Then

                            ' A ramp adds only the segment's end point, so the line slopes from
                            ' the previous point; other setpoints add a point just after the
                            ' segment start and one at its end, giving a flat step.
                            If p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r.Index)).Funktion = AnwKonfiguration.ICSollwertKonfig.enSollwertFunktion.Rampe Then
                                If p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r.Index)).HighRange - p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r.Index)).LowRange = 0 Then
                                    ch_graph.Series(getSollwertNoFromRowIndex(r.Index) - ignoriere_doppelt_sichtbare_abschnitte_in_anderen_segmanten).Add(gesamt_sekunden, p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r.Index)).LowRange)
                                Else
                                    ch_graph.Series(getSollwertNoFromRowIndex(r.Index) - ignoriere_doppelt_sichtbare_abschnitte_in_anderen_segmanten).Add(gesamt_sekunden, abs_wert)
                                End If
                            Else
                                If p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r.Index)).HighRange - p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r.Index)).LowRange = 0 Then
                                    ch_graph.Series(getSollwertNoFromRowIndex(r.Index) - ignoriere_doppelt_sichtbare_abschnitte_in_anderen_segmanten).Add((gesamt_sekunden - abschnittszeit + 0.01), p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r.Index)).LowRange)
                                    ch_graph.Series(getSollwertNoFromRowIndex(r.Index) - ignoriere_doppelt_sichtbare_abschnitte_in_anderen_segmanten).Add(gesamt_sekunden, p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r.Index)).LowRange)
                                Else
                                    ch_graph.Series(getSollwertNoFromRowIndex(r.Index) - ignoriere_doppelt_sichtbare_abschnitte_in_anderen_segmanten).Add((gesamt_sekunden - abschnittszeit + 0.01), abs_wert)
                                    ch_graph.Series(getSollwertNoFromRowIndex(r.Index) - ignoriere_doppelt_sichtbare_abschnitte_in_anderen_segmanten).Add(gesamt_sekunden, abs_wert)
                                End If
                            End If
                        Else
                            ignoriere_doppelt_sichtbare_abschnitte_in_anderen_segmanten += 1
                        End If
                    End If
                Next r

                ' The marker series gets a point at each segment end at three times the reference
                ' maximum, beyond the axis when that maximum is positive, and the end time is
                ' registered as a segment boundary.
                ch_graph.Series(0).Add(gesamt_sekunden, p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).HighRange * 3)
                m_sollwertchart_abschnitte.nextAbschnittXValue(gesamt_sekunden)

                alert_abschnitte_index = c1

                ' After a column whose 1-based segment number exceeds BisSegment: with repeats
                ' left, c1 is set so the Next lands on column FixedColumns + VonSegment and one
                ' repeat is used up; otherwise loops(No) becomes the current loop, so No works as
                ' the 1-based position of the current loop; when none remains, No 0 stops further
                ' jumps.
                If Not loop_akt.No = 0 And c1 - Me.FixedColumns + 1 > loop_akt.BisSegment Then
                    If loop_akt.Wiederholungen > 1 Then
                        c1 = CUShort(Me.FixedColumns + loop_akt.VonSegment) - 1
                        loop_akt.Wiederholungen -= 1
                    ElseIf loops.Count > loop_akt.No Then
                        loop_akt = loops(loop_akt.No)
                    Else
                        loop_akt.No = 0
                    End If
                End If
            End If
        Next c1

        ' The axis title is the reference setpoint's name, with its unit only when one is
        ' configured.
        If p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).Dimension = "" Then
            ch_graph.Axes.Left.Title.Text = p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).Name
        Else
            ch_graph.Axes.Left.Title.Text = p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).Name + " " + p_recipe.KonfigDeprecatedDontUseIt(ref_sollwert_no).Dimension
        End If


    End Sub


    ''' <summary>
    ''' Sets up the track chart like initSollwertGraph: hidden series 0, then one FastLine per shown
    ''' track in configuration order. The left axis runs from 0 to three units per shown track minus
    ''' one in steps of 1, so 4 tracks with 1 hidden give 0 to 8.
    ''' </summary>
    Public Sub initSteuerspurGraph(ByRef fg As ProgrammFlexGrid, _
                                   ByRef ch_graph As Steema.TeeChart.Chart, _
                                   ByRef p_recipe As AnwRezept, _
                                   ByRef cob_steuerspuren As DevComponents.DotNetBar.Controls.ComboBoxEx, _
                                   ByVal ecs_sprachkuerzel As String) Implements IfProgrammEingabe.initSteuerspurGraph

        ch_graph.Axes.Left.Labels.Items.Clear()
        Dim series_index As Int32 = 0


        ch_graph.Series.Clear()
        '%%%%%%%% Series[0] nur für Chart-MOUSE_MOVE_TEXTANZEIGE %%%%%%%%%%%
        ch_graph.Series.Add(New FastLine)
        ch_graph.Series(0).ShowInLegend = False
        ch_graph.Series(0).Color = Color.Black
        ch_graph.Series(0).XValues.DateTime = False
        '%%%%%%%%

        series_index = series_index + 1

        '### Combobox Steuerspur
        Dim spur_offset As Int32 = 0
        Dim selected_steuerspur_no As Int32 = -1
        If Not cob_steuerspuren.SelectedItem Is Nothing Then
            If Not TryCast(cob_steuerspuren.SelectedItem, HlpIntInfo) Is Nothing Then selected_steuerspur_no = TryCast(cob_steuerspuren.SelectedItem, HlpIntInfo).Index
        End If
        cob_steuerspuren.Items.Clear()

        For Each steuerspur As AnwKonfiguration.ICSteuerspurKonfig In p_recipe.KonfigDeprecatedDontUseIt.Steuerspuren
            If steuerspur.InGraphAnzeigen Then
                cob_steuerspuren.Items.Add(New HlpIntInfo(steuerspur.No, steuerspur.Name, False))
                ch_graph.Series.Add(New FastLine)
                ch_graph.Series(series_index).Title = steuerspur.Name

                '##### Sekundenachsenformat einstellen ###################
                ch_graph.Series(series_index).XValues.DateTime = False
                '#########################################################

                ch_graph.Series(series_index).Color = ProgrammFlexGrid.SeriesColor(series_index)
                ch_graph.Series(series_index).VertAxis = VerticalAxis.Left
                ch_graph.Series(series_index).HorizAxis = HorizontalAxis.Bottom

                CType(ch_graph.Series(series_index), FastLine).LinePen.Width = 2

                series_index = series_index + 1
            Else
                ' Hidden tracks are counted so the axis reserves no band for them.
                spur_offset = spur_offset + 1
            End If
        Next

        If cob_steuerspuren.Items.Count > 0 Then
            cob_steuerspuren.Enabled = True
            If selected_steuerspur_no <> -1 Then
                Dim i As Int32 = 0
                For Each item As HlpIntInfo In cob_steuerspuren.Items
                    If item.Index = selected_steuerspur_no Then Exit For
                    i += 1
                Next item
                cob_steuerspuren.SelectedIndex = i
            ElseIf Not (cob_steuerspuren.SelectedIndex > 0 And cob_steuerspuren.SelectedIndex < cob_steuerspuren.Items.Count) Then
                cob_steuerspuren.SelectedIndex = 0
            End If
        Else
            cob_steuerspuren.Enabled = False
        End If


        Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

        ch_graph.Axes.Bottom.Automatic = True
        ch_graph.Axes.Bottom.Title.Text = sprache.translateText(213, ecs_sprachkuerzel, "Zeit [Stunden]")
        ch_graph.Axes.Bottom.Labels.DateTimeFormat = "H:mm:ss"
        ch_graph.Axes.Left.Automatic = False
        ch_graph.Axes.Left.Minimum = 0
        ch_graph.Axes.Left.Maximum = m_steuerspurchart_abstand * (p_recipe.KonfigDeprecatedDontUseIt.getSteuerspurAnzahl - spur_offset) - 1
        ch_graph.Axes.Left.Increment = 1


    End Sub

    ''' <summary>
    ''' Redraws the on/off lines of the shown tracks over cumulative section time. Each shown track
    ''' owns a band of m_steuerspurchart_abstand units, off at the band base and on one unit higher,
    ''' and each column is compared with the column drawn just before it so changes appear as
    ''' vertical edges at the segment start. Loops repeat columns as in aktualisiereSollwertGraph.
    ''' </summary>
    Public Sub aktualisiereSteuerspurGraph(ByRef fg As ProgrammFlexGrid, _
                                           ByRef ch_graph As Steema.TeeChart.Chart, _
                                           ByRef p_recipe As AnwRezept, _
                                           ByRef p_DiffSim As ProgramManager.Diffusion.SEDiffusion, _
                                           ByRef p_Werkstueck As ProgramManager.Diffusion.SEWerkstueck, _
                                           ByRef p_Prozess As ProgramManager.Diffusion.SEProzess, _
                                           ByVal ref_steuerspur_no As Int16, _
                                           ByRef p_Werkstoff As ProgramManager.Diffusion.SEWerkstoff, _
                                           ByVal ecs_sprachkuerzel As String, _
                                           ByRef loops As List(Of AnwRezept.ICRezept.ICLoop), _
                                           ByVal fg_werkstoff As FGWerkstoffFlexGrid, _
                                           ByVal cb_legierungsfaktor_auto As Boolean, _
                                           ByVal cb_carbidgrenze_auto As Boolean) Implements IfProgrammEingabe.aktualisiereSteuerspurGraph

        Dim gesamt_sekunden As Int64 = 0
        Dim abschnittszeit As Int64 = 0

        ch_graph.Axes.Left.Labels.Items.Clear()

        '   ###################################################################
        '   ### Spur Schaltzeiten anzeigen: markiere Abschnitts-Grenzen für Zahlen an der X-Achse
        '   ###################################################################
        If m_steuerspurchart_abschnitte Is Nothing Then
            m_steuerspurchart_abschnitte = New HlpChartAbschnitte(ch_graph.Chart, ch_graph.Series(0))
        End If

        m_steuerspurchart_abschnitte.resetAlleAbschnitte(ch_graph.Series(0))


        Dim index As Int32 = 0

        'Next Serie needs after -> abschnitte_reset!
        ch_graph.Series(index).Clear()
        index = index + 1

        For Each steuerspur As AnwKonfiguration.ICSteuerspurKonfig In p_recipe.KonfigDeprecatedDontUseIt.Steuerspuren
            If steuerspur.InGraphAnzeigen Then

                ' The reference track is drawn thickest.
                If steuerspur.No = ref_steuerspur_no Then
                    CType(ch_graph.Series(index), FastLine).LinePen.Width = 5
                Else
                    CType(ch_graph.Series(index), FastLine).LinePen.Width = 2
                End If
                ch_graph.Series(index).Clear()
                index = index + 1
            End If
        Next steuerspur

        Dim loop_akt As New AnwRezept.ICRezept.ICLoop(0, 0, 0, 0)

        If Not loops Is Nothing Then
            If loops.Count > 0 Then loop_akt = loops(0)
        End If

        Dim alert_abschnitte_index As Int32 = 0
        Dim ignoriere_doppelt_sichtbare_abschnitte_in_anderen_segmanten As Int32 = 0

        For c1 As Int32 = Me.FixedColumns To fg.Cols.Count - 1

            If c1 >= Me.FixedColumns Then
                ignoriere_doppelt_sichtbare_abschnitte_in_anderen_segmanten = 0
                For Each r As Row In fg.Rows
                    If r.Index = 0 Then
                        abschnittszeit = CType(fg.Cols.Item(c1).Item(r.Index), HlpProgrammabschnitt).AbschnittszeitSekunden
                        gesamt_sekunden += abschnittszeit
                    End If
                    If r.Index > c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then
                        '3-Achsen Logik
                        Dim index_left As Double = (getSteuerspurNoFromRowIndex(r.Index, p_recipe) - 1 - ignoriere_doppelt_sichtbare_abschnitte_in_anderen_segmanten) * m_steuerspurchart_abstand
                        ' akt_value is the track's state in the column drawn just before this one
                        ' (alert_abschnitte_index, also after a loop jump); the first segment
                        ' compares against off. The band base above: track 3 with track 2 hidden
                        ' sits at (3 − 1 − 1) × 3 = 3, so off is drawn at 3 and on at 4.
                        Dim akt_value As Boolean = False
                        If c1 > Me.FixedColumns Then akt_value = CType(fg.Cols.Item(alert_abschnitte_index).Item(r.Index), HlpBooleanInfo).Wert
                        Dim index_akt As Int32 = 0
                        If CType(fg.Cols.Item(c1).Item(r.Index), HlpBooleanInfo).Wert Then index_akt = 1

                        If p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(getSteuerspurNoFromRowIndex(r.Index, p_recipe)).InGraphAnzeigen Then
                            ' Off to on and on to off add a point just after the segment start and
                            ' one at its end at the new level, so the line jumps at the boundary;
                            ' an unchanged state adds only the end point.
                            If Not akt_value And index_akt = 1 Then
                                ch_graph.Series(getSteuerspurNoFromRowIndex(r.Index, p_recipe) - ignoriere_doppelt_sichtbare_abschnitte_in_anderen_segmanten).Add(gesamt_sekunden - abschnittszeit + 0.001, index_akt + index_left)
                                ch_graph.Series(getSteuerspurNoFromRowIndex(r.Index, p_recipe) - ignoriere_doppelt_sichtbare_abschnitte_in_anderen_segmanten).Add(gesamt_sekunden, index_akt + index_left)
                            ElseIf akt_value And Not index_akt = 1 Then
                                ch_graph.Series(getSteuerspurNoFromRowIndex(r.Index, p_recipe) - ignoriere_doppelt_sichtbare_abschnitte_in_anderen_segmanten).Add(gesamt_sekunden - abschnittszeit + 0.001, 0 + index_left)
                                ch_graph.Series(getSteuerspurNoFromRowIndex(r.Index, p_recipe) - ignoriere_doppelt_sichtbare_abschnitte_in_anderen_segmanten).Add(gesamt_sekunden, 0 + index_left)
                            Else
                                ch_graph.Series(getSteuerspurNoFromRowIndex(r.Index, p_recipe) - ignoriere_doppelt_sichtbare_abschnitte_in_anderen_segmanten).Add(gesamt_sekunden, index_akt + index_left)
                            End If
                        Else
                            ignoriere_doppelt_sichtbare_abschnitte_in_anderen_segmanten += 1
                        End If

                    End If
                Next r
                ' Marker points sit at track count × 9, above the axis maximum set by
                ' initSteuerspurGraph.
                ch_graph.Series(0).Add(gesamt_sekunden, p_recipe.KonfigDeprecatedDontUseIt.getSteuerspurAnzahl * 3 * 3)
                m_steuerspurchart_abschnitte.nextAbschnittXValue(gesamt_sekunden)

                alert_abschnitte_index = c1

                If Not loop_akt.No = 0 And c1 - Me.FixedColumns + 1 > loop_akt.BisSegment Then
                    If loop_akt.Wiederholungen > 1 Then
                        c1 = CUShort(Me.FixedColumns + loop_akt.VonSegment) - 1
                        loop_akt.Wiederholungen -= 1
                    ElseIf loops.Count > loop_akt.No Then
                        loop_akt = loops(loop_akt.No)
                    Else
                        loop_akt.No = 0
                    End If
                End If
            End If

        Next c1

        'zeichne die Strichgrafik der Spur
        For i As Int32 = 0 To m_steuerspurchart_abstand * (p_recipe.KonfigDeprecatedDontUseIt.getSteuerspurAnzahl - ignoriere_doppelt_sichtbare_abschnitte_in_anderen_segmanten) - 1

            ' Labels go at i Mod 3 = 0 (off text) and i Mod 3 = 1 (on text) for the shown track
            ' at position Floor(i / 3) + 1. The third unit of each band gets no label.
            Dim index_left As Int16 = getSichtbareSteuerspurNo(p_recipe, Math.Floor(i / m_steuerspurchart_abstand) + 1)
            ' With no segment columns the hidden counter stays 0 and the loop bound covers every
            ' configured track; this exit then stops the labelling after the last shown one.
            If index_left < 1 Then Exit For

            If i Mod m_steuerspurchart_abstand = 0 Then
                ch_graph.Axes.Left.Labels.Items.Add(i, p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(index_left).DeactivText)
            End If
            If i Mod m_steuerspurchart_abstand = 1 Then
                ch_graph.Axes.Left.Labels.Items.Add(i, p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(index_left).ActivText)
            End If
        Next i


    End Sub

    ''' <summary>
    ''' Number of the shown track at 1-based position among the shown tracks, 0 past the last one.
    ''' Both program inputs label their track bands with it.
    ''' </summary>
    Friend Shared Function getSichtbareSteuerspurNo(ByRef p_recipe As AnwRezept, ByVal position As Int32) As Int16
        Dim n As Int32 = 0
        For Each steuerspur As AnwKonfiguration.ICSteuerspurKonfig In p_recipe.KonfigDeprecatedDontUseIt.Steuerspuren
            If steuerspur.InGraphAnzeigen Then
                n += 1
                If n = position Then Return steuerspur.No
            End If
        Next steuerspur
        Return 0
    End Function

    ''' <summary>
    ''' Picks a time-axis step from a total in minutes: total / 10, rounded to one decimal, of at
    ''' least 10 gives 5, of at least 1 gives 1, otherwise 0.25; so 120 minutes give 5, 45 give 1
    ''' and 5 give 0.25.
    ''' </summary>
    Private Function berechneZeitachsenIncrement(ByVal max_gesamt_minuten As Int32) As Double
        If Math.Round(max_gesamt_minuten / 10, 1) >= 10 Then
            Return 5
        ElseIf Math.Round(max_gesamt_minuten / 10, 1) >= 1 Then
            Return 1
        Else
            Return 0.25
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing and leaves grid, recipe and all ByRef arguments untouched.
    ''' </summary>
    Public Function optimiereDiffusionNachHaerteverlauf(ByRef fg As ProgrammFlexGrid, _
                                                        ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, _
                                                        ByRef fg_werkstueck As FGWerkstoffFlexGrid, _
                                                        ByRef p_Werkstoff As ProgramManager.Diffusion.SEWerkstoff, _
                                                        ByRef p_Werkstueck As ProgramManager.Diffusion.SEWerkstueck, _
                                                        ByRef p_Prozess As ProgramManager.Diffusion.SEProzess, _
                                                        ByRef p_recipe As AnwRezept, _
                                                        ByRef berechnungsschritt As Integer, _
                                                        ByRef PvAt_abschnitt As Integer, _
                                                        ByRef PvAt_before_result As Double, _
                                                        ByVal cb_legierungsfaktor_Checked As Boolean, _
                                                        ByVal cb_carbidgrenze_Checked As Boolean) As HlpOptimiererRueckgabe Implements IfProgrammEingabe.optimiereDiffusionNachHaerteverlauf

        'Wird nur für Prozess Aufkohlen/Standard benötigt
        Return Nothing
    End Function

    ''' <summary>
    ''' Has no effect in this input.
    ''' </summary>
    Public Sub macheHaerteverlaufOptimierungRueckgaengig(ByRef fg As ProgrammFlexGrid, _
                                                         ByRef p_recipe As AnwRezept, _
                                                         ByVal abschnitt As Integer, _
                                                         ByVal p_PvAT As Double, _
                                                         ByRef p_Prozess As ProgramManager.Diffusion.SEProzess, _
                                                         ByRef p_DiffSim As ProgramManager.Diffusion.SEDiffusion) Implements IfProgrammEingabe.macheHaerteverlaufOptimierungRueckgaengig

        'Wird nur für Prozess Aufkohlen/Standard benötigt

    End Sub

    ''' <summary>
    ''' Returns 0 for any recipe.
    ''' </summary>
    Public Function berechneVerhaeltnisVonAufkohlZuDiffusionsAbschnitten(ByRef p_recipe As AnwRezept, ByRef p_Prozess As ProgramManager.Diffusion.SEProzess) As Double Implements IfProgrammEingabe.berechneVerhaeltnisVonAufkohlZuDiffusionsAbschnitten
        'Wird nur für Prozess Aufkohlen/Standard benötigt
        Return 0
    End Function

    ''' <summary>
    ''' Returns False and leaves grid, recipe and all ByRef arguments untouched.
    ''' </summary>
    Public Function optimiereNachAKzuDiffVerhaeltnis(ByRef fg_programm As ProgrammFlexGrid, _
                                                     ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, _
                                                     ByRef fg_werkstueck As FGWerkstoffFlexGrid, _
                                                     ByRef p_Werkstoff As ProgramManager.Diffusion.SEWerkstoff, _
                                                     ByRef p_Werkstueck As ProgramManager.Diffusion.SEWerkstueck, _
                                                     ByRef p_Prozess As ProgramManager.Diffusion.SEProzess, _
                                                     ByRef p_recipe As AnwRezept, _
                                                     ByRef abschnitt_mit_CSteuerung As Integer, _
                                                     ByVal simuliere_nur_ohne_werteuebernahme_ins_grid As Boolean, _
                                                     ByRef CSteuerung_before_result As Double, _
                                                     ByRef ziel_sollwert As Double, _
                                                     ByRef ziel_istwert As Double, _
                                                     ByRef berechnungsschritt As Integer, _
                                                     ByVal cb_legierungsfaktor_Checked As Boolean, _
                                                     ByVal cb_carbidgrenze_Checked As Boolean) As Boolean Implements IfProgrammEingabe.optimiereNachAKzuDiffVerhaeltnis

        'Wird nur für Prozess Aufkohlen/Standard benötigt
        Return False
    End Function

    ''' <summary>
    ''' Has no effect in this input.
    ''' </summary>
    Public Sub macheAKzuDiffVerhaeltnisOptimierungRueckgaengig(ByRef fg As ProgrammFlexGrid, _
                                                               ByRef p_recipe As AnwRezept, _
                                                               ByVal abschnitt As Integer, _
                                                               ByVal p_CSteuerung_Sollwert As Double, _
                                                               ByRef p_Prozess As ProgramManager.Diffusion.SEProzess, _
                                                               ByRef p_DiffSim As ProgramManager.Diffusion.SEDiffusion, _
                                                               ByVal C_steuertyp As ProgramManager.Diffusion.SEProzess.ProzessSchritt.C_Pegel_Steuerung) Implements IfProgrammEingabe.macheAKzuDiffVerhaeltnisOptimierungRueckgaengig

        'Wird nur für Prozess Aufkohlen/Standard benötigt
    End Sub

    ''' <summary>
    ''' Returns the section time stored on the row-0 object of column col_index itself, or 0 for
    ''' label columns and indexes past the end.
    ''' </summary>
    Public Function getAbschnittszeitVomVorherigenAbschnitt(ByRef fg As ProgrammFlexGrid, ByVal col_index As Int32) As Int64 Implements IfProgrammEingabe.getAbschnittszeitVomVorherigenAbschnitt
        If col_index >= FixedColumns And col_index < fg.Cols.Count Then
            Return CType(fg.Cols.Item(col_index).Item(0), HlpProgrammabschnitt).AbschnittszeitSekunden
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Left of the first segment the track state comes from the given step's configuration;
    ''' otherwise from the row-0 object's 0-based track array (track n at n − 1), not from the grid
    ''' cell.
    ''' </summary>
    Public Function getSteuerspurVomVorherigenAbschnitt(ByRef fg As ProgrammFlexGrid, ByVal col_index As Int32, ByVal p_track_no As Int32, ByRef p_recipe As AnwRezept, ByVal procstep_no As Int32) As Boolean Implements IfProgrammEingabe.getSteuerspurVomVorherigenAbschnitt
        If col_index < FixedColumns Then
            Return p_recipe.KonfigDeprecatedDontUseIt.Proctep(procstep_no)(CShort(p_track_no))
        Else
            Return CType(fg.Cols.Item(col_index).Item(0), HlpProgrammabschnitt).Steuerspur(p_track_no - 1)
        End If
    End Function

    ''' <summary>
    ''' Searches from col_index leftward to the first segment column for a column whose step frees
    ''' the setpoint and returns that cell's value; if none is found, or col_index lies outside the
    ''' segment columns, the configured default is returned. Example: column 2 freed with 850 and
    ''' column 3 locked, so col_index 3 gives 850.
    ''' </summary>
    Public Function getSollwertVomVorherigenAbschnitt(ByRef fg As ProgrammFlexGrid, _
                                                      ByVal col_index As Int32, _
                                                      ByVal p_sollwert_no As Int32, _
                                                      ByRef p_recipe As AnwRezept) As Double Implements IfProgrammEingabe.getSollwertVomVorherigenAbschnitt
        '#1 Initialisiere wert mit default 
        '#2 Suche den ersten freigegebenen wert
        '#4 ist die Spur nicht freigegeben für das Schreiben von Sollwerten -> verwende der letzten freigegebenen 
        '# diesen wert

        Dim val As Double = 0
        Dim found As Boolean = False

        If col_index >= FixedColumns And col_index < fg.Cols.Count Then

            For i As Int32 = col_index To FixedColumns Step -1
                If p_recipe.KonfigDeprecatedDontUseIt.Proctep(CType(fg.Cols(i)(2), HlpIntInfo).Index).SollwertFree(p_sollwert_no) Then
                    ' The cell value is converted implicitly to Double, which parses text with the
                    ' current culture.
                    val = fg.Cols.Item(i).Item(getRowIndexFromSollwertNo(p_sollwert_no))
                    found = True
                    Exit For
                End If
            Next

        End If

        If Not found Then
            Return p_recipe.KonfigDeprecatedDontUseIt(p_sollwert_no).DefaultValue
        Else
            Return val
        End If


    End Function

    ''' <summary>
    ''' Returns the HighRange of the setpoint whose row is under the mouse and sets
    ''' check_if_is_sw_row; anywhere else it returns 0 with the flag False. With 3 setpoints, the
    ''' mouse on row 6 gives setpoint 2's maximum.
    ''' </summary>
    Public Function getSollwertMaximum(ByRef fg As ProgrammFlexGrid, p_recipe As AnwRezept, ByRef check_if_is_sw_row As Boolean) As Double Implements IfProgrammEingabe.getSollwertMaximum
        check_if_is_sw_row = False
        For Each r As Row In fg.Rows
            If r.Index >= c_fixed_rows_offest + 1 And r.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then
                If r.Index = fg.MouseRow Then
                    check_if_is_sw_row = True
                    Return p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r.Index)).HighRange
                End If
                Continue For
            End If
        Next r
        Return 0
    End Function

    ''' <summary>
    ''' Minimum counterpart of getSollwertMaximum, with the same flag and the same 0 fallback.
    ''' </summary>
    Public Function getSollwertMinimum(ByRef fg As ProgrammFlexGrid, p_recipe As AnwRezept, ByRef check_if_is_sw_row As Boolean) As Double Implements IfProgrammEingabe.getSollwertMinimum
        check_if_is_sw_row = False
        For Each r As Row In fg.Rows
            If r.Index >= c_fixed_rows_offest + 1 And r.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then
                If r.Index = fg.MouseRow Then
                    check_if_is_sw_row = True
                    Return p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r.Index)).LowRange
                End If
                Continue For
            End If
        Next r
        Return 0
    End Function

    ''' <summary>
    ''' Name of the setpoint whose row is under the mouse, or Nothing when the mouse is on any other
    ''' row.
    ''' </summary>
    Public Function getSollwertText(ByRef fg As ProgrammFlexGrid, p_recipe As AnwRezept, ByVal ist_Offline_Sim As Boolean, ByVal ecs_sprachkuerzel As String) As String Implements IfProgrammEingabe.getSollwertText
        For Each r As Row In fg.Rows
            If r.Index >= c_fixed_rows_offest + 1 And r.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then
                If r.Index = fg.MouseRow Then
                    Return p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r.Index)).Name
                End If
                Continue For
            End If
        Next r
        Return Nothing
    End Function

    Public Sub ersetzeProgrammSchrittUndRufevorherVerfahrensschrittAuswahlboxAuf(ByRef fg As ProgrammFlexGrid, _
                                                                                 ByVal index As Integer, _
                                                                                 ByRef p_recipe As AnwRezept, _
                                                                                 ByVal ecs_sprachkuerzel As String) Implements IfProgrammEingabe.ersetzeProgrammSchrittUndRufevorherVerfahrensschrittAuswahlboxAuf
        Throw New Exception("not implemented yet")
    End Sub

    ''' <summary>
    ''' Unit of the setpoint whose row is under the mouse, or Nothing when the mouse is on any other
    ''' row.
    ''' </summary>
    Public Function getSollwertDimension(ByRef fg As ProgrammFlexGrid, _
                                         p_recipe As AnwRezept) As String Implements IfProgrammEingabe.getSollwertDimension
        For Each r As Row In fg.Rows
            If r.Index >= c_fixed_rows_offest + 1 And r.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then
                If r.Index = fg.MouseRow Then
                    Return p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r.Index)).Dimension
                End If
                Continue For
            End If
        Next r
        Return Nothing
    End Function

    ''' <summary>
    ''' Process-step number stored in row 2 of a segment column, or -1 for label columns and indexes
    ''' past the end, so callers may pass index − 1 even for the first segment.
    ''' </summary>
    Public ReadOnly Property ProcstepNo(ByVal fg As ProgrammFlexGrid, ByVal col_index As Int32) As Int32
        Get
            If col_index < FixedColumns Or col_index >= fg.Cols.Count Then
                Return -1
            Else
                Return CType(fg.Cols.Item(col_index).Item(2), HlpIntInfo).Index
            End If
        End Get
    End Property

End Class
