' Turns a C1FlexGrid into the editor for a recipe program, where each column to the right of the
' fixed columns is one program section. Most editing, translating, graphing and optimising is
' handed to an IfProgrammEingabe strategy in m_imp_programmer. neuesProgrammInitialisieren picks
' that strategy and should run before the other operations; until then the standard strategy is
' used. Insert, copy, move and delete operations change columns through the strategy, then refresh
' numbering, times, colours, widths and height. Shared helpers convert between seconds and
' "hh:mm:ss" text for the section-time row, with -1 marking invalid input.
Imports C1.Win.C1FlexGrid

Imports BralaRen.ProgramManager.Diffusion
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRecipeAndConfig

Public Class ProgrammFlexGrid
    Inherits C1.Win.C1FlexGrid.C1FlexGrid

    ''' <summary>
    ''' Row layout of every section column: row 0 holds the HlpProgrammabschnitt object, which other
    ''' methods cast back from Item(0); row 1 holds the three-digit section number; row 2 holds the
    ''' process step label; row 3 holds the formatted section time.
    ''' </summary>
    Public Enum enGridRow As Byte
        HlpProgrammAbschnitt = 0
        AbschnittsNr = 1
        VerfahrensschrittBezeichnung = 2
        Abschnittszeit = 3
    End Enum

    ''' <summary>
    ''' Declared in the same order as the three entries fillGraphenCombobox adds, so a combobox
    ''' index of 0, 1 or 2 matches these values.
    ''' </summary>
    Public Enum enGraphenDarstellung As Byte
        Sollwerte = 0
        Steuerspuren = 1
        Sollwerte_und_Steuerspuren = 2
    End Enum

    ''' <summary>
    ''' Hold a cell value from before an edit; this class only stores them and exposes them through
    ''' OldSetpValCellValue, OldTrackCellValue and OldTimeValue.
    ''' </summary>
    Private m_tmp_fg_programm_old_value As Double = 0
    Private m_tmp_fg_programm_old_time_sek_value As Long = 0
    Private m_tmp_fg_programm_old_track_value As Boolean = False

    ''' <summary>
    ''' Width applied to section columns whenever automatic column sizing is off.
    ''' </summary>
    Private Const c_spaltenbreite As Byte = 128
    ''' <summary>
    ''' When True, every refresh path calls AutoSizeCols instead of applying c_spaltenbreite.
    ''' </summary>
    Private m_use_AutoColSize As Boolean = False
    Private m_use_ManualColResize As Boolean = True
    ''' <summary>
    ''' Extra pixels passed to AutoSizeCols for non-carburizing programs; carburizing programs call
    ''' AutoSizeCols without it.
    ''' </summary>
    Private m_AutoSize_extraSpace As Byte = 25
    ''' <summary>
    ''' Starts as the standard strategy so the grid works before neuesProgrammInitialisieren picks
    ''' the real one.
    ''' </summary>
    Private m_imp_programmer As IfProgrammEingabe = New ImpStandardProgrammEingabe()
    ''' <summary>
    ''' Upper bound used by aktualisiereGridHoehe; it is set only through MaxGridHoehe, which
    ''' subtracts the margins first.
    ''' </summary>
    Private m_max_gridhoehe As Integer = 0
    ''' <summary>
    ''' Row remembered by korrigiereSelektionBeiComboboxFokus for stelleFokusWiederHer; -1 means no
    ''' row is stored.
    ''' </summary>
    Private m_row_comboboxmerker As Short = -1


    ''' <summary>
    ''' Freezes five rows so the header rows repeat in a printout; reSetFixedRowsForPrinting must be
    ''' called afterwards to return to two fixed rows.
    ''' </summary>
    Public Sub setFixedRowsForPrinting()
        Rows.Fixed = 5
        Me.Select(1, 1)
    End Sub

    Public Sub reSetFixedRowsForPrinting()
        Rows.Fixed = 2
    End Sub

    ''' <summary>
    ''' Sentinel returned by getTimeStringToSekunden for any rejected or unparsable input; callers
    ''' compare against it before using the result.
    ''' </summary>
    Public Shared ReadOnly Property UngueltigeZeiteingabe() As Long
        Get
            Return -1
        End Get
    End Property

    ''' <summary>
    ''' Shown instead of "00:00:00" when getSekundenToTimeString is asked to mark a zero time as not
    ''' editable.
    ''' </summary>
    Public Shared ReadOnly Property AbschnittszeitNichtEditierbar() As String
        Get
            Return "-"
        End Get
    End Property

    Public Shared ReadOnly Property FirstAlternatingColumnColor() As Color
        Get
            Return Color.White
        End Get
    End Property

    Public Shared ReadOnly Property SecondAlternatingColumnColor() As Color
        Get
            Return Color.LightSteelBlue
        End Get
    End Property


    ''' <summary>
    ''' Highlights the header cells of the column in ColSel and resets all other section columns to
    ''' white on black; fixed columns keep their style because they are skipped.
    ''' </summary>
    Public Sub markSelectedColumn()
        Dim o_col As C1.Win.C1FlexGrid.Column
        For Each o_col In Me.Cols
            If o_col.Index < Me.FixedColumns Then
                Continue For
            End If
            If o_col.Index = Me.ColSel Then
                CType(o_col, RowCol).StyleFixedNew.BackColor = Color.RoyalBlue
                CType(o_col, RowCol).StyleFixedNew.ForeColor = Color.White
            Else
                CType(o_col, RowCol).StyleFixedNew.BackColor = Color.White
                CType(o_col, RowCol).StyleFixedNew.ForeColor = Color.Black
            End If
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the graph-type combobox and keeps the previous selection. Every branch adds the
    ''' same three entries in the same order, so the result does not depend on program type or
    ''' setpoint count.
    ''' </summary>
    Public Sub fillGraphenCombobox(ByVal cob_graph As ComboBox, ByVal p_recipe As AnwRezept, ByVal ecs_sprachkuerzel As String)

        ' Read before Items.Clear, because clearing resets SelectedIndex to -1 and the previous
        ' choice would be lost.
        Dim index As Integer = cob_graph.SelectedIndex
        Dim sprachzugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        cob_graph.Items.Clear()
        If Me.IstAufkohlungsprogramm Then
            If p_recipe.KonfigDeprecatedDontUseIt.getSollwerteAnzahl() > AnwKonfiguration.AufkohlungsSollwerteAnzahl() Then
                cob_graph.Items.Add(New HlpIntInfo(0, sprachzugriff.translateText(2001, ecs_sprachkuerzel, "Sollwerte"), False))
                cob_graph.Items.Add(New HlpIntInfo(1, sprachzugriff.translateText(2003, ecs_sprachkuerzel, "Steuerspuren"), False))
                cob_graph.Items.Add(New HlpIntInfo(2, sprachzugriff.translateText(209, ecs_sprachkuerzel, "Sollwerte / Steuerspuren"), False))
                If index >= 0 Then
                    cob_graph.SelectedIndex = index
                End If
            Else
                cob_graph.Items.Add(New HlpIntInfo(0, sprachzugriff.translateText(2001, ecs_sprachkuerzel, "Sollwerte"), False))
                cob_graph.Items.Add(New HlpIntInfo(1, sprachzugriff.translateText(2003, ecs_sprachkuerzel, "Steuerspuren"), False))
                cob_graph.Items.Add(New HlpIntInfo(2, sprachzugriff.translateText(209, ecs_sprachkuerzel, "Sollwerte / Steuerspuren"), False))
                If index >= 0 Then
                    cob_graph.SelectedIndex = index
                End If
            End If
        Else
            cob_graph.Items.Add(New HlpIntInfo(0, sprachzugriff.translateText(2001, ecs_sprachkuerzel, "Sollwerte"), False))
            cob_graph.Items.Add(New HlpIntInfo(1, sprachzugriff.translateText(2003, ecs_sprachkuerzel, "Steuerspuren"), False))
            cob_graph.Items.Add(New HlpIntInfo(2, sprachzugriff.translateText(209, ecs_sprachkuerzel, "Sollwerte / Steuerspuren"), False))
            If index >= 0 Then
                cob_graph.SelectedIndex = index
            End If
        End If

    End Sub

    ''' <summary>
    ''' Renders the given cell range with CreateImage, copies it onto a new Bitmap of the same size
    ''' (zoomFaktor is 1.0), and disposes the intermediate image; the caller owns the returned
    ''' bitmap.
    ''' </summary>
    Public Function getImageForPrinting(ByVal rowVon As Integer, ByVal colvon As Integer, ByVal rowbis As Integer, ByVal colbis As Integer) As Bitmap

        Dim zoomFaktor As Double = 1.0
        Dim gridimage As Image = Me.CreateImage(rowVon, colvon, rowbis, colbis)
        Dim b As Bitmap = New Bitmap(CType(gridimage.Width * zoomFaktor, Integer), CType(gridimage.Height * zoomFaktor, Integer))
        Dim g As Graphics = Graphics.FromImage(b)
        g.DrawImage(gridimage, 0, 0, b.Width + 1, b.Height + 1)
        g.Dispose()
        gridimage.Dispose()
        getImageForPrinting = b

    End Function


    Public Property OldSetpValCellValue() As Double
        Get
            Return m_tmp_fg_programm_old_value
        End Get
        Set(ByVal Value As Double)
            m_tmp_fg_programm_old_value = Value
        End Set
    End Property

    Public Property OldTrackCellValue() As Boolean
        Get
            Return m_tmp_fg_programm_old_track_value
        End Get
        Set(ByVal Value As Boolean)
            m_tmp_fg_programm_old_track_value = Value
        End Set
    End Property

    Public Property OldTimeValue() As Long
        Get
            Return m_tmp_fg_programm_old_time_sek_value
        End Get
        Set(ByVal Value As Long)
            m_tmp_fg_programm_old_time_sek_value = Value
        End Set
    End Property


    ''' <summary>
    ''' Decided by the current strategy, so the answer can change after neuesProgrammInitialisieren
    ''' switches strategies.
    ''' </summary>
    Public ReadOnly Property IstAufkohlungsprogramm() As Boolean
        Get
            Return m_imp_programmer.istAufkohlungProgramm()
        End Get
    End Property

    ''' <summary>
    ''' The TryCast only gets a usable object when a strategy that reports carburizing is an
    ''' ImpAufkohlungProgrammEingabe; non-carburizing programs always get False.
    ''' </summary>
    Public Function istAKRezeptMitOptimierung(ByRef p_recipe As AnwRezept) As Boolean
        If Me.IstAufkohlungsprogramm Then
            Return TryCast(m_imp_programmer, ImpAufkohlungProgrammEingabe).istAKRezeptMitOptimierung(Me, p_recipe)
        Else
            Return False
        End If
    End Function


    Public Sub uebersetzeGrid(ByVal ecs_sprachkuerzel As String, ByVal uebersetze_sollwerte_spuren_procsteps As Boolean, ByVal uebersetze_spur_ein_aus As Boolean, ByRef p_recipe As AnwRezept)

        ' to update numbers 
        ' -> bei Drag n Drop wird Nummer nicht frisch berechnet und angezeigt !!
        aktualisiereAbschnittsNummern()
        m_imp_programmer.uebersetzeGrid(Me, ecs_sprachkuerzel, uebersetze_sollwerte_spuren_procsteps, uebersetze_spur_ein_aus, p_recipe)
        ' Carburizing programs size columns to content alone; other programs add
        ' m_AutoSize_extraSpace pixels.
        If m_use_AutoColSize Then
            If Me.IstAufkohlungsprogramm Then
                Me.AutoSizeCols()
            Else
                Me.AutoSizeCols(m_AutoSize_extraSpace)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Passes True, so a total of zero seconds appears as "-" instead of "00:00:00".
    ''' </summary>
    Public Function getProgrammGesamtZeitStr(ByRef loops As System.Collections.Generic.List(Of AnwRezept.ICRezept.ICLoop)) As String
        Return getSekundenToTimeString(getProgrammGesamtZeitSek(loops), True)
    End Function

    ''' <summary>
    ''' Adds AbschnittszeitSekunden of every section column from left to right and replays loop
    ''' ranges. The first loop in the list is active; with no loops a dummy whose No is 0 disables
    ''' loop handling. Once the section after BisSegment has been added, the counter is set to the
    ''' column of VonSegment and the For's Next then moves one column further. The repeat count is
    ''' decremented each time. When the repeats run out, loop_info.No is used as the list index of
    ''' the next loop. No becomes 0 when the list has no entry at that index.
    ''' </summary>
    Public Function getProgrammGesamtZeitSek(ByRef loops As System.Collections.Generic.List(Of AnwRezept.ICRezept.ICLoop)) As Long
        Dim loop_info As New AnwRezept.ICRezept.ICLoop(0, 0, 0, 0)
        If Not loops Is Nothing Then
            If loops.Count > 0 Then loop_info = loops(0)
        End If
        Dim gesamtzeit As Long = 0
        Dim i As Integer
        For i = Me.FixedColumns To Me.Cols.Count - 1
            If i >= Me.FixedColumns Then
                gesamtzeit = gesamtzeit + CType(Me.Cols.Item(i).Item(0), HlpProgrammabschnitt).AbschnittszeitSekunden
                If loop_info.No <> 0 And i - Me.FixedColumns + 1 > loop_info.BisSegment Then
                    If loop_info.Wiederholungen > 1 Then
                        i = FixedColumns + loop_info.VonSegment - 1
                        loop_info.Wiederholungen = loop_info.Wiederholungen - 1
                    Else
                        If loops.Count > loop_info.No Then
                            loop_info = loops(loop_info.No)
                        Else
                            loop_info.No = 0
                        End If
                    End If
                End If
            End If
        Next

        Return gesamtzeit

    End Function


    ''' <summary>
    ''' The first section column gets the translated "Startwerte" label, and each later column gets
    ''' its distance from it as three digits. With two fixed columns, column 5 shows "003". The
    ''' language comes from AnwECSRegistry, not from a parameter.
    ''' </summary>
    Private Sub aktualisiereAbschnittsNummern()

        Dim o_col As C1.Win.C1FlexGrid.Column
        For Each o_col In Me.Cols
            If o_col.Index = m_imp_programmer.FixedColumns Then
                Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
                o_col.Item(enGridRow.AbschnittsNr) = sprache.translateText(3728, AnwECSRegistry.Sprachkuerzel, "Startwerte")
            End If
            If o_col.Index > m_imp_programmer.FixedColumns Then
                o_col.Item(enGridRow.AbschnittsNr) = NummerToString(o_col.Index - m_imp_programmer.FixedColumns)
            End If
        Next

    End Sub

    ''' <summary>
    ''' The first section column always shows "00:00:00". Later columns format their stored seconds,
    ''' and carburizing programs show "-" for a zero time.
    ''' </summary>
    Public Sub aktualisiereAbschnittsZeiten()

        Dim o_col As C1.Win.C1FlexGrid.Column
        For Each o_col In Me.Cols
            If o_col.Index = m_imp_programmer.FixedColumns Then
                o_col.Item(enGridRow.Abschnittszeit) = "00:00:00"
            End If
            If o_col.Index > m_imp_programmer.FixedColumns Then
                o_col.Item(enGridRow.Abschnittszeit) = getSekundenToTimeString(CType(o_col.Item(enGridRow.HlpProgrammAbschnitt), HlpProgrammabschnitt).AbschnittszeitSekunden, Me.IstAufkohlungsprogramm)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Even column indices get LightSteelBlue and odd ones white, so neighbouring sections
    ''' alternate. The time cell of the first section column is gray. In later columns it is black
    ''' when AbschnittszeitDarfGeaendertWerden is set and red when it is not. Auto sizing, when on,
    ''' runs after the fixed widths so it has the last word.
    ''' </summary>
    Public Sub aktualisiereAbschnittsHintergrundfarbenUndBreite()
        Dim o_col As C1.Win.C1FlexGrid.Column
        For Each o_col In Me.Cols
            If o_col.Index >= m_imp_programmer.FixedColumns Then
                If Not m_use_AutoColSize Then
                    o_col.Width = c_spaltenbreite
                End If
                If o_col.Index Mod 2 = 0 Then
                    CType(o_col, RowCol).StyleNew.BackColor = SecondAlternatingColumnColor
                Else
                    CType(o_col, RowCol).StyleNew.BackColor = FirstAlternatingColumnColor
                End If
                '# set gray zeitangaben if disabled
                If o_col.Index = Me.FixedColumns Then
                    Dim range_disabled As C1.Win.C1FlexGrid.CellRange = Me.GetCellRange(enGridRow.Abschnittszeit, o_col.Index)
                    range_disabled.StyleNew.ForeColor = Color.Gray
                ElseIf CType(o_col.Item(enGridRow.HlpProgrammAbschnitt), HlpProgrammabschnitt).AbschnittszeitDarfGeaendertWerden Then
                    Dim range As C1.Win.C1FlexGrid.CellRange = Me.GetCellRange(enGridRow.Abschnittszeit, o_col.Index)
                    range.StyleNew.ForeColor = Color.Black
                Else
                    Dim range As C1.Win.C1FlexGrid.CellRange = Me.GetCellRange(enGridRow.Abschnittszeit, o_col.Index)
                    range.StyleNew.ForeColor = Color.Red
                End If
            End If
        Next

        If m_use_AutoColSize Then
            If Me.IstAufkohlungsprogramm Then
                Me.AutoSizeCols()
            Else
                Me.AutoSizeCols(m_AutoSize_extraSpace)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Zero-pads to three digits: 7 gives "007", 42 gives "042", and 123 or more is returned
    ''' unchanged.
    ''' </summary>
    Private Shared Function NummerToString(ByVal i As Integer) As String
        If i < 10 Then
            Return "00" & CStr(i)
        ElseIf i < 100 Then
            Return "0" & CStr(i)
        Else
            Return CStr(i)
        End If
    End Function

    ''' <summary>
    ''' Splits the seconds by floor division into hours, minutes and seconds, then zero-pads each
    ''' part to two digits. Hours of ten or more are written without padding. For 3725 the hours are
    ''' 1, the remaining 125 seconds give 2 minutes and 5 seconds, and the result is "01:02:05". For
    ''' 36000 the result is "10:00:00".
    ''' </summary>
    Public Shared Function getSekundenToTimeString(ByVal p_sek As Long, Optional ByVal benutze_AbschnittszeitNichtEditierbar_Str As Boolean = False) As String
        Dim hours As Long = Math.Floor(p_sek / 3600)
        Dim min As Long = Math.Floor((p_sek - hours * 3600) / 60)
        Dim sek As Long = CType(Math.Floor(p_sek - hours * 3600 - min * 60), Long)
        If hours < 10 Then
            If min < 10 Then
                If sek < 10 Then
                    ' Only an exact zero reaches this check, and the flag then chooses between "-"
                    ' and "00:00:00".
                    If (hours = 0 And sek = 0 And min = 0) Then
                        If benutze_AbschnittszeitNichtEditierbar_Str Then
                            Return AbschnittszeitNichtEditierbar
                        Else
                            Return "00:00:00"
                        End If
                    End If
                    Return "0" & hours & ":0" & min & ":0" & sek
                Else
                    Return "0" & hours & ":0" & min & ":" & sek
                End If
            Else
                If sek < 10 Then
                    Return "0" & hours & ":" & min & ":0" & sek
                Else
                    Return "0" & hours & ":" & min & ":" & sek
                End If
            End If
        Else
            If min < 10 Then
                If sek < 10 Then
                    Return hours & ":0" & min & ":0" & sek
                Else
                    Return hours & ":0" & min & ":" & sek
                End If
            Else
                If sek < 10 Then
                    Return hours & ":" & min & ":0" & sek
                Else
                    Return hours & ":" & min & ":" & sek
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Accepts four forms: plain seconds, a bare digit string in hmmss style, "m:ss", and
    ''' "h:mm:ss". Any conversion error lands in the Catch and yields UngueltigeZeiteingabe.
    ''' </summary>
    Public Shared Function getTimeStringToSekunden(ByVal zeitstr As String) As Long

        Try
            zeitstr = zeitstr.Trim()
            Dim index1st As Integer = zeitstr.IndexOf(":")
            Dim index2nd As Integer = zeitstr.IndexOf(":", index1st + 1)

            If index1st < 0 Then
                ' A bare number above 59 is read as digits with the last two as seconds. "130"
                ' becomes "1:30", which is 90 seconds. "10203" becomes "102:03" and then
                ' "1:02:03", which is 3723 seconds. "175" is rejected because 75 seconds is more
                ' than 59.
                If CInt(zeitstr) > 59 Then
                    System.Diagnostics.Debug.WriteLine("Sekunden: " & CStr(CInt(zeitstr) - Math.Floor(CInt(zeitstr) / 100) * 100))

                    If CInt(zeitstr) - Math.Floor(CInt(zeitstr) / 100) * 100 > 59 Then
                        Return UngueltigeZeiteingabe
                    End If
                    ' Sets the upper limit for the bare-digit form; the largest accepted value
                    ' becomes "999:59:59".
                    If CInt(zeitstr) > 9995959 Then
                        Return UngueltigeZeiteingabe
                    End If
                    Dim x As String = ""
                    x = zeitstr.Insert(zeitstr.Length - 2, ":")
                    ' Above 5959 there is an hour part, so a second colon is inserted five
                    ' characters from the end. The recursive call then parses the colon form.
                    If CInt(zeitstr) > 5959 Then
                        x = x.Insert(x.Length - 5, ":")
                    End If
                    Return getTimeStringToSekunden(x)
                End If
                ' A bare number from 0 to 59 is returned as seconds as it stands, including 0.
                If CInt(zeitstr) < 0 Then
                    Return UngueltigeZeiteingabe
                End If
                Return CInt(zeitstr)
            End If

            If index2nd < 0 Then
                Dim sek As String = zeitstr.Substring(index1st + 1)
                Dim min As String = zeitstr.Substring(0, index1st)
                ' VB's And binds tighter than Or, so the input is rejected when seconds exceed 59,
                ' minutes exceed 99, or both are zero. "0:00" is invalid, and "99:59" gives 5999.
                If CInt(sek) > 59 Or CInt(min) > 99 Or CInt(min) = 0 And CInt(sek) = 0 Then
                    Return UngueltigeZeiteingabe
                Else
                    Return CInt(min) * 60 + CInt(sek)
                End If

            End If
            Dim sek2 As String = zeitstr.Substring(index2nd + 1)
            Dim min2 As String = zeitstr.Substring(index1st + 1, index2nd - index1st - 1)
            Dim hour As String = zeitstr.Substring(0, index1st)
            ' Same rule with an hour part: minutes up to 99, seconds up to 59, and "0:00:00" is
            ' rejected. Hours have no upper limit apart from CInt's range.
            If CInt(sek2) > 59 Or CInt(min2) > 99 Or CInt(min2) = 0 And CInt(sek2) = 0 And CInt(hour) = 0 Then
                Return UngueltigeZeiteingabe
            Else
                Return CInt(hour) * 3600 + CInt(min2) * 60 + CInt(sek2)
            End If

        Catch ex As Exception
            Return UngueltigeZeiteingabe
        End Try
    End Function


    Public Function getAktuelleAbschnittsbezeichnung(ByVal diff_index As Integer, ByVal ecs_sprachkuerzel As String) As String
        Return m_imp_programmer.VerfahrensschrittBezeichnung(Me, diff_index, ecs_sprachkuerzel)
    End Function
    ''' <summary>
    ''' Resets the grid for a new program. It picks the strategy, strips all section columns, lets
    ''' the strategy rebuild rows and columns, then sizes rows, height and columns. The ByRef button
    ''' flag is False for carburizing programs and True otherwise.
    ''' </summary>
    Public Sub neuesProgrammInitialisieren(ByVal ist_aufkohlungsprg As Boolean, _
                                    ByRef p_recipe As AnwRezept, _
                                    ByVal kopfdaten_sollwerte_sichtbar As Boolean, _
                                    ByVal disabled_sollwerte_sichtbar As Boolean, _
                                    ByVal initTestGeraeteKonfig As Boolean, _
                                    ByVal cob_graph As ComboBox, _
                                    ByVal ecs_sprachkuerzel As String, _
                                    ByVal uebersetze_sollwerte_spuren_procsteps As Boolean, _
                                    ByVal uebersetze_spur_ein_aus As Boolean, ByRef bt_segment_kopieren_visible As Boolean)
        m_imp_programmer = Nothing
        If ist_aufkohlungsprg Then
            m_imp_programmer = New ImpAufkohlungProgrammEingabe()
            bt_segment_kopieren_visible = False
        Else
            ' Non-carburizing programs use the TMS strategy when the configuration lists any TMS
            ' process steps, otherwise the standard strategy.
            If p_recipe.KonfigDeprecatedDontUseIt.TMSVerfahrensschritte.Count > 0 Then
                m_imp_programmer = New ImpStandardProgrammEingabeTMS()
            Else
                m_imp_programmer = New ImpStandardProgrammEingabe()
            End If
            bt_segment_kopieren_visible = True
        End If
        ' Uses the new strategy's FixedColumns, so columns beyond that count are removed even if
        ' the previous strategy had a different number of fixed columns.
        While Me.Cols.Count > m_imp_programmer.FixedColumns
            Me.Cols.Remove(Me.Cols.Count - 1)
        End While
        ' Clears cell contents of column 0 from row 6 to the last row; rows above 6 in that column
        ' are kept.
        Me.Clear(ClearFlags.Content, 6, 0, Me.Rows.Count - 1, 0)
        m_imp_programmer.neuesProgrammInitialisieren(Me, p_recipe, kopfdaten_sollwerte_sichtbar, disabled_sollwerte_sichtbar, ecs_sprachkuerzel, uebersetze_sollwerte_spuren_procsteps, uebersetze_spur_ein_aus, p_recipe.KonfigDeprecatedDontUseIt.getUserdatenAnzahFuersAufkohlen(ist_aufkohlungsprg))
        ' Runs after the strategy has built the rows, because the height is computed from
        ' Rows.Count.
        aktualisiereGridHoehe()
        fillGraphenCombobox(cob_graph, p_recipe, ecs_sprachkuerzel)
        Dim row As C1.Win.C1FlexGrid.Row
        For Each row In Me.Rows
            row.Height = 22
        Next
        If m_use_AutoColSize Then
            If IstAufkohlungsprogramm Then
                Me.AutoSizeCols()
            Else
                Me.AutoSizeCols(m_AutoSize_extraSpace)
            End If
        End If
        If m_use_ManualColResize Then
            Me.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Columns
        End If

    End Sub


    ''' <summary>
    ''' Inserts a new section at the selected column, so the selected section and everything to its
    ''' right shift one place right. The steps are: insert through the strategy, copy header data
    ''' into the hidden setpoints, size the column, select it, refresh and translate.
    ''' </summary>
    Public Sub fuegeProgrammSchrittLinksEin(ByRef p_recipe As AnwRezept, _
                                            ByRef p_Prozess As SEProzess, _
                                            ByRef p_DiffSim As SEDiffusion, _
                                            ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, _
                                            ByRef fg_werkstueck As FGWerkstoffFlexGrid, _
                                            ByVal ecs_sprachkuerzel As String, _
                                            ByVal uebersetze_sollwerte_spuren_procsteps As Boolean, _
                                            ByVal uebersetze_spur_ein_aus As Boolean, fg_userdaten As FGUserdaten, p_ist_Offline_Diff As Boolean)
        Dim index As Integer

        ' With the selection on a fixed column, the last column is used as the insertion point.
        If Me.ColSel < m_imp_programmer.FixedColumns Then
            Me.ColSel = Me.Cols.Count - 1
        End If

        index = Me.ColSel

        ' Still below the fixed columns only when no section exists yet. With two fixed columns
        ' and two columns in total, ColSel becomes 1 and the insert goes to column 2 as the first
        ' section.
        If index < m_imp_programmer.FixedColumns Then index = m_imp_programmer.FixedColumns
        m_imp_programmer.fuegeProgrammSchrittLinksEin(Me, index, p_recipe, ecs_sprachkuerzel, p_ist_Offline_Diff)
        m_imp_programmer.schreibeKopfdatenInUnsichtbareSollwerte(Me, p_recipe, fg_kopfdaten, fg_werkstueck, fg_userdaten)

        If m_use_AutoColSize Then
            If IstAufkohlungsprogramm Then
                Me.AutoSizeCols()
            Else
                Me.AutoSizeCols(m_AutoSize_extraSpace)
            End If
        Else
            ' Without auto sizing, only the inserted column gets the fixed width; existing columns
            ' keep theirs.
            If index >= m_imp_programmer.FixedColumns And index < Me.Cols.Count Then
                Me.Cols(index).Width = c_spaltenbreite
            End If
        End If

        ' Selects row 1 (the section number) of the inserted column.
        If index > 0 And index < Me.Cols.Count Then
            Me.Select(1, index)
        End If
        m_imp_programmer.aktualisiereAnzeige(Me, p_Prozess, p_DiffSim, p_recipe)
        m_imp_programmer.uebersetzeGrid(Me, ecs_sprachkuerzel, uebersetze_sollwerte_spuren_procsteps, uebersetze_spur_ein_aus, p_recipe)

    End Sub

    ''' <summary>
    ''' Duplicates the selected section into a new column directly to its right; carburizing
    ''' programs and fixed columns are ignored. The HlpProgrammabschnitt is cloned, the copy is
    ''' added with the source's process step, and the visible rows are copied over.
    ''' </summary>
    Public Sub kopiereProgrammSchritt(ByRef p_recipe As AnwRezept, ByVal ecs_sprachkuerzel As String, ByRef p_Prozess As SEProzess, ByRef p_DiffSim As SEDiffusion, ByVal uebersetze_sollwerte_spuren_procsteps As Boolean, ByVal uebersetze_spur_ein_aus As Boolean)
        If Not IstAufkohlungsprogramm And Me.ColSel >= Me.FixedColumns Then
            Dim index As Integer = Me.ColSel
            Dim row As Integer = Me.RowSel

            Dim prog_absch_tmp As New HlpProgrammabschnitt(CType(Me.Cols.Item(index).Item(enGridRow.HlpProgrammAbschnitt), HlpProgrammabschnitt))

            ' Copying the first (start values) section gives the copy 3600 seconds and an editable
            ' time, because the start column's own time is shown as "00:00:00".
            If index = Me.FixedColumns Then
                prog_absch_tmp.AbschnittszeitSekunden = 3600
                prog_absch_tmp.AbschnittszeitDarfGeaendertWerden = True
            End If
            Me.m_imp_programmer.addProgrammabschnittImGrid(Me, index + 1, prog_absch_tmp, p_recipe, p_recipe.KonfigDeprecatedDontUseIt.Proctep(CType(Me.Cols.Item(index).Item(enGridRow.HlpProgrammAbschnitt), HlpProgrammabschnitt).ProcstepNo), False, False, True)

            ' copy style alle row inhalte
            Dim r As Integer
            ' Starts at row 2, so the clone in row 0 and the section number in row 1 are not
            ' overwritten.
            For r = 2 To Me.Rows.Count - 1
                Me.Cols.Item(index + 1).Item(r) = Me.Cols.Item(index).Item(r)
            Next

            ' Returns the selection to the source cell, not the new copy.
            Me.Select(row, index)
            ' ProgrammEingabeUpadte
            Me.m_imp_programmer.aktualisiereAnzeige(Me, p_Prozess, p_DiffSim, p_recipe)
            Me.m_imp_programmer.aktualisiereAktiveElementeFarben(Me, index + 1, p_recipe)
            Me.m_imp_programmer.uebersetzeGrid(Me, ecs_sprachkuerzel, uebersetze_sollwerte_spuren_procsteps, uebersetze_spur_ein_aus, p_recipe)
        End If
    End Sub


    ''' <summary>
    ''' Inserts a new section to the right of the selection at ColSel + 1. With ColSel 3 the new
    ''' section goes to column 4. With the selection on a fixed column, ColSel becomes the last
    ''' column and the new section is appended at the end.
    ''' </summary>
    Public Sub fuegeProgrammSchrittRechtsEin(ByRef p_recipe As AnwRezept, _
                                            ByRef p_Prozess As SEProzess, _
                                            ByRef p_DiffSim As SEDiffusion, _
                                            ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, _
                                            ByRef fg_werkstueck As FGWerkstoffFlexGrid, _
                                            ByVal ecs_sprachkuerzel As String, _
                                            ByVal uebersetze_sollwerte_spuren_procsteps As Boolean, _
                                            ByVal uebersetze_spur_ein_aus As Boolean, fg_userdaten As FGUserdaten, p_ist_Offline_Diff As Boolean)
        Dim index As Integer

        Debug.WriteLine("fuegeProgrammSchrittRechtsEin -> Me.Selection.c1: " & Me.Selection.c1 & ", Me.ColSel: " & Me.ColSel)
        If Me.ColSel < m_imp_programmer.FixedColumns Then
            Me.ColSel = Me.Cols.Count - 1
        End If

        index = Me.ColSel + 1

        If index < m_imp_programmer.FixedColumns Then index = m_imp_programmer.FixedColumns

        Debug.WriteLine("fuegeProgrammSchrittRechtsEin -> Me.Selection.c1: " & Me.Selection.c1 & ", Me.ColSel: " & Me.ColSel & ", index: " & index)

        m_imp_programmer.fuegeProgrammSchrittRechtsEin(Me, index, p_recipe, ecs_sprachkuerzel, p_ist_Offline_Diff)
        m_imp_programmer.schreibeKopfdatenInUnsichtbareSollwerte(Me, p_recipe, fg_kopfdaten, fg_werkstueck, fg_userdaten)

        If m_use_AutoColSize Then
            If IstAufkohlungsprogramm Then
                Me.AutoSizeCols()
            Else
                Me.AutoSizeCols(m_AutoSize_extraSpace)
            End If
        Else
            ' At call time index may equal the old Cols.Count; after the strategy has added the
            ' column it falls inside the range and gets the fixed width.
            If index >= 1 And index < Me.Cols.Count Then
                Me.Cols(index).Width = c_spaltenbreite
            End If
        End If

        If index > 0 And index < Me.Cols.Count Then
            Me.Select(1, index)
        End If
        m_imp_programmer.aktualisiereAnzeige(Me, p_Prozess, p_DiffSim, p_recipe)
        m_imp_programmer.uebersetzeGrid(Me, ecs_sprachkuerzel, uebersetze_sollwerte_spuren_procsteps, uebersetze_spur_ein_aus, p_recipe)

    End Sub

    ''' <summary>
    ''' Returns the strategy's result, but the display refresh runs whether or not anything was
    ''' deleted.
    ''' </summary>
    Public Function deleteProgrammabschnitt(ByVal col As Integer, ByRef p_Prozess As SEProzess, ByRef p_DiffSim As SEDiffusion, ByRef p_recipe As AnwRezept) As Boolean
        Dim loesche_done As Boolean = m_imp_programmer.deleteProgrammabschnitt(Me, col, p_recipe)
        m_imp_programmer.aktualisiereAnzeige(Me, p_Prozess, p_DiffSim, p_recipe)
        Return loesche_done
    End Function

    Public Sub BeforeTryToEditSollwert(ByRef p_recipe As AnwRezept)
        ' Selections inside the fixed columns are not passed to the strategy.
        If Me.Selection.c1 <= m_imp_programmer.FixedColumns - 1 Then
            Exit Sub
        End If
        m_imp_programmer.BeforeTryToEditSollwert(Me, p_recipe, Me.Selection.c1, Me.Selection.r1)
    End Sub

    ''' <summary>
    ''' Finishes an edit of cell (spalte, reihe). If the column was not editable at this point, it
    ''' is made editable again and the edit is not processed further. Otherwise the strategy applies
    ''' the value and the active-element colours are refreshed.
    ''' </summary>
    Public Sub AfterTryToEditSollwert(ByVal spalte As Integer, ByVal reihe As Integer, ByRef p_Prozess As SEProzess, ByRef p_DiffSim As SEDiffusion, ByRef p_recipe As AnwRezept, ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, ByRef fg_werkstoff As FGWerkstoffFlexGrid, ByRef p_werkstoff As SEWerkstoff, ByRef p_werkstueck As SEWerkstueck)
        Try
            If Not (Me.Cols(spalte).AllowEditing) Then
                Me.Cols(spalte).AllowEditing = True
                Exit Sub
            Else
                Me.Cols(spalte).AllowEditing = True
            End If
        Catch ex As Exception
            ' A bad column index or another grid error is only logged; processing then continues
            ' with the strategy call.
            Se.Monitor.Write(ex)
            System.Diagnostics.Debug.WriteLine(ex.ToString)

        End Try

        m_imp_programmer.AfterTryToEditSollwert(Me, spalte, reihe, p_Prozess, p_DiffSim, p_recipe, fg_kopfdaten, fg_werkstoff, p_werkstoff, p_werkstueck)
        m_imp_programmer.aktualisiereAktiveElementeFarben(Me, Me.Selection.c1, p_recipe)
        ' Row 2 holds the process step label, the only row whose change triggers auto sizing here.
        If reihe = 2 Then
            If m_use_AutoColSize Then
                If IstAufkohlungsprogramm Then
                    Me.AutoSizeCols()
                Else
                    Me.AutoSizeCols(m_AutoSize_extraSpace)
                End If
            End If
        End If

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Stores the value minus a 15 pixel margin, and minus another 18 pixels when a horizontal
    ''' scroll bar is visible at the time it is set. Setting 500 stores 485, or 467 with the scroll
    ''' bar.
    ''' </summary>
    Public Property MaxGridHoehe() As Integer
        Get
            Return m_max_gridhoehe
        End Get
        Set(ByVal Value As Integer)
            If Me.ScrollBarsVisible = ScrollBars.Horizontal Or Me.ScrollBarsVisible = ScrollBars.Both Then
                m_max_gridhoehe = Value - 15 - 18
                Return
            End If
            m_max_gridhoehe = Value - 15
        End Set
    End Property

    ''' <summary>
    ''' Non-carburizing grids grow with the row count: the height is 22.0272... times Rows.Count
    ''' minus about 18.02. Twenty rows give about 422.5, which is then capped at m_max_gridhoehe.
    ''' Eighteen is added back when a horizontal scroll bar shows. Carburizing grids always take the
    ''' maximum height.
    ''' </summary>
    Public Sub aktualisiereGridHoehe()
        If Not Me.IstAufkohlungsprogramm Then
            Dim zeilenHoehe As Double = 22.027272727272727
            Dim minDesiredGrdHeight As Double = zeilenHoehe * 19 - 400.5
            Dim gridHoehe As Double = zeilenHoehe * Me.Rows.Count - minDesiredGrdHeight

            If gridHoehe > m_max_gridhoehe Then
                gridHoehe = m_max_gridhoehe
            End If

            If Me.ScrollBarsVisible = ScrollBars.Horizontal Or Me.ScrollBarsVisible = ScrollBars.Both Then
                Me.Height = gridHoehe + 18
            Else
                Me.Height = gridHoehe
            End If
        Else
            Me.Height = m_max_gridhoehe
        End If
    End Sub

    ''' <summary>
    ''' Runs the base passes first (numbers, times, height, background colours and widths), then the
    ''' strategy's colour pass for each section column. Anything the strategy sets on the cells is
    ''' applied after the base column colours.
    ''' </summary>
    Public Sub aktualisiereAnzeige(ByRef p_recipe As AnwRezept)
        ' alle abschnitts nummern: 
        aktualisiereAbschnittsNummern()
        aktualisiereAbschnittsZeiten()
        aktualisiereGridHoehe()
        aktualisiereAbschnittsHintergrundfarbenUndBreite()

        Dim index As Integer
        For index = Me.FixedColumns To Me.Cols.Count - 1
            m_imp_programmer.aktualisiereAktiveElementeFarben(Me, index, p_recipe)
        Next

    End Sub

    ''' <summary>
    ''' Returns 0 while no strategy is set, so loops starting at FixedColumns still have a defined
    ''' start; otherwise it gives the same value as m_imp_programmer.FixedColumns.
    ''' </summary>
    Public ReadOnly Property FixedColumns() As Byte
        Get
            If m_imp_programmer Is Nothing Then
                Return 0
            Else
                Return m_imp_programmer.FixedColumns
            End If

        End Get
    End Property

    ''' <summary>
    ''' Number of section columns, with 0 when the grid has fewer columns than the fixed count.
    ''' </summary>
    Public Function getAbschnitteAnzahl() As UInteger

        If Me.Cols.Count >= m_imp_programmer.FixedColumns Then
            Return Me.Cols.Count - m_imp_programmer.FixedColumns
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' For carburizing programs the header data is first written into the hidden setpoints, so it
    ''' is part of what the strategy copies into the recipe; the strategy's success flag is
    ''' returned.
    ''' </summary>
    Public Function uebernehmeProgrammSchritteInRezept(ByRef p_recipe As AnwRezept, ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, ByRef fg_werkstoff As FGWerkstoffFlexGrid, fg_userdaten As FGUserdaten) As Boolean
        If IstAufkohlungsprogramm Then
            aktualisiereKopfdatenSollwerte(p_recipe, fg_kopfdaten, fg_werkstoff, fg_userdaten)
        End If
        Return m_imp_programmer.uebernehmeProgrammSchritteInRezept(Me, p_recipe, fg_kopfdaten, fg_werkstoff)
    End Function

    ''' <summary>
    ''' When the selection is on a control track row or the process step label row, that row is
    ''' stored and the selection moves to the row just above the control tracks.
    ''' stelleFokusWiederHer later puts it back.
    ''' </summary>
    Public Sub korrigiereSelektionBeiComboboxFokus(ByRef p_recipe As AnwRezept)
        If p_recipe Is Nothing Then
            Exit Sub
        End If

        If p_recipe.KonfigDeprecatedDontUseIt Is Nothing Then
            Exit Sub
        End If

        If m_imp_programmer.isSteuerspurRow(Me.Selection.r1, p_recipe) Or Me.Selection.r1 = enGridRow.VerfahrensschrittBezeichnung Then
            Me.m_row_comboboxmerker = Me.Selection.r1
            Me.Select(m_imp_programmer.getRowIndexBeforeSteuerspuren(p_recipe), Me.Selection.c1)
        Else
            m_row_comboboxmerker = -1
        End If

    End Sub

    ''' <summary>
    ''' Restores the stored row only if it still exists and the current column is a section column.
    ''' The stored row is cleared in every case, so a restore happens at most once.
    ''' </summary>
    Public Sub stelleFokusWiederHer()
        If m_row_comboboxmerker = -1 Then
            Exit Sub
        End If
        If m_row_comboboxmerker >= 0 And m_row_comboboxmerker < Me.Rows.Count And Me.Selection.c1 >= Me.FixedColumns And Me.Selection.c1 < Me.Cols.Count Then
            Me.Select(m_row_comboboxmerker, Me.Selection.c1)
        End If
        m_row_comboboxmerker = -1
    End Sub

    Public Sub aktualisiereKopfdatenSollwerte(ByRef p_recipe As AnwRezept, ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, ByRef fg_werkstueck As FGWerkstoffFlexGrid, fg_userdaten As FGUserdaten)
        m_imp_programmer.schreibeKopfdatenInUnsichtbareSollwerte(Me, p_recipe, fg_kopfdaten, fg_werkstueck, fg_userdaten)
    End Sub

    ''' <summary>
    ''' index counts sections from 0 and is turned into a grid column by adding FixedColumns.
    ''' Selection, display refresh and translation run only when that column is the last column in
    ''' the grid, so loading sections in ascending order refreshes once at the end.
    ''' </summary>
    Public Sub addProgrammabschnittBeimLaden(ByVal prog_abschnitt As HlpProgrammabschnitt, ByRef p_recipe As AnwRezept, ByRef p_procstep As AnwKonfiguration.ICProcStep, ByRef p_Prozess As SEProzess, ByRef p_DiffSim As SEDiffusion, ByVal ecs_sprachkuerzel As String, ByVal uebersetze_sollwerte_spuren_procsteps As Boolean, ByVal uebersetze_spur_ein_aus As Boolean, index As Integer)

        m_imp_programmer.addProgrammabschnittBeimLaden(Me, prog_abschnitt, p_recipe, p_procstep, ecs_sprachkuerzel, uebersetze_sollwerte_spuren_procsteps, uebersetze_spur_ein_aus, index + FixedColumns)
        If index + FixedColumns + 1 = Me.Cols.Count Then
            Me.Select(1, index + FixedColumns)
            m_imp_programmer.aktualisiereAnzeige(Me, p_Prozess, p_DiffSim, p_recipe)
            m_imp_programmer.uebersetzeGrid(Me, ecs_sprachkuerzel, uebersetze_sollwerte_spuren_procsteps, uebersetze_spur_ein_aus, p_recipe)
        End If
    End Sub

    ''' <summary>
    ''' Any error while building the setpoint graph is logged and swallowed, so the editor stays
    ''' usable.
    ''' </summary>
    Public Sub initSollwertGraph(ByRef ch_graph As Steema.TeeChart.Chart, ByRef p_recipe As AnwRezept, ByRef cob_sollwerte As DevComponents.DotNetBar.Controls.ComboBoxEx, ByVal ecs_sprachkuerzel As String)
        Try
            m_imp_programmer.initSollwertGraph(Me, ch_graph, p_recipe, cob_sollwerte, ecs_sprachkuerzel)
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Creates a new SEDiffusion for each call. Only carburizing programs fill it from material,
    ''' workpiece, process and header grids before the strategy draws the graph; errors are logged
    ''' and swallowed.
    ''' </summary>
    Public Sub aktualisiereSollwertGraph(ByRef ch_graph As Steema.TeeChart.Chart, ByRef p_recipe As AnwRezept, ByVal ref_sollwert_no As Short, ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, ByRef fg_werkstoff As FGWerkstoffFlexGrid, ByRef p_Werkstoff As SEWerkstoff, ByRef p_Werkstueck As SEWerkstueck, ByRef p_Prozess As SEProzess, ByVal cb_legierungsfaktor_Checked As Boolean, ByVal cb_carbidgrenze_Checked As Boolean, ByVal ecs_sprachkuerzel As String, ByRef loops As System.Collections.Generic.List(Of AnwRezept.ICRezept.ICLoop))

        Try
            Dim p_Diffusion As New SEDiffusion(True)
            Dim temp_use_theo_tief_for_effktiv As Boolean = False
            Dim temp_in_proz As Boolean = False
            If IstAufkohlungsprogramm Then
                HlpRezeptEditor.initDiffusionsBerechnung(temp_use_theo_tief_for_effktiv, p_Werkstoff, p_Werkstueck, p_Prozess, p_Diffusion, temp_in_proz, fg_werkstoff, fg_kopfdaten, p_recipe, False, cb_legierungsfaktor_Checked, cb_carbidgrenze_Checked)
            End If

            m_imp_programmer.aktualisiereSollwertGraph(Me, ch_graph, p_recipe, ref_sollwert_no, p_Diffusion, p_Werkstueck, p_Prozess, p_Werkstoff, ecs_sprachkuerzel, loops, fg_werkstoff, cb_legierungsfaktor_Checked, cb_carbidgrenze_Checked)
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Unlike the other graph methods, exceptions from the strategy are not caught here.
    ''' </summary>
    Public Sub initSteuerspurGraph(ByRef ch_graph As Steema.TeeChart.Chart, ByRef p_recipe As AnwRezept, ByRef cob_steuerspuren As DevComponents.DotNetBar.Controls.ComboBoxEx, ByVal ecs_sprachkuerzel As String)
        m_imp_programmer.initSteuerspurGraph(Me, ch_graph, p_recipe, cob_steuerspuren, ecs_sprachkuerzel)
    End Sub

    ''' <summary>
    ''' Same preparation as aktualisiereSollwertGraph: a new diffusion object, initialised only for
    ''' carburizing programs, with errors logged and swallowed.
    ''' </summary>
    Public Sub aktualisiereSteuerspurGraph(ByRef ch_graph As Steema.TeeChart.Chart, ByRef p_recipe As AnwRezept, ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, ByRef fg_werkstoff As FGWerkstoffFlexGrid, ByRef p_Werkstoff As SEWerkstoff, ByRef p_Werkstueck As SEWerkstueck, ByRef p_Prozess As SEProzess, ByVal ref_sollwert_no As Short, ByVal cb_legierungsfaktor_Checked As Boolean, ByVal cb_carbidgrenze_Checked As Boolean, ByVal ecs_sprachkuerzel As String, ByRef loops As System.Collections.Generic.List(Of AnwRezept.ICRezept.ICLoop))

        Try
            Dim p_Diffusion As New SEDiffusion(True)
            Dim temp_use_theo_tief_for_effktiv As Boolean = False
            Dim temp_in_proz As Boolean = False
            If IstAufkohlungsprogramm Then
                HlpRezeptEditor.initDiffusionsBerechnung(temp_use_theo_tief_for_effktiv, p_Werkstoff, p_Werkstueck, p_Prozess, p_Diffusion, temp_in_proz, fg_werkstoff, fg_kopfdaten, p_recipe, False, cb_legierungsfaktor_Checked, cb_carbidgrenze_Checked)
            End If

            m_imp_programmer.aktualisiereSteuerspurGraph(Me, ch_graph, p_recipe, p_Diffusion, p_Werkstueck, p_Prozess, ref_sollwert_no, p_Werkstoff, ecs_sprachkuerzel, loops, fg_werkstoff, cb_legierungsfaktor_Checked, cb_carbidgrenze_Checked)
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The ByRef step counter and before-values are passed through so the strategy can report
    ''' progress and the state needed by macheHaerteverlaufOptimierungRueckgaengig.
    ''' </summary>
    Public Function optimiereDiffusionNachHaerteverlauf(ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, _
                                                        ByRef fg_werkstueck As FGWerkstoffFlexGrid, _
                                                        ByRef p_Werkstoff As SEWerkstoff, _
                                                        ByRef p_Werkstueck As SEWerkstueck, _
                                                        ByRef p_Prozess As SEProzess, _
                                                        ByRef p_recipe As AnwRezept, _
                                                        ByRef berechnungsschritt As Integer, _
                                                        ByRef PvAt_abschnitt As Integer, _
                                                        ByRef PvAt_before_result As Double, _
                                                        ByVal cb_legierungsfaktor_Checked As Boolean, ByVal cb_carbidgrenze_Checked As Boolean) _
        As HlpOptimiererRueckgabe
        Return m_imp_programmer.optimiereDiffusionNachHaerteverlauf(Me, fg_kopfdaten, fg_werkstueck, p_Werkstoff, p_Werkstueck, p_Prozess, p_recipe, berechnungsschritt, PvAt_abschnitt, PvAt_before_result, cb_legierungsfaktor_Checked, cb_carbidgrenze_Checked)
    End Function


    Public Sub macheHaerteverlaufOptimierungRueckgaengig(ByRef p_recipe As AnwRezept, ByVal abschnitt As Integer, ByVal p_PvAT As Double, ByRef p_Prozess As SEProzess, ByRef p_DiffSim As SEDiffusion)
        m_imp_programmer.macheHaerteverlaufOptimierungRueckgaengig(Me, p_recipe, abschnitt, p_PvAT, p_Prozess, p_DiffSim)
    End Sub

    Public ReadOnly Property RezeptabschnitteAnzahl() As Integer
        Get
            Return Me.Cols.Count - m_imp_programmer.FixedColumns
        End Get
    End Property

    ''' <summary>
    ''' The strategy takes abschnitt_mit_CSteuerung before the simulate-only flag, so those two
    ''' arguments are passed in swapped order compared with this signature.
    ''' </summary>
    Public Function optimiereNachAKzuDiffVerhaeltnis(ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, _
                                                        ByRef fg_werkstueck As FGWerkstoffFlexGrid, _
                                                        ByRef p_Werkstoff As SEWerkstoff, _
                                                        ByRef p_Werkstueck As SEWerkstueck, _
                                                        ByRef p_Prozess As SEProzess, _
                                                        ByRef p_recipe As AnwRezept, _
                                                        ByVal simuliere_nur_ohne_werteuebernahme_ins_grid As Boolean, _
                                                        ByVal abschnitt_mit_CSteuerung As Integer, _
                                                        ByRef CSteuerung_before_result As Double, _
                                                        ByRef ziel_sollwert As Double, _
                                                        ByRef ziel_istwert As Double, _
                                                        ByRef berechnungsschritt As Integer, _
                                                        ByVal cb_legierungsfaktor_Checked As Boolean, ByVal cb_carbidgrenze_Checked As Boolean) _
        As Boolean
        Return m_imp_programmer.optimiereNachAKzuDiffVerhaeltnis(Me, fg_kopfdaten, fg_werkstueck, p_Werkstoff, p_Werkstueck, p_Prozess, p_recipe, abschnitt_mit_CSteuerung, simuliere_nur_ohne_werteuebernahme_ins_grid, CSteuerung_before_result, ziel_sollwert, ziel_istwert, berechnungsschritt, cb_legierungsfaktor_Checked, cb_carbidgrenze_Checked)
    End Function

    ''' <summary>
    ''' Only carburizing programs are checked; any section whose time is zero or negative makes the
    ''' result False.
    ''' </summary>
    Public Function sindAlleAbschnittszeitenGroesserNull(ByRef p_recipe As AnwRezept, ByRef p_Prozess As SEProzess) As Boolean
        If Not IstAufkohlungsprogramm Then
            Return True
        End If
        Dim o_col As C1.Win.C1FlexGrid.Column
        For Each o_col In Me.Cols
            If o_col.Index >= m_imp_programmer.FixedColumns Then
                If CType(o_col.Item(enGridRow.HlpProgrammAbschnitt), HlpProgrammabschnitt).AbschnittszeitSekunden <= 0 Then
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Possible only when the configuration maps both the carburizing-share setpoint and the
    ''' carburizing-share control track to numbers above 0; any exception during the lookup counts
    ''' as not possible.
    ''' </summary>
    Public Function istOptimierungNachAKzuDiffVerhaeltnisMoeglich(ByRef p_recipe As AnwRezept) As Boolean
        Try
            Dim sw_no_china As Integer = p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Aufkohlanteil)
            Dim st_no_china As Integer = p_recipe.KonfigDeprecatedDontUseIt.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil)
            Debug.WriteLine("sw_no_china: " & sw_no_china & ", st_no_china: " & st_no_china)
            Return sw_no_china > 0 And st_no_china > 0
        Catch ex As Exception
            Debug.WriteLine("Exception ok: istOptimierungNachAKzuDiffVerhaeltnisMoeglich")
            Return False
        End Try
    End Function


    ''' <summary>übernhame in Prozess abschnittsehlen auf sim. der Prozess muss angepasst werden</summary>
    Public Sub uebernehemeAbschnittszeitenVonSimualtionInGrid(ByRef p_Prozess As SEProzess, ByRef wuerde_geaendert As Boolean)

        ' Reset first so callers get False when nothing is copied, including for non-carburizing
        ' programs.
        wuerde_geaendert = False
        If Not IstAufkohlungsprogramm Then
            Exit Sub
        End If
        Dim schritt_tmp As SEProzess.ProzessSchritt

        Dim index As Integer = 0
        For Each schritt_tmp In p_Prozess.ProzessSchritte
            ' Uses a strict comparison, so the first section column is never updated from the
            ' simulation.
            If schritt_tmp.ColumnGridIndex > FixedColumns Then
                ' Only sections whose time the user may not edit take the simulated duration.
                ' Ninety minutes become 5400 seconds and the cell shows "01:30:00".
                ' wuerde_geaendert is set when any stored time differed.
                If CType(Me.Cols(schritt_tmp.ColumnGridIndex).Item(0), HlpProgrammabschnitt).AbschnittszeitDarfGeaendertWerden = False Then
                    If schritt_tmp.DauerInMinuten * 60 <> CType(Me.Cols(schritt_tmp.ColumnGridIndex).Item(0), HlpProgrammabschnitt).AbschnittszeitSekunden Then
                        wuerde_geaendert = True
                    End If
                    CType(Me.Cols(schritt_tmp.ColumnGridIndex).Item(0), HlpProgrammabschnitt).AbschnittszeitSekunden = schritt_tmp.DauerInMinuten * 60
                    Me.Cols(schritt_tmp.ColumnGridIndex).Item(enGridRow.Abschnittszeit) = getSekundenToTimeString(schritt_tmp.DauerInMinuten * 60, Me.IstAufkohlungsprogramm)
                End If
            End If
            index = index + 1
        Next

    End Sub

    ''' <summary>
    ''' A 16-colour palette that repeats for indices 1–16, 17–32 and 33–48, so 18 gives yellow like
    ''' 2. Any other index, including 0 and values above 48, gives IndianRed.
    ''' </summary>
    Public Shared Function SeriesColor(ByVal index As Short) As Color
        Select Case index
            Case 1, 17, 33
                Return Color.Red
            Case 2, 18, 34
                Return Color.Yellow
            Case 3, 19, 35
                Return Color.Green
            Case 4, 20, 36
                Return Color.Salmon
            Case 5, 21, 37
                Return Color.Blue
            Case 6, 22, 38
                Return Color.Turquoise
            Case 7, 23, 39
                Return Color.Orange
            Case 8, 24, 40
                Return Color.LightPink
            Case 9, 25, 41
                Return Color.DarkOliveGreen
            Case 10, 26, 42
                Return Color.LightBlue
            Case 11, 27, 43
                Return Color.LightGreen
            Case 12, 28, 44
                Return Color.DarkTurquoise
            Case 13, 29, 45
                Return Color.DarkOrange
            Case 14, 30, 46
                Return Color.Violet
            Case 15, 31, 47
                Return Color.Pink
            Case 16, 32, 48
                Return Color.Black
            Case Else
                Return Color.IndianRed
        End Select
    End Function

    Public Function getSollwertVomVorherigenAbschnitt(ByVal col_index As Integer, ByVal p_sollwert_no As Integer, ByRef p_recipe As AnwRezept) As Double
        Return m_imp_programmer.getSollwertVomVorherigenAbschnitt(Me, col_index, p_sollwert_no, p_recipe)
    End Function

    ''' <summary>
    ''' Widths of 30 pixels or less are ignored; otherwise every section column gets the same width.
    ''' </summary>
    Public Sub resizeColumns(ByVal breite As Integer)
        Dim o_col As C1.Win.C1FlexGrid.Column
        System.Diagnostics.Debug.WriteLine("resizeColumns breite: " & breite)
        If breite > 30 Then
            For Each o_col In Me.Cols
                If o_col.Index >= Me.FixedColumns Then
                    o_col.Width = breite
                End If
            Next
        End If
    End Sub

    Public Function getSelectedSollwertText(ByVal p_recipe As AnwRezept, ByVal ist_Offline_Sim As Boolean, ByVal ecs_sprachkuerzel As String) As String
        Return m_imp_programmer.getSollwertText(Me, p_recipe, ist_Offline_Sim, ecs_sprachkuerzel)
    End Function

    Public Function getSelectedSollwertMaximum(ByVal p_recipe As AnwRezept, ByRef check_if_is_sw_row As Boolean) As Double
        Return m_imp_programmer.getSollwertMaximum(Me, p_recipe, check_if_is_sw_row)
    End Function

    Public Function getSelectedSollwertMinimum(ByVal p_recipe As AnwRezept, ByRef check_if_is_sw_row As Boolean) As Double
        Return m_imp_programmer.getSollwertMinimum(Me, p_recipe, check_if_is_sw_row)
    End Function

    Public Function getSelectedSollwertDimension(ByVal p_recipe As AnwRezept) As String
        Return m_imp_programmer.getSollwertDimension(Me, p_recipe)
    End Function

    ''' <summary>
    ''' Width of the first section column, taken as the width of the editor columns.
    ''' </summary>
    Public ReadOnly Property AktuelleEditorSpaltenbreite() As Integer
        Get
            If Me.Cols.Count < Me.FixedColumns Then
                Return 0
            Else
                Return Me.Cols.Item(Me.FixedColumns).Width
            End If
        End Get
    End Property

    ''' <summary>
    ''' Moves the selected section one column left. Only non-carburizing programs are handled, and
    ''' the selection must be right of the first section column, so the start column never moves or
    ''' is displaced. After the move, setpoint adoption into disabled sections is corrected, then
    ''' the display is refreshed and translated.
    ''' </summary>
    Public Sub verschiebeProgrammSchrittNachLinks(ByVal p_recipe As AnwRezept, ByRef p_Prozess As SEProzess, ByRef p_DiffSim As SEDiffusion, ByVal ecs_sprachkuerzel As String, ByVal uebersetze_sollwerte_spuren_procsteps As Boolean, ByVal uebersetze_spur_ein_aus As Boolean)
        If Not IstAufkohlungsprogramm Then
            If Me.Selection.c1 > Me.FixedColumns Then
                Me.Cols.Item(Me.Selection.c1).Move(Me.Selection.c1 - 1)
                m_imp_programmer.korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte(Me, p_recipe)
                m_imp_programmer.aktualisiereAnzeige(Me, p_Prozess, p_DiffSim, p_recipe)
                m_imp_programmer.uebersetzeGrid(Me, ecs_sprachkuerzel, uebersetze_sollwerte_spuren_procsteps, uebersetze_spur_ein_aus, p_recipe)
            End If
        End If
    End Sub

    Public Sub verschiebeProgrammSchrittNachRechts(ByRef p_recipe As AnwRezept, ByRef p_Prozess As SEProzess, ByRef p_DiffSim As SEDiffusion, ByVal ecs_sprachkuerzel As String, ByVal uebersetze_sollwerte_spuren_procsteps As Boolean, ByVal uebersetze_spur_ein_aus As Boolean)
        If Not IstAufkohlungsprogramm Then
            ' The first section column and the last column both stay where they are; only columns
            ' between them move right.
            If Me.Selection.c1 > Me.FixedColumns And Me.Selection.c1 < Me.Cols.Count - 1 Then
                Me.Cols.Item(Me.Selection.c1).Move(Me.Selection.c1 + 1)
                m_imp_programmer.korrigiereGesamteSollwertUebernahmeInDisabledteAbschnitte(Me, p_recipe)
                m_imp_programmer.aktualisiereAnzeige(Me, p_Prozess, p_DiffSim, p_recipe)
                m_imp_programmer.uebersetzeGrid(Me, ecs_sprachkuerzel, uebersetze_sollwerte_spuren_procsteps, uebersetze_spur_ein_aus, p_recipe)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only non-carburizing programs with TMS process steps can replace a step; the strategy shows
    ''' the process step choice box before replacing the selected column.
    ''' </summary>
    Public Sub ersetzeProgrammSchritt(ByRef p_recipe As AnwRezept, ByVal ecs_sprachkuerzel As String)
        If Not Me.IstAufkohlungsprogramm And p_recipe.KonfigDeprecatedDontUseIt.TMSVerfahrensschritte.Count > 0 Then
            m_imp_programmer.ersetzeProgrammSchrittUndRufevorherVerfahrensschrittAuswahlboxAuf(Me, Me.Selection.c1, p_recipe, ecs_sprachkuerzel)
        End If
    End Sub

    ''' <summary>
    ''' Checks neighbouring section pairs from left to right up to the second-to-last column.
    ''' p_segment_no_where_error_occures holds the 1-based section number being checked, so with one
    ''' fixed column, column 3 is section 3. The first section must not be a segment-follower type,
    ''' later ones must not be program segments, and each section's process step must allow the next
    ''' one. With fewer than two sections the loop does not run and True is returned.
    ''' </summary>
    Public Function werdenVerfahrensschrittfolgenEingehalten(ByRef p_recipe As AnwRezept, ByRef p_segment_no_where_error_occures As UInteger, ByRef p_error As HlpRezeptEditor.enOptimierungsCheckFehlermeldung) As Boolean
        Dim index As Integer
        For index = Me.FixedColumns To Me.Cols.Count - 2
            p_segment_no_where_error_occures = index - Me.FixedColumns + 1
            If (index) = FixedColumns Then
                If p_recipe.KonfigDeprecatedDontUseIt.Proctep(CUShort(CType(Me.Cols.Item(index).Item(enGridRow.HlpProgrammAbschnitt), HlpProgrammabschnitt).ProcstepNo)).Followers.ProcstepType = AnwECSRecipeAndConfig.ICProcstepFollower.enRecipeProcstepType.ecsSegmentFollower Then
                    p_error = HlpRezeptEditor.enOptimierungsCheckFehlermeldung.Darf_kein_Initsegment_sein
                    Return False
                End If
            Else
                If p_recipe.KonfigDeprecatedDontUseIt.Proctep(CUShort(CType(Me.Cols.Item(index).Item(enGridRow.HlpProgrammAbschnitt), HlpProgrammabschnitt).ProcstepNo)).Followers.ProcstepType = AnwECSRecipeAndConfig.ICProcstepFollower.enRecipeProcstepType.ecsProgrammSegment Then
                    p_error = HlpRezeptEditor.enOptimierungsCheckFehlermeldung.Darf_kein_Programmsegment_sein
                    Return False
                End If
            End If
            ' The last section is checked only as the follower of its predecessor, because the
            ' loop stops one column before it.
            If Not p_recipe.KonfigDeprecatedDontUseIt.Proctep(CUShort(CType(Me.Cols.Item(index).Item(enGridRow.HlpProgrammAbschnitt), HlpProgrammabschnitt).ProcstepNo)).Followers.darfProcstepFolgen(CType(Me.Cols.Item(index + 1).Item(enGridRow.HlpProgrammAbschnitt), HlpProgrammabschnitt).ProcstepNo) Then
                p_error = HlpRezeptEditor.enOptimierungsCheckFehlermeldung.Unerlaubter_Verfahrensschritt_folgt
                Return False
            End If
        Next
        Return True
    End Function


End Class
