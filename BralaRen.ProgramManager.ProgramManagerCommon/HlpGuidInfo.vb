''' <summary>
''' Pairs a Guid, fixed at construction, with a display text that can be replaced later. ToString
''' returns the text, so setting Bezeichnung changes how the item shows as a string while ID stays
''' the same.
''' </summary>
Public Class HlpGuidInfo
    Private m_id As System.Guid
    Private m_bezeichnung As String

    Public Sub New(ByVal id As System.Guid, ByVal bezeichnung As String)
        m_id = id
        m_bezeichnung = bezeichnung

    End Sub

    Public ReadOnly Property ID() As System.Guid
        Get
            Return m_id
        End Get
    End Property

    Public Property Bezeichnung() As String
        Get
            Return m_bezeichnung
        End Get
        Set(ByVal Value As String)
            m_bezeichnung = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return m_bezeichnung
    End Function
End Class
