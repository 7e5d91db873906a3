''' <summary>
''' Collects loop definitions (number, start segment, end segment, repeat count) and validates them
''' as a set. addLoop stores entries, and areLoopsOK walks them in insertion order. It stops at the
''' first loop that breaks a rule and returns False with a translated message naming that loop's
''' number. clearLoops empties the set before a new check.
''' </summary>
Public Class HlpLoopChecker
#Region "Loop Übersicht"
    Private Class ICLoop
        Private m_no As UShort = 0
        Private m_von_segment As UShort = 0
        Private m_bis_segment As UShort = 0
        Private m_wiederholungen As UShort = 0

        Sub New(ByVal no As UShort, ByVal von_segment As UShort, ByVal bis_segment As UShort, _
                ByVal repeats As UShort)
            m_no = no
            m_von_segment = von_segment
            m_bis_segment = bis_segment
            m_wiederholungen = repeats
        End Sub

        Property No() As UShort
            Get
                Return m_no
            End Get
            Set(ByVal Value As UShort)
                m_no = Value
            End Set
        End Property

        ReadOnly Property VonSegment() As UShort
            Get
                Return m_von_segment
            End Get
        End Property

        ReadOnly Property BisSegment() As UShort
            Get
                Return m_bis_segment
            End Get
        End Property

        Property Wiederholungen() As UShort
            Get
                Return m_wiederholungen
            End Get
            Set(ByVal Value As UShort)
                m_wiederholungen = Value
            End Set
        End Property

    End Class
#End Region

    ''' <summary>
    ''' Stored loops in insertion order, which sets the order that checks and error reports follow.
    ''' </summary>
    Private m_liste As New List(Of ICLoop)

    Sub New()

    End Sub

    ''' <summary>
    ''' Entries with segment 0 at either end are not stored and so are never checked.
    ''' </summary>
    Public Sub addLoop(ByVal no As UShort, ByVal von_segment As UShort, ByVal bis_segment As UShort, ByVal repeats As UShort)
        If von_segment <> 0 And bis_segment <> 0 Then
            m_liste.Add(New ICLoop(no, von_segment, bis_segment, repeats))
        End If
    End Sub

    Public Sub clearLoops()
        m_liste.Clear()
    End Sub

    ''' <summary>
    ''' error_text is only filled when the caller passes a non-Nothing string. Each message is built
    ''' from translateText with a text number, the language code and a German fallback.
    ''' </summary>
    Public Function areLoopsOK(ByRef error_text As String, ByVal dordanor_sprachkuerzel As String, _
                              ByVal prg_segment_count As Integer, _
                              ByVal max_repeats As Integer) As Boolean
        Dim spr As BralaRen.ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff = BralaRen.ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff.getInstance()

        ' An empty set of loops counts as valid.
        If m_liste.Count = 0 Then Return True

        For Each loop1 As ICLoop In m_liste
            ' Segments must lie in 0 to prg_segment_count - 1, so with 10 segments an end segment
            ' of 10 fails.
            If loop1.VonSegment < 0 Or loop1.VonSegment >= prg_segment_count _
                    Or loop1.BisSegment < 0 Or loop1.BisSegment >= prg_segment_count Then
                If Not error_text Is Nothing Then _
                    error_text = spr.translateText(3742, dordanor_sprachkuerzel, "Fehler in der Schleife") _
                    & " " & loop1.No & "! " & spr.translateText(3743, dordanor_sprachkuerzel, "Ungültiges Segment angegeben") & "!"

                Return False
            ElseIf loop1.VonSegment = 0 And loop1.BisSegment > 0 Then
                If Not error_text Is Nothing Then _
                    error_text = spr.translateText(3742, dordanor_sprachkuerzel, "Fehler in der Schleife") _
                    & " " & loop1.No & "! " & spr.translateText(3743, dordanor_sprachkuerzel, "Ungültiges Segment angegeben") & "!"

                Return False
            ElseIf loop1.VonSegment > loop1.BisSegment Then
                If Not error_text Is Nothing Then _
                    error_text = spr.translateText(3742, dordanor_sprachkuerzel, "Fehler in der Schleife") _
                    & " " & loop1.No & "! " & spr.translateText(3744, dordanor_sprachkuerzel, "Zielsegment ist kleiner als Startsegment") & "!"

                Return False
            ElseIf (loop1.Wiederholungen = 0 Or loop1.Wiederholungen > max_repeats) And (loop1.VonSegment <> 0 Or loop1.BisSegment <> 0) Then
                If Not error_text Is Nothing Then _
                    error_text = spr.translateText(3742, dordanor_sprachkuerzel, "Fehler in der Schleife") _
                    & " " & loop1.No & "! " & spr.translateText(3745, dordanor_sprachkuerzel, "Anzahl der Wiederholungen ist falsch") & "!"
                Return False
            Else
                ' Fails when this loop's start lies inside another loop's inclusive start..end
                ' range, and loops sharing the same number are not compared. Example: loops 3..6
                ' and 5..8 fail on the second, because its start 5 lies in 3..6.
                For Each loop2 As ICLoop In m_liste
                    If loop1.No <> loop2.No Then
                        If loop1.VonSegment >= loop2.VonSegment And loop1.VonSegment <= loop2.BisSegment Then
                            If Not error_text Is Nothing Then _
                                error_text = spr.translateText(3742, dordanor_sprachkuerzel, "Fehler in der Schleife") _
                                & " " & loop1.No & "! " & spr.translateText(3746, dordanor_sprachkuerzel, "Schleifen überlappen sich") & "!"
                            Return False
                        End If
                    End If
                Next
            End If
        Next

        Return True
    End Function
End Class
