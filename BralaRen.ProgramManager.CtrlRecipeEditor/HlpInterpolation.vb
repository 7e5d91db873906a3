''' <summary>
''' Newton polynomial interpolation. addStuetzstelle collects support points, berechneKoeffizienten
''' turns them into divided-difference coefficients, and berecheInterpolation evaluates the
''' polynomial. Coefficients must be recomputed after the points change.
''' </summary>
Public Class HlpInterpolation
    Public Class ICWerte
        Private m_x As Double = 0
        Private m_y As Double = 0

        Public Sub New(ByVal x As Double, ByVal y As Double)
            m_x = x
            m_y = y
        End Sub

        Public ReadOnly Property X() As Double
            Get
                Return m_x
            End Get
        End Property

        Public ReadOnly Property Y() As Double
            Get
                Return m_y
            End Get
        End Property
    End Class

    Private m_stuetzstellen As New List(Of ICWerte)
    Private m_koeffizienten As New List(Of Double)

    Sub New()

    End Sub

    Public Sub clearStuetzstellen()
        m_stuetzstellen.Clear()
    End Sub

    Public Sub addStuetzstelle(ByVal x As Double, ByVal y As Double)
        m_stuetzstellen.Add(New ICWerte(x, y))
    End Sub

    ''' <summary>
    ''' Divided differences are computed in place over the y values, and two points with equal X
    ''' make a divisor zero. Example: (0,1), (1,3), (2,7) give coefficients 1, 2, 1.
    ''' </summary>
    Public Sub berechneKoeffizienten()
        Dim i As Integer
        Dim j As Integer
        Dim count As Integer = m_stuetzstellen.Count - 1

        m_koeffizienten.Clear()
        For j = 0 To count
            m_koeffizienten.Add(m_stuetzstellen(j).Y)
        Next

        For i = 1 To m_stuetzstellen.Count
            For j = m_stuetzstellen.Count - 1 To i Step -1
                m_koeffizienten(j) = (m_koeffizienten(j) - m_koeffizienten(j - 1)) / (m_stuetzstellen(j).X - m_stuetzstellen(j - i).X)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Nested evaluation from the last coefficient down. With the example above and x = 3 it gives
    ''' 1, then 1*2+2 = 4, then 4*3+1 = 13.
    ''' </summary>
    Public Function berecheInterpolation(ByVal x_value As Double) As Double
        Dim wert As Double = 0
        Dim i As Integer

        For i = m_stuetzstellen.Count - 1 To 0 Step -1
            wert = wert * (x_value - m_stuetzstellen(i).X) + m_koeffizienten(i)
        Next

        Return wert
    End Function
End Class
