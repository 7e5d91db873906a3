Option Explicit On
Option Strict On

Public Class HlpStringInfo
    ' 1. Bez. ist nur lesend und wird als Id zur Identifikation im Text angenommen
    ' 2. Bez. kann in der GUI angepasst werden, urspr. ist 2. Bez. = 1. Bez.

    Private m_bezeichnung1 As String
    Private m_bezeichnung2 As String
    Public Sub New(bezeichnung1 As String, bezeichnung2 As String)
        m_bezeichnung1 = bezeichnung1
        m_bezeichnung2 = bezeichnung2
    End Sub
    Public ReadOnly Property Bezeichnung1() As String
        Get
            Return m_bezeichnung1
        End Get
    End Property
    ''' <summary>
    ''' Only this text is writable. Bezeichnung1 is fixed in the constructor.
    ''' </summary>
    Public Property Bezeichnung2() As String
        Get
            Return m_bezeichnung2
        End Get
        Set(value As String)
            m_bezeichnung2 = value
        End Set
    End Property

    ''' <summary>
    ''' Shows the fixed Bezeichnung1, so edits to Bezeichnung2 do not change what list controls
    ''' display.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_bezeichnung1
    End Function

End Class
