' Handles the carburizing program editor: it derives control and end modes for the diffusion
' calculation, walks process-step dialogs, carries hold temperatures across neighbouring steps,
' colours grid cells and copies the grid into recipe segments. In the grid, each column from
' FixedColumns on is one program section. Row 0 of such a column holds its HlpProgrammabschnitt,
' and row 2 holds an HlpIntInfo with the process-step number and name. Setpoint rows start at
' c_fixed_rows_offest + 1, and control-track rows follow after a boundary row. The same boundary
' expression is repeated in the colouring, transfer and row-query methods, so all of them must
' change together.
Imports C1.Win.C1FlexGrid
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.Diffusion
Imports Se.Monitor
Imports System.Data.OleDb


Partial Public Class ImpAufkohlungProgrammEingabe
    Implements IfProgrammEingabe

    ''' <summary>
    ''' Chooses exactly one C-level control mode by precedence: a step with WerteID None is never
    ''' active; otherwise C-level beats soot limit, soot limit beats surface carbon, surface carbon
    ''' beats AutoC, and with no flag set the mode is Keine. The setpoint numbers are one-based, so
    ''' one is subtracted to index the zero-based sollwerte array.
    ''' </summary>
    Private Shared Sub setDiffKalkCPegelSteuerung(sollwerte As Double(), steuer_cpegel As Boolean, steuer_russgrenze As Boolean, steuer_autoC As Boolean, steuer_randC As Boolean, ByRef p_Schritt As SEProzess.ProzessSchritt, ByRef p_recipe As AnwRezept, steuer_aufkohlZuDiff As Boolean, steuer_haerteverlauf As Boolean, p_werteID As AnwKonfiguration.enProcessStepWerteID)
        If p_werteID = AnwKonfiguration.enProcessStepWerteID.None Then
            ' For inactive steps the hardness-profile and carburize-to-diffusion flags are passed
            ' as False whatever the caller supplied, and the target is 0.
            p_Schritt.initCPegelSteuerung(SEProzess.ProzessSchritt.C_Pegel_Steuerung.NichtAktiv, 0, False, False)
        ElseIf steuer_cpegel Then
            p_Schritt.initCPegelSteuerung(SEProzess.ProzessSchritt.C_Pegel_Steuerung.CPegel, sollwerte(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_C_Pegel) - 1), steuer_haerteverlauf, steuer_aufkohlZuDiff)
        ElseIf steuer_russgrenze Then
            p_Schritt.initCPegelSteuerung(SEProzess.ProzessSchritt.C_Pegel_Steuerung.Russgrenze, sollwerte(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Russgrenze) - 1), steuer_haerteverlauf, steuer_aufkohlZuDiff)
        ElseIf steuer_randC Then
            p_Schritt.initCPegelSteuerung(SEProzess.ProzessSchritt.C_Pegel_Steuerung.RandC, sollwerte(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Rand_C) - 1), steuer_haerteverlauf, steuer_aufkohlZuDiff)
        ElseIf steuer_autoC Then
            ' AutoC reads the same soot-limit setpoint as the Russgrenze branch, not a separate
            ' AutoC setpoint.
            p_Schritt.initCPegelSteuerung(SEProzess.ProzessSchritt.C_Pegel_Steuerung.AutoC, sollwerte(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Russgrenze) - 1), steuer_haerteverlauf, steuer_aufkohlZuDiff)
        Else
            p_Schritt.initCPegelSteuerung(SEProzess.ProzessSchritt.C_Pegel_Steuerung.Keine, 0, steuer_haerteverlauf, steuer_aufkohlZuDiff)
        End If
    End Sub

    ''' <summary>
    ''' Decides how a section ends: on reaching temperature, after a time, or on an AT target.
    ''' Through the ByRef flag it also tells the caller whether the section time stays editable,
    ''' which is True for temperature and time ends and False for AT ends.
    ''' </summary>
    Private Shared Sub setDiffKalkEndeSteuerung(abschnittszeit_min As Long, sollwert_temperatur As Integer, sollwert_prozent_At As Double, ByRef p_Schritt As SEProzess.ProzessSchritt, ByRef p_AbschnittszeitDarfGeaendertWerden As Boolean, steuerspur_abschnittszeit As Boolean, steuerspur_at_eingabe As Boolean, steuer_china As Boolean, steuer_haerteverlauf As Boolean, steuer_cpegel As Boolean, steuer_autodiff As Boolean, steuer_randc As Boolean, steuer_russgrenze As Boolean, p_procstep_id As AnwKonfiguration.enProcessStepWerteID)
        ' CShort(True) is -1 in VB, so the sum is minus the number of set flags and Abs gives that
        ' count. For example, section time and AT input both set give -2, which is more than 1 and
        ' throws, because these four flags must be mutually exclusive.
        If Math.Abs(CShort(steuerspur_abschnittszeit) + CShort(steuerspur_at_eingabe) + CShort(steuer_china) + CShort(steuer_haerteverlauf)) > 1 Then
            Throw New Exception("ImpAufkohlungProgrammEingabe.setDiffKalkEndeSteuerung -> Stp.Abschnittszeit + Stp.AT-Eingabe = true")
        End If

        ' Any step whose temperature is not held (a ramp) ends on temperature, checked before all
        ' track flags, so ramps ignore the time and AT tracks.
        If p_Schritt.Temp_Typ <> SEProzess.ProzessSchritt.Temperatursteuerung.Halten Then
            p_Schritt.initEndeSteuerung(SEProzess.ProzessSchritt.EndeSteuerung.Temperatur, CSng(sollwert_temperatur))
            p_AbschnittszeitDarfGeaendertWerden = True
        ElseIf p_procstep_id = AnwKonfiguration.enProcessStepWerteID.None Then
            p_Schritt.initEndeSteuerung(SEProzess.ProzessSchritt.EndeSteuerung.Zeit, CSng(abschnittszeit_min))
            p_AbschnittszeitDarfGeaendertWerden = True
        ElseIf steuerspur_abschnittszeit Then
            p_Schritt.initEndeSteuerung(SEProzess.ProzessSchritt.EndeSteuerung.Zeit, CSng(abschnittszeit_min))
            p_AbschnittszeitDarfGeaendertWerden = True
        ElseIf steuerspur_at_eingabe Then
            p_Schritt.initEndeSteuerung(SEProzess.ProzessSchritt.EndeSteuerung.AT, CSng(sollwert_prozent_At))
            p_AbschnittszeitDarfGeaendertWerden = False
        Else
            ' With the china flag, an AT end is taken only if AutoDiff or some C-level-type
            ' control is also active; otherwise the hardness-profile check below still gets a
            ' chance.
            If steuer_china Then
                If steuer_autodiff Then
                    p_Schritt.initEndeSteuerung(SEProzess.ProzessSchritt.EndeSteuerung.AT, CSng(sollwert_prozent_At))
                    p_AbschnittszeitDarfGeaendertWerden = False
                    Return
                End If
                If steuer_cpegel Or steuer_russgrenze Or steuer_randc Then
                    p_Schritt.initEndeSteuerung(SEProzess.ProzessSchritt.EndeSteuerung.AT, CSng(sollwert_prozent_At))
                    p_AbschnittszeitDarfGeaendertWerden = False
                    Return
                End If
            End If
            ' The hardness-profile flag likewise needs one of the four carbon controls to end on
            ' AT.
            If steuer_haerteverlauf Then
                If steuer_autodiff Or steuer_randc Or steuer_cpegel Or steuer_russgrenze Then
                    p_Schritt.initEndeSteuerung(SEProzess.ProzessSchritt.EndeSteuerung.AT, CSng(sollwert_prozent_At))
                    p_AbschnittszeitDarfGeaendertWerden = False
                    Return
                End If
            End If
            ' Reached only when a held, configured step has no usable track combination; the
            ' column index identifies the offending section.
            Throw New Exception("ImpAufkohlungProgrammEingabe.setDiffKalkEndeSteuerung -> keine Ende-Steuerung; ColumnIndex: " & p_Schritt.ColumnGridIndex)
        End If
    End Sub

    ''' <summary>
    ''' Runs the dialog chain of a process step, starting at its first element. Each dialog returns
    ''' the number of the next element: -1 cancels, 0 ends, and any other number indexes p_vfs. The
    ''' visited numbers are recorded in verlauf, which supplies the beforeNo passed to the next
    ''' dialog. The result only reflects the last iteration: True if the final returned number
    ''' differed from its beforeNo, False otherwise, and False on cancel.
    ''' </summary>
    Public Shared Function ShowVerfahrensschritt(ByRef prog_abschnitt As HlpProgrammabschnitt, ByRef p_vfs As AnwVerfahrensschritt.VVerfahrensschritt, ByRef p_recipe As AnwRezept, ecs_sprachkuerzel As String, ist_Initabschnitt As Boolean, ist_AufkohlProgramm As Boolean, before_segment_or_default_sollwerte As List(Of HlpDoubleInfo), before_segment_or_default_steuerspur As List(Of HlpIntBooleanInfo), before_segment_abschnittszeit As Long) As Boolean
        Dim element As AnwVerfahrensschritt.VElement
        Dim beforeNo As Short
        Dim geaendert As Boolean = False
        Dim naechsteNo As Short
        Dim verlauf As New HlpVerfahrensschritte()

        element = p_vfs.FirstElement
        verlauf.addVerfahrensschritt(element.No)
        beforeNo = 0
        naechsteNo = element.No

        ' A non-carburizing program whose chain starts with Ende has nothing to ask and counts as
        ' changed.
        If element.Typ = AnwVerfahrensschritt.enVElementTyp.Ende And Not ist_AufkohlProgramm Then
            Return True
        Else
            Do While element IsNot Nothing
                naechsteNo = element.ShowDialog(beforeNo, prog_abschnitt, p_recipe, ecs_sprachkuerzel, ist_AufkohlProgramm, ist_Initabschnitt, before_segment_or_default_sollwerte, before_segment_or_default_steuerspur, before_segment_abschnittszeit)
                ' Cancel returns False at once, without further dialogs.
                If naechsteNo = -1 Then Return False
                ' A returned number equal to beforeNo is not recorded again and resets geaendert,
                ' so a chain ending that way reports no change.
                If beforeNo <> naechsteNo Then
                    verlauf.addVerfahrensschritt(naechsteNo)
                    geaendert = True
                Else
                    geaendert = False
                End If
                beforeNo = verlauf.getBeforeID(naechsteNo)
                ' Number 0 terminates the loop before p_vfs is indexed with it.
                If naechsteNo = 0 Then Exit Do
                element = p_vfs(naechsteNo)
            Loop
            Return geaendert
        End If
    End Function

    ''' <summary>
    ''' Pushes the temperature tmp, entered in column spalte, onto the neighbouring carburizing,
    ''' diffusion and holding columns. It updates both the section object (zero-based setpoint
    ''' array) and the visible cell. Propagation to the left happens only if spalte itself belongs
    ''' to that group; propagation to the right always runs. Each direction stops at the first
    ''' column outside the group.
    ''' </summary>
    Private Sub passeHalteTemperaturenAn(ByRef fg As ProgrammFlexGrid, ByRef p_recipe As AnwRezept, spalte As Integer, tmp As Integer)
        Dim werteID As AnwKonfiguration.enProcessStepWerteID = p_recipe.KonfigDeprecatedDontUseIt.Proctep(DirectCast(fg.Cols(spalte)(0), HlpProgrammabschnitt).ProcstepNo).WerteID
        Dim spalteVor As Integer
        Dim vorWerteID As AnwKonfiguration.enProcessStepWerteID
        Dim zeileVor As Integer
        Dim spalteNach As Integer
        Dim nachWerteID As AnwKonfiguration.enProcessStepWerteID
        Dim zeileNach As Integer

        If werteID = AnwKonfiguration.enProcessStepWerteID.CDiff_Carburizing Or werteID = AnwKonfiguration.enProcessStepWerteID.CDiff_Diffusion Or werteID = AnwKonfiguration.enProcessStepWerteID.CDiff_Holding Then
            ' Needs at least one editable column to the left; the loop then runs down to
            ' FixedColumns, the first editable column.
            If spalte >= FixedColumns + 1 Then
                For spalteVor = spalte - 1 To FixedColumns Step -1
                    vorWerteID = p_recipe.KonfigDeprecatedDontUseIt.Proctep(DirectCast(fg.Cols(spalteVor)(0), HlpProgrammabschnitt).ProcstepNo).WerteID
                    If vorWerteID = AnwKonfiguration.enProcessStepWerteID.CDiff_Carburizing Or vorWerteID = AnwKonfiguration.enProcessStepWerteID.CDiff_Diffusion Or vorWerteID = AnwKonfiguration.enProcessStepWerteID.CDiff_Holding Then
                        ' The temperature row does not depend on the column, so recomputing it
                        ' each pass gives the same row.
                        zeileVor = getRowIndexFromSollwertNo(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur), p_recipe, fg)
                        DirectCast(fg.Cols(spalteVor)(0), HlpProgrammabschnitt).Sollwert(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur) - 1) = tmp
                        fg.Cols(spalteVor)(zeileVor) = tmp
                    Else
                        Exit For
                    End If
                Next
            End If
        End If

        ' Example: a change in column 4, with columns 5 and 6 diffusion and column 7 a ramp,
        ' updates columns 5 and 6 and stops at 7. This happens even when column 4 is a ramp.
        For spalteNach = spalte + 1 To fg.Cols.Count - 1
            nachWerteID = p_recipe.KonfigDeprecatedDontUseIt.Proctep(DirectCast(fg.Cols(spalteNach)(0), HlpProgrammabschnitt).ProcstepNo).WerteID
            If nachWerteID = AnwKonfiguration.enProcessStepWerteID.CDiff_Carburizing Or nachWerteID = AnwKonfiguration.enProcessStepWerteID.CDiff_Diffusion Or nachWerteID = AnwKonfiguration.enProcessStepWerteID.CDiff_Holding Then
                zeileNach = getRowIndexFromSollwertNo(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur), p_recipe, fg)
                DirectCast(fg.Cols(spalteNach)(0), HlpProgrammabschnitt).Sollwert(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur) - 1) = tmp
                fg.Cols(spalteNach)(zeileNach) = tmp
                Debug.WriteLine("### passeHalteTemperaturenAn -> (2) spalte: " & spalteNach & ", Abschnitt: " & CInt(fg.Cols(spalteNach)(1)))
            Else
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' The diffusion program must be recalculated before the grid is refreshed so that the grid
    ''' shows the recomputed values.
    ''' </summary>
    Public Sub aktualisiereAnzeige(ByRef fg As ProgrammFlexGrid, ByRef p_Prozess As SEProzess, ByRef p_DiffSim As SEDiffusion, ByRef p_recipe As AnwRezept) Implements IfProgrammEingabe.aktualisiereAnzeige
        aktualisiereDiffProgramm(fg, p_recipe, p_Prozess, p_DiffSim)
        fg.aktualisiereAnzeige(p_recipe)
    End Sub

    ''' <summary>
    ''' Recolours one section column. The step name in row 2 turns blue. A setpoint row turns black
    ''' when free or entered. Otherwise it turns gray when disabled setpoints stay visible or when
    ''' it is the temperature row, and in all remaining cases it takes the alternating column colour
    ''' chosen by column parity. Control-track rows show their on/off state in colour, and
    ''' carburizing tracks also get a light gray background. Errors are logged and swallowed, so
    ''' colouring never breaks the caller.
    ''' </summary>
    Public Sub aktualisiereAktiveElementeFarben(ByRef fg As ProgrammFlexGrid, c1 As Integer, ByRef p_recipe As AnwRezept) Implements IfProgrammEingabe.aktualisiereAktiveElementeFarben
        Dim procstepNo As Short
        Dim zeile As Row
        Dim sollwertNo As Short
        Dim sollwertFrei As Boolean
        Dim steuerspurNo As Short
        Dim steuerspurFrei As Boolean
        Dim zelle As CellRange

        ' Fixed columns and indexes beyond the grid are ignored.
        If c1 < FixedColumns Or c1 >= fg.Cols.Count Then
            Exit Sub
        End If

        fg.aktualisiereAbschnittsHintergrundfarbenUndBreite()
        Try
            zelle = fg.GetCellRange(2, c1)
            zelle.StyleNew.ForeColor = Color.Blue

            For Each zeile In fg.Rows
                procstepNo = CShort(DirectCast(fg.Cols(c1)(2), HlpIntInfo).Index)

                ' Setpoint rows run from c_fixed_rows_offest + 1 up to, but excluding, the
                ' boundary. For example, an offset of 3, 10 setpoints and 2 ignored give rows 4 to
                ' 11, with the boundary at 12.
                If zeile.Index >= c_fixed_rows_offest + 1 And zeile.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl() - m_anzahl_sollwerte_ignorieren Then
                    sollwertNo = getSollwertNoFromRowIndex(zeile.Index, fg)
                    sollwertFrei = p_recipe.KonfigDeprecatedDontUseIt.Proctep(procstepNo).SollwertFree(sollwertNo)
                    ' For setpoints that should be visible in the AK editor, "free" means the
                    ' value was actually entered for this section, overriding the step
                    ' configuration.
                    If p_recipe.KonfigDeprecatedDontUseIt.istSollwertNoSollwertDerImAKEditorSichtbarSeinSoll(sollwertNo) Then sollwertFrei = DirectCast(fg.Cols(c1)(0), HlpProgrammabschnitt).wurdeSollwertEingegeben(sollwertNo)
                    If sollwertFrei Then
                        zelle = fg.GetCellRange(zeile.Index, c1)
                        zelle.StyleNew.ForeColor = Color.Black
                    ElseIf m_disabled_sichtbare_Sollwerte Or p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur) = sollwertNo Then
                        zelle = fg.GetCellRange(zeile.Index, c1)
                        zelle.StyleNew.ForeColor = Color.Gray
                    ElseIf c1 Mod 2 = 0 Then
                        zelle = fg.GetCellRange(zeile.Index, c1)
                        zelle.StyleNew.ForeColor = ProgrammFlexGrid.SecondAlternatingColumnColor
                    Else
                        zelle = fg.GetCellRange(zeile.Index, c1)
                        zelle.StyleNew.ForeColor = ProgrammFlexGrid.FirstAlternatingColumnColor
                    End If
                End If

                ' Track rows are strictly above the boundary (13 onward in the example above), so
                ' the boundary row itself is coloured by neither block.
                If zeile.Index > c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl() - m_anzahl_sollwerte_ignorieren Then
                    steuerspurNo = getSteuerspurNoFromRowIndex(zeile.Index, p_recipe)
                    steuerspurFrei = p_recipe.KonfigDeprecatedDontUseIt.Proctep(procstepNo).SteuerspurFree(steuerspurNo)
                    If steuerspurFrei Then
                        ' Carburizing tracks get DarkSeaGreen only from the second editable column
                        ' on. In the first editable column they use the generic green and black
                        ' colours.
                        If p_recipe.KonfigDeprecatedDontUseIt.istSteuerspurNoAufkohlungsSteuerspur(steuerspurNo) And c1 > FixedColumns Then
                            If DirectCast(fg.Cols(c1)(zeile.Index), HlpBooleanInfo).Wert Then
                                zelle = fg.GetCellRange(zeile.Index, c1)
                                zelle.StyleNew.ForeColor = Color.DarkSeaGreen
                            ElseIf m_disabled_sichtbare_Sollwerte Then
                                zelle = fg.GetCellRange(zeile.Index, c1)
                                zelle.StyleNew.ForeColor = Color.Gray
                            Else
                                zelle = fg.GetCellRange(zeile.Index, c1)
                                zelle.StyleNew.ForeColor = Color.Gray
                            End If
                        Else
                            If DirectCast(fg.Cols(c1)(zeile.Index), HlpBooleanInfo).Wert Then
                                zelle = fg.GetCellRange(zeile.Index, c1)
                                zelle.StyleNew.ForeColor = Color.Green
                            Else
                                zelle = fg.GetCellRange(zeile.Index, c1)
                                zelle.StyleNew.ForeColor = Color.Black
                            End If
                        End If
                    Else
                        If m_disabled_sichtbare_Sollwerte Then
                            zelle = fg.GetCellRange(zeile.Index, c1)
                            zelle.StyleNew.ForeColor = Color.Gray
                        Else
                            zelle = fg.GetCellRange(zeile.Index, c1)
                            zelle.StyleNew.ForeColor = Color.Gray
                        End If
                    End If
                    ' The gray background marks carburizing tracks whether or not the track is
                    ' free.
                    If p_recipe.KonfigDeprecatedDontUseIt.istSteuerspurNoAufkohlungsSteuerspur(steuerspurNo) Then
                        zelle = fg.GetCellRange(zeile.Index, c1)
                        zelle.StyleNew.BackColor = Color.LightGray
                    End If
                End If
            Next
        Catch ex As Exception
            Se.Monitor.Write(ex)
            Debug.WriteLine(ex)
        End Try
    End Sub

    ''' <summary>
    ''' c1 is shifted by 2 from a zero-based section number to a grid column. Below the fixed
    ''' columns this yields the translated start text and beyond the last column the end text.
    ''' Otherwise it returns the original number and step name; for example, c1 = 0 reads column 2
    ''' and gives "(0) name".
    ''' </summary>
    Public Function VerfahrensschrittBezeichnung(ByRef fg As ProgrammFlexGrid, c1 As Integer, ecs_sprachkuerzel As String) As String Implements IfProgrammEingabe.VerfahrensschrittBezeichnung
        Dim sprachzugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        c1 = c1 + 2
        If c1 < FixedColumns Then
            Return sprachzugriff.translateText(1905, ecs_sprachkuerzel, "Start")
        ElseIf c1 >= fg.Cols.Count Then
            Return sprachzugriff.translateText(2903, ecs_sprachkuerzel, "Ende")
        Else
            Return "(" & (c1 - 2) & ") " & DirectCast(fg.Cols(c1)(2), HlpIntInfo).Bezeichnung
        End If
    End Function

    ''' <summary>
    ''' Columns 0 and 1 hold no sections; every section loop and index check in this class starts at
    ''' this value.
    ''' </summary>
    Public ReadOnly Property FixedColumns As Byte Implements IfProgrammEingabe.FixedColumns
        Get
            Return 2
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the recipe's program segments from scratch, one per editable column, numbered from
    ''' 0. Into each segment it copies the header and material grid setpoints first and then the
    ''' column's own setpoints and tracks, so a setpoint present in both is overwritten by the
    ''' column value. Header and material userdata are written to the recipe once per column with
    ''' the same values. On any exception the segments are cleared again and False is returned, so
    ''' no partial segment list remains.
    ''' </summary>
    Public Function uebernehmeProgrammSchritteInRezept(ByRef fg As ProgrammFlexGrid, ByRef p_recipe As AnwRezept, ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, ByRef fg_werkstoff As FGWerkstoffFlexGrid) As Boolean Implements IfProgrammEingabe.uebernehmeProgrammSchritteInRezept
        Dim erfolg As Boolean
        Dim segmentNo As Short
        Dim spalte As Column
        Dim segment As AnwRezept.ICRezept.ICSegment
        Dim kopfWerteID As AnwKonfiguration.enAufkohlenKonfigMapping
        Dim kopfSollwertNo As Short
        Dim kopfUserdataNo As UInteger
        Dim werkstoffWerteID As AnwKonfiguration.enAufkohlenKonfigMapping
        Dim werkstoffSollwertNo As Short
        Dim werkstoffUserdataNo As UInteger
        Dim zeile As Row

        Try
            segmentNo = 0
            ' Clearing first keeps repeated calls from appending duplicate segments.
            p_recipe.resetProgrammSegmente()

            For Each spalte In fg.Cols
                segment = New AnwRezept.ICRezept.ICSegment()
                If spalte.Index >= FixedColumns Then
                    segment.VerfahrensschrittNo = CShort(DirectCast(fg.Cols(spalte.Index)(2), HlpIntInfo).Index)
                    segment.Verfahrensschritt = DirectCast(fg.Cols(spalte.Index)(2), HlpIntInfo).Bezeichnung
                    segment.AbschnittszeitSekunden = DirectCast(spalte(0), HlpProgrammabschnitt).AbschnittszeitSekunden
                    segment.SegmentNo = segmentNo

                    For Each kopfWerteID In FGBerechnungsdatenFlexGrid.getAufkohlwerteListe()
                        If p_recipe.KonfigDeprecatedDontUseIt.istValueTypeIDAufkohlungsSollwert(kopfWerteID) Then
                            kopfSollwertNo = p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(kopfWerteID)
                            segment(kopfSollwertNo) = fg_kopfdaten.getValueByAufkohlenKonfigMappingAsDouble(kopfWerteID)
                        End If
                        If p_recipe.KonfigDeprecatedDontUseIt.istValueTypeIDAufkohlungsUserdate(kopfWerteID) Then
                            kopfUserdataNo = p_recipe.KonfigDeprecatedDontUseIt.UserdataNoByWerteID(kopfWerteID)
                            p_recipe.setUserdataValueByNo(kopfUserdataNo, fg_kopfdaten.getValueByAufkohlenKonfigMappingAsString(kopfWerteID))
                        End If
                    Next

                    For Each werkstoffWerteID In FGWerkstoffFlexGrid.getAufkohlwerteListe()
                        If p_recipe.KonfigDeprecatedDontUseIt.istValueTypeIDAufkohlungsSollwert(werkstoffWerteID) Then
                            werkstoffSollwertNo = p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(werkstoffWerteID)
                            segment(werkstoffSollwertNo) = fg_werkstoff.getValueByAufkohlenKonfigMappingAsDouble(werkstoffWerteID)
                        End If
                        If p_recipe.KonfigDeprecatedDontUseIt.istValueTypeIDAufkohlungsUserdate(werkstoffWerteID) Then
                            werkstoffUserdataNo = p_recipe.KonfigDeprecatedDontUseIt.UserdataNoByWerteID(werkstoffWerteID)
                            p_recipe.setUserdataValueByNo(werkstoffUserdataNo, fg_werkstoff.getValueByAufkohlenKonfigMappingAsString(werkstoffWerteID))
                        End If
                    Next

                    For Each zeile In fg.Rows
                        ' The segment is indexed by one-based setpoint number, the section's array
                        ' by zero-based index, hence the -1.
                        If zeile.Index >= c_fixed_rows_offest + 1 And zeile.Index < c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl() - m_anzahl_sollwerte_ignorieren Then segment(getSollwertNoFromRowIndex(zeile.Index, fg)) = DirectCast(spalte(0), HlpProgrammabschnitt).Sollwert(getSollwertNoFromRowIndex(zeile.Index, fg) - 1)
                        ' Same strict boundary as in the colouring method: the boundary row is
                        ' skipped, and tracks are copied with the same one-based to zero-based
                        ' shift.
                        If zeile.Index > c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl() - m_anzahl_sollwerte_ignorieren Then segment.Steuerspur(getSteuerspurNoFromRowIndex(zeile.Index, p_recipe)) = DirectCast(spalte(0), HlpProgrammabschnitt).Steuerspur(getSteuerspurNoFromRowIndex(zeile.Index, p_recipe) - 1)
                    Next

                    p_recipe.addProgrammSegment(segment)
                    ' Only editable columns advance the counter, so the first of them becomes
                    ' segment 0.
                    segmentNo = CShort(segmentNo + 1)
                End If
            Next

            erfolg = True
        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
            Se.Monitor.Write(ex)
            p_recipe.resetProgrammSegmente()
            erfolg = False
        End Try
        Return erfolg
    End Function

    ''' <summary>
    ''' Returns the boundary row between setpoints and control tracks, 12 in the example with offset
    ''' 3, 10 setpoints and 2 ignored.
    ''' </summary>
    Public Function getRowIndexBeforeSteuerspuren(ByRef p_recipe As AnwRezept) As Integer Implements IfProgrammEingabe.getRowIndexBeforeSteuerspuren
        Return c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl() - m_anzahl_sollwerte_ignorieren
    End Function

    ''' <summary>
    ''' True for rows above the boundary up to boundary plus the track count; with boundary 12 and 5
    ''' tracks, that is rows 13 to 17.
    ''' </summary>
    Public Function isSteuerspurRow(index As Integer, ByRef p_recipe As AnwRezept) As Boolean Implements IfProgrammEingabe.isSteuerspurRow
        Return index > c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl() - m_anzahl_sollwerte_ignorieren And index <= c_fixed_rows_offest + 1 + p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl() - m_anzahl_sollwerte_ignorieren + p_recipe.KonfigDeprecatedDontUseIt.getSteuerspurAnzahl()
    End Function

    Public Sub schreibeKopfdatenInUnsichtbareSollwerte(ByRef fg As ProgrammFlexGrid, ByRef p_recipe As AnwRezept, ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, ByRef fg_werkstueck As FGWerkstoffFlexGrid, fg_userdaten As FGUserdaten) Implements IfProgrammEingabe.schreibeKopfdatenInUnsichtbareSollwerte
    End Sub

End Class
