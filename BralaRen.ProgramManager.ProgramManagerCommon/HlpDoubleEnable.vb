''' <summary>
''' Holds a Double value and an enable flag, both fixed at construction. ToString gives only the
''' number, so the flag is not visible when the object is shown as text.
''' </summary>
Public Class HlpDoubleEnable
    Private m_wert As Double
    Private m_enable As Boolean

    Public Sub New(ByVal wert As Double, ByVal enable As Boolean)
        m_wert = wert
        m_enable = enable
    End Sub

    Public ReadOnly Property Wert() As Double
        Get
            Return m_wert
        End Get
    End Property

    Public ReadOnly Property Enable() As Boolean
        Get
            Return m_enable
        End Get
    End Property


    Public Overrides Function ToString() As String
        Return m_wert.ToString
    End Function
End Class
