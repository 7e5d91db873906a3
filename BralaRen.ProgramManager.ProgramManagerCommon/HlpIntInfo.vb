''' <summary>
''' Pairs an integer index, fixed at construction, with a display text that can be changed. By
''' default ToString shows only the text. When the optional constructor flag is True, ToString
''' prefixes the index, so index 4 with text Test becomes "(4) - Test". The flag can only be set
''' when the object is created.
''' </summary>
Public Class HlpIntInfo

    Private m_show_2Str_with_no As Boolean = False
    Private m_index As Integer
    Private m_bezeichnung As String

    Public Sub New(ByVal index As Integer, ByVal bezeichnung As String, Optional ByVal show_2Str_with_no As Boolean = False)
        m_index = index
        m_bezeichnung = bezeichnung
        m_show_2Str_with_no = show_2Str_with_no
    End Sub

    Public ReadOnly Property Index() As Integer
        Get
            Return m_index
        End Get
    End Property

    Public Property Bezeichnung() As String
        Get
            Return m_bezeichnung
        End Get
        Set(ByVal bez As String)
            m_bezeichnung = bez
        End Set
    End Property

    Public Overrides Function ToString() As String
        If m_show_2Str_with_no = False Then
            Return m_bezeichnung
        Else
            Return "(" & m_index & ") - " & m_bezeichnung
        End If
    End Function
End Class
