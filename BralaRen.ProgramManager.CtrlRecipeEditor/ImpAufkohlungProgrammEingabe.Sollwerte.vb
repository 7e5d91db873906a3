' Provides the setpoint, control-track and timing helpers for the carburizing program editor grid,
' where each column past the fixed columns is one program section. Row 0 of such a column holds
' its section object and row 2 holds an info object whose Index is the process step number. The
' setpoint rows start after c_fixed_rows_offest. The lookups for maximum, minimum, text and
' dimension act on whichever of those rows is under the mouse. The two ratio methods classify the
' simulated process steps into carburizing and diffusion groups by their configured step numbers.
Option Explicit On
Option Strict On
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports System.Collections.Generic
Imports BralaRen.ProgramManager.Diffusion

Partial Public Class ImpAufkohlungProgrammEingabe
	Implements IfProgrammEingabe

	''' <summary>
	''' gibt in % die Verteilung der Carburizing und Diffusionszeit an
	''' </summary>
	''' <param name="ak_prozent"></param>
	''' <param name="diff_prozent"></param>
	''' <param name="nachkommastellen"></param>
	''' <param name="p_Prozess"></param>
	''' <param name="p_recipe"></param>
	''' <remarks></remarks>
	Public Shared Sub getAufkohlzeitZuDiffusionszeitVerhaeltnis(ByRef ak_prozent As Double, _
		   ByRef diff_prozent As Double, ByVal nachkommastellen As Byte, ByVal p_Prozess As SEProzess, _
		   ByVal p_recipe As AnwRezept)

		' Both outputs are reset first, so when no step matches the caller receives 0 and 0.
		ak_prozent = 0
		diff_prozent = 0
		' Heating-carburizing minutes count toward carburizing time, and cooling-diffusion minutes
		' count toward diffusion time.
		For Each ps As SEProzess.ProzessSchritt In p_Prozess.ProzessSchritte
			If ps.Verfahrensschritt_No = p_recipe.KonfigDeprecatedDontUseIt.ProcstepNoByWerteID(AnwKonfiguration.enProcessStepWerteID.CDiff_Carburizing) _
			Or ps.Verfahrensschritt_No = p_recipe.KonfigDeprecatedDontUseIt.ProcstepNoByWerteID(AnwKonfiguration.enProcessStepWerteID.CDiff_HeatingCarburizing) Then
				ak_prozent += ps.DauerInMinuten
			End If
			If ps.Verfahrensschritt_No = p_recipe.KonfigDeprecatedDontUseIt.ProcstepNoByWerteID(AnwKonfiguration.enProcessStepWerteID.CDiff_Diffusion) _
			Or ps.Verfahrensschritt_No = p_recipe.KonfigDeprecatedDontUseIt.ProcstepNoByWerteID(AnwKonfiguration.enProcessStepWerteID.CDiff_CoolingDiffusion) Then
				diff_prozent += ps.DauerInMinuten
			End If
		Next
		' The guard avoids a division by zero when no carburizing or diffusion step exists.
		If ak_prozent + diff_prozent > 0 Then
			' With 90 carburizing and 30 diffusion minutes this gives 100 * 90 / 120 = 75. The
			' diffusion share is then 25.
			ak_prozent = Math.Round(100D * (ak_prozent / (ak_prozent + diff_prozent)), nachkommastellen)
			' The diffusion share is the remainder of 100 rather than its own quotient, so the two
			' rounded values always add up to 100.
			diff_prozent = Math.Round(100D - ak_prozent, nachkommastellen)
		End If
	End Sub

	''' <summary>
	''' gibt das Verhältnis von Aufkohlzeit zu Diffusionszeit zurück
	''' </summary>
	''' <param name="p_recipe">Rezeptbundle, welches dieses Programm enthält.</param>
	''' <param name="p_Prozess">Simulation</param>
	''' <returns></returns>
	''' <remarks>return Value = AK/(AK+Diff)</remarks>
	Public Function berechneVerhaeltnisVonAufkohlZuDiffusionsAbschnitten(ByRef p_recipe As AnwRezept, ByRef p_Prozess As SEProzess) As Double Implements IfProgrammEingabe.berechneVerhaeltnisVonAufkohlZuDiffusionsAbschnitten
		' Minutes are summed with the same step classification as
		' getAufkohlzeitZuDiffusionszeitVerhaeltnis. The result is a fraction here, not a
		' percentage.
		Dim ak_z, diff_z As Integer
		Dim ttl_schritte As Integer = 0 'Prozessschritte

		ak_z = 0
		diff_z = 0

		For Each ps As SEProzess.ProzessSchritt In p_Prozess.ProzessSchritte
			If ps.Verfahrensschritt_No = p_recipe.KonfigDeprecatedDontUseIt.ProcstepNoByWerteID(AnwKonfiguration.enProcessStepWerteID.CDiff_Carburizing) _
			Or ps.Verfahrensschritt_No = p_recipe.KonfigDeprecatedDontUseIt.ProcstepNoByWerteID(AnwKonfiguration.enProcessStepWerteID.CDiff_HeatingCarburizing) Then
				ak_z += ps.DauerInMinuten
			End If
			If ps.Verfahrensschritt_No = p_recipe.KonfigDeprecatedDontUseIt.ProcstepNoByWerteID(AnwKonfiguration.enProcessStepWerteID.CDiff_Diffusion) _
			Or ps.Verfahrensschritt_No = p_recipe.KonfigDeprecatedDontUseIt.ProcstepNoByWerteID(AnwKonfiguration.enProcessStepWerteID.CDiff_CoolingDiffusion) Then
				diff_z += ps.DauerInMinuten
			End If
			ttl_schritte += 1
		Next

		' For 90 carburizing and 30 diffusion minutes this returns 90 / 120 = 0.75. The result
		' stays between 0 and 1 whenever the total is positive.
		If (diff_z + ak_z > 0) Then
			Return (CDbl(ak_z) / (ak_z + diff_z))
		Else
			Debug.WriteLine("berechneVerhaeltnisVonAufkohlZuDiffusionsAbschnitten -> kein Diffusionsabschnitt ... Schritte: " & CStr(p_Prozess.ProzessSchritteAnzahl) & ", diff: " & CStr(diff_z) & ", ak: " & CStr(ak_z))
			' -1 is a sentinel that callers can tell apart from any real ratio, which never goes
			' below 0.
			Return -1
		End If
	End Function

	''' <summary>
	''' nimmt Aufkohlzeit zu Diffusionszeit Verhältnisoptimierung rückgängig
	''' </summary>
	''' <param name="fg_programm"></param>
	''' <param name="p_recipe"></param>
	''' <param name="abschnitt_mit_CSteuerung"></param>
	''' <param name="pivot_CSteuerung_Sollwert"></param>
	''' <param name="p_Prozess"></param>
	''' <param name="p_DiffSim"></param>
	''' <param name="cpegel_steuer_typ"></param>
	''' <remarks></remarks>
	Public Sub macheAKzuDiffVerhaeltnisOptimierungRueckgaengig(ByRef fg_programm As ProgrammFlexGrid, _
				  ByRef p_recipe As AnwRezept, _
				 ByVal abschnitt_mit_CSteuerung As Integer, _
				  ByVal pivot_CSteuerung_Sollwert As Double, _
				  ByRef p_Prozess As SEProzess, _
				 ByRef p_DiffSim As SEDiffusion, _
				 ByVal cpegel_steuer_typ As SEProzess.ProzessSchritt.C_Pegel_Steuerung) Implements IfProgrammEingabe.macheAKzuDiffVerhaeltnisOptimierungRueckgaengig
		Dim procstep_no_altes_verhaelts_opt As Short = -1
		Throw New Exception("Veraltet / depreciated")
	End Sub

	Public Function getAbschnittszeitVomVorherigenAbschnitt(ByRef fg As ProgrammFlexGrid, ByVal col_index As Integer) As Long Implements IfProgrammEingabe.getAbschnittszeitVomVorherigenAbschnitt
		' Only program columns are read; fixed columns and indexes past the last column fall
		' through to the default.
		If col_index >= Me.FixedColumns And col_index < fg.Cols.Count Then
			' A section time of zero or less counts as not set and also yields the default.
			If CType(fg.Cols(col_index).Item(0), HlpProgrammabschnitt).AbschnittszeitSekunden > 0 Then
				Return CType(fg.Cols(col_index).Item(0), HlpProgrammabschnitt).AbschnittszeitSekunden
			End If
		End If
		' The default is given in seconds, like AbschnittszeitSekunden.
		Return 12600 'Default-Wert
	End Function


	Public Function getSteuerspurVomVorherigenAbschnitt(ByRef fg As ProgrammFlexGrid, ByVal col_index As Integer, ByVal p_track_no As Integer, ByRef p_recipe As AnwRezept, ByVal procstep_no As Integer) As Boolean Implements IfProgrammEingabe.getSteuerspurVomVorherigenAbschnitt
		' The comparison is strict, so the first program column also takes the configured step
		' default rather than its own section.
		If col_index > Me.FixedColumns Then
			' The track number is one-based while the section's Steuerspur array is zero-based,
			' hence the minus one.
			Return CType(fg.Cols(col_index).Item(0), HlpProgrammabschnitt).Steuerspur(p_track_no - 1)
		Else
			' Here the track number indexes the configured process step's tracks directly, without
			' the offset.
			Return p_recipe.KonfigDeprecatedDontUseIt.Proctep(CShort(procstep_no))(CShort(p_track_no))
		End If
	End Function

	Public Function getSollwertVomVorherigenAbschnitt(ByRef fg As ProgrammFlexGrid, ByVal col_index As Integer, ByVal p_sollwert_no As Integer, ByRef p_recipe As AnwRezept) As Double Implements IfProgrammEingabe.getSollwertVomVorherigenAbschnitt
		Dim ResultVal As Double = 0
		Dim valueFound As Boolean = False
		' An out-of-range column skips the search entirely and goes straight to the init-step
		' fallback below.
		If col_index >= Me.FixedColumns And col_index < fg.Cols.Count Then
			' suche links in der Tabelle nach vorherigem Sollwert-Eintrag:
			For j As Integer = col_index To Me.FixedColumns Step -1
				' Setpoint numbers that differ from the one mapped to the undefined configuration
				' ID are read from the section object. That number itself is looked up through the
				' process step held in row 2.
				If Not p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.undefiniert) = p_sollwert_no Then
					' Only explicitly entered values count, so columns where this setpoint was
					' left empty are passed over while scanning left.
					If CType(fg.Cols(j).Item(0), HlpProgrammabschnitt).wurdeSollwertEingegeben(CShort(p_sollwert_no)) Then
						' Sollwert is zero-based, while p_sollwert_no is one-based.
						ResultVal = CType(fg.Cols(j).Item(0), HlpProgrammabschnitt).Sollwert(p_sollwert_no - 1)
						valueFound = True
						Exit For
					End If
				Else
					' Row 2's HlpIntInfo.Index is the column's process step number. If that step
					' frees this setpoint, the cell in the matching setpoint row is taken.
					If p_recipe.KonfigDeprecatedDontUseIt.Proctep(CShort(CType(fg.Cols(j).Item(2), HlpIntInfo).Index)).SollwertFree(CShort(p_sollwert_no)) Then
						ResultVal = CType(fg.Cols(j).Item(getRowIndexFromSollwertNo(CShort(p_sollwert_no), p_recipe, fg)), Double)
						valueFound = True
						Exit For
					End If
				End If
			Next
		End If

		' (3) wenn gar kein Sollwert vorher vorhanden ist, so nimm den Wert aus dem ersten Init - Prozessschritt:
		If Not valueFound Then
			' The init step's free flag for this setpoint is passed on, together with whether the
			' column is the first one or a fixed column.
			Dim init_procstepno As Integer = p_recipe.KonfigDeprecatedDontUseIt.ProcstepNoByWerteID(AnwKonfiguration.enProcessStepWerteID.CDiff_Init)
			' siehe methode SelectFirstSollwert --> dort ist die Konvention vermerkt, dass in der ersten Gitterspalte nicht ausgefüllte Sollwerte keinen Grenzwert darstellen. Daher abfrage:
			Return AnwKonfiguration.SollwertDialogInitwert(p_recipe.KonfigDeprecatedDontUseIt(p_sollwert_no).WerteID, _
			 p_recipe.KonfigDeprecatedDontUseIt(p_sollwert_no), (col_index <= Me.FixedColumns), _
			 p_recipe.KonfigDeprecatedDontUseIt.Proctep(CShort(init_procstepno)).SollwertFree(CShort(p_sollwert_no)))
		End If

		' This is reached only when a column supplied a value.
		Return ResultVal
	End Function

	Public Function getSollwertMaximum(ByRef fg As ProgrammFlexGrid, ByVal p_recipe As AnwRezept, ByRef check_if_is_sw_row As Boolean) As Double Implements IfProgrammEingabe.getSollwertMaximum
		check_if_is_sw_row = False
		For Each r As Row In CType(fg.Rows, IEnumerable)
			' A row qualifies only if it lies in the setpoint block: after the fixed rows, with
			' the ignored trailing setpoints left out.
			If (r.Index >= c_fixed_rows_offest + 1) And (r.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl - Me.m_anzahl_sollwerte_ignorieren) Then
				' Only the row under the mouse is reported, so the scan stops at the first match.
				If r.Index = fg.MouseRow Then
					check_if_is_sw_row = True
					Return p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r.Index, fg)).HighRange
				End If
			End If
		Next
		' Zero is also a plausible limit, so callers must check check_if_is_sw_row to tell whether
		' a setpoint row was actually found.
		Return 0
	End Function

	Public Function getSollwertMinimum(ByRef fg As ProgrammFlexGrid, ByVal p_recipe As AnwRezept, ByRef check_if_is_sw_row As Boolean) As Double Implements IfProgrammEingabe.getSollwertMinimum
		check_if_is_sw_row = False
		For Each r As Row In CType(fg.Rows, IEnumerable)
			If (r.Index >= c_fixed_rows_offest + 1) And (r.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl - Me.m_anzahl_sollwerte_ignorieren) Then
				If r.Index = fg.MouseRow Then
					check_if_is_sw_row = True
					Return p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r.Index, fg)).LowRange
				End If
			End If
		Next
		' As with the maximum, a return of 0 is meaningful only together with the
		' check_if_is_sw_row flag.
		Return 0
	End Function

	Public Function getSollwertText(ByRef fg As ProgrammFlexGrid, ByVal p_recipe As AnwRezept, ByVal ist_Offline_Sim As Boolean, ByVal ecs_sprachkuerzel As String) As String Implements IfProgrammEingabe.getSollwertText
		Dim mo As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
		For Each r As Row In CType(fg.Rows, IEnumerable)
			If (r.Index >= c_fixed_rows_offest + 1) And (r.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl - Me.m_anzahl_sollwerte_ignorieren) Then
				If r.Index = fg.MouseRow Then
					' The translated name is used only in offline simulation. Otherwise the
					' configured name is returned unchanged.
					If ist_Offline_Sim Then
						Return p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r.Index, fg)).getTransaltionName(mo, ecs_sprachkuerzel)
					Else
						Return p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r.Index, fg)).Name
					End If
				End If
			End If
		Next
		' Nothing signals that the mouse is not over a setpoint row.
		Return Nothing
	End Function

	''' <summary>
	''' ersetzt einen bestehenden Programmschritt und ruft anschliessend den Verfahrnesschritt-Auswahldialog auf
	''' </summary>
	''' <param name="fg"></param>
	''' <param name="index"></param>
	''' <param name="p_recipe"></param>
	''' <param name="ecs_sprachkuerzel"></param>
	''' <remarks></remarks>
	Public Sub ersetzeProgrammSchrittUndRufevorherVerfahrensschrittAuswahlboxAuf(ByRef fg As ProgrammFlexGrid, ByVal index As Integer, ByRef p_recipe As AnwRezept, ByVal ecs_sprachkuerzel As String) Implements IfProgrammEingabe.ersetzeProgrammSchrittUndRufevorherVerfahrensschrittAuswahlboxAuf
		Throw New Exception("not implemented yet")
	End Sub


	Public Function getSollwertDimension(ByRef fg As ProgrammFlexGrid, ByVal p_recipe As AnwRezept) As String Implements IfProgrammEingabe.getSollwertDimension
		For Each r As Row In CType(fg.Rows, IEnumerable)
			If (r.Index >= c_fixed_rows_offest + 1) And (r.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl - Me.m_anzahl_sollwerte_ignorieren) Then
				If r.Index = fg.MouseRow Then
					Return p_recipe.KonfigDeprecatedDontUseIt(getSollwertNoFromRowIndex(r.Index, fg)).Dimension
				End If
			End If
		Next
		' Nothing signals that the mouse is not over a setpoint row.
		Return Nothing
	End Function

	Public ReadOnly Property ProcstepNo(ByVal fg As ProgrammFlexGrid, ByVal col_index As Integer) As Integer
		Get
			' -1 marks fixed columns and out-of-range indexes, which carry no process step.
			If col_index < Me.FixedColumns Or col_index >= fg.Cols.Count Then
				Return -1
			Else
				' Row 2 of a program column stores the process step number in its HlpIntInfo.
				Return CType(fg.Cols(col_index).Item(2), HlpIntInfo).Index
			End If
		End Get
	End Property

End Class
