''' <summary>
''' A first-in, first-out byte store that all members share through one queue. AddBytes appends a
''' slice of an array to the back. ReadBytes removes bytes from the front, and PeekBytes copies them
''' without removing anything. SearchPattern reports a match offset counted from the current front,
''' the same origin that ReadBytes and PeekBytes use.
''' </summary>
Public Class ByteBuffer
    Private m_Buffer As New Queue(Of Byte)

    Public Sub AddBytes(ByVal bytArray() As Byte, Optional ByVal iStartPosition As Integer = 0, Optional ByVal iLength As Integer = -1)
        Dim iLimit, i As Integer

        If Not bytArray.Rank = 1 Then
            Throw New ArgumentException("Only one dimension is allowed")
        End If

        ' When iLength is -1, bytes run from iStartPosition to the end of the array. Otherwise the
        ' last index is start plus length minus one; for example, start 2 and length 3 give
        ' indices 2 to 4.
        If iLength = -1 Then
            iLimit = bytArray.GetUpperBound(0)
        Else
            iLimit = iStartPosition + iLength - 1
        End If

        ' An empty array with the default length gives a limit of -1 and throws.
        If iLimit < bytArray.GetLowerBound(0) Then Throw New Exception("Not enough data")

        For i = iStartPosition To iLimit
            m_Buffer.Enqueue(bytArray(i))
        Next i
    End Sub

    Public Function ReadBytes(ByVal Length As Integer) As Byte()
        Dim i As Integer
        Dim bytArray() As Byte

        ' A Length equal to the queued count is allowed and empties the buffer. A Length of 0
        ' returns an empty array.
        If Length > m_Buffer.Count Then Throw New Exception("Not enough data queued data")

        ReDim bytArray(Length - 1)
        For i = 0 To Length - 1
            bytArray(i) = m_Buffer.Dequeue
        Next i
        Return bytArray
    End Function

    Public Function PeekBytes(ByVal Length As Integer) As Byte()
        Dim bytArray() As Byte

        If Length > m_Buffer.Count Then Throw New Exception("Not enough data queued data")

        ReDim bytArray(Length - 1)
        ' ToArray lists the queue front first, so the first Length bytes are exactly the ones
        ' ReadBytes would return next.
        Array.Copy(m_Buffer.ToArray, bytArray, Length)
        Return bytArray
    End Function

    Public ReadOnly Property Length() As Integer
        Get
            Return m_Buffer.Count
        End Get
    End Property

    ''' <summary>
    ''' iFoundPosition is written only when a match is found. It keeps the caller's value otherwise.
    ''' </summary>
    Public Function SearchPattern(ByVal Pattern As Byte(), Optional ByVal Start As Integer = 0, Optional ByRef iFoundPosition As Integer = 0) As Boolean
        Dim bFound As Boolean = False
        Dim bytArray As Byte()
        Dim i As Integer

        bytArray = m_Buffer.ToArray()

        ' The last start tried is the one where the pattern still fits: 10 queued bytes and a
        ' 3-byte pattern give i up to 7. If the pattern is longer than the data, the loop never
        ' runs and the result is False.
        For i = Start To bytArray.Length - Pattern.Length
            If bytArray(i) = Pattern(0) Then

                If p_CheckForPatternAtPosition(Pattern, bytArray, i) Then
                    iFoundPosition = i
                    bFound = True
                    Exit For
                End If
            End If
        Next i

        Return bFound
    End Function

    Private Function p_CheckForPatternAtPosition(ByVal SearchPattern() As Byte, ByVal ArrayToSearch() As Byte, ByVal StartPosition As Integer) As Boolean
        Dim bMatched As Boolean = True
        Dim i As Integer

        ' Matches the caller's loop bound, so the helper stays within the array when called on its
        ' own.
        If ArrayToSearch.Length - StartPosition < SearchPattern.Length Then Return False

        For i = 0 To SearchPattern.Length - 1
            If Not ArrayToSearch(StartPosition + i) = SearchPattern(i) Then
                bMatched = False
                Exit For
            End If
        Next i
        Return bMatched
    End Function

End Class
