' Builds and edits a recipe program grid in which each non-fixed column is one program section and
' the rows hold section data, setpoints and control tracks. neuesProgrammInitialisieren lays out
' the fixed columns and rows. It also sets IstSichtbar on every setpoint config and writes each
' visible setpoint number into column 0, so it must run before any section is added. The
' row/number helpers depend on that column 0 numbering and on m_anzahl_sollwerte_ignorieren.
' addProgrammabschnittImGrid fills one column per section and keeps a section object in hidden row
' 0, and BeforeTryToEditSollwert reads that object to decide, for each entered cell, whether it
' may be edited and with which editor.
Imports C1.Win.C1FlexGrid
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports ECS2000.Resources.ECSResMsgBox
Imports ECS2000.Resources
Imports MdbAccess

Partial Public Class ImpAufkohlungProgrammEingabe
    Implements IfProgrammEingabe

#Region "var"

    ''' <summary>
    ''' Replaced by a new dropdown-list combobox each time a control track cell is entered, and set
    ''' to Nothing for every other cell, so no editor carries over between cells.
    ''' </summary>
    Private m_combobox_editor As New DevComponents.DotNetBar.Controls.ComboBoxEx

    ''' <summary>
    ''' Set to True while addProgrammabschnittImGrid fills a column, so that BeforeTryToEditSollwert
    ''' only logs during that time and does not change editors or AllowEditing.
    ''' </summary>
    Private m_eingabe_ist_gesperrt As Boolean = False
    ''' <summary>
    ''' Number of setpoint rows left out of the grid; it shifts every setpoint and track row index
    ''' below, and neuesProgrammInitialisieren recomputes it.
    ''' </summary>
    Private m_anzahl_sollwerte_ignorieren As Int16 = 18
    ''' <summary>
    ''' Rows 0 to 4 sit above the setpoints: 0 is the hidden section object, 1 the selection column,
    ''' 2 the process step, 3 the section time and 4 is blank. The first setpoint row is therefore
    ''' offset + 1 = 5.
    ''' </summary>
    Private Shared c_fixed_rows_offest As Integer = 4
    Private m_disabled_sichtbare_Sollwerte As Boolean = False

    Private m_sollwertchart_abschnitte As HlpChartAbschnitte = Nothing
    Private m_steuerspurchart_abschnitte As HlpChartAbschnitte = Nothing

    Private m_steuerspurchart_abstand As Byte = 3
    ''' <summary>
    ''' Stored at initialisation and passed to fillComboboxWithSteuerspurValues when a track
    ''' combobox is filled.
    ''' </summary>
    Private m_uebersetze_spur_ein_aus As Boolean = False

#End Region


#Region "Common public and private"


    Public ReadOnly Property FixedColumnWidth() As Int16 Implements IfProgrammEingabe.FixedColumnWidth
        'Gibt die Breite der FixedColumn1 dieser ProgrammEingabe zurück.
        Get
            ' Matches the widths set in neuesProgrammInitialisieren: 27 for column 0 plus 190 for
            ' column 1.
            Return 207
        End Get
    End Property

    Public Sub neuesProgrammInitialisieren( _
        ByRef fg As ProgrammFlexGrid, _
        ByRef p_recipe As AnwRezept, _
        ByVal kopfdaten_sollwerte_sichtbar As Boolean, _
        ByVal disabled_sichtbare_Sollwerte As Boolean, _
        ByVal ecs_sprachkuerzel As String, _
        ByVal uebersetze_sollwerte_spuren_procsteps As Boolean, _
        ByVal uebersetze_spur_ein_aus As Boolean, _
        ByVal p_anzahl_ak_sollwerte_die_in_userdatenvorhanden_sind As Int16 _
        ) Implements IfProgrammEingabe.neuesProgrammInitialisieren


        'Initialisiert die Eingabemaske für eine bearbeitung eines neuen Programmes.

        m_disabled_sichtbare_Sollwerte = disabled_sichtbare_Sollwerte

        ' Kept for BeforeTryToEditSollwert, which runs later and has no access to the
        ' initialisation arguments.
        Me.m_uebersetze_spur_ein_aus = uebersetze_spur_ein_aus

        ' Example with the header setpoints hidden: if 5 of them are in the user data, 18 - 5 = 13
        ' setpoint rows are dropped; any result below zero is clamped to 0.
        If kopfdaten_sollwerte_sichtbar Then
            'keine Sollwerte ignorieren
            Me.m_anzahl_sollwerte_ignorieren = 0
        Else
            'Die Anzahl der KopfdatenSollwerte nicht im ProgrammGrid anzeigen.
            m_anzahl_sollwerte_ignorieren = CType(18 - p_anzahl_ak_sollwerte_die_in_userdatenvorhanden_sind, Short)
            If Me.m_anzahl_sollwerte_ignorieren < 0 Then Me.m_anzahl_sollwerte_ignorieren = 0
        End If


        '----------------Cols ----------------------------
        '-> Zuerst Cols, weil Rowsbreite bereits nach Spaltenanpassung gilt
        fg.Cols.Count = Me.FixedColumns
        ' The fixed count is set together with the total, so a new program starts with only the
        ' label columns and no section columns.
        fg.Cols.Fixed = Me.FixedColumns

        '-------------rows------------------
        fg.Rows.Fixed = 2
        ' Example: 20 setpoints, 10 tracks and nothing ignored gives 20 + 10 + 4 + 2 = 36 rows
        ' (0..35). That is rows 0..4, setpoints 5..24, a separator at 25 and tracks 26..35.
        fg.Rows.Count = p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl + p_recipe.KonfigDeprecatedDontUseIt.getSteuerspurAnzahl + c_fixed_rows_offest + 2 - Me.m_anzahl_sollwerte_ignorieren

        '-----------------
        fg.Rows(0).Visible = False


        '--------------------- columns -------------------------------
        'Column 0 nummerierung
        fg.Cols(0).Width = 27
        ' Columns 0 and 1 get the same gray/white look for both normal and fixed styles, so the
        ' labels look the same whether or not they count as fixed.
        fg.Cols(0).StyleNew.BackColor = Drawing.Color.Gray
        fg.Cols(0).StyleNew.ForeColor = Drawing.Color.White
        fg.Cols(0).StyleFixedNew.BackColor = Drawing.Color.Gray
        fg.Cols(0).StyleFixedNew.ForeColor = Drawing.Color.White

        '--------------- Benennung ----------------
        'Column 1 benennung
        fg.Cols(1).Width = 190

        fg.Cols(1).StyleNew.BackColor = Drawing.Color.Gray
        fg.Cols(1).StyleNew.ForeColor = Drawing.Color.White
        fg.Cols(1).StyleNew.TextAlign = TextAlignEnum.LeftCenter

        fg.Cols(1).StyleFixedNew.BackColor = Drawing.Color.Gray
        fg.Cols(1).StyleFixedNew.ForeColor = Drawing.Color.White
        fg.Cols(1).StyleFixedNew.TextAlign = TextAlignEnum.LeftCenter

        ' The labels for rows 1 to 3 are left blank; the trailing remarks give the meaning of each
        ' row.
        fg.Cols(0)(1) = "" ' "Anzahl"
        fg.Cols(0)(2) = "" ' "Programm"
        fg.Cols(0)(3) = "" ' "Abschnittszeit"


        '---------------------Sollwerte waagrecht anzeigen ---------------------------------
        'Sollwert.IstSichtbar danach setzen, ob der Sollwert laut
        'istSollwertNoSollwertDerImAKEditorSichtbarSeinSoll im Editor sichtbar sein soll:
        For Each x_sollwert_konfig As AnwKonfiguration.ICSollwertKonfig In p_recipe.KonfigDeprecatedDontUseIt.Sollwerte
            ' This mutates the shared setpoint configs, and addProgrammabschnittImGrid later
            ' relies on IstSichtbar to decide which setpoints get a cell.
            x_sollwert_konfig.IstSichtbar = p_recipe.KonfigDeprecatedDontUseIt.istSollwertNoSollwertDerImAKEditorSichtbarSeinSoll(x_sollwert_konfig.No)
        Next
        ' Visible setpoints are packed into consecutive rows from row 5, in config order. Column 0
        ' receives the setpoint number, which getRowIndexFromSollwertNo and
        ' getSollwertNoFromRowIndex later read back.
        Dim x_row_index As Integer = c_fixed_rows_offest + 1
        For Each x_sollwert_konfig As AnwKonfiguration.ICSollwertKonfig In p_recipe.KonfigDeprecatedDontUseIt.Sollwerte
            If x_sollwert_konfig.IstSichtbar Then
                fg.Cols(0)(x_row_index) = x_sollwert_konfig.No
                fg.Cols(1)(x_row_index) = " " & x_sollwert_konfig.Name & " " & x_sollwert_konfig.Dimension
                x_row_index += 1
            End If
        Next

        '---------------------------------Steuerspuren anzeigen ----------------------------
        fg.Cols(0)(getRowIndexBeforeSteuerspuren(p_recipe)) = "" ' "Steuerspuren"
        ' Blanks the separator row between the last setpoint row and the first track row.
        fg.Cols(1)(getRowIndexBeforeSteuerspuren(p_recipe)) = "" ' "Steuerspuren"

        ' Unlike setpoints, tracks are placed by arithmetic from their number. Track No 1 with 20
        ' setpoints and none ignored lands on row 1 + 5 + 20 = 26.
        For Each x_steuerspur_konfig As AnwKonfiguration.ICSteuerspurKonfig In p_recipe.KonfigDeprecatedDontUseIt.Steuerspuren
            fg.Cols(0)(getRowIndexFromSteuerspurNo(x_steuerspur_konfig.No, p_recipe)) = x_steuerspur_konfig.No
            fg.Cols(1)(getRowIndexFromSteuerspurNo(x_steuerspur_konfig.No, p_recipe)) = x_steuerspur_konfig.Name
        Next

        '------------------------sprachübersetzungen ------------------------------

        uebersetzeGrid(fg, ecs_sprachkuerzel, uebersetze_sollwerte_spuren_procsteps, uebersetze_spur_ein_aus, p_recipe)
        'Cells(Row1, Col1,Row2,Col2)

        'Schrift für Sollwerte-Kopfdaten weiß einfärben
        Dim x_cellrange_kopfdaten As CellRange

        ' Covers columns 0 and 1 from row 1 to the last row. With 20 setpoints, 10 tracks and none
        ' ignored this is rows 1..35.
        x_cellrange_kopfdaten = fg.GetCellRange(1, 0, c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSteuerspurAnzahl + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl - Me.m_anzahl_sollwerte_ignorieren, 1)
        x_cellrange_kopfdaten.StyleNew.ForeColor = Drawing.Color.White


    End Sub


    ''' <summary>
    ''' Parses the number that neuesProgrammInitialisieren wrote into column 0. A non-numeric cell,
    ''' such as the blank separator, fails the conversion; the row and cell text are logged before
    ''' the exception is rethrown.
    ''' </summary>
    Private Function getSollwertNoFromRowIndex(ByVal r1 As Integer, ByVal fg As ProgrammFlexGrid) As Int16
        'gibt zu dieser ROW-Index die Sollwert No zurück.

        Try
            Return CShort(fg.Cols(0)(r1))
        Catch ex As Exception
            Diagnostics.Debug.WriteLine("r1: " & CType(r1, String) & ", field: " & fg.Cols(0)(r1).ToString)
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Searches the setpoint rows linearly, because hidden setpoints leave gaps and the row cannot
    ''' be computed from the number. Example: with 20 setpoints and 13 ignored, rows 5..11 are
    ''' searched. A number not found in column 0 raises an exception that shows the searched range.
    ''' </summary>
    Private Function getRowIndexFromSollwertNo(ByVal sollwert_no As Int16, ByRef p_recipe As AnwRezept, ByVal fg As ProgrammFlexGrid) As Integer
        'liefert den Row Index zurück, in dem Menge, Name, so ein Sollwert abgespeichert ist.

        Dim von_row_index As Integer = c_fixed_rows_offest + 1
        Dim bis_row_index As Integer = c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl - Me.m_anzahl_sollwerte_ignorieren - 1

        For r1 As Integer = von_row_index To bis_row_index
            If CInt(fg.Cols(0)(r1)) = sollwert_no Then
                Return r1
            End If
        Next
        Throw New Exception("SetpValue not available: sw_no: " & CType(sollwert_no, String) & _
        ", SW_Anz: " & CStr(p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl) & _
        ", von: " & CStr(c_fixed_rows_offest + 1) & _
        ", bis: " & CStr(c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl - Me.m_anzahl_sollwerte_ignorieren - 1))
    End Function

    ''' <summary>
    ''' Inverse of getRowIndexFromSteuerspurNo. Example: row 26 with 20 setpoints and none ignored
    ''' gives 26 - 5 - 20 + 0 = 1.
    ''' </summary>
    Private Overloads Function getSteuerspurNoFromRowIndex(ByVal r1 As Integer, ByRef p_recipe As AnwRezept) As Int16
        'Vorgabe: r1 <> Row-Index in dem sich der Name eine Steuerspur befindet.
        Return CType(r1 - (c_fixed_rows_offest + 1) - p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl + Me.m_anzahl_sollwerte_ignorieren, Int16)
    End Function

    Private Overloads Function getRowIndexFromSteuerspurNo(ByVal steuer_no As Int16, ByRef p_recipe As AnwRezept) As Integer
        'opposite function zur obigen
        Return steuer_no + (c_fixed_rows_offest + 1) + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl - Me.m_anzahl_sollwerte_ignorieren
    End Function


    ''' <summary>
    ''' When beim_Laden is True no column is inserted, so the column at index must already exist,
    ''' and the copy checks and holding temperature adjustment are skipped.
    ''' </summary>
    Public Overloads Sub addProgrammabschnittImGrid( _
        ByRef fg As ProgrammFlexGrid, _
        ByVal index As Integer, _
        ByRef prog_abschnitt As HlpProgrammabschnitt, _
        ByRef p_recipe As AnwRezept, _
        ByRef p_procstep As AnwKonfiguration.ICProcStep, _
        ByVal initProcstep As Boolean, _
        ByVal beim_Laden As Boolean, _
        Optional ByVal p_passeHalteTemperaturenAn As Boolean = True) Implements IfProgrammEingabe.addProgrammabschnittImGrid

        'Fügt links von der Spalte index und nicht rechts davon den Programmabschnitt ein.

        'Zuerst Spalte eingeben
        If beim_Laden = False Then
            ' Columns from index onward move one to the right.
            fg.Cols.Insert(index) 'Es wird vor index eingefügt
            ' Fixed is assigned again after the insert so the fixed column count stays at
            ' FixedColumns.
            fg.Cols.Fixed = Me.FixedColumns
        End If

        '++++++++++++++++++++++++++skalierung und indizierung ++++++++++++++++++++++++++++++++
        fg.Cols(index).StyleNew.TextAlign = TextAlignEnum.CenterCenter

        fg.Cols(index).StyleFixedNew.TextAlign = TextAlignEnum.CenterCenter
        fg.Cols(index).StyleFixedNew.BackColor = Drawing.Color.White
        fg.Cols(index).StyleFixedNew.ForeColor = Drawing.Color.Black
        ' Hidden row 0 keeps a new HlpProgrammabschnitt built from prog_abschnitt. Every later
        ' read of this column's values, including in BeforeTryToEditSollwert, casts this cell.
        fg.Cols(index)(0) = New HlpProgrammabschnitt(prog_abschnitt)
        ' Row 1 records the column index of the grid selection at the time of insertion.
        fg.Cols(index)(1) = fg.Selection.c1
        ' Locks edit handling while cells are written, so enter-cell events raised by this filling
        ' do nothing in BeforeTryToEditSollwert.
        m_eingabe_ist_gesperrt = True
        ' Placeholder text for the section time row.
        fg.Cols(index)(3) = "wird später anhand der Werte in prog_abschnitt optisch angepasst"
        ' Row 2 holds the process step number together with its name. BeforeTryToEditSollwert
        ' reads the Index back to look up which setpoints and tracks are free.
        fg.Cols(index)(2) = New HlpIntInfo(p_procstep.No, prog_abschnitt.Verfahrensschrittbezeichnung, False)
        Dim x_cellrange As CellRange = fg.GetCellRange(2, index, 2, index)
        x_cellrange.StyleNew.ForeColor = Drawing.Color.Blue

        '--------------------------------------------------------------------------
        'Sollwerte anzeigen

        'Leerstelle auf FixedCol
        fg.Cols(index)(c_fixed_rows_offest) = ""
        ' Setpoint numbers are one-based, so value No is at index No - 1 in the Sollwerte array.
        For Each x_sollwert_konfig As AnwKonfiguration.ICSollwertKonfig In p_recipe.KonfigDeprecatedDontUseIt.Sollwerte
            'prog_abschnitt_editor +++++++++++++++++++++++
            If beim_Laden = False Then
                ' Only when a new column is inserted, this compares the stored object's values
                ' against the source and throws if building the new object changed any setpoint.
                If CType(CType(fg.Cols(index)(0), HlpProgrammabschnitt).Sollwerte(x_sollwert_konfig.No - 1), String) <> prog_abschnitt.Sollwerte(x_sollwert_konfig.No - 1) Then
                    Throw New Exception("HlpProgrammabschnitt <> prog_abschnitt: Fehler in HlpProgrammabschnitt.copy Sollwerte")
                End If
            End If
            If x_sollwert_konfig.IstSichtbar Then
                ' Hidden setpoints have no row, so only visible ones are written. The shown value
                ' is the stored value passed through the config's display format.
                fg.Cols(index)(getRowIndexFromSollwertNo(x_sollwert_konfig.No, p_recipe, fg)) = AnwKonfiguration.korrigiereDisplayFormat(x_sollwert_konfig.Format, CType(CType(fg.Cols(index)(0), HlpProgrammabschnitt).Sollwerte(x_sollwert_konfig.No - 1), String))
            End If
        Next

        For Each x_steuerspur_konfig As AnwKonfiguration.ICSteuerspurKonfig In p_recipe.KonfigDeprecatedDontUseIt.Steuerspuren
            'prog_abschnitt_editor +++++++++++++++++++++++
            If beim_Laden = False Then
                ' Same consistency check as for setpoints, here for the boolean track values.
                If CType(fg.Cols(index)(0), HlpProgrammabschnitt).Steuerspuren(x_steuerspur_konfig.No - 1) <> prog_abschnitt.Steuerspuren(x_steuerspur_konfig.No - 1) Then
                    Throw New Exception("HlpProgrammabschnitt <> prog_abschnitt: Fehler in HlpProgrammabschnitt.copy Steuerspuren")
                End If
            End If

            ' Each track cell holds a HlpBooleanInfo carrying the value plus the config's active
            ' or inactive text; BeforeTryToEditSollwert reads its Wert as the old value.
            If CType(fg.Cols(index)(0), HlpProgrammabschnitt).Steuerspuren(x_steuerspur_konfig.No - 1) Then
                fg.Cols(index)(getRowIndexFromSteuerspurNo(x_steuerspur_konfig.No, p_recipe)) = New HlpBooleanInfo(True, p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(x_steuerspur_konfig.No).ActivText)
            Else
                fg.Cols(index)(getRowIndexFromSteuerspurNo(x_steuerspur_konfig.No, p_recipe)) = New HlpBooleanInfo(False, p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(x_steuerspur_konfig.No).DeactivText)
            End If
        Next
        ' The lock is released here, so the following check is always passed.
        m_eingabe_ist_gesperrt = False


        If Me.m_eingabe_ist_gesperrt = False Then

            ' Only for a newly inserted column. It passes the section's temperature setpoint,
            ' found through the temperature mapping and read at its zero-based index, converted to
            ' Integer.
            If p_passeHalteTemperaturenAn And beim_Laden = False Then
                Me.passeHalteTemperaturenAn(fg, p_recipe, index, CInt(CType(fg.Cols(index)(0), HlpProgrammabschnitt).Sollwert(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur) - 1)))
            End If
        End If


    End Sub

    ''' <summary>
    ''' Runs for each entered cell and sets AllowEditing and the editor on the whole column c1, so
    ''' every cell entry overrides the setting left by the previous one.
    ''' </summary>
    Public Sub BeforeTryToEditSollwert(ByRef fg As ProgrammFlexGrid, ByRef p_recipe As AnwRezept, ByVal c1 As Integer, ByVal r1 As Integer) Implements IfProgrammEingabe.BeforeTryToEditSollwert
        'Spezialisiert das Event: fg_programm_EnterCell
        'Special: SollwertEingabe, SteuerspurEingabe:

        If Me.m_eingabe_ist_gesperrt Then
            Diagnostics.Debug.WriteLine("gesperrt c1: " & CType(c1, String) & ", r1: " & CType(r1, String))
        Else
            'Zur Sicherheit ist bearbeitung deaktiviert
            Dim x_editing_active As Boolean = False

            'Steuerspur soll aber keine Checkbox sein, sondern eine Combobox
            Me.m_combobox_editor = Nothing
            ' Clears the column's editor and combo list before any branch, so only track rows end
            ' up with a combobox.
            fg.Cols(c1).Editor = Nothing
            fg.Cols(c1).ComboList = ""


            Try


                ' Row 3 is the section time. The first section column (c1 = FixedColumns) can
                ' never change it. Because Or evaluates both sides, row 0 of the column is cast
                ' even in that case.
                If r1 = 3 Then
                    'Abschnittsdauer eingeben
                    If c1 = Me.FixedColumns Or Not CType(fg.Cols(c1)(0), HlpProgrammabschnitt).AbschnittszeitDarfGeaendertWerden Then

                        'Abschnitszeit kann nicht geändert
                        fg.Cols(c1).AllowEditing = False
                        Exit Sub
                    Else
                        ' Keeps the time before editing so a later handler can compare or restore
                        ' it.
                        fg.OldTimeValue = CType(fg.Cols(c1)(0), HlpProgrammabschnitt).AbschnittszeitSekunden
                        x_editing_active = True
                        fg.Cols(c1).AllowEditing = x_editing_active
                        Exit Sub
                    End If
                ElseIf _
                r1 >= c_fixed_rows_offest + 1 And _
                r1 < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl - Me.m_anzahl_sollwerte_ignorieren And _
                c1 > 0 Then


                    'Sollwert Wert eingeben
                    Dim x_procstep_bezeichnung As Short = CType(CType(fg.Cols(c1)(2), HlpIntInfo).Index, Int16)
                    ' The setpoint rows are rows 5 up to but not including 5 + setpoint count -
                    ' ignored. The number comes from column 0, not from the row position.
                    Dim x_sollwert_no As Short = Me.getSollwertNoFromRowIndex(r1, fg)
                    ' Setpoints that the configuration marks as visible in this editor are
                    ' editable only if the section reports the value as entered. All others follow
                    ' the process step's SollwertFree.
                    If p_recipe.KonfigDeprecatedDontUseIt.istSollwertNoSollwertDerImAKEditorSichtbarSeinSoll(x_sollwert_no) Then
                        x_editing_active = CType(fg.Cols(c1)(0), HlpProgrammabschnitt).wurdeSollwertEingegeben(x_sollwert_no)

                    Else
                        x_editing_active = p_recipe.KonfigDeprecatedDontUseIt.Proctep(x_procstep_bezeichnung).SollwertFree(x_sollwert_no)
                    End If
                    ' Converting the cell to Double throws on non-numeric text, which the Catch
                    ' below handles by disabling editing.
                    fg.OldSetpValCellValue = CDbl(fg.Cols(c1)(r1))
                    fg.Cols(c1).AllowEditing = x_editing_active
                    Exit Sub
                ElseIf _
                r1 > c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl - Me.m_anzahl_sollwerte_ignorieren Then
                    'steuerspur spezieller click, weil Checkbox
                    Dim x_procstep_bezeichnung As Short = CType(CType(fg.Cols(c1)(2), HlpIntInfo).Index, Int16)
                    ' Rows after the separator are tracks. The track number is computed from the
                    ' row, and the process step number comes from row 2.
                    Dim x_steuerspur_no As Short = Me.getSteuerspurNoFromRowIndex(r1, p_recipe)
                    '-----------------------------------------------------------
                    fg.OldTrackCellValue = CType(fg.Cols(c1)(r1), HlpBooleanInfo).Wert
                    '-----------------------------------------------------------
                    'Steuerspur soll aber keine Checkbox sein, sondern eine Combobox
                    Me.m_combobox_editor = Nothing
                    ' A fresh dropdown-list combobox is built on each entry, because its items
                    ' depend on both the process step and the track number.
                    Me.m_combobox_editor = New DevComponents.DotNetBar.Controls.ComboBoxEx
                    Me.m_combobox_editor.DropDownStyle = ComboBoxStyle.DropDownList
                    p_recipe.KonfigDeprecatedDontUseIt.fillComboboxWithSteuerspurValues(x_procstep_bezeichnung, x_steuerspur_no, Me.m_combobox_editor.Items, Me.m_uebersetze_spur_ein_aus)

                    fg.Cols(c1).Editor = Me.m_combobox_editor
                    '-----------------------------------------------------------
                    If p_recipe.KonfigDeprecatedDontUseIt.istSteuerspurNoAufkohlungsSteuerspur(x_steuerspur_no) Then
                        If c1 = Me.FixedColumns Then
                            ' A track for which istSteuerspurNoAufkohlungsSteuerspur is true can
                            ' only be switched in the first section column, and only if the
                            ' process step frees it. In every later column it is locked.
                            x_editing_active = CType(p_recipe.KonfigDeprecatedDontUseIt.Proctep(x_procstep_bezeichnung).SteuerspurFree(x_steuerspur_no), Boolean)
                        Else
                            'Das aufkohlungsventil ist immer fest und kann vom AKPProgmanager nicht umschaltet werden
                            'Sonst z.B. Druckregler muss der Anwender selber eingegeben werden.
                            x_editing_active = False
                        End If
                    Else
                        ' Any other track is editable wherever the process step's SteuerspurFree
                        ' allows it.
                        x_editing_active = CType(p_recipe.KonfigDeprecatedDontUseIt.Proctep(x_procstep_bezeichnung).SteuerspurFree(x_steuerspur_no), Boolean)
                    End If
                    fg.Cols(c1).AllowEditing = x_editing_active
                    Exit Sub
                Else
                    ' Rows 1, 2 and 4 and the separator row end here with editing still off.
                    fg.Cols(c1).AllowEditing = x_editing_active
                End If
            Catch ex As Exception
                'Wichtig: nicht weiterleiten, dh. nicht "Throw New Exception(...)".
                If fg.Col > 0 Then fg.Cols(fg.Col).AllowEditing = False
                ' The error is logged and swallowed so that entering a cell never raises. The
                ' current column (fg.Col) has already been made read-only if it is above 0.
                Debug.WriteLine("ex ok -> fg_programm_EnterCell " & ex.ToString)
            End Try
        End If

    End Sub


#End Region


End Class
