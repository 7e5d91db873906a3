' Compares two recipes step by step and gives the rest of the class a thin access layer over the
' inner recipe object `_rezept` and the configuration `_konfig`. The comparison checks the segment
' count, then each segment's process step, section time, setpoints and control tracks, then the
' loops. It stops at the first difference, reports it through Msg and Debug output, and returns
' False. Most other members hand their call straight on to `_rezept` or `_konfig`. The userdata
' lookup by value type first resolves the entry through `_konfig` and then indexes `_rezept` with
' the number it gets. The manual-section-time routine changes control tracks in every segment, and
' only for carburizing programs.
Option Strict On
Option Explicit On

Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports Se.Monitor

Partial Public Class AnwRezept

#Region " Fields "

#End Region

#Region " Methods "

    ''' <summary>
    ''' Returns True only when every check below passes. Any exception raised during the walk is
    ''' caught at the end and also yields False, so callers cannot tell a real difference from a
    ''' failed comparison.
    ''' </summary>
    Public Function sindRezeptabschnitteGleich(ByVal vgl_rezept As AnwRezept) As Boolean
        Try
            ' A Nothing argument is only logged here and execution continues. The next access to
            ' vgl_rezept._rezept then raises, and the Catch block turns that into a False result.
            If vgl_rezept Is Nothing Then
                Msg(Type.Error, "RecipeComparison xml_rezept = nothing")
            End If

            ' A differing segment count returns False at once, and unlike the later checks this
            ' one writes no message.
            If _rezept.Segmente.Count <> vgl_rezept._rezept.Segmente.Count Then
                Return False
            End If

            ' Each segment of the comparison recipe is fetched by this segment's SegmentNo rather
            ' than by list position, so the two recipes are matched by segment number.
            For Each rz_at As AnwRezept.ICRezept.ICSegment In _rezept.Segmente
                If rz_at.VerfahrensschrittNo <> vgl_rezept._rezept.Segment(rz_at.SegmentNo).VerfahrensschrittNo Then
                    Msg(Type.Error, "RecipeComparison", "ProcsteptNo uneven", "Segment: " & rz_at.SegmentNo, "Orig: " & rz_at.VerfahrensschrittNo, "Comp: " & vgl_rezept._rezept.Segment(rz_at.SegmentNo).VerfahrensschrittNo)
                    Debug.WriteLine("Abschnitt: " & rz_at.SegmentNo & _
                                    ", Orig: " & rz_at.VerfahrensschrittNo & _
                                    ", Comp: " & vgl_rezept._rezept.Segment(rz_at.SegmentNo).VerfahrensschrittNo)
                    Return False
                End If

                ' The numeric section times decide equality; the string forms are used only to
                ' build the log text.
                If rz_at.AbschnittszeitSekunden <> vgl_rezept._rezept.Segment(rz_at.SegmentNo).AbschnittszeitSekunden Then
                    Msg(Type.Error, "RecipeComparison", "Segmenttime uneven", "Segment: " & rz_at.SegmentNo, "Orig: " & rz_at.AbschnittszeitSekundenStr, "Comp: " & vgl_rezept._rezept.Segment(rz_at.SegmentNo).AbschnittszeitSekundenStr)
                    Debug.WriteLine("Abschnittzeit ungleich", "Abschnitt: " & rz_at.SegmentNo & _
                                    ", Orig: " & rz_at.AbschnittszeitSekundenStr & _
                                    ", Comp: " & vgl_rezept._rezept.Segment(rz_at.SegmentNo).AbschnittszeitSekunden)
                    Return False
                End If

                ' The setpoint counts must match before values are compared one by one. Equal
                ' counts alone do not prove equal indexes, which is why the loop below looks each
                ' value up by index.
                If rz_at.Sollwerte.Count <> vgl_rezept._rezept.Segment(rz_at.SegmentNo).Sollwerte.Count Then
                    Msg(Type.Error, "RecipeComparison", "Setvaluecount uneven", "Segment: " & rz_at.SegmentNo, "Orig: " & rz_at.Sollwerte.Count, "Comp: " & vgl_rezept._rezept.Segment(rz_at.SegmentNo).Sollwerte.Count)
                    Debug.WriteLine("Sollwertanzahl ungleich -> Abschnitt: " & rz_at.SegmentNo & _
                                    ", Orig: " & rz_at.Sollwerte.Count & _
                                    ", Comp: " & vgl_rezept._rezept.Segment(rz_at.SegmentNo).Sollwerte.Count)
                    Return False
                End If
                ' Setpoints are looked up in the other segment by Index, not by position, so the
                ' order of Sollwerte in either list has no effect on the result.
                For Each sw_at As BralaRen.ProgramManager.ProgramManagerCommon.HlpDoubleInfo In rz_at.Sollwerte
                    ' CShort throws an OverflowException for an Index outside the Short range,
                    ' which ends in the Catch block and returns False. Example: in segment 3,
                    ' setpoint 5 holds 850 here and 860 in the other recipe, so the method logs
                    ' "Setvalue uneven" and returns False.
                    If sw_at.Wert <> vgl_rezept._rezept.Segment(rz_at.SegmentNo)(CShort(sw_at.Index)) Then
                        Msg(Type.Error, "RecipeComparison", "Setvalue uneven", "Segment: " & rz_at.SegmentNo, "OrigSpNo: " & sw_at.Index, "OrigVal: " & sw_at.Wert, "CompVal: " & vgl_rezept._rezept.Segment(rz_at.SegmentNo)(CShort(sw_at.Index)))
                        Debug.WriteLine("Sollwert ungleich -> Abschnitt: " & rz_at.SegmentNo & _
                                        ", SwNo: " & sw_at.Index & _
                                        ", OrigVal: " & sw_at.Wert, "CompVal: " & vgl_rezept._rezept.Segment(rz_at.SegmentNo)(CShort(sw_at.Index)))
                        Return False
                    End If
                Next

                ' Control tracks follow the same pattern as setpoints: the counts must match
                ' first, then each track is compared by its index.
                If rz_at.Steuerpuren.Count <> vgl_rezept._rezept.Segment(rz_at.SegmentNo).Steuerpuren.Count Then
                    Msg(Type.Error, "RecipeComparison", "Trackcount uneven", "Segment: " & rz_at.SegmentNo, "OrigTrackCount: " & rz_at.Steuerpuren.Count, "CompTrackCount: " & vgl_rezept._rezept.Segment(rz_at.SegmentNo).Steuerpuren.Count)
                    Debug.WriteLine("Steuerspuranzahl ungleich", "Abschnitt: " & rz_at.SegmentNo & _
                                    ", OrigTrackAnz: " & rz_at.Steuerpuren.Count & _
                                    ", CompTrackAnz: " & vgl_rezept._rezept.Segment(rz_at.SegmentNo).Steuerpuren.Count)
                    Return False
                End If
                ' Each track is a Boolean looked up by CShort(Index) in the other segment; the
                ' first mismatching flag ends the comparison with False.
                For Each st_at As BralaRen.ProgramManager.ProgramManagerCommon.HlpIntBooleanInfo In rz_at.Steuerpuren
                    If st_at.Wert <> vgl_rezept._rezept.Segment(rz_at.SegmentNo).Steuerspur(CShort(st_at.Index)) Then
                        Msg(Type.Error, "RecipeComparison", "Track uneven", "Segment: " & rz_at.SegmentNo, "OrigTrack: " & st_at.Index, "OrigVal: " & st_at.Wert.ToString, "CompVal: " & vgl_rezept._rezept.Segment(rz_at.SegmentNo).Steuerspur(CShort(st_at.Index)).ToString)
                        Debug.WriteLine("Steuerspur ungleich -> Abschnitt: " & rz_at.SegmentNo & _
                                        ", Track: " & st_at.Index & _
                                        ", OrigVal: " & st_at.Wert.ToString & _
                                        ", CompVal: " & vgl_rezept._rezept.Segment(rz_at.SegmentNo).Steuerspur(CShort(st_at.Index)).ToString)
                        Return False
                    End If
                Next
            Next

            ' Loops are compared only after every segment has matched; a differing loop count
            ' returns False before any individual loop is read.
            If _rezept.Loops.Count <> vgl_rezept._rezept.Loops.Count Then
                Msg(Type.Error, "RecipeComparison", "Loop uneven - Count", "Orig: " & _rezept.Loops.Count, "Comp: " & vgl_rezept._rezept.Loops.Count)
                Debug.WriteLine("Loop ungleich - Count", "Orig: " & _rezept.Loops.Count & ", Comp: " & vgl_rezept._rezept.Loops.Count)
                Return False
            End If
            ' The other recipe's loops are indexed by No - 1, so loop numbers are treated as
            ' 1-based list positions. Loop No 1 is compared with element 0 and loop No 2 with
            ' element 1. A No of 0 or above the count makes the indexer throw, and the method
            ' returns False.
            For Each lp_at As AnwRezept.ICRezept.ICLoop In _rezept.Loops
                If vgl_rezept._rezept.Loops(lp_at.No - 1).VonSegment <> lp_at.VonSegment Then
                    Msg(Type.Error, "RecipeComparison", "Loop uneven - fromSegment", "Lp: " & lp_at.No, "OrigFrom: " & lp_at.VonSegment, "CompFrom: " & vgl_rezept._rezept.Loops(lp_at.No - 1).VonSegment)
                    Debug.WriteLine("Loop ungleich - vonSegment -> Lp: " & lp_at.No & ", OrigVon: " & lp_at.VonSegment & ", CompVon: " & vgl_rezept._rezept.Loops(lp_at.No - 1).VonSegment)
                    Return False
                End If

                ' The end segment of each loop must match, in addition to its start segment.
                If vgl_rezept._rezept.Loops(lp_at.No - 1).BisSegment <> lp_at.BisSegment Then
                    Msg(Type.Error, "RecipeComparison", "Loop uneven - toSegment", "Lp: " & lp_at.No, "OrigTo: " & lp_at.BisSegment, "CompTo: " & vgl_rezept._rezept.Loops(lp_at.No - 1).BisSegment)
                    Debug.WriteLine("Loop ungleich - bisSegment -> Lp: " & lp_at.No & ", OrigBis: " & lp_at.BisSegment & ", CompBis: " & vgl_rezept._rezept.Loops(lp_at.No - 1).BisSegment)
                    Return False
                End If

                ' The repeat count is the last per-loop check. Only when all three loop fields
                ' match for every loop does the method reach the final True.
                If vgl_rezept._rezept.Loops(lp_at.No - 1).Wiederholungen <> lp_at.Wiederholungen Then
                    Msg(Type.Error, "RecipeComparison", "Loop uneven - Repeats", "Lp: " & lp_at.No, "OrigRepeat: " & lp_at.Wiederholungen, "CompRepeat: " & vgl_rezept._rezept.Loops(lp_at.No - 1).Wiederholungen)
                    Debug.WriteLine("Loop ungleich - Wiederholungen", "Lp: " & lp_at.No & _
                                    "OrigRepeat: " & lp_at.Wiederholungen & _
                                    "RezRepeat: " & vgl_rezept._rezept.Loops(lp_at.No - 1).Wiederholungen)
                    Return False
                End If
            Next

            Return True

        Catch ex As Exception
            ' The exception is written out both through Write and to the debug output before the
            ' comparison reports False.
            Write(ex)
            Debug.WriteLine(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Hands all general program data unchanged to the inner recipe and returns that call's Boolean
    ''' result.
    ''' </summary>
    Public Function setAllgemeineProgrammDaten(ByVal p_prg_no As UShort, _
                                             ByVal p_prg_name As String, _
                                             ByVal p_bemerkung As String, _
                                             ByVal p_erstellt As DateTime, _
                                             ByVal p_veraendert As DateTime, _
                                             ByVal p_anlagengruppe As String, _
                                             ByVal p_referenzanlagen_no As Short, _
                                             ByVal p_versuchsprogramm As Boolean, _
                                             ByVal p_cpa_id As System.Guid, _
                                             ByVal p_ak_material_no As String, _
                                             ByVal p_ak_material_bezeichnung As String, _
                                             ByVal p_ak_material_intern As String) As Boolean
        Return Me._rezept.setAllgemeineProgrammDaten(p_prg_no, p_prg_name, p_bemerkung, p_erstellt, p_veraendert, p_anlagengruppe, p_referenzanlagen_no, p_versuchsprogramm, p_cpa_id, p_ak_material_no, p_ak_material_bezeichnung, p_ak_material_intern)
    End Function

    ''' <summary>
    ''' Clears the userdata values held by the inner recipe, typically before they are refilled with
    ''' addUserdataValue.
    ''' </summary>
    Public Sub resetUserdataValues()
        Me._rezept.resetUserdataValues()
    End Sub

    ''' <summary>
    ''' Each userdata value arrives as a number, a string value and its configuration entry, all
    ''' passed to the inner recipe.
    ''' </summary>
    Public Sub addUserdataValue(ByVal p_ud_no As UInteger, _
                                ByVal p_ud_value_str As String, _
                                ByVal p_ud_konfig As AnwECSRecipeAndConfig.ICUserdataSetKonfig)
        Me._rezept.addUserdataValue(p_ud_no, p_ud_value_str, p_ud_konfig)
    End Sub

    ''' <summary>
    ''' Works in two steps: the value-type id is mapped to a userdata configuration entry through
    ''' `_konfig`, and that entry's No then indexes the recipe's values. Example: if the mapping for
    ''' an id yields No 12, the result is the recipe's userdata entry 12.
    ''' </summary>
    Public ReadOnly Property UserdataValuesByValueTypeID(ByVal p_valuetypeID As AnwKonfiguration.enAufkohlenKonfigMapping) As AnwECSRecipeAndConfig.ICUserdataSetValues
        Get
            Return Me._rezept(Me.UserdataKonfigByWerteID(p_valuetypeID).No)
        End Get
    End Property

    ''' <summary>
    ''' Returns the recipe's userdata entry for the given number directly, with no configuration
    ''' lookup.
    ''' </summary>
    Public ReadOnly Property UserdataValuesByNo(ByVal no As UInt32) As AnwECSRecipeAndConfig.ICUserdataSetValues
        Get
            Return Me._rezept(no)
        End Get
    End Property

    ''' <summary>
    ''' Writes the string value into the recipe's userdata entry found by number, using the same
    ''' indexer as UserdataValuesByNo.
    ''' </summary>
    Public Sub setUserdataValueByNo(ByVal p_no As UInt32, ByVal p_value As String)
        Me._rezept(p_no).setValue(p_value)
    End Sub

    Public ReadOnly Property UserdataValues() As List(Of AnwECSRecipeAndConfig.ICUserdataSetValues)
        Get
            Return Me._rezept.UserdataValues
        End Get
    End Property

    ''' <summary>
    ''' Configuration lookups below read from `_konfig` only, not from the recipe's stored values.
    ''' </summary>
    Public ReadOnly Property UserdataKonfigByWerteID(ByVal p_valuetype_id As AnwKonfiguration.enAufkohlenKonfigMapping) As AnwECSRecipeAndConfig.ICUserdataSetKonfig
        Get
            Return Me._konfig.UserdataKonfigByWerteID(p_valuetype_id)
        End Get
    End Property

    Public ReadOnly Property UserdataKonfigByNo(ByVal p_no As UInteger) As AnwECSRecipeAndConfig.ICUserdataSetKonfig
        Get
            Return Me._konfig.UserdataKonfigByNo(p_no)
        End Get
    End Property

    Public ReadOnly Property UserdataKonfigs() As List(Of AnwECSRecipeAndConfig.ICUserdataSetKonfig)
        Get
            Return Me._konfig.UserdataKonfigs
        End Get
    End Property

    ''' <summary>
    ''' Passes `_konfig` along so the recipe can resolve the carburizing value whether it is
    ''' configured as a setpoint or as userdata.
    ''' </summary>
    Public Function getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(ByVal p_ak_mapping As AnwKonfiguration.enAufkohlenKonfigMapping) As Double
        Return Me._rezept.getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(p_ak_mapping, Me._konfig)
    End Function

    ''' <summary>
    ''' Clears the data field values held by the inner recipe, before new ones are added with
    ''' addDatafieldValue.
    ''' </summary>
    Public Sub resetDatafieldValues()
        Me._rezept.resetDatafieldValues()
    End Sub

    ''' <summary>
    ''' The number and string are wrapped in an HlpIntInfo, with False as its third argument, before
    ''' being stored in the recipe.
    ''' </summary>
    Public Sub addDatafieldValue(p_dfv_no As Integer, p_dfv_value As String)
        Me._rezept.addDatafieldValue(New BralaRen.ProgramManager.ProgramManagerCommon.HlpIntInfo(p_dfv_no, p_dfv_value, False))
    End Sub

    ''' <summary>
    ''' Returns the data field text for the given number as the inner recipe resolves it.
    ''' </summary>
    Public ReadOnly Property DatafieldValuesByNo(no As Int32) As String
        Get
            Return Me._rezept.DatafieldValuesByNo(no)
        End Get
    End Property

    Public ReadOnly Property DatafieldValues() As List(Of BralaRen.ProgramManager.ProgramManagerCommon.HlpIntInfo)
        Get
            Return Me._rezept.DatafieldValues
        End Get
    End Property

    ''' <summary>
    ''' Does nothing unless the recipe is a carburizing program. Otherwise it switches every segment
    ''' to manual section-time entry by setting that track and clearing three related tracks.
    ''' </summary>
    Public Sub setzeAufkohlungsprogrammAufManuelleAbschnittszeitenEingabe()
        If Me.istAufkohlProgramm Then
            ' The four track numbers come from the configuration mapping, so the tracks that are
            ' changed depend entirely on `_konfig`.
            Dim stp_at_eingabe As Integer = Me._konfig.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe)
            Dim zeit_eingabe As Integer = Me._konfig.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Abschnittszeit_Eingabe)
            Dim hv_eingabe As Integer = Me._konfig.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf)
            Dim aa_eingabe As Integer = Me._konfig.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil)
            For Each segment As AnwRezept.ICRezept.ICSegment In Me._rezept.Segmente
                ' The time-entry track is set before the three others are cleared. If the
                ' configuration maps any of those to the same track number, the later False
                ' assignment overrides the True.
                segment.Steuerspur(CShort(zeit_eingabe)) = True
                segment.Steuerspur(CShort(aa_eingabe)) = False
                segment.Steuerspur(CShort(hv_eingabe)) = False
                segment.Steuerspur(CShort(stp_at_eingabe)) = False
            Next
        End If
    End Sub

#End Region

End Class
