''' <summary>
''' Holds a Short number that SteuerspurNo can change, plus a list of Short numbers. The constructor
''' copies the given list element by element, so later changes to the caller's list do not reach it,
''' and Nothing gives an empty list. Locklist, however, hands out the internal list itself, so
''' callers can change it directly.
''' </summary>
Public Class HlpLock

    Dim m_steuerspur_no As Short
    Dim m_locklist As New List(Of Short)

    Public Sub New(ByVal steuer_no As Short, Optional ByVal locklist As List(Of Short) = Nothing)
        m_steuerspur_no = steuer_no

        If Not locklist Is Nothing Then
            For Each s As Short In locklist
                m_locklist.Add(s)
            Next
        End If

    End Sub


    Property SteuerspurNo() As Short
        Get
            Return m_steuerspur_no
        End Get
        Set(ByVal s As Short)
            m_steuerspur_no = s
        End Set
    End Property

    ReadOnly Property Locklist() As List(Of Short)
        Get
            Return m_locklist
        End Get
    End Property

End Class
