''' <summary>
''' Pairs a Boolean value with a display text, both fixed by the constructor. ToString returns the
''' text, so anything that shows the object as a string shows the text, while Wert carries the
''' value.
''' </summary>
Public Class HlpBooleanInfo

    Private m_wert As Boolean
    Private m_bezeichnung As String

    Public Sub New(ByVal wert As Boolean, ByVal bezeichnung As String)
        m_wert = wert
        m_bezeichnung = bezeichnung
    End Sub

    Public ReadOnly Property Wert() As Boolean
        Get
            Return m_wert
        End Get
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
