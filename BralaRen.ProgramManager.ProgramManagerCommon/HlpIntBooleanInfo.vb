''' <summary>
''' Carries an integer index and a display text, both fixed at construction, plus a Boolean that
''' Wert can change later. ToString returns only the text. The constructor takes the Boolean first,
''' then the index, then the text, which differs from the field order.
''' </summary>
Public Class HlpIntBooleanInfo

    Private m_index As Integer
    Private m_wert As Boolean
    Private m_bezeichnung As String

    Public Sub New(ByVal wert As Boolean, ByVal index As Integer, ByVal bezeichnung As String)
        m_index = index
        m_wert = wert
        m_bezeichnung = bezeichnung
    End Sub

    Public ReadOnly Property Index() As Integer
        Get
            Return m_index
        End Get
    End Property

    Public Property Wert() As Boolean
        Get
            Return m_wert
        End Get
        Set(ByVal Value As Boolean)
            m_wert = Value
        End Set
    End Property

    Public ReadOnly Property Bezeichnung() As String
        Get
            Return m_bezeichnung
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return m_bezeichnung
    End Function

End Class
