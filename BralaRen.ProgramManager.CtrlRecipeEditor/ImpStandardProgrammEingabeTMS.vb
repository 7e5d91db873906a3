Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.Diffusion

Imports Steema.TeeChart
Imports Steema.TeeChart.Styles

Imports C1.Win.C1FlexGrid

Imports Monitor = Se.Monitor

''' <summary>
''' Instance state kept between calls is the shared combobox editor, the remembered procedure step
''' number, the input lock and the two lazily created chart marker helpers, so
''' BeforeTryToEditSollwert and AfterTryToEditSollwert work on the editor and step number left by
''' the previous call on the same instance.
''' </summary>
Public Class ImpStandardProgrammEingabeTMS
    Implements IfProgrammEingabe

	Public ReadOnly Property FixedColumnWidth() As Short Implements IfProgrammEingabe.FixedColumnWidth
		Get
			' Constant width reported through the interface; neuesProgrammInitialisieren sets
			' columns 0 and 1 to its own widths of 27 and 190.
			Return 140
		End Get
	End Property

	''' <summary>
    ''' initialisiert das grid mit den ersten spalten, die die abschnitte der neuen diffusion darstellen
    ''' </summary>
    ''' <remarks></remarks>
	''' <param name="p_recipe">übergebenes rezept, muss einen initialisierten config enthalten</param>
	Public Sub neuesProgrammInitialisieren(ByRef fg As ProgrammFlexGrid, ByRef p_recipe As AnwRezept, ByVal kopfdaten_sollwerte_sichtbar As Boolean, ByVal disabled_sichtbar As Boolean, ByVal ecs_sprachkuerzel As String, ByVal uebersetze_sollwerte_spuren_procsteps As Boolean, ByVal uebersetze_spur_ein_aus As Boolean, ByVal p_anzahl_ak_sollwerte_die_in_userdatenvorhanden_sind As Short) Implements IfProgrammEingabe.neuesProgrammInitialisieren

        ' Setting the count to FixedColumns drops every section column of a previously shown
        ' program, so the grid starts with only the number and name columns.
        fg.cols.Count = FixedColumns
        fg.cols.Fixed = FixedColumns
		' Rows 0 and 1 become the fixed header rows; the step name in row 2 and the duration in
		' row 3 stay ordinary rows, and BeforeTryToEditSollwert decides case by case whether they
		' can be edited.
		fg.rows.Fixed = 2

		' Example with 3 setpoints and 2 tracks: 3 + 2 + 4 + 2 = 11 rows, indices 0 to 10, with
		' setpoints on rows 5 to 7, the separator on row 8 and tracks on rows 9 and 10.
		fg.rows.Count = p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl + p_recipe.KonfigDeprecatedDontUseIt.getSteuerspurAnzahl + c_fixed_rows_offest + 2 '+2 = 1 zeile in der alle sollwerte ersetzt werden können und damit die summe, 2. zeile zum abtrenung zwischen abzschnitte und sollwerte/spuren
		' Row 0 holds the HlpProgrammabschnitt object of each section column rather than display
		' text, so it is kept out of view.
		fg.Rows(0).Visible = False

		' Column 0 shows the setpoint or track number and column 1 its name; both are styled grey
		' in normal and fixed style so they read as labels.
		fg.Cols(0).Width = 27
		fg.Cols(0).StyleNew.BackColor = Color.Gray
		fg.Cols(0).StyleNew.ForeColor = Color.White
		fg.Cols(0).StyleFixedNew.BackColor = Color.Gray
		fg.Cols(0).StyleFixedNew.ForeColor = Color.White
		fg.Cols(1).Width = 190
		fg.Cols(1).StyleNew.BackColor = Color.Gray
		fg.Cols(1).StyleNew.ForeColor = Color.White
		fg.Cols(1).StyleNew.TextAlign = TextAlignEnum.LeftCenter
		fg.Cols(1).StyleFixedNew.BackColor = Color.Gray
		fg.Cols(1).StyleFixedNew.ForeColor = Color.White
		fg.Cols(1).StyleFixedNew.TextAlign = TextAlignEnum.LeftCenter

		' Writes the header captions of column 1; the decimal separator pass inside uebersetzeGrid
		' finds no section column here because the column count was just reduced to FixedColumns.
		uebersetzeGrid(fg, ecs_sprachkuerzel, uebersetze_sollwerte_spuren_procsteps, uebersetze_spur_ein_aus, p_recipe)

		'jetzt noch namen der ak- und steuerspur- sollwerte in die 2. spalte setzen
		For Each ak_spur As AnwKonfiguration.ICSollwertKonfig In p_recipe.KonfigDeprecatedDontUseIt.Sollwerte
			' A setpoint's row is the offset plus its number, so setpoint 1 lands on row 5; column
			' 1 receives the name followed by the dimension, each padded with a space.
			fg.Cols(0)(c_fixed_rows_offest + ak_spur.No) = ak_spur.No
			fg.Cols(1)(c_fixed_rows_offest + ak_spur.No) = " " & ak_spur.Name & " " & ak_spur.Dimension
		Next
		'Zwischenzeile berüchsichtigen
		fg.Cols(0)(c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl) = ""
		' The separator row sits one below the last setpoint row (row 5 + S for S setpoints) and
		' is blanked in both fixed columns.
		fg.Cols(1)(c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl) = ""

		For Each ak_spur As AnwKonfiguration.ICSteuerspurKonfig In p_recipe.KonfigDeprecatedDontUseIt.Steuerspuren
			' Track rows add one more than setpoint rows to skip the separator: with 3 setpoints,
			' track 1 goes to row 4 + 1 + 1 + 3 = 9.
			fg.Cols(0)(c_fixed_rows_offest + 1 + ak_spur.No + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl) = ak_spur.No
			fg.Cols(1)(c_fixed_rows_offest + 1 + ak_spur.No + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl) = ak_spur.Name
		Next
	End Sub

	Private Sub combobox_editor_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		' Only logs the selected index of the shared combobox editor; no grid or recipe state
		' changes.
		Debug.WriteLine("index changed: " & m_combobox_editor.SelectedIndex)
	End Sub

    ''' <summary>
    ''' Procedure step number written back into row 2 when a step change is refused;
    ''' BeforeTryToEditSollwert stores it before a step edit, and both column initialisers set it to
    ''' the step they just wrote.
    ''' </summary>
    Private Property OldProcstepNo() As Short
        Get
            Return m_old_procstep_no
        End Get
        Set(ByVal value As Short)
            m_old_procstep_no = value
        End Set
    End Property

	Public Function getGridHoehe(ByRef p_recipe As AnwRezept) As Integer Implements IfProgrammEingabe.getGridHoehe
		' Height at 22.25 pixels per row for all rows except hidden row 0: with 3 setpoints and 2
		' tracks, 22.25 * 10 = 222.5, which the Integer return rounds.
		Return 22.25 * (p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl + p_recipe.KonfigDeprecatedDontUseIt.getSteuerspurAnzahl + c_fixed_rows_offest + 1)
	End Function

	''' <summary>
	''' ersetzt einen programmabschnitt der übergebenne grid col_index position
	''' </summary>
	''' <remarks></remarks>
	''' <param name="prog_abschnitt">programmabschnitt der upd. in die col positon gespeichert wird, also auch die anzeigevariable basic_procstepno soll dort hin. 
	''' prog_abschnitt.abschnitszeit_sekunden wird mit 0 übergeben, wir in einigen fällen später am ende der aktion auf den anderen wert korrigiert</param>
	Public Sub replaceProgrammabschnittImGrid(ByRef fg As ProgrammFlexGrid, ByVal index As Integer, ByRef prog_abschnitt As HlpProgrammabschnitt, _
    ByRef p_recipe As AnwRezept, ByRef p_procstep As AnwKonfiguration.ICProcStep, ByVal p_initProcstep As Boolean, ByVal beim_Laden As Boolean, Optional ByVal passeHalteTemperaturenAn As Boolean = True)
		' This method only handles interactive replacement: any call with beim_Laden True throws
		' before the grid is touched, and loading goes through addProgrammabschnittBeimLaden
		' instead.
		Dim zeit_is_seconds As Boolean
		zeit_is_seconds = beim_Laden
		If zeit_is_seconds = True Then
			Throw New Exception("not implemented yet")
		End If
		' The column at index is reused as it is; only its alignment, header colours and cell
		' contents are rewritten, and no column is inserted or removed.
		fg.Cols(index).StyleNew.TextAlign = TextAlignEnum.CenterCenter
		fg.Cols(index).StyleFixedNew.TextAlign = TextAlignEnum.CenterCenter
		fg.Cols(index).StyleFixedNew.BackColor = Color.White
		fg.Cols(index).StyleFixedNew.ForeColor = Color.Black

		' Row 0 receives a new HlpProgrammabschnitt constructed from prog_abschnitt rather than
		' the passed object itself; later code reads the duration and setpoints of the section
		' from this stored object.
		fg.Cols(index)(0) = New HlpProgrammabschnitt(prog_abschnitt)
		' Row 1 records the grid's selected column index at the time of the replacement.
		fg.Cols(index)(1) = fg.Selection.c1
		' The visible duration text and the seconds on the stored object are both written from
		' prog_abschnitt, so row 3 and row 0 agree after the replacement.
		fg.Cols(index)(3) = ProgrammFlexGrid.getSekundenToTimeString(prog_abschnitt.AbschnittszeitSekunden, False)
		CType(fg.Cols(index)(0), HlpProgrammabschnitt).AbschnittszeitSekunden = prog_abschnitt.AbschnittszeitSekunden
		fg.Cols(index)(c_fixed_rows_offest) = ""

		' Order matters: initProcstep first writes the step name, the configured default setpoints
		' and the step's track states, then initProgHelpAbschnitt overwrites setpoints and tracks
		' with the values of prog_abschnitt, so the section's own values win.
		If p_initProcstep = True Then
			initProcstep(fg, index, p_recipe, p_procstep)
		End If
		initProgHelpAbschnitt(fg, index, p_recipe, p_procstep, prog_abschnitt)
	End Sub

	''' <summary>
	''' ersetzt oder fügt einen neuen programmabschnitt an der übergebene position ein, je nach beim_Laden
	''' </summary>
	''' <param name="index">col index</param>
	''' <param name="prog_abschnitt">dieser programmabschnitt wird in de spalte gemalt/gezeichnet. </param>
	Public Sub addProgrammabschnittImGrid(ByRef fg As ProgrammFlexGrid, ByVal index As Integer, ByRef prog_abschnitt As HlpProgrammabschnitt,
    ByRef p_recipe As AnwRezept, ByRef p_procstep As AnwKonfiguration.ICProcStep, ByVal p_initProcstep As Boolean, ByVal beim_Laden As Boolean, Optional ByVal passeHalteTemperaturenAn As Boolean = True) Implements IfProgrammEingabe.addProgrammabschnittImGrid
		' Outside loading a new column is inserted at index and the columns from index onward
		' shift one to the right; during loading the column at index must already exist and is
		' overwritten. The fixed column count is applied again after the insertion.
		If beim_Laden = False Then
			fg.Cols.Insert(index)
			fg.Cols.Fixed = FixedColumns
		End If
		fg.Cols(index).StyleNew.TextAlign = TextAlignEnum.CenterCenter
		fg.Cols(index).StyleFixedNew.TextAlign = TextAlignEnum.CenterCenter
		fg.Cols(index).StyleFixedNew.BackColor = Color.White
		fg.Cols(index).StyleFixedNew.ForeColor = Color.Black

		fg.Cols(index)(0) = New HlpProgrammabschnitt(prog_abschnitt)
		fg.Cols(index)(1) = fg.Selection.c1
		' Row 3 receives a placeholder text instead of a formatted duration; this method does not
		' write the duration text.
		fg.Cols(index)(3) = "wird später anhand der Werte in prog_abschnitt optisch angepasst"
		fg.Cols(index)(c_fixed_rows_offest) = ""

		If p_initProcstep = True Then
			initProcstep(fg, index, p_recipe, p_procstep)
		End If
		' During loading, addProgrammabschnittBeimLaden writes the section's setpoints and tracks
		' itself after this call returns, so the section values are only copied here for
		' interactive insertion.
		If beim_Laden = False Then
			initProgHelpAbschnitt(fg, index, p_recipe, p_procstep, prog_abschnitt)
		End If

	End Sub

	''' <summary>
	'''  intialisiert die den gespeicherten progbasic_abschnittwerten 
	'''  muss initProcstep aufrufen vor aufruf dieser funktion,um value zu setzen
	'''  ruft keinen event auf, muss haertverlaufnachset in calling instanz
	''' </summary>
	''' <param name="c1">index der col die neu eintzu tragen</param>
	''' <remarks></remarks>
	Private Sub initProgHelpAbschnitt(ByRef fg As ProgrammFlexGrid, ByVal c1 As Integer, ByRef p_recipe As AnwRezept, ByRef p_procstep As AnwKonfiguration.ICProcStep, ByRef prog_abschnitt As HlpProgrammabschnitt)

		' von 0 = display basic_abschnitt no starten
		fg.cols(c1)(2) = New HlpIntInfo(p_procstep.No, p_procstep.Name, False)

		'ab hier 1. rn
		fg.GetCellRange(2, c1, 2, c1).StyleNew.ForeColor = Color.Blue

		' The lock makes BeforeTryToEditSollwert and AfterTryToEditSollwert return at once if they
		' run while these cells are being written.
		m_eingabe_ist_gesperrt = True
		' From now on a refused step change in this editor reverts to this step number.
		OldProcstepNo = p_procstep.No

		For Each ak_sp As AnwKonfiguration.ICSollwertKonfig In p_recipe.KonfigDeprecatedDontUseIt.Sollwerte
			' Sollwert numbers start at 1 while prog_abschnitt.Sollwert is indexed from 0, hence
			' No - 1; the number is rendered through the display format configured for that
			' setpoint.
			fg.Cols(c1)(c_fixed_rows_offest + ak_sp.No) = AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(ak_sp.No).Format, prog_abschnitt.Sollwert(ak_sp.No - 1).ToString)
		Next
		'Zwischenzeile berüchsichtigen
		fg.Cols(c1)(c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl) = ""

		For Each st_sp As AnwKonfiguration.ICSteuerspurKonfig In p_recipe.KonfigDeprecatedDontUseIt.Steuerspuren
			' Each track cell becomes a HlpBooleanInfo holding the state together with the
			' configured on or off text, so the grid shows text while the code reads the Boolean
			' through Wert.
			If prog_abschnitt.Steuerspur(st_sp.No - 1) = True Then
				fg.Cols(c1)(c_fixed_rows_offest + 1 + st_sp.No + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl) = New HlpBooleanInfo(True, p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(st_sp.No).ActivText)
			Else
				fg.Cols(c1)(c_fixed_rows_offest + 1 + st_sp.No + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl) = New HlpBooleanInfo(False, p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(st_sp.No).DeactivText)
			End If
		Next

		m_eingabe_ist_gesperrt = False
	End Sub

    ''' <summary>
    ''' initialisiert die grid spalte c1 mit dem verfahrensschritt procstep_to_init, setzt default values
    ''' </summary>
    ''' <remarks></remarks>
	''' <param name="c1">index der col die neu eintzu tragen</param>
	Private Sub initProcstep(ByRef fg As ProgrammFlexGrid, ByVal c1 As Integer, ByRef p_recipe As AnwRezept, ByRef p_procstep As AnwKonfiguration.ICProcStep)

		' von 0 = display basic_abschnitt no starten
		fg.cols(c1)(2) = New HlpIntInfo(p_procstep.No, p_procstep.Name, False)

		'ab hier 1. rn
		fg.GetCellRange(2, c1, 2, c1).StyleNew.ForeColor = Color.Blue

		' Same lock as in initProgHelpAbschnitt, held while the default values are written.
		m_eingabe_ist_gesperrt = True
		OldProcstepNo = p_procstep.No

		For Each ak_sp As AnwKonfiguration.ICSollwertKonfig In p_recipe.KonfigDeprecatedDontUseIt.Sollwerte
			' Setpoints come from the configured DefaultValue, not from any section, so a newly
			' initialised step always starts at the configuration defaults.
			fg.Cols(c1)(c_fixed_rows_offest + ak_sp.No) = AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(ak_sp.No).Format, CStr(ak_sp.DefaultValue))
		Next
		'Zwischenzeile berüchsichtigen
		fg.Cols(c1)(c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl) = ""

		For Each st_sp As AnwKonfiguration.ICSteuerspurKonfig In p_recipe.KonfigDeprecatedDontUseIt.Steuerspuren
			' Track cells take the value the procedure step returns for that track number and
			' track configuration.
			fg.Cols(c1)(c_fixed_rows_offest + 1 + st_sp.No + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl) = p_procstep(st_sp.No, st_sp)
		Next

		m_eingabe_ist_gesperrt = False
	End Sub

	''' <summary>
	''' Row layout offset shared by every instance: rows 0 to 3 hold the section object, the
	''' selection column, the step and the duration, row 4 is blank, setpoint n sits on row 4 + n,
	''' the separator on row 5 + S, and track m on row 5 + S + m for S setpoints.
	''' </summary>
	Private Shared c_fixed_rows_offest As Integer = 4

	Public Shared Function getSollwertNoFromRowIndex(ByVal r1 As Integer) As Short
		' Example: row 7 gives setpoint 3. There is no range check, so rows outside the setpoint
		' zone yield numbers outside 1 to S.
		Return r1 - c_fixed_rows_offest
	End Function

	Public Shared Function getSteuerspurNoFromRowIndex(ByVal r1 As Integer, ByRef p_recipe As AnwRezept) As Short
		' Example with 3 setpoints: row 9 gives 9 - 5 - 3 = track 1.
		Return r1 - (c_fixed_rows_offest + 1) - p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl
	End Function
	Public Shared Function getRowIndexFromSollwertNo(ByVal sollwert_no As Short) As Integer
		' Inverse of getSollwertNoFromRowIndex: setpoint 1 maps to row 5.
		Return sollwert_no + c_fixed_rows_offest
	End Function

	Public Shared Function getRowIndexFromSteuerspurNo(ByVal steuer_no As Short, ByRef p_recipe As AnwRezept) As Integer
		' Inverse of getSteuerspurNoFromRowIndex: with 3 setpoints, track 2 maps to row 2 + 4 + 1
		' + 3 = 10.
		Return steuer_no + c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl
	End Function

	Public Sub BeforeTryToEditSollwert(ByRef fg As ProgrammFlexGrid, ByRef p_recipe As AnwRezept, ByVal c1 As Integer, ByVal r1 As Integer) Implements IfProgrammEingabe.BeforeTryToEditSollwert
		' Ignores edit requests while the code itself is writing cells.
		If m_eingabe_ist_gesperrt = True Then
			Debug.WriteLine("gesperrt c1: " & c1 & ", r1: " & r1)
			Exit Sub
		End If
		Dim allow_editing As Boolean = False
		' Editor, ComboList and AllowEditing are column-wide settings, so they are cleared first;
		' otherwise a combobox set up for row 2 or a track row would stay active when a setpoint
		' cell in the same column is edited.
		m_combobox_editor = Nothing
		fg.Cols(c1).Editor = Nothing
		fg.Cols(c1).ComboList = ""
		' Row 2 edits the procedure step: the current step is remembered for a possible revert,
		' and a fresh drop-down list is filled from the configuration.
		If r1 = 2 Then 'procsteo_no
			OldProcstepNo = CShort(ProcstepNo(fg, c1))
			m_combobox_editor = Nothing
			m_combobox_editor = New DevComponents.DotNetBar.Controls.ComboBoxEx
			m_combobox_editor.DropDownStyle = ComboBoxStyle.DropDownList

			' The fill receives whether c1 is the first section column and the step of the column
			' to its left; ProcstepNo returns -1 for column c1 - 1 when that is a fixed column.
			p_recipe.KonfigDeprecatedDontUseIt.fillComboboxWithProcsteps(m_combobox_editor.Items, False, Nothing, "", c1 = FixedColumns, ProcstepNo(fg, c1 - 1))
			' AfterTryToEditSollwert later reads SelectedItem from this same combobox instance, so
			' a step edit only works when the two handlers run as a pair on one instance.
			fg.Cols(c1).Editor = m_combobox_editor
			allow_editing = True
			fg.Cols(c1).AllowEditing = allow_editing
		ElseIf r1 = 3 Then ' basic_abschnitt dauer
			' The stored duration in seconds is kept for AfterTryToEditSollwert, which compares
			' against it and restores it for invalid input.
			fg.OldTimeValue = CType(fg.Cols(c1)(0), HlpProgrammabschnitt).AbschnittszeitSekunden
			' nur alle cols ab programmabschnitte bearbeitbar
			allow_editing = c1 > FixedColumns
			fg.Cols(c1).AllowEditing = allow_editing

		ElseIf r1 < c_fixed_rows_offest + 1 Then 'nicht editierbare names der sollwerte u spuen zone und fix cols
			' Reaches rows 0, 1 and 4 here, since rows 2 and 3 were handled above; these header
			' rows stay read-only.
			allow_editing = False
			fg.Cols(c1).AllowEditing = allow_editing
		ElseIf r1 >= c_fixed_rows_offest + 1 And r1 < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then ' sollwert zone
			'check if procstep enthält diese sollwert_no
			Dim p_procstep_no As Short = CType(fg.Cols(c1)(2), HlpIntInfo).Index
			Dim sollwert_no As Short = ImpStandardProgrammEingabe.getSollwertNoFromRowIndex(r1)
			fg.OldSetpValCellValue = fg.Cols(c1)(r1)
			allow_editing = p_recipe.KonfigDeprecatedDontUseIt.Proctep(p_procstep_no).SollwertFree(sollwert_no)
			fg.Cols(c1).AllowEditing = allow_editing
		ElseIf r1 = c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then 'zone zw sollw +spuren
			' The separator row between setpoints and tracks is never editable.
			allow_editing = False
			fg.Cols(c1).AllowEditing = allow_editing
		ElseIf r1 > c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then  'steuerspur zone
			' For a track row, a combobox of the track's values is built and attached and
			' allow_editing is computed from SteuerspurFree, while the column's AllowEditing is
			' set to False for this row.
			Dim p_procstep_no As Short = CType(fg.Cols(c1)(2), HlpIntInfo).Index
			Dim steuerspur_no As Short = ImpStandardProgrammEingabe.getSteuerspurNoFromRowIndex(r1, p_recipe)
			fg.OldTrackCellValue = CType(fg.Cols(c1)(r1), HlpBooleanInfo).Wert
			m_combobox_editor = Nothing
			m_combobox_editor = New DevComponents.DotNetBar.Controls.ComboBoxEx
			m_combobox_editor.DropDownStyle = ComboBoxStyle.DropDownList

			p_recipe.KonfigDeprecatedDontUseIt.fillComboboxWithSteuerspurValues(p_procstep_no, steuerspur_no, m_combobox_editor.Items, False)

			fg.Cols(c1).Editor = m_combobox_editor

			allow_editing = p_recipe.KonfigDeprecatedDontUseIt.Proctep(p_procstep_no).SteuerspurFree(steuerspur_no)

			fg.Cols(c1).AllowEditing = False
		Else
			allow_editing = False
			fg.Cols(c1).AllowEditing = allow_editing
		End If
	End Sub

	''' <summary>
	''' versucht den wert aus der grid zelle c1 r1 als typ sollwert z behandeln, falls falsch cast (bei ek typ )
	''' wird alter wert in sollwert zurückgestezt(fg_ak_sollwert)
	''' </summary>
	''' <remarks></remarks>
	Public Sub AfterTryToEditSollwert(ByRef fg As ProgrammFlexGrid, ByVal c1 As Integer, ByVal r1 As Integer, ByRef p_Prozess As BralaRen.ProgramManager.Diffusion.SEProzess, ByRef p_DiffSim As BralaRen.ProgramManager.Diffusion.SEDiffusion, ByRef p_recipe As AnwRezept, ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, ByRef fg_werkstoff As FGWerkstoffFlexGrid, ByRef p_werkstoff As BralaRen.ProgramManager.Diffusion.SEWerkstoff, ByRef p_werkstueck As BralaRen.ProgramManager.Diffusion.SEWerkstueck) Implements IfProgrammEingabe.AfterTryToEditSollwert
		Try
			' Same lock check as in BeforeTryToEditSollwert, so cell changes made by the code
			' itself are not processed as user edits.
			If m_eingabe_ist_gesperrt = True Then
				Debug.WriteLine("gesperrt c1: " & c1 & ", r1: " & r1)
				Exit Sub
			End If
			'checke ob procstep index außerhalb der listenelemente gewählt wurde
			If r1 = 2 Then 'procstep_no
				' The selected list item's Index picks the step from the configuration and
				' ersetzeProgrammSchritt opens the section dialog; when it returns False, row 2 is
				' reset to the remembered step under the lock so the write is not handled as a new
				' edit.
				If Not ersetzeProgrammSchritt(fg, c1, p_recipe, AnwECSRegistry.Sprachkuerzel, p_recipe.KonfigDeprecatedDontUseIt.TMSVerfahrensschritt(CType(m_combobox_editor.SelectedItem, HlpIntInfo).Index)) Then
					m_eingabe_ist_gesperrt = True
					fg.Cols(c1)(2) = New HlpIntInfo(OldProcstepNo, p_recipe.KonfigDeprecatedDontUseIt.Proctep(OldProcstepNo).Name, False)
					m_eingabe_ist_gesperrt = False
				End If
			ElseIf r1 = 3 Then 'ab_dauer
				' The edited duration text is parsed to seconds; an unparsable text yields the
				' UngueltigeZeiteingabe value.
				Dim time_sekunden As Long = ProgrammFlexGrid.getTimeStringToSekunden(CType(fg.cols(c1)(r1), Object).ToString)
				' Invalid or unchanged input restores the old text and seconds; otherwise the text
				' is re-rendered from the parsed seconds. Example: old 3600, parsed 5400, so row 3
				' shows the formatted 5400 and row 0 stores 5400.
				If time_sekunden = ProgrammFlexGrid.UngueltigeZeiteingabe Or time_sekunden = fg.OldTimeValue Then
					fg.Cols(c1)(r1) = ProgrammFlexGrid.getSekundenToTimeString(fg.OldTimeValue, False)
					CType(fg.Cols(c1)(0), HlpProgrammabschnitt).AbschnittszeitSekunden = fg.OldTimeValue
				Else
					fg.Cols(c1)(r1) = ProgrammFlexGrid.getSekundenToTimeString(time_sekunden, False)
					CType(fg.Cols(c1)(0), HlpProgrammabschnitt).AbschnittszeitSekunden = time_sekunden
				End If
			ElseIf r1 >= c_fixed_rows_offest + 1 And r1 < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then ' sollwert zone
				'check if procstep enthält diese sollwert_no
				Dim p_procstep_no As Integer = CType(fg.Cols(c1)(2), HlpIntInfo).Index
				Dim sollwert_no As Integer = ImpStandardProgrammEingabe.getSollwertNoFromRowIndex(r1)
				' The entered text is passed through the setpoint's display format; a Nothing
				' result restores the old value in the configured format.
				Dim sw_wert As String = AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).Format, CType(fg.Cols(c1)(r1), Object).ToString)
				If sw_wert Is Nothing Then
					fg.Cols(c1)(r1) = AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).Format, fg.OldSetpValCellValue.ToString)
				Else
					' An unchanged value writes nothing and skips the propagation to other
					' columns.
					If CDbl(sw_wert) = fg.OldSetpValCellValue Then
						'nix machen , keine änderung

					Else
            ' Out-of-range input is not clamped to the limit but replaced by the old value: with
            ' range 0 to 1000, old 850 and input 1200, the cell shows 850 again.
            If CDbl(sw_wert) < p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r1)).LowRange Then sw_wert = fg.OldSetpValCellValue.ToString
            If CDbl(sw_wert) > p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r1)).HighRange Then sw_wert = fg.OldSetpValCellValue.ToString
            fg.Cols(c1)(r1) = AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).Format, sw_wert.ToString)
						' Columns right of this one whose step does not free this setpoint may
						' inherit it, so the propagation runs after each accepted change.
						korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte(fg, p_recipe)

					End If
				End If
			ElseIf r1 > c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then  'steuerspur zone
				' For track rows only the lock is toggled; no value is processed in this handler.
				m_eingabe_ist_gesperrt = True
				m_eingabe_ist_gesperrt = False

			End If
		Catch ex As InvalidCastException
			'wert ist kein valider double, passe den wert im grid wieder auf alten zustadn zurück 
      Debug.WriteLine("ex ok -> ImpStandardProgrammEingabe.AfterTryToEditSollwert " & ex.ToString)
			Try
				fg.Cols(c1)(r1) = fg.OldSetpValCellValue
        fg.Cols(c1).AllowEditing = True
      Catch ex6 As Exception
        Monitor.Write(ex6)
      End Try
    Catch ex As Exception
      Debug.WriteLine("ex n.ok -> ImpStandardProgrammEingabe.AfterTryToEditSollwert " & ex.ToString)
      Try
        fg.Cols(c1)(r1) = fg.OldSetpValCellValue
        fg.Cols(c1).AllowEditing = True
      Catch ex6 As Exception
        Monitor.Msg(Monitor.Type.ERR, ex.ToString)
        Debug.WriteLine("ex n1.ok -> ImpStandardProgrammEingabe.AfterTryToEditSollwert -> alten Wert zurückschreiben " & ex.ToString)
      End Try
    End Try
  End Sub

  ''' <summary>
  ''' korrigiere die Sollwert Eingabe der Abschnitte, die disabled sind, es wurde im übergeordneten abschnitt
  ''' ein Sollwert geändert, und der hat in den kindern beeinflussungen
  ''' </summary>
  ''' <param name="fg"></param>
  ''' <param name="p_recipe"></param>
  ''' <remarks></remarks>
  Public Sub korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte(ByRef fg As ProgrammFlexGrid, ByRef p_recipe As AnwRezept) Implements IfProgrammEingabe.korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte

    ' Runs once per setpoint row; the value carried along each row is rebuilt for every row.
    For Each r1 As C1.Win.C1FlexGrid.Row In fg.Rows
      Dim value As Double = 0
      If r1.Index >= c_fixed_rows_offest + 1 And r1.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then ' sollwert zone
        Dim sollwert_no As Short = getSollwertNoFromRowIndex(r1.Index)
        Dim wird_neuer_standartwert_geholt As Boolean = False

        ' Section columns are visited left to right, which makes the carried value that of the
        ' nearest column to the left whose step frees this setpoint.
        For Each c As Column In fg.Cols
          If c.Index >= FixedColumns Then
            'c1 enthält sollw-werte ändern
            ' wenn aktuallisieren der datenmodell verlangt
            Dim procstep_index As Short = CType(fg.Cols(c.Index)(2), HlpIntInfo).Index
            ' Example for one setpoint: columns A free with 850, B not free, C free with 900, D
            ' not free give B = 850 and D = 900; the free columns themselves are left as they are.
            If p_recipe.KonfigDeprecatedDontUseIt.Proctep(procstep_index).SollwertFree(sollwert_no) = True Then
              wird_neuer_standartwert_geholt = True
              value = fg.Cols(c.Index)(r1.Index)
            ElseIf c.Index = FixedColumns Then
              If p_recipe.KonfigDeprecatedDontUseIt.Proctep(procstep_index).SollwertFree(sollwert_no) = False Then
                CType(fg.Cols(c.Index)(0), BralaRen.ProgramManager.CtrlRecipeEditor.HlpProgrammabschnitt).Sollwert(sollwert_no - 1) = p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).DefaultValue
                fg.Cols(c.Index)(r1.Index) = AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).Format, p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).DefaultValue.ToString)
                value = p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).DefaultValue
              End If
              'end if: hole neuen standartwert
              wird_neuer_standartwert_geholt = False
            Else
              ' A later non-free column takes the carried value in both the stored object
              ' (zero-based index) and the formatted cell; the carried value comes from the cell
              ' text converted to Double, as in the free-column branch.
              CType(fg.Cols(c.Index)(0), BralaRen.ProgramManager.CtrlRecipeEditor.HlpProgrammabschnitt).Sollwert(sollwert_no - 1) = value
              fg.Cols(c.Index)(r1.Index) = AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).Format, value.ToString)
            End If
          End If
        Next

      End If
    Next
  End Sub

  ''' <summary>
  ''' löscht einen programmabschnitt in der col index position falls er darüber befindet, was im grid cols nummer -1 darstellt
  ''' </summary>
  ''' <remarks></remarks>
  Public Function deleteProgrammabschnitt(ByRef fg As ProgrammFlexGrid, ByVal c1 As Integer, ByRef p_recipe As AnwRezept) As Boolean Implements IfProgrammEingabe.deleteProgrammabschnitt
    ' Only section columns can be removed; for fixed columns the grid stays unchanged and False is
    ' returned.
    If c1 >= FixedColumns Then
      fg.Cols.Remove(c1)
      ' Columns right of the removed one may have inherited setpoints from it, so the propagation
      ' runs again on the reduced grid.
      korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte(fg, p_recipe)
      Return True
    End If
    Return False
  End Function

  ''' <summary>
  ''' rechnet die übergebenen programmabschnitte durch und gibt diese in der leftliste aus, kürt disabled teile raus
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub aktualisiereAnzeige(ByRef fg As ProgrammFlexGrid, ByRef p_Prozess As BralaRen.ProgramManager.Diffusion.SEProzess, ByRef p_DiffSim As BralaRen.ProgramManager.Diffusion.SEDiffusion, ByRef p_recipe As AnwRezept) Implements IfProgrammEingabe.aktualisiereAnzeige
    ' Delegates to the grid; the process and simulation arguments are not read here, and
    ' ersetzeProgrammSchritt passes Nothing for both.
    fg.AktualisiereAnzeige(p_recipe)
  End Sub

  ''' <summary>
  ''' gibt betracht die betroffenen sollwert_no col index position, eine liste mit allen sollwert_no und values, dies werden entweder die welche im vorherrigen abschnitt definiert sind, oder falls dies nicht möglich ist, die von der standartdefinition
  ''' </summary>
  ''' <param name="act_col_index">index der col die betroffen ist, beim ersetzen, einfügen: jene col die vorher stand</param>
  ''' <param name="p_recipe"></param>
  Private Function getDefaultOrBeforeSegmentSetpValues(ByRef fg As ProgrammFlexGrid, ByVal act_col_index As Integer, ByVal p_recipe As AnwRezept) As List(Of HlpDoubleInfo)
    ' One entry per configured setpoint, each taken from the nearest column at or left of
    ' act_col_index - 1 whose step frees it, else the default. Inserting at the first section
    ' column makes act_col_index - 1 a fixed column, so every entry is the default.
    Dim setpoints As New List(Of HlpDoubleInfo)

    For Each kf As AnwKonfiguration.ICSollwertKonfig In p_recipe.KonfigDeprecatedDontUseIt.Sollwerte
      setpoints.Add(New HlpDoubleInfo(kf.No, getSollwertVomVorherigenAbschnitt(fg, act_col_index - 1, kf.No, p_recipe)))
    Next
    Return setpoints
  End Function

  ''' <summary>
  ''' gibt betracht die betroffenen sollwert_no col index position, eine liste mit allen sollwert_no und values, dies werden entweder die welche im vorherrigen abschnitt definiert sind, oder falls dies nicht möglich ist, die von der standartdefinition
  ''' </summary>
  ''' <param name="act_col_index">index der col die betroffen ist, beim ersetzen, einfügen: jene col die vorher stand</param>
  ''' <param name="p_recipe"></param>
  ''' <param name="ProcstepNo"></param>
  ''' <remarks></remarks>
  Private Function getDefaultOrBeforeSegmentTrackValues(ByRef fg As ProgrammFlexGrid, ByVal act_col_index As Integer, ByVal p_recipe As AnwRezept, ByVal ProcstepNo As Integer) As List(Of HlpIntBooleanInfo)
    ' One entry per configured track, read from column act_col_index - 1; when that is a fixed
    ' column, the state configured for ProcstepNo is used instead.
    Dim tracks As New List(Of HlpIntBooleanInfo)

    For Each kt As AnwKonfiguration.ICSteuerspurKonfig In p_recipe.KonfigDeprecatedDontUseIt.Steuerspuren
      tracks.Add(New HlpIntBooleanInfo(getSteuerspurVomVorherigenAbschnitt(fg, act_col_index - 1, kt.No, p_recipe, ProcstepNo), kt.No, kt.Name))
    Next
    Return tracks
  End Function


  ''' <summary>
  ''' fügt links des übergebene abschnitts einen neuen abschnitt in die übergebene programmliste ein, wenn es eine gültige eingabe ist.
  ''' </summary>
  ''' <param name="fg"></param>
  ''' <remarks></remarks>
	''' <param name="ecs_sprachkuerzel">die sprache um den bezeichner in ausswahlliste korrekt zuübersetzen</param>
	Public Sub fuegeProgrammSchrittLinksEin(ByRef fg As ProgrammFlexGrid, ByVal index As Integer, ByRef p_recipe As AnwRezept, ByVal ecs_sprachkuerzel As String, ByVal p_ist_Offline_Diff As Boolean) Implements IfProgrammEingabe.fuegeProgrammSchrittLinksEin
		Try
			' The dialog is told whether the new section becomes the first section column and
			' which step precedes it, with -1 when there is none.
			Dim frm As New DlgTMSVerfahrensschrittAuswahl(p_recipe, False, ecs_sprachkuerzel, False, index = FixedColumns, CShort(ProcstepNo(fg, index - 1)), False)
			' Any result other than OK leaves the grid unchanged.
			If frm.ShowDialog = Windows.Forms.DialogResult.OK Then 'sonst abbruch
				' The new section object is numbered from the current column count and then
				' initialised with the default values of the chosen step.
				Dim p_neune_abschnitt As New HlpProgrammabschnitt(fg.cols.Count, frm.Verfahrensschritt.Bezeichnung, p_recipe, frm.Verfahrensschritt.ProcstepNo)
				p_neune_abschnitt.initMitProcstepDefaultValues(frm.Verfahrensschritt.ProcstepNo, p_recipe.KonfigDeprecatedDontUseIt, frm.Verfahrensschritt.Bezeichnung)
				' The section dialog receives the setpoints, tracks and duration of the preceding
				' sections as starting values; only a True result adds the column.
				If ImpAufkohlungProgrammEingabe.ShowVerfahrensschritt(p_neune_abschnitt, frm.Verfahrensschritt, p_recipe, ecs_sprachkuerzel, index = FixedColumns, False, getDefaultOrBeforeSegmentSetpValues(fg, index, p_recipe), getDefaultOrBeforeSegmentTrackValues(fg, index, p_recipe, frm.Verfahrensschritt.ProcstepNo), getAbschnittszeitVomVorherigenAbschnitt(fg, index - 1)) Then
					' Added with initProcstep True and beim_Laden False, so a column is inserted
					' at index and filled from the section object, then inherited setpoints are
					' recomputed for all columns.
					addProgrammabschnittImGrid(fg, index, p_neune_abschnitt, p_recipe, p_recipe.KonfigDeprecatedDontUseIt.Proctep(frm.Verfahrensschritt.ProcstepNo), True, False)
					korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte(fg, p_recipe)
				End If


			End If
		Catch ex As ArgumentOutOfRangeException
      ' ArgumentOutOfRangeException is only logged and not rethrown.
      Monitor.Write(ex)
      Debug.WriteLine(ex.ToString)
		Catch ex As Exception
      ' Any other exception is logged and rethrown to the caller.
      Monitor.Write(ex)
      Debug.WriteLine(ex.ToString)
			Throw ex
		End Try

	End Sub

  ''' <summary>
  ''' rufepr der verfharensschritt auswahl box auf, übergibt ihr die erforderlichen werte
  ''' </summary>
  ''' <param name="fg"></param>
  ''' <param name="index"></param>
  ''' <param name="p_recipe"></param>
	''' <param name="ecs_sprachkuerzel">die sprache um den bezeichner in ausswahlliste korrekt zuübersetzen</param>
  ''' <remarks></remarks>
  Public Sub ersetzeProgrammSchrittUndRufevorherVerfahrensschrittAuswahlboxAuf(ByRef fg As ProgrammFlexGrid, ByVal index As Integer, ByRef p_recipe As AnwRezept, ByVal ecs_sprachkuerzel As String) Implements IfProgrammEingabe.ersetzeProgrammSchrittUndRufevorherVerfahrensschrittAuswahlboxAuf
    ' True when the grid has no section column yet; passed on to the step dialog.
    Dim nur_eine_col_da As Boolean = fg.cols.Count <= FixedColumns
    Dim frm As New DlgTMSVerfahrensschrittAuswahl(p_recipe, nur_eine_col_da, ecs_sprachkuerzel, True, index = FixedColumns, CShort(ProcstepNo(fg, index - 1)), False)
    If frm.ShowDialog = Windows.Forms.DialogResult.OK Then 'sonst abbruch
      ' A refused section dialog writes the remembered step back into row 2 under the lock.
      If ersetzeProgrammSchritt(fg, index, p_recipe, ecs_sprachkuerzel, frm.Verfahrensschritt) = False Then
        m_eingabe_ist_gesperrt = True
        fg.cols(index)(2) = New HlpIntInfo(OldProcstepNo, p_recipe.KonfigDeprecatedDontUseIt.Proctep(OldProcstepNo).Name, False)
        m_eingabe_ist_gesperrt = False
      End If
    End If
  End Sub

  ''' <summary>
  ''' versucht die proceztschrittauswahlbox und ekgroupbox zur eingabe des verfahrensschrittsaufzurufen
  ''' </summary>
  ''' <param name="fg"></param>
  ''' <param name="index"></param>
  ''' <param name="p_recipe"></param>
	''' <param name="ecs_sprachkuerzel">die sprache um den bezeichner in ausswahlliste korrekt zuübersetzen</param>
  ''' <remarks></remarks>
  Public Function ersetzeProgrammSchritt(ByRef fg As ProgrammFlexGrid, ByVal index As Integer, ByRef p_recipe As AnwRezept, ByVal ecs_sprachkuerzel As String, ByVal vfs As AnwVerfahrensschritt.VVerfahrensschritt) As Boolean

    Try
      ' Builds the replacement section the same way as insertion: numbered from the column count
      ' and initialised with the chosen step's defaults.
      Dim p_neune_abschnitt As New HlpProgrammabschnitt(fg.cols.Count, vfs.Bezeichnung, p_recipe, vfs.ProcstepNo)
      p_neune_abschnitt.initMitProcstepDefaultValues(vfs.ProcstepNo, p_recipe.KonfigDeprecatedDontUseIt, vfs.Bezeichnung)

      ' Starting values come from the columns left of index; a True dialog result overwrites the
      ' column in place, recomputes inherited setpoints and refreshes the grid display.
      If ImpAufkohlungProgrammEingabe.ShowVerfahrensschritt(p_neune_abschnitt, vfs, p_recipe, ecs_sprachkuerzel, index = FixedColumns, False, getDefaultOrBeforeSegmentSetpValues(fg, index, p_recipe), getDefaultOrBeforeSegmentTrackValues(fg, index, p_recipe, vfs.ProcstepNo), getAbschnittszeitVomVorherigenAbschnitt(fg, index - 1)) Then
        replaceProgrammabschnittImGrid(fg, index, p_neune_abschnitt, p_recipe, p_recipe.KonfigDeprecatedDontUseIt.Proctep(vfs.ProcstepNo), True, False)
        korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte(fg, p_recipe)
        aktualisiereAnzeige(fg, Nothing, Nothing, p_recipe)
        Return True
      Else
        Return False
      End If
    Catch ex As ArgumentOutOfRangeException
      ' ArgumentOutOfRangeException is logged and the method falls through to the final False;
      ' other exceptions are logged and rethrown.
      Monitor.Write(ex)
      Debug.WriteLine(ex.ToString)
    Catch ex As Exception
      Monitor.Write(ex)
      Debug.WriteLine(ex.ToString)
      Throw ex
    End Try
    Return False
  End Function

  ''' <summary>
  ''' fügt rechts des übergebene abschnitts einen neuen abschnitt in die übergebene programmliste ein
  ''' </summary>
  ''' <param name="fg"></param>
  ''' <remarks></remarks>
	''' <param name="ecs_sprachkuerzel">die sprache um den bezeichner in ausswahlliste korrekt zuübersetzen</param>
	Public Sub fuegeProgrammSchrittRechtsEin(ByRef fg As ProgrammFlexGrid, ByVal index As Integer, ByRef p_recipe As AnwRezept, ByVal ecs_sprachkuerzel As String, ByVal p_ist_Offline_Diff As Boolean) Implements IfProgrammEingabe.fuegeProgrammSchrittRechtsEin
		Try
			' Same flow as fuegeProgrammSchrittLinksEin: the new column goes to index and column
			' index - 1 supplies the starting values.
			Dim frm As New DlgTMSVerfahrensschrittAuswahl(p_recipe, False, ecs_sprachkuerzel, False, index = FixedColumns, CShort(ProcstepNo(fg, index - 1)), False)
			If frm.ShowDialog = Windows.Forms.DialogResult.OK Then 'sonst abbruch
				Dim p_neuer_abschnitt As New HlpProgrammabschnitt(fg.cols.Count, frm.Verfahrensschritt.Bezeichnung, p_recipe, frm.Verfahrensschritt.ProcstepNo)
				p_neuer_abschnitt.initMitProcstepDefaultValues(frm.Verfahrensschritt.ProcstepNo, p_recipe.KonfigDeprecatedDontUseIt, frm.Verfahrensschritt.Bezeichnung)
				If ImpAufkohlungProgrammEingabe.ShowVerfahrensschritt(p_neuer_abschnitt, frm.Verfahrensschritt, p_recipe, ecs_sprachkuerzel, index = FixedColumns, False, getDefaultOrBeforeSegmentSetpValues(fg, index, p_recipe), getDefaultOrBeforeSegmentTrackValues(fg, index, p_recipe, frm.Verfahrensschritt.ProcstepNo), getAbschnittszeitVomVorherigenAbschnitt(fg, index - 1)) Then
					addProgrammabschnittImGrid(fg, index, p_neuer_abschnitt, p_recipe, p_recipe.KonfigDeprecatedDontUseIt.Proctep(frm.Verfahrensschritt.ProcstepNo), True, False)
					korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte(fg, p_recipe)
				End If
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
	''' macht die farbe abhängig von der aktivität
	''' </summary>
	''' <param name="fg"></param>
	''' <param name="c1"></param>
	''' <remarks></remarks>
  Public Sub aktualisiereAktiveElementeFarben(ByRef fg As ProgrammFlexGrid, ByVal c1 As Integer, ByRef p_recipe As AnwRezept) Implements IfProgrammEingabe.aktualisiereAktiveElementeFarben
    ' Returns at once for fixed columns and for indices past the last column.
    If c1 < FixedColumns Or c1 >= fg.cols.Count Then Exit Sub
    Try
      For Each r1 As Row In fg.Rows
        Dim procstep_index As Short = CType(fg.Cols(c1)(2), HlpIntInfo).Index
        ' The duration of the first section column is shown grey, matching
        ' BeforeTryToEditSollwert, which never allows editing it; other section columns show it
        ' black.
        If r1.Index = 3 Then
          If c1 > FixedColumns Then
            fg.GetCellRange(r1.Index, c1).StyleNew.ForeColor = Color.Black
          Else
            fg.GetCellRange(r1.Index, c1).StyleNew.ForeColor = Color.Gray
          End If
        End If
        If r1.Index >= c_fixed_rows_offest + 1 And r1.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then ' sollwert zone
          Dim sollwert_no As Short = ImpStandardProgrammEingabe.getSollwertNoFromRowIndex(r1.Index)
          ' Setpoints the stored section reports as entered are shown black; the rest use the
          ' alternating column colours, the second colour on even and the first on odd columns, so
          ' column 2 uses SecondAlternatingColumnColor.
          Dim is_free As Boolean = CType(fg.Cols(c1)(0), HlpProgrammabschnitt).wurdeSollwertEingegeben(sollwert_no)

          If is_free Then
            fg.GetCellRange(r1.Index, c1).StyleNew.ForeColor = Color.Black
          Else
            If c1 Mod 2 = 0 Then
              fg.GetCellRange(r1.Index, c1).StyleNew.ForeColor = ProgrammFlexGrid.SecondAlternatingColumnColor
            Else
              fg.GetCellRange(r1.Index, c1).StyleNew.ForeColor = ProgrammFlexGrid.FirstAlternatingColumnColor
            End If
          End If
        End If
        ' All track rows are shown grey, in line with the track column being left non-editable in
        ' BeforeTryToEditSollwert.
        If r1.Index > c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then ' steuerspur zone
          fg.GetCellRange(r1.Index, c1).StyleNew.ForeColor = Color.Gray
        End If
      Next
      ' When the first section column is repainted and a second exists, the second column's
      ' duration turns black if its stored section allows the duration to be changed.
      If fg.cols.Count >= FixedColumns + 2 And c1 = FixedColumns Then
        If CType(fg.Cols(c1 + 1)(0), HlpProgrammabschnitt).AbschnittszeitDarfGeaendertWerden = True Then
          fg.GetCellRange(3, c1 + 1).StyleNew.ForeColor = Color.Black
        End If
      End If
    Catch ex As Exception
      ' Colour errors are logged together with the column index and do not reach the caller.
      Monitor.Write(ex)
      Debug.WriteLine(ex)
      Debug.WriteLine("c1: " & c1)
    End Try
  End Sub

  ''' <summary>
  ''' wird zum öffnen menü verwendet, gibt zurück ob in diesem programm schon einmal aufkohlung editiert wurde
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function istAufkohlungProgramm() As Boolean Implements IfProgrammEingabe.istAufkohlungProgramm
    ' Constant False for this input variant.
    Return False
  End Function

  ''' <summary>
  ''' gibt die bezeichnung des verfahrensschrittes im übergebenen grid auf index zurück
  ''' </summary>
  ''' <returns>verfahrensschritt als string</returns>
  ''' <remarks></remarks>
  Public Function VerfahrensschrittBezeichnung(ByRef fg As ProgrammFlexGrid, ByVal index As Integer, ByVal ecs_sprachkuerzel As String) As String Implements IfProgrammEingabe.VerfahrensschrittBezeichnung
    ' Constant text for this input variant; grid, index and language are not read.
    Return "-"
  End Function

  ''' <summary>
  ''' gibt die anzahl der eingabefelder in der uebergeordneten Col zurück
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property FixedColumns() As Byte Implements IfProgrammEingabe.FixedColumns
    Get
      ' Columns 0 and 1 are the fixed number and name columns, so section n (counted from 1) sits
      ' in column n + 1.
      Return 2
    End Get
  End Property


  ''' <summary>
  ''' fügt die abschnitte aus dem grid in das recipe übergebene, wie programmsegmente also 'abschnitte mit sollwerte'
  ''' diese Methode ist nur für die arbeit mit xml -configisheet gedacht
  ''' </summary>
  ''' <returns>bool ob erfolgrick</returns>
  ''' <remarks></remarks>
  Public Function uebernehmeProgrammSchritteInRezept(ByRef fg As ProgrammFlexGrid, ByRef p_recipe As AnwRezept, ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, ByRef fg_werkstueck As FGWerkstoffFlexGrid) As Boolean Implements IfProgrammEingabe.uebernehmeProgrammSchritteInRezept
    Try
      Dim seg_no As Short = 0
      ' Existing segments are cleared first, so the recipe's program is rebuilt entirely from the
      ' current grid.
      p_recipe.resetProgrammSegmente()
      For Each Col As Column In fg.Cols
        Dim new_seg As New AnwRezept.ICRezept.ICSegment
        ' Only section columns become segments; SegmentNo counts them from 0 in grid order.
        If Col.Index >= FixedColumns Then
          new_seg.VerfahrensschrittNo = CType(fg.Cols(Col.Index)(2), HlpIntInfo).Index
          new_seg.Verfahrensschritt = CType(fg.Cols(Col.Index)(2), HlpIntInfo).Bezeichnung
          ' The duration comes from the row 0 object, not from the text in row 3.
          new_seg.AbschnittszeitSekunden = CType(Col(0), HlpProgrammabschnitt).AbschnittszeitSekunden
          new_seg.SegmentNo = seg_no

          For Each Row As Row In fg.Rows
            If Row.Index >= c_fixed_rows_offest + 1 And Row.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then ' sollwert zone
              ' Setpoints are parsed from the cell text with CDbl and stored under the setpoint
              ' number itself, whereas HlpProgrammabschnitt elsewhere in this class is indexed
              ' with number - 1.
              new_seg.Sollwert(getSollwertNoFromRowIndex(Row.Index)) = CDbl(fg.Cols(Col.Index)(Row.Index))
            End If
            If Row.Index > c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then ' steuerspur zone 
              ' Track states come from the Wert of the HlpBooleanInfo in the cell.
              new_seg.Steuerspur(getSteuerspurNoFromRowIndex(Row.Index, p_recipe)) = CType(fg.Cols(Col.Index)(Row.Index), HlpBooleanInfo).Wert
            End If
          Next
          p_recipe.addProgrammSegment(new_seg)
          seg_no += 1
        End If
      Next
      Return True
    Catch ex As Exception
      Debug.WriteLine(ex.ToString)
      Monitor.Write(ex)
      ' On any failure the segments are cleared again and False is returned, so the recipe is not
      ' left with only part of the program.
      p_recipe.resetProgrammSegmente()
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Gibt die Zeilen index nr zurück, ab welcher die steuerspuren im grid gezeigt werden
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function getRowIndexBeforeSteuerspuren(ByRef p_recipe As AnwRezept) As Integer Implements IfProgrammEingabe.getRowIndexBeforeSteuerspuren
    ' Returns the separator row; the first track row is one higher. With 3 setpoints this gives 8
    ' and track 1 is on row 9.
    Return c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl
  End Function

  ''' <summary>
  ''' Gibt zurück ob der übergebene index eine Steuerspurrow bezeichnet
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function isSteuerspurRow(ByVal index As Integer, ByRef p_recipe As AnwRezept) As Boolean Implements IfProgrammEingabe.isSteuerspurRow
    ' True only for real track rows: with 3 setpoints and 2 tracks, rows 9 and 10.
    Return index > c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl And index <= c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl + p_recipe.KonfigDeprecatedDontUseIt.getSteuerspurAnzahl
  End Function

  ''' <summary>
  ''' Bezeichnungen und ecs seiten namen im übergebenen grid neu ins übergebene sprachkürzel übersetzen. 
  ''' Wird beim init aber auch zur Sprachumschaltung gebraucht
  ''' </summary>
  ''' <remarks></remarks>
	''' <param name="ecs_sprachkuerzel">das kürzel für die übersetzung</param>
	Public Sub uebersetzeGrid(ByRef fg As ProgrammFlexGrid, ByVal ecs_sprachkuerzel As String, ByVal uebersetze_sollwerte_spuren_procsteps As Boolean, ByVal uebersetze_spur_ein_aus As Boolean, ByRef p_recipe As AnwRezept) Implements IfProgrammEingabe.uebersetzeGrid
		Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
		'Rn ändern abschnitt, bisherige verf-sch, abschnittszeit
		'ak und steuerspuren noch übersetzen
		fg.Cols(1)(0) = ""
		' Captions are fetched by numeric text identifier, with the given German text used as
		' fallback.
		fg.Cols(1)(1) = sprache.translateText(1307, ecs_sprachkuerzel, "Abschnitt")
		fg.Cols(1)(2) = sprache.translateText(1309, ecs_sprachkuerzel, "Verfahrensschritt")
		fg.Cols(1)(3) = sprache.translateText(1308, ecs_sprachkuerzel, "Abschnittszeit")

		'sollwerte spalten aktuallisieren
		m_eingabe_ist_gesperrt = True
		For Each c1 As Column In fg.Cols
			If c1.Index < FixedColumns Then
				Continue For
			End If
			For Each r1 As Row In fg.Rows
				'nach komma probleme suchen
				Try
					' Only setpoint cells of section columns are touched; header, separator and
					' track rows keep their content.
					If r1.Index >= c_fixed_rows_offest + 1 And r1.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then ' sollwert zone
						' The cell text is made to match the current culture: under a "." culture,
						' "850,5" becomes "850.5", and under a "," culture the reverse; cultures
						' with any other separator are left as they are. The CDbl and Double
						' conversions of these cells elsewhere use the same culture.
						If My.Application.Culture.NumberFormat.NumberDecimalSeparator.Equals(".") Then
							r1.Item(c1.Index) = r1.Item(c1.Index).ToString.Replace(",", ".")
						End If
						If My.Application.Culture.NumberFormat.NumberDecimalSeparator.Equals(",") Then
							r1.Item(c1.Index) = r1.Item(c1.Index).ToString.Replace(".", ",")
						End If
					End If
				Catch ex As Exception
					' A failing cell is logged with its setpoint number and value, and the loop
					' continues with the next cell.
					Debug.WriteLine("std_program.uebersetzeGrid -> sw: " & getSollwertNoFromRowIndex(r1.Index) & ", val: " & r1.Item(c1.Index))
          Monitor.Write(ex)
          Debug.WriteLine(ex.ToString)
				End Try
			Next
		Next
		m_eingabe_ist_gesperrt = False

	End Sub

  ''' <summary>
  ''' schreibt die relevanten kopfdaten weil 'unsichtbare' sollwerte in die übergebene progammatfeilung
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub schreibeKopfdatenInUnsichtbareSollwerte(ByRef fg As ProgrammFlexGrid, ByRef p_recipe As AnwRezept, ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, ByRef fg_werkstueck As FGWerkstoffFlexGrid, ByVal fg_userdaten As FGUserdaten) Implements IfProgrammEingabe.schreibeKopfdatenInUnsichtbareSollwerte

  End Sub


  ''' <summary>
  ''' fügt einen programmabschnitt beim laden aus der ds_programm tabelle oder beim import in die grid tabelle ein, in der letzten col
  ''' </summary>
  ''' <param name="fg">grid</param>
  ''' <param name="prog_abschnitt">programm_abschnitt der seine eigenen ecs sollew u spuren anzeige vars hat</param>
  ''' <param name="p_procstep">der aktive procstep an dieser stelle</param>
  ''' <remarks></remarks>
	Public Sub addProgrammabschnittBeimLaden(ByRef fg As ProgrammFlexGrid, ByRef prog_abschnitt As HlpProgrammabschnitt, ByRef p_recipe As AnwRezept, ByRef p_procstep As AnwKonfiguration.ICProcStep, ByVal ecs_sprachkuerzel As String, ByVal uebersetze_sollwerte_spuren_procsteps As Boolean, ByVal uebersetze_spur_ein_aus As Boolean, ByVal index As Integer) Implements IfProgrammEingabe.addProgrammabschnittBeimLaden

		Dim insert_no As Integer = fg.Cols.Count

		' The first section column's duration is forced to 0 on the passed object before it is
		' copied into the grid, in line with that duration never being editable.
		If index = FixedColumns Then
			prog_abschnitt.AbschnittszeitSekunden = 0
		End If

		' Loading mode: the column at index must already exist and is overwritten; initProcstep
		' writes the step name and the configured defaults before the section values below replace
		' them.
		addProgrammabschnittImGrid(fg, index, prog_abschnitt, p_recipe, p_procstep, True, True)

		m_eingabe_ist_gesperrt = True
		' Setpoints are taken from the section object (zero-based, hence No - 1) and formatted
		' with the configured format.
		For Each ak_sp As AnwKonfiguration.ICSollwertKonfig In p_recipe.KonfigDeprecatedDontUseIt.Sollwerte
			fg.Cols(index)(getRowIndexFromSollwertNo(ak_sp.No)) = AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(ak_sp.No).Format, prog_abschnitt.Sollwert(ak_sp.No - 1).ToString)
		Next
		'Zwischenzeile berüchsichtigen
		fg.Cols(index)(getRowIndexFromSteuerspurNo(1, p_recipe) - 1) = ""

		' Track texts come from the iterated track configuration, choosing the on or off text by
		' the stored state.
		For Each st_sp As AnwKonfiguration.ICSteuerspurKonfig In p_recipe.KonfigDeprecatedDontUseIt.Steuerspuren
			fg.Cols(index)(getRowIndexFromSteuerspurNo(st_sp.No, p_recipe)) = _
				New HlpBooleanInfo(prog_abschnitt.Steuerspur(st_sp.No - 1), If(prog_abschnitt.Steuerspur(st_sp.No - 1), st_sp.ActivText, st_sp.DeactivText))
		Next
		' Lock released after all cells are written; the selection then moves to row 1 of the
		' loaded column.
		m_eingabe_ist_gesperrt = False
		fg.select(1, index) 'select verfahrensschritt col

	End Sub

  ''' <summary>
  ''' initialisiert den sollwert-graf und den sollwert-auswahlbox
  ''' </summary>
  ''' <remarks></remarks>
	Public Sub initSollwertGraph(ByRef fg As ProgrammFlexGrid, ByRef ch_graph As Chart, ByRef p_recipe As AnwRezept, ByRef cob_sollwerte As DevComponents.DotNetBar.Controls.ComboBoxEx, ByVal ecs_sprachkuerzel As String) Implements IfProgrammEingabe.initSollwertGraph
		' Axis limits used when no setpoint is marked for the graph.
		Dim high_value As Double = 1000
		Dim low_value As Double = 0


		' Series 0 is recreated as a black series without legend entry; aktualisiereSollwertGraph
		' adds one point per section end to it.
		ch_graph.axes.left.labels.items.clear()
		ch_graph.series.clear()
		Dim series_no As Short = 0
    ch_graph.Series.Add(New FastLine)
    ch_graph.Series(0).ShowInLegend = False
    ch_graph.Series(0).Color = Color.Black
    ch_graph.Series(0).XValues.DateTime = False
		series_no += 1

		' muss vor item.clear() passieren
		Dim my_akt_sollwert As Integer = -1
		' The selected setpoint is read before Items.Clear, which discards the selection.
		If cob_sollwerte.SelectedItem IsNot Nothing Then
			If TryCast(cob_sollwerte.SelectedItem, HlpIntInfo) IsNot Nothing Then
				my_akt_sollwert = TryCast(cob_sollwerte.SelectedItem, HlpIntInfo).Index
			End If
		End If

		cob_sollwerte.Items.Clear()


		For Each sw_ak As AnwKonfiguration.ICSollwertKonfig In p_recipe.KonfigDeprecatedDontUseIt.Sollwerte
			' Each setpoint shown in the graph gets one combobox item and one FastLine in the same
			' order, so series k belongs to the k-th shown setpoint; colours come from SeriesColor
			' by series index.
			If sw_ak.InGraphAnzeigen = True Then
				cob_sollwerte.Items.Add(New HlpIntInfo(sw_ak.No, sw_ak.Name, False))
        ch_graph.Series.Add(New FastLine)
        ch_graph.Series(series_no).Title = sw_ak.Name
        ch_graph.Series(series_no).Color = ProgrammFlexGrid.SeriesColor(series_no)
        ch_graph.Series(series_no).VertAxis = VerticalAxis.Left
				CType(ch_graph.Series(series_no), FastLine).LinePen.Width = 2

        series_no += 1
      End If
		Next


		If cob_sollwerte.Items.Count > 0 Then
			cob_sollwerte.Enabled = True

			'nachstehende logik: versuche anzuwenden: aktueles item wieder auswählen; sonst wenn index > orginal anzahl sollwerte item -1; sonst index=index

			If my_akt_sollwert <> -1 Then
				Dim new_index As Integer = 0
				For Each hlp_int As HlpIntInfo In cob_sollwerte.Items
					If hlp_int.Index = my_akt_sollwert Then
						Exit For
					End If
					new_index += 1
				Next
				If new_index >= cob_sollwerte.Items.Count Then new_index = 0
				cob_sollwerte.SelectedIndex = new_index
			Else
        ' Without a previous selection, index 0 is chosen unless the current index already lies
        ' between 1 and Count - 1.
        If (cob_sollwerte.SelectedIndex > 0 And cob_sollwerte.SelectedIndex < cob_sollwerte.Items.Count) = False Then
          cob_sollwerte.SelectedIndex = 0 ' anfangswert
        End If
      End If
			' The left axis spans the range of the selected setpoint.
			high_value = p_recipe.KonfigDeprecatedDontUseIt.Sollwert(CType(cob_sollwerte.SelectedItem, HlpIntInfo).Index).HighRange
			low_value = p_recipe.KonfigDeprecatedDontUseIt.Sollwert(CType(cob_sollwerte.SelectedItem, HlpIntInfo).Index).LowRange
		Else
			cob_sollwerte.Enabled = False
		End If

		' X values are plain numbers (seconds of cumulative section time), not dates.
		For Each s As Series In ch_graph.Series
			s.XValues.DateTime = False
		Next

    Dim p_ECS_Sprachzugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
		ch_graph.Axes.Bottom.Automatic = True
    ch_graph.axes.bottom.Title.Text = p_ECS_Sprachzugriff.translateText(213, ecs_sprachkuerzel, "Zeit [Stunden]")

    ch_graph.Axes.Bottom.Labels.DateTimeFormat = "H:mm:ss"

    ch_graph.Axes.Left.Automatic = False

    ch_graph.Axes.Left.Minimum = low_value
    ch_graph.Axes.Left.Maximum = high_value
    ' Ten axis steps: a range of 0 to 1000 gives an increment of 100.
    ch_graph.Axes.Left.Increment = Math.Abs((high_value - low_value) / 10)
    ch_graph.Axes.Left.Labels.ValueFormat = "0.0"

  End Sub

  ''' <summary>
  ''' Chart marker helpers, created on the first graph update from that chart's series 0 and reused
  ''' on later updates.
  ''' </summary>
  Private m_sollwertchart_abschnitte As HlpChartAbschnitte = Nothing
  Private m_steuerspurchart_abschnitte As HlpChartAbschnitte = Nothing

  ''' <summary>
  ''' aktualisiert den sollwert grafen
  ''' </summary>
  ''' <remarks></remarks>
	Public Sub aktualisiereSollwertGraph(ByRef fg As ProgrammFlexGrid, ByRef ch_graph As Chart, ByRef p_recipe As AnwRezept, ByVal ref_sollwert_no As Short, ByRef p_DiffSim As BralaRen.ProgramManager.Diffusion.SEDiffusion, ByRef p_Werkstueck As BralaRen.ProgramManager.Diffusion.SEWerkstueck, ByRef p_Prozess As BralaRen.ProgramManager.Diffusion.SEProzess, ByRef p_Werkstoff As BralaRen.ProgramManager.Diffusion.SEWerkstoff, ByVal ecs_sprachkuerzel As String, ByRef loops As List(Of AnwRezept.ICRezept.ICLoop), ByVal fg_werkstoff As FGWerkstoffFlexGrid, ByVal cb_legierungsfaktor_auto As Boolean, ByVal cb_carbidgrenze_auto As Boolean) Implements IfProgrammEingabe.aktualisiereSollwertGraph
    Dim abschnittszeit As Long = 0
    Dim letzte_abschnittszeit As Long = 0

    ' The left axis always uses the range of the reference setpoint, and every other setpoint is
    ' rescaled onto it below.
    ch_graph.Axes.Left.Minimum = p_recipe.KonfigDeprecatedDontUseIt.Sollwert(ref_sollwert_no).LowRange
    ch_graph.Axes.Left.Maximum = p_recipe.KonfigDeprecatedDontUseIt.Sollwert(ref_sollwert_no).HighRange
    ch_graph.Axes.Left.Increment = Math.Abs((p_recipe.KonfigDeprecatedDontUseIt.Sollwert(ref_sollwert_no).HighRange - p_recipe.KonfigDeprecatedDontUseIt.Sollwert(ref_sollwert_no).LowRange) / 10)

    ch_graph.axes.left.labels.items.clear()

    'identifizieren welchen reihe angezeigt wird

    Dim chart_height As Double = Math.Abs(p_recipe.KonfigDeprecatedDontUseIt.Sollwert(ref_sollwert_no).HighRange - p_recipe.KonfigDeprecatedDontUseIt.Sollwert(ref_sollwert_no).LowRange)
    Dim abschnitt_startzeit_value As Date = New Date(2000, 1, 1, 0, 0, 0)

    ' A loop with number 0 means no loop replay is active.
    Dim loop_now As New AnwRezept.ICRezept.ICLoop(0, 0, 0, 0)
    If loops IsNot Nothing Then
      If loops.Count > 0 Then
        loop_now = loops.Item(0)
      End If
    End If
    Dim numberNoLayerSollwerte As Integer = 0

    Dim new_abschnitt_index As Integer = 0 ' backupvar new_abschnitt_index wegen loops
    If m_sollwertchart_abschnitte Is Nothing Then
      m_sollwertchart_abschnitte = New HlpChartAbschnitte(ch_graph.Chart, ch_graph.Series(0))
    End If
    ' Section markers from the previous update are removed before the new ones are added.
    m_sollwertchart_abschnitte.resetAlleAbschnitte(ch_graph.Series.Item(0))


    Dim series_no_of_curr_displayed_sollwert As Integer = 0
    Dim curr_series_no As Integer = 0
    ' Series are cleared in the same order initSollwertGraph created them; the reference
    ' setpoint's line is drawn at width 4, the others at width 2.
    ch_graph.Series(curr_series_no).Clear()
    curr_series_no += 1

    For Each kf As AnwKonfiguration.ICSollwertKonfig In p_recipe.KonfigDeprecatedDontUseIt.Sollwerte
      If kf.InGraphAnzeigen Then
        If kf.No = ref_sollwert_no Then
          series_no_of_curr_displayed_sollwert = curr_series_no
          CType(ch_graph.Series.Item(curr_series_no), FastLine).LinePen.Width = 4
        Else
          CType(ch_graph.Series.Item(curr_series_no), FastLine).LinePen.Width = 2
        End If
        ch_graph.Series(curr_series_no).Clear()
        curr_series_no += 1
      
      End If
    Next

    ' The loop replay below can move abschnitt_i back, so columns inside a loop are visited more
    ' than once and time keeps growing.
    For abschnitt_i As Integer = FixedColumns To fg.Cols.Count - 1

      If abschnitt_i >= FixedColumns Then
        numberNoLayerSollwerte = 0

        For Each r1 As Row In fg.Rows
          ' Row 0 comes first, so the duration is read before any setpoint row of this column;
          ' letzte_abschnittszeit is the cumulative end time. Durations 0, 3600 and 1800 give end
          ' times 0, 3600 and 5400.
          If r1.Index = 0 Then
            abschnittszeit = CType(fg.Cols(abschnitt_i)(r1.Index), HlpProgrammabschnitt).AbschnittszeitSekunden
            letzte_abschnittszeit += abschnittszeit
          End If
          If r1.Index >= c_fixed_rows_offest + 1 And r1.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then ' sollwert zone

            Dim sollwert_no As Integer = getSollwertNoFromRowIndex(r1.Index)
            'hier sw in prozent des referenzsollwertes umrechnen 

            Dim height_prozent As Double = (CDbl(fg.Cols(abschnitt_i)(r1.Index)) - p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).LowRange) / (p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).HighRange - p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).LowRange)
            Dim x_wert_to_draw As Double = (chart_height * height_prozent) + p_recipe.KonfigDeprecatedDontUseIt.Sollwert(ref_sollwert_no).LowRange

            ' Hidden setpoints are counted so that sollwert_no minus this count points at the
            ' series created for each shown setpoint: with setpoint 2 hidden, setpoint 3 is drawn
            ' into series 2.
            If p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).InGraphAnzeigen = True Then
              'zeichne dan kurven mit x zum y punk
              If p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).Funktion = AnwKonfiguration.ICSollwertKonfig.enSollwertFunktion.Rampe Then

                ' A zero range makes the scaled value non-finite, so these branches plot the
                ' setpoint's LowRange instead.
                If p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).HighRange - p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).LowRange = 0 Then
                  If CType(fg.Cols(abschnitt_i)(0), HlpProgrammabschnitt).wurdeSollwertEingegeben(sollwert_no) = True Then
                    ch_graph.series(sollwert_no - numberNoLayerSollwerte).add(CDbl(letzte_abschnittszeit), p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).LowRange)
                  Else
                    ch_graph.series(sollwert_no - numberNoLayerSollwerte).add(CDbl(letzte_abschnittszeit), p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).LowRange)
                  End If
                Else
                  If CType(fg.Cols(abschnitt_i)(0), HlpProgrammabschnitt).wurdeSollwertEingegeben(sollwert_no) = True Then
                    ch_graph.series(sollwert_no - numberNoLayerSollwerte).add(CDbl(letzte_abschnittszeit), x_wert_to_draw)
                  Else
                    ch_graph.series(sollwert_no - numberNoLayerSollwerte).add(CDbl(letzte_abschnittszeit), x_wert_to_draw)
                  End If
                End If

              Else 'sprunghafte charakterik
                ' A step setpoint gets two points per section, at start + 0.01 and at the end,
                ' giving a flat line per section: 3600.01 and 5400 for a section from 3600 to
                ' 5400.
                If p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).HighRange - p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).LowRange = 0 Then

                  If CType(fg.Cols(abschnitt_i)(0), HlpProgrammabschnitt).wurdeSollwertEingegeben(sollwert_no) = True Then
                    ch_graph.series(sollwert_no - numberNoLayerSollwerte).add(letzte_abschnittszeit - abschnittszeit + 0.01, p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).LowRange)
                    ch_graph.series(sollwert_no - numberNoLayerSollwerte).add(CDbl(letzte_abschnittszeit), p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).LowRange)
                  Else
                    ch_graph.series(sollwert_no - numberNoLayerSollwerte).add(letzte_abschnittszeit - abschnittszeit + 0.01, p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).LowRange)
                    ch_graph.series(sollwert_no - numberNoLayerSollwerte).add(CDbl(letzte_abschnittszeit), p_recipe.KonfigDeprecatedDontUseIt(sollwert_no).LowRange)
                  End If
                Else
                  If CType(fg.Cols(abschnitt_i)(0), HlpProgrammabschnitt).wurdeSollwertEingegeben(sollwert_no) = True Then
                    ch_graph.series(sollwert_no - numberNoLayerSollwerte).add(letzte_abschnittszeit - abschnittszeit + 0.01, x_wert_to_draw)
                    ch_graph.series(sollwert_no - numberNoLayerSollwerte).add(CDbl(letzte_abschnittszeit), x_wert_to_draw)
                  Else
                    ch_graph.series(sollwert_no - numberNoLayerSollwerte).add(letzte_abschnittszeit - abschnittszeit + 0.01, x_wert_to_draw)
                    ch_graph.series(sollwert_no - numberNoLayerSollwerte).add(CDbl(letzte_abschnittszeit), x_wert_to_draw)
                  End If
                End If
              End If

            Else
              numberNoLayerSollwerte += 1
            End If

          End If
        Next
        ' One marker point per section end at three times the reference HighRange, paired with a
        ' boundary mark from the helper.
        ch_graph.series(0).add(CDbl(letzte_abschnittszeit), p_recipe.KonfigDeprecatedDontUseIt.Sollwert(ref_sollwert_no).HighRange * 3)
        m_sollwertchart_abschnitte.nextAbschnittXValue(letzte_abschnittszeit)

        new_abschnitt_index = abschnitt_i
        ' Loop replay: once the 1-based position of the column just drawn exceeds BisSegment, the
        ' index is set to FixedColumns + VonSegment - 1 and the For increment continues one column
        ' later; with FixedColumns 2, VonSegment 1 and BisSegment 2, after column 4 the walk
        ' resumes at column 3. The last repetition moves on to loop number No in the list or ends
        ' replay.
        If loop_now.No <> 0 And abschnitt_i - FixedColumns + 1 > loop_now.BisSegment Then
          If loop_now.Wiederholungen > 1 Then
            abschnitt_i = FixedColumns + loop_now.VonSegment - 1
            loop_now.Wiederholungen -= 1
          ElseIf loops.Count > loop_now.No Then
            loop_now = loops.Item(CInt(loop_now.No))
          Else
            loop_now.No = 0
          End If
        End If
      End If

    Next
    ' Axis title is the reference setpoint's name, followed by its dimension when one is set.
    If p_recipe.KonfigDeprecatedDontUseIt.Sollwert(ref_sollwert_no).Dimension = "" Then
      ch_graph.axes.left.Title.Text = p_recipe.KonfigDeprecatedDontUseIt.Sollwert(ref_sollwert_no).Name
    Else
      ch_graph.axes.left.Title.Text = p_recipe.KonfigDeprecatedDontUseIt.Sollwert(ref_sollwert_no).Name & " " & p_recipe.KonfigDeprecatedDontUseIt.Sollwert(ref_sollwert_no).Dimension
    End If


  End Sub

  ''' <summary>
  ''' initialisiert den steruerspur-graf und den steuerspur-auswahlbox
  ''' </summary>
  ''' <remarks></remarks>
	Public Sub initSteuerspurGraph(ByRef fg As ProgrammFlexGrid, ByRef ch_graph As Chart, ByRef p_recipe As AnwRezept, ByRef cob_steuerspuren As DevComponents.DotNetBar.Controls.ComboBoxEx, ByVal ecs_sprachkuerzel As String) Implements IfProgrammEingabe.initSteuerspurGraph
		ch_graph.axes.left.labels.items.clear()

		' Series 0 again serves as the marker series; track series start at index 1.
		Dim series_index As Integer = 0
		ch_graph.series.clear()
    ch_graph.series.add(New FastLine)

    ch_graph.Series(0).ShowInLegend = False
    ch_graph.Series(0).Color = Color.Black
    ch_graph.Series(0).XValues.DateTime = False
    series_index += 1

		' Counts tracks not shown in the graph, used to size the left axis.
		Dim hide_value_count As Integer = 0
		Dim my_akt_spur As Integer = -1
		If cob_steuerspuren.SelectedItem IsNot Nothing Then
			If TryCast(cob_steuerspuren.SelectedItem, HlpIntInfo) IsNot Nothing Then
				my_akt_spur = TryCast(cob_steuerspuren.SelectedItem, HlpIntInfo).Index
			End If
		End If
		cob_steuerspuren.Items.Clear()

		' Each track shown in the graph gets one combobox item and one FastLine in configuration
		' order, matching the series indexing in aktualisiereSteuerspurGraph.
		For Each sp_ak As AnwKonfiguration.ICSteuerspurKonfig In p_recipe.KonfigDeprecatedDontUseIt.Steuerspuren
			If sp_ak.InGraphAnzeigen = True Then
				cob_steuerspuren.Items.Add(New HlpIntInfo(sp_ak.No, sp_ak.Name, False))
        ch_graph.Series.Add(New FastLine)
        ch_graph.Series(series_index).Title = sp_ak.Name
        ch_graph.Series(series_index).XValues.DateTime = False
        ch_graph.Series(series_index).Color = ProgrammFlexGrid.SeriesColor(series_index)
				ch_graph.Series(series_index).VertAxis = VerticalAxis.Left
        ch_graph.Series(series_index).HorizAxis = Styles.HorizontalAxis.Bottom
				CType(ch_graph.Series(series_index), FastLine).LinePen.Width = 2
				series_index += 1
			Else
				hide_value_count += 1
			End If
		Next

		If cob_steuerspuren.Items.Count > 0 Then
			cob_steuerspuren.Enabled = True
			' Restores the previously selected track by its number, or falls back to index 0 when
			' none was selected.
			If my_akt_spur <> -1 Then
				Dim new_index As Integer = 0
				For Each hlp_int As HlpIntInfo In cob_steuerspuren.Items
					If hlp_int.Index = my_akt_spur Then
						Exit For
					End If
					new_index += 1
				Next
				cob_steuerspuren.SelectedIndex = new_index
			Else
        If (cob_steuerspuren.SelectedIndex > 0 And cob_steuerspuren.SelectedIndex < cob_steuerspuren.Items.Count) = False Then
          cob_steuerspuren.SelectedIndex = 0 ' anfangswert
        End If
      End If
		Else
			cob_steuerspuren.Enabled = False
		End If

    Dim p_ECS_Sprachzugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
		ch_graph.Axes.Bottom.Automatic = True
    ch_graph.axes.bottom.Title.Text = p_ECS_Sprachzugriff.translateText(213, ecs_sprachkuerzel, "Zeit [Stunden]")
    ch_graph.Axes.Bottom.Labels.DateTimeFormat = "H:mm:ss"

    ch_graph.Axes.Left.Automatic = False

    ch_graph.Axes.Left.Minimum = 0
    ' Each shown track takes a band of three units: with 4 tracks of which 1 is hidden the axis
    ' runs from 0 to 3 * 3 - 1 = 8.
    ch_graph.Axes.Left.Maximum = m_steuerspurchart_abstand * (p_recipe.KonfigDeprecatedDontUseIt.getSteuerspurAnzahl - hide_value_count) - 1
    ch_graph.Axes.Left.Increment = 1
	End Sub

	''' <summary>
	''' Band height per track: off is drawn at 3k, on at 3k + 1, leaving a gap before the next band.
	''' </summary>
	Private m_steuerspurchart_abstand As Byte = 3

	Public Sub aktualisiereSteuerspurGraph(ByRef fg As ProgrammFlexGrid, ByRef ch_graph As Chart, ByRef p_recipe As AnwRezept, ByRef p_DiffSim As BralaRen.ProgramManager.Diffusion.SEDiffusion, ByRef p_Werkstueck As BralaRen.ProgramManager.Diffusion.SEWerkstueck, ByRef p_Prozess As BralaRen.ProgramManager.Diffusion.SEProzess, ByVal ref_steuerspur_no As Short, ByRef p_Werkstoff As BralaRen.ProgramManager.Diffusion.SEWerkstoff, ByVal ecs_sprachkuerzel As String, ByRef loops As List(Of AnwRezept.ICRezept.ICLoop), ByVal fg_werkstoff As FGWerkstoffFlexGrid, ByVal cb_legierungsfaktor_auto As Boolean, ByVal cb_carbidgrenze_auto As Boolean) Implements IfProgrammEingabe.aktualisiereSteuerspurGraph
    Dim abschnittszeit As Long = 0
    Dim letzte_abschnittszeit As Long = 0

    ch_graph.Axes.Left.Labels.Items.Clear()
    ' A loop with number 0 means no loop replay is active.
    Dim loop_now As New AnwRezept.ICRezept.ICLoop(0, 0, 0, 0)
    If loops IsNot Nothing Then
      If loops.Count > 0 Then
        loop_now = loops.Item(0)
      End If
    End If

    Dim numberNoLayerSollwerte As Integer = 0
    If m_steuerspurchart_abschnitte Is Nothing Then
      m_steuerspurchart_abschnitte = New HlpChartAbschnitte(ch_graph.Chart, ch_graph.Series(0))
    End If
    'remove old programm segment markers
    m_steuerspurchart_abschnitte.resetAlleAbschnitte(ch_graph.Series.Item(0))

    Dim curr_series_no As Integer = 0
    ch_graph.series(curr_series_no).Clear()
    curr_series_no += 1

    For Each kf As AnwKonfiguration.ICSteuerspurKonfig In p_recipe.KonfigDeprecatedDontUseIt.Steuerspuren
      If kf.InGraphAnzeigen Then

        ' The reference track is drawn at width 5, the others at width 2.
        If kf.No = ref_steuerspur_no Then
          CType(ch_graph.Series.Item(curr_series_no), FastLine).LinePen.Width = 5
        Else
          CType(ch_graph.Series.Item(curr_series_no), FastLine).LinePen.Width = 2
        End If
        ch_graph.Series(curr_series_no).Clear()
        curr_series_no += 1
      End If
    Next

    Dim new_abschnitt_index As Integer = 0 ' backup, falls loops im spiel sind
    For abschnitt_i As Integer = FixedColumns To fg.Cols.Count - 1

      If abschnitt_i >= FixedColumns Then
        numberNoLayerSollwerte = 0

        For Each r1 As Row In fg.Rows
          If r1.Index = 0 Then
            ' Row 0 comes first, so the cumulative end time is updated before the track rows of
            ' this column are drawn.
            abschnittszeit = CType(fg.Cols(abschnitt_i)(r1.Index), HlpProgrammabschnitt).AbschnittszeitSekunden
            letzte_abschnittszeit += abschnittszeit
          End If
          If r1.Index > c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then ' steuerspur zone
            ' Base height of the band: with no hidden track before it, track 2 starts at (2 - 1) *
            ' 3 = 3.
            Dim y_value_steuerspur_row As Double = (getSteuerspurNoFromRowIndex(r1.Index, p_recipe) - 1 - numberNoLayerSollwerte) * m_steuerspurchart_abstand

            Dim vorheriges_segment_spurwert As Boolean = False
            If abschnitt_i > FixedColumns Then
               ' The previous state is read from the last column drawn, which after a loop jump is
               ' the loop's last column rather than the grid neighbour; the first section column
               ' compares against False.
               vorheriges_segment_spurwert = CType(fg.Cols(new_abschnitt_index)(r1.Index), BralaRen.ProgramManager.ProgramManagerCommon.HlpBooleanInfo).Wert
            End If

            Dim value As Integer = 0
            If CType(fg.Cols(abschnitt_i)(r1.Index), BralaRen.ProgramManager.ProgramManagerCommon.HlpBooleanInfo).Wert = True Then
              value = 1
            End If

            If p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(getSteuerspurNoFromRowIndex(r1.Index, p_recipe)).InGraphAnzeigen = True Then

              ' Switching on: two points at the high level from just after the section start to
              ' its end, for example (3600.001, 4) and (5400, 4) for a band starting at 3.
              If vorheriges_segment_spurwert = False And value = 1 Then
                ch_graph.series(getSteuerspurNoFromRowIndex(r1.Index, p_recipe) - numberNoLayerSollwerte).add(letzte_abschnittszeit - abschnittszeit + 0.001, 1 + y_value_steuerspur_row)
                ch_graph.series(getSteuerspurNoFromRowIndex(r1.Index, p_recipe) - numberNoLayerSollwerte).add(CDbl(letzte_abschnittszeit), 1 + y_value_steuerspur_row)
              ElseIf vorheriges_segment_spurwert = True And value = 0 Then
                ch_graph.series(getSteuerspurNoFromRowIndex(r1.Index, p_recipe) - numberNoLayerSollwerte).add(letzte_abschnittszeit - abschnittszeit + 0.001, 0 + y_value_steuerspur_row)
                ch_graph.series(getSteuerspurNoFromRowIndex(r1.Index, p_recipe) - numberNoLayerSollwerte).add(CDbl(letzte_abschnittszeit), 0 + y_value_steuerspur_row)
              Else
                ' No change of state adds only the end point at the current level.
                ch_graph.series(getSteuerspurNoFromRowIndex(r1.Index, p_recipe) - numberNoLayerSollwerte).add(CDbl(letzte_abschnittszeit), value + y_value_steuerspur_row)
              End If


            Else
              numberNoLayerSollwerte += 1
            End If
          End If
        Next

        ' One marker point per section end at 9 times the track count, paired with a boundary mark
        ' from the helper.
        ch_graph.series(0).add(CDbl(letzte_abschnittszeit), CDbl(p_recipe.KonfigDeprecatedDontUseIt.getSteuerspurAnzahl * 3 * 3))
        m_steuerspurchart_abschnitte.nextAbschnittXValue(letzte_abschnittszeit)


        ' Remembers this column as the previous one for the edge check of the next column drawn.
        new_abschnitt_index = abschnitt_i
        If loop_now.No <> 0 And abschnitt_i - FixedColumns + 1 > loop_now.BisSegment Then
          If loop_now.Wiederholungen > 1 Then
            abschnitt_i = FixedColumns + loop_now.VonSegment - 1
            loop_now.Wiederholungen -= 1
          ElseIf loops.Count > loop_now.No Then
            loop_now = loops.Item(CInt(loop_now.No))
          Else
            loop_now.No = 0

          End If
        End If
      End If

    Next

    'zusätzlich erzeuge link achsen klassen
    For follower As Integer = 0 To m_steuerspurchart_abstand * (p_recipe.KonfigDeprecatedDontUseIt.getSteuerspurAnzahl - numberNoLayerSollwerte) - 1
      ' numberNoLayerSollwerte here is the hidden-track count left from the last column processed,
      ' or 0 if there is no program column. Label band k is taken from the k-th shown track:
      ' DeactivText at 3k and ActivText at 3k + 1.
      Dim spur_no As Short = ImpStandardProgrammEingabe.getSichtbareSteuerspurNo(p_recipe, CInt(Math.Floor(follower / m_steuerspurchart_abstand)) + 1)
      ' Labelling stops at the first band for which no shown track number is returned.
      If spur_no < 1 Then Exit For
      If follower Mod m_steuerspurchart_abstand = 0 Then
        ch_graph.Axes.Left.Labels.Items.Add(follower, p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(spur_no).DeactivText)
      End If
      If follower Mod m_steuerspurchart_abstand = 1 Then
        ch_graph.Axes.Left.Labels.Items.Add(follower, p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(spur_no).ActivText)
      End If
    Next
  End Sub

  ''' <summary>
  ''' liefert die zeitachsen-incrementierung auf grund der programmgesamtzeit, muss gepruft werden
  ''' </summary>
  ''' <param name="max_gesamt_minuten">zeit im programm</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
	Private Function berechneZeitachsenIncrement(ByVal max_gesamt_minuten As Integer) As Double
    ' Increment by total minutes: 120 gives 12 and so 5, 45 gives 4.5 and so 1, 9 gives 0.9 and so
    ' 0.25.
    If Math.Round(max_gesamt_minuten / 10, 1) >= 10 Then
      Return 5
		ElseIf Math.Round(max_gesamt_minuten / 10, 1) >= 1 Then
			Return 1
		Else
			Return 0.25
		End If
	End Function


	''' <summary>
  ''' mit der anzahl von teilsegmenten iterativ optimieren
	''' </summary>
	''' <param name="fg"></param>
	''' <param name="fg_kopfdaten"></param>
	''' <param name="fg_werkstueck"></param>
	''' <param name="p_Werkstoff"></param>
	''' <param name="p_Werkstueck"></param>
	''' <param name="p_Prozess"></param>
	''' <param name="p_recipe"></param>
	''' <param name="berechnungsschritt"></param>
	''' <returns>wenn ok gibt werte zurück sonst nothing</returns>
	''' <remarks></remarks>
	Public Function optimiereDiffusionNachHaerteverlauf(ByRef fg As ProgrammFlexGrid, ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, ByRef fg_werkstueck As FGWerkstoffFlexGrid, ByRef p_Werkstoff As BralaRen.ProgramManager.Diffusion.SEWerkstoff, ByRef p_Werkstueck As BralaRen.ProgramManager.Diffusion.SEWerkstueck, ByRef p_Prozess As BralaRen.ProgramManager.Diffusion.SEProzess, ByRef p_recipe As AnwRezept, ByRef berechnungsschritt As Integer, ByRef PvAt_abschnitt As Integer, ByRef PvAt_before_result As Double, ByVal cb_legierungsfaktor_Checked As Boolean, ByVal cb_carbidgrenze_Checked As Boolean) As HlpOptimiererRueckgabe Implements IfProgrammEingabe.optimiereDiffusionNachHaerteverlauf
		' No optimisation runs for this input variant; the result is always Nothing.
		Return Nothing
	End Function


	Public Sub macheHaerteverlaufOptimierungRueckgaengig(ByRef fg As ProgrammFlexGrid, ByRef p_recipe As AnwRezept, ByVal abschnitt As Integer, ByVal p_PvAT As Double, ByRef p_Prozess As BralaRen.ProgramManager.Diffusion.SEProzess, ByRef p_DiffSim As BralaRen.ProgramManager.Diffusion.SEDiffusion) Implements IfProgrammEingabe.macheHaerteverlaufOptimierungRueckgaengig

	End Sub

	''' <summary>
	''' veraltet , returnt nothing
	''' </summary>
	''' <param name="p_recipe"></param>
	''' <param name="p_Prozess"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function berechneVerhaeltnisVonAufkohlZuDiffusionsAbschnitten(ByRef p_recipe As AnwRezept, ByRef p_Prozess As BralaRen.ProgramManager.Diffusion.SEProzess) As Double Implements IfProgrammEingabe.berechneVerhaeltnisVonAufkohlZuDiffusionsAbschnitten
		' Returns Nothing, which the Double return type turns into 0.
		Return Nothing
	End Function

	Public Function optimiereNachAKzuDiffVerhaeltnis(ByRef fg_programm As ProgrammFlexGrid, ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, ByRef fg_werkstueck As FGWerkstoffFlexGrid, ByRef p_Werkstoff As BralaRen.ProgramManager.Diffusion.SEWerkstoff, ByRef p_Werkstueck As BralaRen.ProgramManager.Diffusion.SEWerkstueck, ByRef p_Prozess As BralaRen.ProgramManager.Diffusion.SEProzess, ByRef p_recipe As AnwRezept, ByRef abschnitt_mit_CSteuerung As Integer, ByVal simuliere_nur_ohne_werteuebernahme_ins_grid As Boolean, ByRef CSteuerung_before_result As Double, ByRef ziel_sollwert As Double, ByRef ziel_istwert As Double, ByRef berechnungsschritt As Integer, ByVal cb_legierungsfaktor_Checked As Boolean, ByVal cb_carbidgrenze_Checked As Boolean) As Boolean Implements IfProgrammEingabe.optimiereNachAKzuDiffVerhaeltnis
		' No optimisation runs for this input variant; the result is always False.
		Return False
	End Function

	Public Sub macheAKzuDiffVerhaeltnisOptimierungRueckgaengig(ByRef fg As ProgrammFlexGrid, ByRef p_recipe As AnwRezept, ByVal abschnitt As Integer, ByVal p_CSteuerung_Sollwert As Double, ByRef p_Prozess As BralaRen.ProgramManager.Diffusion.SEProzess, ByRef p_DiffSim As BralaRen.ProgramManager.Diffusion.SEDiffusion, ByVal C_steuertyp As BralaRen.ProgramManager.Diffusion.SEProzess.ProzessSchritt.C_Pegel_Steuerung) Implements IfProgrammEingabe.macheAKzuDiffVerhaeltnisOptimierungRueckgaengig

	End Sub

	''' <summary>
	''' gibt von einer col und 'spurindex' die aktivität der steuerspur zurück
	''' </summary>
	''' <returns>wenn gibt true wenn fehlerfrei</returns>
	''' <remarks></remarks>
  Public Function getSteuerspurVomVorherigenAbschnitt(ByRef fg As ProgrammFlexGrid, ByVal col_index As Integer, ByVal p_track_no As Integer, ByRef p_recipe As AnwRezept, ByVal procstep_no As Integer) As Boolean Implements IfProgrammEingabe.getSteuerspurVomVorherigenAbschnitt

    ' Program columns, including the first one, supply their stored track state. The fixed
    ' columns fall back to the track configured for procstep_no.
    If col_index >= FixedColumns Then
      ' The stored section is indexed from 0, hence track number - 1.
      Return CType(fg.Cols(col_index)(0), HlpProgrammabschnitt).Steuerspur(p_track_no - 1)
    Else
      ' The procedure step's indexer is given the track number itself.
      Return p_recipe.KonfigDeprecatedDontUseIt.Proctep(procstep_no)(CShort(p_track_no))
    End If
  End Function

  ''' <summary>
  ''' gibt von einer col index  position die abschnittzeit bis zu col index -1 zurück
  ''' </summary>
  ''' <param name="col_index"></param>
  ''' <param name="fg"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function getAbschnittszeitVomVorherigenAbschnitt(ByRef fg As ProgrammFlexGrid, ByVal col_index As Integer) As Long Implements IfProgrammEingabe.getAbschnittszeitVomVorherigenAbschnitt
    ' Returns only the stored duration of that single column, not a sum; callers pass index - 1,
    ' so the first section position gets 0.
    If col_index >= FixedColumns And col_index < fg.Cols.Count Then
      Return CType(fg.Cols(col_index)(0), HlpProgrammabschnitt).AbschnittszeitSekunden
    Else
      Return 0
    End If
	End Function

  ''' <summary>
  ''' gibt von einer col index und einer sollwert_no position den sollwert den user vorher ausgewählt hat zurück, bzw den standartwert. 
  ''' Das ermöglicht ein auswählen des bereits ausgewählten sollwerts eines bereits erzeugten verfahrensschrittes
  ''' </summary>
  ''' <param name="col_index"></param>
  ''' <returns>falls keinen vorherigen abschnitt gibt, also col_index = FixedColumns = default standartwert, ansonsten den letzten user gewählten wert</returns>
  ''' <remarks></remarks>
  Public Function getSollwertVomVorherigenAbschnitt(ByRef fg As ProgrammFlexGrid, ByVal col_index As Integer, ByVal p_sollwert_no As Integer, ByRef p_recipe As AnwRezept) As Double Implements IfProgrammEingabe.getSollwertVomVorherigenAbschnitt
    Dim letzten_Sollwert_gefunden As Double = 0
    Dim found As Boolean = False
    If col_index >= FixedColumns And col_index < fg.Cols.Count Then
      ' Scans from col_index leftwards to the first section column and stops at the first column
      ' whose step frees the setpoint; the value read from row 2 there is the step index used for
      ' the lookup.
      For i As Integer = col_index To FixedColumns Step -1

        Dim sollwert_no As Integer = CType(fg.Cols(i)(2), HlpIntInfo).Index
        If p_recipe.KonfigDeprecatedDontUseIt.Proctep(sollwert_no).SollwertFree(p_sollwert_no) Then
          letzten_Sollwert_gefunden = fg.Cols(i)(getRowIndexFromSollwertNo(p_sollwert_no))
          found = True
          Exit For
        End If
      Next
    End If
    If found = False Then
      ' No column found, including a col_index in the fixed columns, gives the configured default.
      Return p_recipe.KonfigDeprecatedDontUseIt.Sollwert(p_sollwert_no).DefaultValue
    Else
      Return letzten_Sollwert_gefunden
    End If
	End Function

  ''' <summary>
  ''' gibt den Höchswert des Sollwertes im grid zurück, falls in der mausposition ein sollwert bearbeiet wird
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function getSollwertMaximum(ByRef fg As ProgrammFlexGrid, ByVal p_recipe As AnwRezept, ByRef check_if_is_sw_row As Boolean) As Double Implements IfProgrammEingabe.getSollwertMaximum
    ' The flag reports whether the mouse row is a setpoint row; otherwise the function returns 0.
    check_if_is_sw_row = False
    For Each r1 As Row In fg.Rows
      If r1.Index >= c_fixed_rows_offest + 1 And r1.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then ' sollwert zone
        If r1.Index = fg.MouseRow Then
          check_if_is_sw_row = True
          Return p_recipe.KonfigDeprecatedDontUseIt.Sollwert(getSollwertNoFromRowIndex(r1.Index)).HighRange
        End If
      End If
    Next
    Return 0
  End Function

  ''' <summary>
  ''' gibt den Tiefstwert des Sollwertes im grid zurück, falls in der mausposition ein sollwert bearbeiet wird
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function getSollwertMinimum(ByRef fg As ProgrammFlexGrid, ByVal p_recipe As AnwRezept, ByRef check_if_is_sw_row As Boolean) As Double Implements IfProgrammEingabe.getSollwertMinimum
    ' Same row check as getSollwertMaximum, returning LowRange for a setpoint row and 0 otherwise.
    check_if_is_sw_row = False
    For Each r1 As Row In fg.Rows
      If r1.Index >= c_fixed_rows_offest + 1 And r1.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then ' sollwert zone
        If r1.Index = fg.MouseRow Then
          check_if_is_sw_row = True
          Return p_recipe.KonfigDeprecatedDontUseIt.Sollwert(getSollwertNoFromRowIndex(r1.Index)).LowRange
        End If
      End If
    Next
    Return 0
  End Function

  ''' <summary>
  ''' gibt den namensstring des sollwerts im grid zurück, falls in mausposition ein sollwert bearbeitet wird
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
	Public Function getSollwertText(ByRef fg As ProgrammFlexGrid, ByVal p_recipe As AnwRezept, ByVal ist_Offline_Sim As Boolean, ByVal ecs_sprachkuerzel As String) As String Implements IfProgrammEingabe.getSollwertText

		' Returns the name of the setpoint under the mouse row, or Nothing when the mouse is not
		' on a setpoint row.
		For Each r1 As Row In fg.Rows
			If r1.Index >= c_fixed_rows_offest + 1 And r1.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then ' sollwert zone
				If r1.Index = fg.MouseRow Then
					Return p_recipe.KonfigDeprecatedDontUseIt.Sollwert(getSollwertNoFromRowIndex(r1.Index)).Name
				End If
			End If
		Next
    Return Nothing
  End Function

  ''' <summary>
  ''' gibt den dimensions string des sollwerts im grid zurück, falls in mausposition ein sollwert bearbeitet wird
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function getSollwertDimension(ByRef fg As ProgrammFlexGrid, ByVal p_recipe As AnwRezept) As String Implements IfProgrammEingabe.getSollwertDimension
    ' Returns the dimension of the setpoint under the mouse row, or Nothing when the mouse is not
    ' on a setpoint row.
    For Each r1 As Row In fg.Rows
      If r1.Index >= c_fixed_rows_offest + 1 And r1.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl Then ' sollwert zone
        If r1.Index = fg.MouseRow Then
          Return p_recipe.KonfigDeprecatedDontUseIt.Sollwert(getSollwertNoFromRowIndex(r1.Index)).Dimension
        End If
      End If
    Next
    Return Nothing
  End Function

  ''' <summary>
  ''' gibt von einer col index  position die verfharensschritt no als int zurück
  ''' </summary>
  ''' <param name="fg"></param>
  ''' <param name="col_index"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property ProcstepNo(ByVal fg As ProgrammFlexGrid, ByVal col_index As Integer) As Integer
    Get
      ' -1 for fixed columns and indices past the end; the dialogs and the step combobox receive
      ' -1 as the step before the first section column.
      If col_index < FixedColumns Or col_index >= fg.Cols.Count Then
        Return -1
			End If
			Return (CType(fg.Cols(col_index)(2), HlpIntInfo).Index)
		End Get
	End Property

#Region "members"
	''' <summary>
	''' combobox um die steuerspur auf/zu zu programmieren
	''' </summary>
	''' <remarks></remarks>
  Private m_combobox_editor As New DevComponents.DotNetBar.Controls.ComboBoxEx
  ''' <summary>
  ''' wird rückgesetzt im init, sonst gilt er bis zum schließen des filzenstern, oder solange kein verfahrensschritt ausgewählt ist
  ''' </summary>
  ''' <remarks></remarks>
  Private m_old_procstep_no As Short = 0

  ''' <summary>
  ''' unterdrückt einige event während zust.ändern
  ''' </summary>
  ''' <remarks></remarks>
  Private m_eingabe_ist_gesperrt As Boolean = False

#End Region
End Class
