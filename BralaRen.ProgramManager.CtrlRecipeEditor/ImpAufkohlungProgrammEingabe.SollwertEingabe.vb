' Applies a user's edit in the carburizing program grid back to the step objects and keeps the
' columns consistent, and removes step columns. Each step column stores its model object
' (HlpProgrammabschnitt) in row 0 and an HlpIntInfo in row 2 whose Index is the process step
' number. Row 3 is the time row, setpoint rows follow from c_fixed_rows_offest + 1, and
' control-track checkbox rows come after the setpoint rows. AfterTryToEditSollwert validates the
' edited cell, writes it into the step object and then calls
' korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte to carry values across columns before
' recomputing the diffusion program. deleteProgrammabschnitt removes a column, repairs the
' hold-step temperatures that follow it and runs the same carry-over pass.
#Region "Imports"

Imports BralaRen.ProgramManager.ProgramManagerCommon

#End Region


Partial Public Class ImpAufkohlungProgrammEingabe
	Implements IfProgrammEingabe


#Region "Member Variables"

#End Region


	''' <summary>
	''' Runs after a cell edit and branches on the edited row: time row, setpoint row or
	''' control-track row. Any exception puts the old setpoint value back into the cell and
	''' re-enables editing of the column.
	''' </summary>
	Public Sub AfterTryToEditSollwert(ByRef fg As ProgrammFlexGrid, ByVal spalte As Integer, ByVal reihe As Integer, ByRef p_Prozess As Diffusion.SEProzess, ByRef p_DiffSim As Diffusion.SEDiffusion, ByRef p_recipe As AnwRezept, ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, ByRef fg_werkstoff As FGWerkstoffFlexGrid, ByRef p_werkstoff As Diffusion.SEWerkstoff, ByRef p_werkstueck As Diffusion.SEWerkstueck) Implements IfProgrammEingabe.AfterTryToEditSollwert

		Try

			'Prüfen ob in Zeitzeile was eingegeben wurde, wenn ja Abschnittzeit in [0] schreiben
			If reihe = 3 Then
				'Sekundenwert bekommen
				Dim l_zeit_wert_in_sekunden As Long = ProgrammFlexGrid.getTimeStringToSekunden(fg.Cols(spalte)(reihe).ToString())
				' An unparsable or unchanged time restores the old value in both the cell and the
				' step object. For example, with an old value of 600 s, invalid input shows 600 s
				' again and nothing is recomputed.
				If l_zeit_wert_in_sekunden = ProgrammFlexGrid.UngueltigeZeiteingabe Or l_zeit_wert_in_sekunden = fg.OldTimeValue Then
					fg.Cols(spalte)(reihe) = ProgrammFlexGrid.getSekundenToTimeString(fg.OldTimeValue, True)
					CType(fg.Cols(spalte)(0), HlpProgrammabschnitt).AbschnittszeitSekunden = fg.OldTimeValue
				Else
					'Abschnittszeit in [0] schreiben
					fg.Cols(spalte)(reihe) = ProgrammFlexGrid.getSekundenToTimeString(l_zeit_wert_in_sekunden, True)    ' true, damit Format MMM:SS:HH
					CType(fg.Cols(spalte)(0), HlpProgrammabschnitt).AbschnittszeitSekunden = l_zeit_wert_in_sekunden
					' The diffusion program is recomputed only when the time actually changed.
					aktualisiereDiffProgramm(fg, p_recipe, p_Prozess, p_DiffSim)
				End If
			End If

			'/////////////////////////////////////////////////////////////////////////////////////////////////////////////////
			'Prozessschrite Spalten: Check Wert eingeben
			Dim new_value_string As String
			' Setpoint rows are the rows from c_fixed_rows_offest + 1 up to, but not including,
			' that value plus the setpoint count minus m_anzahl_sollwerte_ignorieren. With an
			' offset of 3, 6 setpoints and 1 ignored, rows 4 to 8 qualify. Column 0 is excluded.
			If reihe >= c_fixed_rows_offest + 1 And reihe < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl() - m_anzahl_sollwerte_ignorieren And spalte > 0 Then
				new_value_string = AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(reihe, fg)).Format, fg.Cols(spalte)(reihe))
				' A Nothing result is treated as unusable input, so the previous value is
				' formatted and written back, and the step object is left untouched.
				If new_value_string Is Nothing Then
					fg.Cols(spalte)(reihe) = AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(reihe, fg)).Format, fg.OldSetpValCellValue.ToString())
				Else
					' An unchanged value leaves the method early, skipping clamping, propagation
					' and recomputation.
					If CDbl(new_value_string) = fg.OldSetpValCellValue Then
						Exit Sub
					End If

					' Clamps the value to the configured range of this setpoint. With LowRange 800
					' and HighRange 1000, an entry of 1050 becomes 1000. The clamped value is
					' written as the range value itself, not passed through the display format
					' again.
					If CDbl(new_value_string) < p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(reihe, fg)).LowRange Then
						new_value_string = p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(reihe, fg)).LowRange
					End If
					If CDbl(new_value_string) > p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(reihe, fg)).HighRange Then
						new_value_string = p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(reihe, fg)).HighRange
					End If
					fg.Cols(spalte)(reihe) = new_value_string
					' Setpoint numbers start at 1 while the step object's Sollwert array starts at
					' 0, hence the minus one.
					CType(fg.Cols(spalte)(0), HlpProgrammabschnitt).Sollwert(getSollwertNoFromRowIndex(reihe, fg) - 1) = fg.Cols(spalte)(reihe)
					' For steps whose time may not be edited, changing a setpoint that is visible
					' in this editor resets the step time to 0.
					If CType(fg.Cols(spalte)(0), HlpProgrammabschnitt).AbschnittszeitDarfGeaendertWerden = False Then
						If p_recipe.KonfigDeprecatedDontUseIt.istSollwertNoSollwertDerImAKEditorSichtbarSeinSoll(getSollwertNoFromRowIndex(reihe, fg)) Then
							CType(fg.Cols(spalte)(0), HlpProgrammabschnitt).AbschnittszeitSekunden = 0
						End If
					End If
					Dim temp_row_index_sollwert_temperatur As Integer = getRowIndexFromSollwertNo(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur), p_recipe, fg)
					' A change in the temperature row also adjusts the hold temperatures through
					' passeHalteTemperaturenAn. CInt rounds the value, so 850.6 is passed as 851.
					If reihe = temp_row_index_sollwert_temperatur Then
						passeHalteTemperaturenAn(fg, p_recipe, spalte, CInt(new_value_string))
					End If

					' Propagation runs before the recomputation so the diffusion program sees the
					' corrected values in the other columns.
					Me.korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte(fg, p_recipe)
					aktualisiereDiffProgramm(fg, p_recipe, p_Prozess, p_DiffSim)
				End If

			End If

			'/////////////////////////////////////////////////////////////////////////////////////////////////////////////////
			'SteuerspurenSpalten: Checkbox
			If reihe > c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl() - m_anzahl_sollwerte_ignorieren Then

				' The flag stays set while the control-track cell and step object are rewritten,
				' and it is cleared again at the end of this block.
				m_eingabe_ist_gesperrt = True ' damit beim reg.Create() keine errors kommen
				Dim akt_ps_no As Short = CType(fg.Cols(spalte)(2), HlpIntInfo).Index
				Dim akt_st_no As Short = getSteuerspurNoFromRowIndex(reihe, p_recipe)
				Dim gegen_st_no As Short = -1

				' When a locking track is already on in this column, the edit is overridden. The
				' track is forced on if the process step requires it; otherwise it is forced off
				' and an error names both tracks.
				If istSteuerspurVerriegelt(fg, p_recipe, akt_ps_no, akt_st_no, gegen_st_no, spalte) = True Then
					If p_recipe.KonfigDeprecatedDontUseIt.Proctep(akt_ps_no).SteurspurMustOn(akt_st_no) = True Then
						CType(fg.Cols(spalte)(0), HlpProgrammabschnitt).Steuerspur(akt_st_no - 1) = True
						fg.Cols(spalte)(reihe) = New HlpBooleanInfo(True, p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(akt_st_no).ActivText)
					Else
						CType(fg.Cols(spalte)(0), HlpProgrammabschnitt).Steuerspur(akt_st_no - 1) = False
						fg.Cols(spalte)(reihe) = New HlpBooleanInfo(False, p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(akt_st_no).DeactivText)
						fg.korrigiereSelektionBeiComboboxFokus(p_recipe)

						Dim ecsSpr As BralaRen.ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
						' The five parts are concatenated into "<track> <translated text>:
						' <locking track>". Trailing blanks are trimmed from both track names.
						Dim Fehlerstring(4) As String
						Fehlerstring(0) = p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(akt_st_no).Name.TrimEnd(" ")
						Fehlerstring(1) = " "
						' translateText takes a text id, the language code and a fallback text.
						Fehlerstring(2) = ecsSpr.translateText(4300, AnwECSRegistry.Sprachkuerzel, "ist verriegelt gegen")
						Fehlerstring(3) = ": "
						Fehlerstring(4) = p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(gegen_st_no).Name.TrimEnd(" ")
						MessageBox.Show(String.Concat(Fehlerstring), ecsSpr.translateText(1813, AnwECSRegistry.Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
						fg.stelleFokusWiederHer()
					End If
				Else
					' Without a lock, the combobox selection is taken over as both the cell
					' content and the step's track state.
					fg.Cols(spalte)(reihe) = CType(Me.m_combobox_editor.SelectedItem, HlpBooleanInfo)
					CType(fg.Cols(spalte)(0), HlpProgrammabschnitt).Steuerspur(akt_st_no - 1) = CType(Me.m_combobox_editor.SelectedItem, HlpBooleanInfo).Wert
				End If

				m_eingabe_ist_gesperrt = False
			End If

		Catch eInval As InvalidCastException ' falls irgendwas versagt hat -> alten wert wieder anzeigen
			' A cast failure restores the old setpoint value, and a failure of that restore is
			' written to Se.Monitor.
			Try ' try Alternativ-Aktion
				fg.Cols(spalte)(reihe) = fg.OldSetpValCellValue
				fg.Cols(spalte).AllowEditing = True
			Catch ex_caught As Exception
				Se.Monitor.Write(ex_caught)
			End Try ' try Alternativ-Aktion
		Catch ex As Exception
			' Any other exception is only written to debug output before the same restore is
			' attempted.
			Diagnostics.Debug.WriteLine("ex ok -> fg_programm_LeaveCell " & ex.ToString())
			Try ' try Alternativ-Aktion
				fg.Cols(spalte)(reihe) = fg.OldSetpValCellValue
				fg.Cols(spalte).AllowEditing = True
			Catch ex_inner As Exception
				Diagnostics.Debug.WriteLine("ex ok -> fg_programm_LeaveCell -> alten Wert zurückschreiben " & ex.ToString())
			End Try ' try Alternativ-Aktion
		End Try

	End Sub

	''' <summary>
	''' Looks up the tracks that lock out akt_st_no and returns True at the first one whose cell in
	''' column col_index is switched on, returning that track through gegen_st_no. When none is on,
	''' gegen_st_no stays -1 and the result is False. Every locking track's cell must hold an
	''' HlpBooleanInfo, otherwise the cast throws.
	''' </summary>
	Function istSteuerspurVerriegelt(ByRef fg As ProgrammFlexGrid, ByRef p_recipe As AnwRezept, ByVal ps_no As Short, ByVal akt_st_no As Short, ByRef gegen_st_no As Short, ByVal col_index As Integer) As Boolean

		gegen_st_no = -1

		For Each l_gegen_st_no As Short In p_recipe.KonfigDeprecatedDontUseIt.getSteuerspurLocks(akt_st_no)
			Dim akt_grid_row_index As Integer = getRowIndexFromSteuerspurNo(l_gegen_st_no, p_recipe)
			If CType(fg.Cols(col_index)(akt_grid_row_index), HlpBooleanInfo).Wert = True Then
				gegen_st_no = l_gegen_st_no
				Return True
			End If
		Next

		Return False

	End Function


	''' <summary>
	''' Walks every setpoint row except temperature and fills columns whose value was not set by the
	''' user, using defaults or the value carried from a column further left. Visible and hidden
	''' setpoints follow different rules.
	''' </summary>
	Private Sub korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte(ByRef fg As ProgrammFlexGrid, ByRef p_recipe As AnwRezept) Implements IfProgrammEingabe.korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte

		For Each itr_row As C1.Win.C1FlexGrid.Row In fg.Rows
			' word_value is reset for each row, so carried values never leak from one setpoint
			' into another.
			Dim word_value As Double = 0.0

			If itr_row.Index >= c_fixed_rows_offest + 1 And itr_row.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl() - m_anzahl_sollwerte_ignorieren Then
				Dim l_akt_sw_no As Short = getSollwertNoFromRowIndex(itr_row.Index, fg)

				'//////////////////////////////////////// SOLLWERT AUFKOHLUNG-TEMPERATUR //////////////////////////////////////////
				If l_akt_sw_no <> p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur) Then

					' The first pass needs at least one step column, because it reads the first
					' step column.
					If fg.Cols.Count > FixedColumns Then
						Dim ps_no As Short = CType(fg.Cols(FixedColumns)(2), HlpIntInfo).Index
						If p_recipe.KonfigDeprecatedDontUseIt.istSollwertNoSollwertDerImAKEditorSichtbarSeinSoll(l_akt_sw_no) = True Then
							If CType(fg.Cols(FixedColumns)(0), HlpProgrammabschnitt).wurdeSollwertEingegeben(l_akt_sw_no) = False Then
								For index As Integer = FixedColumns To fg.Cols.Count - 1
									' In VB, And binds tighter than Or. A column therefore gets
									' the default only while the value was not entered and the
									' setpoint is not the percent-of-At value with the
									' hardness-curve or carburizing-share track on. The first
									' column that fails this test stops the fill, so only the
									' leading run of columns is defaulted.
									If CType(fg.Cols(index)(0), HlpProgrammabschnitt).wurdeSollwertEingegeben(l_akt_sw_no) = False And Not (p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At) = l_akt_sw_no And CType(fg.Cols(index)(0), HlpProgrammabschnitt).Steuerspur(p_recipe.KonfigDeprecatedDontUseIt.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf) - 1) Or p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At) = l_akt_sw_no And CType(fg.Cols(index)(0), HlpProgrammabschnitt).Steuerspur(p_recipe.KonfigDeprecatedDontUseIt.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil) - 1)) Then
										CType(fg.Cols(index)(0), HlpProgrammabschnitt).Sollwert(l_akt_sw_no - 1) = p_recipe.KonfigDeprecatedDontUseIt(l_akt_sw_no).DefaultValue
										fg.Cols(index)(itr_row.Index) = AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(l_akt_sw_no).Format, CStr(p_recipe.KonfigDeprecatedDontUseIt(l_akt_sw_no).DefaultValue))
									Else
										Exit For 'wenn wurdeSollwertEingegeben
									End If
								Next
							End If
						End If
					End If

					' The second pass carries a value from left to right. toDisplay_Later marks
					' that a source column has been seen, and word_value holds its value.
					Dim toDisplay_Later As Boolean = False
					For Each akt_col As C1.Win.C1FlexGrid.Column In fg.Cols
						If akt_col.Index >= Me.FixedColumns Then
							Dim ps_no As Short = CType(fg.Cols(akt_col.Index)(2), HlpIntInfo).Index
							If p_recipe.KonfigDeprecatedDontUseIt.istSollwertNoSollwertDerImAKEditorSichtbarSeinSoll(l_akt_sw_no) = False Then
								' For hidden setpoints, a column where the process step frees the
								' setpoint is a source. A column where it is not freed copies the
								' last source value. For example, with columns A (free, 5), B (not
								' freed) and C (not freed), B and C both get 5.
								If p_recipe.KonfigDeprecatedDontUseIt.Proctep(ps_no).SollwertFree(l_akt_sw_no) = True Then
									toDisplay_Later = True
									word_value = CDbl(fg.Cols(akt_col.Index)(itr_row.Index))
								Else
									' In the first step column, a non-freed hidden setpoint is
									' reset to its default and carrying is switched off until a
									' later source column.
									If akt_col.Index = Me.FixedColumns Then
										If p_recipe.KonfigDeprecatedDontUseIt.Proctep(ps_no).SollwertFree(l_akt_sw_no) = False Then
											Debug.WriteLine("SW.NO: " & l_akt_sw_no & ", is nothing: " & (p_recipe.KonfigDeprecatedDontUseIt(l_akt_sw_no) Is Nothing).ToString & ", r.index: " & itr_row.Index)
											CType(fg.Cols(akt_col.Index)(0), HlpProgrammabschnitt).Sollwert(l_akt_sw_no - 1) = p_recipe.KonfigDeprecatedDontUseIt(l_akt_sw_no).DefaultValue
											fg.Cols(akt_col.Index)(itr_row.Index) = AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(l_akt_sw_no).Format, p_recipe.KonfigDeprecatedDontUseIt(l_akt_sw_no).DefaultValue.ToString)
										End If
										toDisplay_Later = False
									End If

									If akt_col.Index > Me.FixedColumns And toDisplay_Later Then
										CType(fg.Cols(akt_col.Index)(0), HlpProgrammabschnitt).Sollwert(l_akt_sw_no - 1) = word_value
										fg.Cols(akt_col.Index)(itr_row.Index) = AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(l_akt_sw_no).Format, word_value.ToString)
									End If
								End If
							Else
								' For visible setpoints, a column is a source when the user
								' entered the value, or when it is the percent-of-At setpoint with
								' one of the two tracks on. The same And-before-Or grouping
								' applies as in the first pass.
								If CType(fg.Cols(akt_col.Index)(0), HlpProgrammabschnitt).wurdeSollwertEingegeben(l_akt_sw_no) = True Or p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At) = l_akt_sw_no And CType(fg.Cols(akt_col.Index)(0), HlpProgrammabschnitt).Steuerspur(p_recipe.KonfigDeprecatedDontUseIt.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf) - 1) Or p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At) = l_akt_sw_no And CType(fg.Cols(akt_col.Index)(0), HlpProgrammabschnitt).Steuerspur(p_recipe.KonfigDeprecatedDontUseIt.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil) - 1) Then
									toDisplay_Later = True
									word_value = CDbl(fg.Cols(akt_col.Index)(itr_row.Index))
								Else
									If akt_col.Index = Me.FixedColumns Then
										' In the first column, CO and H2 setpoints act as a source
										' even when not entered, so their value is copied into the
										' following non-source columns. Other setpoints stop the
										' carry.
										If p_recipe.KonfigDeprecatedDontUseIt(l_akt_sw_no).WerteID = AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_CO Or p_recipe.KonfigDeprecatedDontUseIt(l_akt_sw_no).WerteID = AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_H2 Then
											toDisplay_Later = True
											word_value = CDbl(fg.Cols(akt_col.Index)(itr_row.Index))
										Else
											toDisplay_Later = False
										End If
									End If

									If akt_col.Index > Me.FixedColumns And toDisplay_Later Then
										CType(fg.Cols(akt_col.Index)(0), HlpProgrammabschnitt).Sollwert(l_akt_sw_no - 1) = word_value
										fg.Cols(akt_col.Index)(itr_row.Index) = AnwKonfiguration.korrigiereDisplayFormat(p_recipe.KonfigDeprecatedDontUseIt(l_akt_sw_no).Format, word_value.ToString)
									End If
								End If
							End If
						End If
					Next
				End If
			End If
		Next

	End Sub

	''' <param name="p_recipe"></param>
	''' <param name="fg"></param>
	''' <returns>True wenn Abschnitt erfolgreich gelöscht wurde</returns>
	''' <remarks></remarks>
	Public Function deleteProgrammabschnitt(ByRef fg As ProgrammFlexGrid, ByVal c1 As Integer, ByRef p_recipe As AnwRezept) As Boolean Implements IfProgrammEingabe.deleteProgrammabschnitt

		Dim word_value As Double
		Dim l_procstepNo As Short
		Dim l_sollwertNo As Short

		' Fixed columns cannot be deleted, and the first step column can only be deleted when it
		' is the only step column. Both cases return False.
		If c1 >= Me.FixedColumns Then
			If fg.Cols.Count > (Me.FixedColumns + 1) And c1 = Me.FixedColumns Then
				Debug.WriteLine("er versucht den Init-Abschnitt zu löschen obwohls schon mehrere Abschnitte gibt")
				Return False
			Else
				' Only row 0 of each step column is examined. Where the step time may not be
				' changed and the setpoint number derived from row 0 is visible, the step time is
				' reset to 0.
				For Each itr_col As C1.Win.C1FlexGrid.Column In fg.Cols
					If itr_col.Index >= Me.FixedColumns Then
						For Each itr_row As C1.Win.C1FlexGrid.Row In fg.Rows
							If itr_row.Index = 0 Then
								If CType(fg.Cols(itr_col.Index)(0), HlpProgrammabschnitt).AbschnittszeitDarfGeaendertWerden = False Then
									If p_recipe.KonfigDeprecatedDontUseIt.istSollwertNoSollwertDerImAKEditorSichtbarSeinSoll(getSollwertNoFromRowIndex(itr_row.Index, fg)) = True Then
										CType(fg.Cols(itr_col.Index)(0), HlpProgrammabschnitt).AbschnittszeitSekunden = 0
									End If
								End If
							End If
						Next
					End If
				Next

				' When the next column is a hold step, a temperature is chosen for the hold steps
				' that follow. It comes from the previous step column, or from the initial dialog
				' value when the first step column is deleted.
				If c1 < fg.Cols.Count - 1 Then
					Debug.WriteLine("nächster Schritt = Halte-Schritt: " & CType(fg.Cols(c1 + 1)(0), HlpProgrammabschnitt).istHalteschritt)
					If CType(fg.Cols(c1 + 1)(0), HlpProgrammabschnitt).istHalteschritt = True Then
						word_value = CType(fg.Cols(c1)(0), HlpProgrammabschnitt).Sollwert(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur) - 1)
						If c1 > Me.FixedColumns Then
							word_value = CType(fg.Cols(c1 - 1)(0), HlpProgrammabschnitt).Sollwert(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur) - 1)
						Else
							l_procstepNo = CType(fg.Cols(c1)(0), HlpProgrammabschnitt).ProcstepNo
							l_sollwertNo = p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur)
							word_value = AnwKonfiguration.SollwertDialogInitwert(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur, p_recipe.KonfigDeprecatedDontUseIt(l_sollwertNo), True, p_recipe.KonfigDeprecatedDontUseIt.Proctep(l_procstepNo).SollwertFree(l_sollwertNo))
						End If
						' After the removal, the columns shift left, so index c1 now points to the
						' former next column. Every consecutive hold step from there gets the
						' chosen temperature. For example, deleting column 6 between column 5 at
						' 900 and two hold steps writes 900 into both hold steps.
						fg.Cols.Remove(c1)
						For index As Integer = c1 To fg.Cols.Count - 1
							If (CType(fg.Cols(index)(0), HlpProgrammabschnitt).istHalteschritt = True) Then

								CType(fg.Cols(index)(0), HlpProgrammabschnitt).Sollwert(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur) - 1) = word_value
								fg.Cols(index)(getRowIndexFromSollwertNo(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur), p_recipe, fg)) = word_value
							Else
								Exit For 'wenn istHalteschritt
							End If
						Next
					Else
						fg.Cols.Remove(c1)
					End If
				Else
					fg.Cols.Remove(c1)
				End If
				' Propagation runs again because removing a column can change which column
				' supplies the carried values.
				Me.korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte(fg, p_recipe)
				Return True
			End If
		Else
			Return False
		End If

	End Function

End Class
