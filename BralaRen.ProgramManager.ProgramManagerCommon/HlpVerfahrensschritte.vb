Imports System.Collections.Generic

Public Class HlpVerfahrensschritte

    Private m_reihenfolge As New List(Of Short)

    Public Sub New()

    End Sub


    Public Sub addVerfahrensschritt(ByVal p_no As Short)
        m_reihenfolge.Add(p_no)
    End Sub

    ''' <summary>
    ''' Returns the step added just before the first occurrence of p_no, so after adding 10, 20 and
    ''' 30 it gives 20 for 30. A first step, or a number never added, gives 0.
    ''' </summary>
    Public ReadOnly Property getBeforeID(ByVal p_no As Short) As Short
        Get
            Dim s As Short = 0
            For Each neu As Short In m_reihenfolge
                If neu = p_no Then
                    Return s
                Else
                    s = neu
                End If
            Next
            Return Nothing
        End Get
    End Property

End Class
