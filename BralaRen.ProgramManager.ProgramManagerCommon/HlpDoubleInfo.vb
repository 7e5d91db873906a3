''' <summary>
''' Pairs an integer index, fixed at construction, with a Double value that Wert can change later.
''' ToString returns just the number, so the index stays hidden when the item is shown as text.
''' </summary>
Public Class HlpDoubleInfo

    Private m_index As Integer
    Private m_wert As Double

    Public Sub New(ByVal index As Integer, ByVal wert As Double)
        m_index = index
        m_wert = wert
    End Sub

    Public ReadOnly Property Index() As Integer
        Get
            Return m_index
        End Get
    End Property

    Public Property Wert() As Double
        Get
            Return m_wert
        End Get
        Set(ByVal Value As Double)
            m_wert = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return m_wert.ToString
    End Function
End Class
