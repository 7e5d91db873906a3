' Holds a per-segment comparison between a segment time computed on the PC and one reported by the
' device, and builds the localized texts used to show it. Callers clear the helper, add one entry
' per segment number, and read the resulting list, which addSegment keeps sorted by segment
' number. Each entry formats its own comparison line. A shared function builds the question
' offering to overwrite the segment times or switch the program to manual segment times.
Imports BralaRen.ProgramManager.ProgramManagerCommon
'*********************************************************************
'	HlpRecipeSegmentCOmparison
'*********************************************************************
Public Class HlpRecipeSegmentComparison
    ''' <summary>
    ''' Names the two choices offered by the question text, plus None at zero as the default value.
    ''' </summary>
    Public Enum enQuestionResult
        [None] = 0
        ChangeToManualSegmentTimes = 1
        OverwriteSegmentTimes = 2
    End Enum

    ''' <summary>
    ''' Kept in ascending segment-number order by re-sorting after every add. Duplicate numbers are
    ''' kept as separate entries, and List.Sort gives no fixed order between them.
    ''' </summary>
    Private _segmente As New List(Of ICSegment)
    Public Sub clearAll()
        _segmente.Clear()
    End Sub

    Public Sub addSegment(ByVal p_no As Integer, ByVal p_segment_time_pc As Long, ByVal p_segment_time_device As Long)
        _segmente.Add(New ICSegment(p_no, p_segment_time_pc, p_segment_time_device))
        _segmente.Sort()
    End Sub

    ''' <summary>
    ''' Returns the live list rather than a copy, so callers' changes affect this helper directly.
    ''' Changing an entry's No afterwards does not re-sort the list.
    ''' </summary>
    Public ReadOnly Property Segments() As List(Of ICSegment)
        Get
            Return _segmente
        End Get
    End Property

    Public Class ICSegment
        Implements IComparable(Of ICSegment)


        Private _no As Integer
        Private _segment_time_pc As Long
        Private _segment_time_device As Long

        Public Sub New(ByVal p_no As Integer, ByVal p_segment_time_pc As Long, ByVal p_segment_time_device As Long)
            _no = p_no
            _segment_time_pc = p_segment_time_pc
            _segment_time_device = p_segment_time_device
        End Sub


        ''' <summary>
        ''' Each label is looked up by numeric text id and the given language code, with the German
        ''' text as the third argument. The device time comes before the PC time, giving "label: no
        ''' - label label: device - label: pc".
        ''' </summary>
        Public Function getTimeComparisonStr(ByVal p_ecs_sprachkuerzel As String) As String
            Dim m_ecs_sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
            Return m_ecs_sprache.translateText(1307, p_ecs_sprachkuerzel, "Abschnitt") & ": " & _no & " - " &
           m_ecs_sprache.translateText(1308, p_ecs_sprachkuerzel, "Abschnittszeit") & " " &
           m_ecs_sprache.translateText(4356, p_ecs_sprachkuerzel, "Gerät") & ": " & Me.SegmentTimeDeviceAsTimeStr & " - " &
           m_ecs_sprache.translateText(4357, p_ecs_sprachkuerzel, "PC") & ": " & Me.SegmentTimePCAsTimeStr

        End Function


        Public Property No() As Integer
            Get
                Return _no
            End Get
            Set(ByVal value As Integer)
                _no = value
            End Set
        End Property

        Public ReadOnly Property SegmentTimePCAsTimeStr() As String
            Get
                ' Both time strings use the same grid helper and the same True flag, so the PC and
                ' device values are formatted alike and can be compared directly.
                Return ProgrammFlexGrid.getSekundenToTimeString(_segment_time_pc, True)
            End Get
        End Property

        Public ReadOnly Property SegmentTimeDeviceAsTimeStr() As String
            Get
                Return ProgrammFlexGrid.getSekundenToTimeString(_segment_time_device, True)
            End Get
        End Property

        Public Property SegmentTimePC() As Long
            Get
                Return _segment_time_pc
            End Get
            Set(ByVal value As Long)
                _segment_time_pc = value
            End Set
        End Property

        Public Property SegmentTimeDevice() As Long
            Get
                Return _segment_time_device
            End Get
            Set(ByVal value As Long)
                _segment_time_device = value
            End Set
        End Property

        ''' <summary>
        ''' Orders only by segment number and ignores both times. For example, segment 2 compared
        ''' with segment 5 returns -1, and two entries with the same number return 0.
        ''' </summary>
        Public Function CompareTo(ByVal other As ICSegment) As Integer Implements IComparable(Of ICSegment).CompareTo
            If _no = other._no Then
                Return 0
            Else
                If other._no > _no Then
                    Return -1
                Else
                    Return 1
                End If
            End If
        End Function
    End Class

    ''' <summary>
    ''' When with_statement is True, the result starts with the statement that the device and PC
    ''' results differ too strongly. When it is False, only the question is returned. Both forms end
    ''' with the same two translated parts, joined by a space and closed with "!".
    ''' </summary>
    Public Shared Function getMsgBoxQuestionIfSegmentTimeShouldBeReplacedOrProgrammSetToManual(ByVal p_ecs_sprachkuerzel As String, ByVal with_statement As Boolean) As String 'vbPfui_Segmentzeitenvergleich
        Dim m_ecs_sprachzugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

        If with_statement = True Then
            Return m_ecs_sprachzugriff.translateText(4355, p_ecs_sprachkuerzel, "Die Aufkohlungsberechnngsergebnisse vom Gerät und PC unterscheiden sich zu stark") & "!" _
                                & m_ecs_sprachzugriff.translateText(4400, p_ecs_sprachkuerzel, "Sollen die Abschnittszeiten überschrieben werden? Wenn nicht wird das Programm") & " " _
                                        & m_ecs_sprachzugriff.translateText(4401, p_ecs_sprachkuerzel, "so angepasst, dass manuelle Abschnittszeiteneingaben verwendet werden") & "!"
        Else
            Return m_ecs_sprachzugriff.translateText(4400, p_ecs_sprachkuerzel, "Sollen die Abschnittszeiten überschrieben werden? Wenn nicht wird das Programm") & " " _
                                        & m_ecs_sprachzugriff.translateText(4401, p_ecs_sprachkuerzel, "so angepasst, dass manuelle Abschnittszeiteneingaben verwendet werden") & "!"
        End If
    End Function

End Class
