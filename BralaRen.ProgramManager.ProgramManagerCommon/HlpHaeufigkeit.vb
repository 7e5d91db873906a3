''' <summary>
''' Die Klasse HlpHaeufigkeit ermittelt welches Element am häufigsten in der internen Liste vorkommt.
'''
''' </summary>
''' <remarks>
''' So kann bei gleichgewichteten linearen Gleichungen ermittelt werden, 
''' welche Gleichung nicht berücksichtigt werden darf
''' </remarks>
Public Class HlpHaeufigkeit

    Dim m_liste As New List(Of Object)

    Public Sub clearItems()
        m_liste.Clear()
    End Sub

    Public Sub addItem(ByVal i As Object)
        m_liste.Add(i)
    End Sub

    Public Function getHaeufigstesElement(Optional ByRef checker As Boolean = False) As Object
        Dim maximum As Integer = 0
        Dim element As Object = Nothing

        If m_liste.Count = 0 Then
            Return Nothing
        End If
        For Each o As Object In m_liste
            Dim cnt As Integer = 0
            For Each obj As Object In m_liste

                If o.Equals(obj) Then
                    cnt = cnt + 1
                End If
            Next
            If cnt > maximum Then
                element = o
                maximum = cnt
            End If
        Next
        If maximum <= 1 Then
            Return Nothing
        End If
        checker = True
        Return element
    End Function
End Class
