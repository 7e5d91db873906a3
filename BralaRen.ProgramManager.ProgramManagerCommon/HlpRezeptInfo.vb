Imports System.IO

''' <summary>
''' Every property is read-only, so an instance keeps the values its constructor set for its whole
''' life.
''' </summary>
Public Class HlpRezeptInfo


    Private m_id As System.Guid
    Private m_dateiname_plus_pfad As String = ""
    Private m_rezeptno As Integer
    Private m_rezeptname As String = ""
    Private m_ofengruppe As String = ""
    Private m_referenzofenID As Integer = 0
    Private m_versuchsrezept As Boolean = False

    ''' <summary>
    ''' Takes all seven fields from hi, so the copy matches it in every property. hi must not be
    ''' Nothing, because its fields are read directly.
    ''' </summary>
    Public Sub New(ByVal hi As HlpRezeptInfo)
        m_id = hi.m_id
        m_dateiname_plus_pfad = hi.m_dateiname_plus_pfad
        m_rezeptno = hi.m_rezeptno
        m_rezeptname = hi.m_rezeptname
        m_ofengruppe = hi.m_ofengruppe
        m_referenzofenID = hi.m_referenzofenID
        m_versuchsrezept = hi.m_versuchsrezept
    End Sub


    ''' <summary>
    ''' Stores every argument exactly as given, in any order, since none depends on another.
    ''' </summary>
    Public Sub New(
        ByVal id As System.Guid,
        ByVal dateiname_plus_pfad As String,
        ByVal rezeptno As Integer,
        ByVal rezeptname As String,
        ByVal ofengruppe As String,
        ByVal refOfenID As Integer,
        ByVal p_versuchsrezept As Boolean)

        m_id = id
        m_dateiname_plus_pfad = dateiname_plus_pfad
        ' The path is checked only here, and a missing file only writes a debug message;
        ' construction still completes, and a file deleted or created later is not noticed.
        If Not File.Exists(m_dateiname_plus_pfad) Then
            Debug.WriteLine("File not found: " & m_dateiname_plus_pfad)

        End If
        m_rezeptname = rezeptname
        m_referenzofenID = refOfenID
        m_ofengruppe = ofengruppe
        m_rezeptno = rezeptno
        m_versuchsrezept = p_versuchsrezept

    End Sub


    Public ReadOnly Property RezeptNo() As Integer
        Get
            Return m_rezeptno
        End Get
    End Property

    Public ReadOnly Property ReferenzOfenID() As Integer
        Get
            Return m_referenzofenID
        End Get
    End Property

    Public ReadOnly Property Versuchsrezept() As Boolean
        Get
            Return m_versuchsrezept
        End Get
    End Property

    Public ReadOnly Property Ofengruppe() As String
        Get
            Return m_ofengruppe
        End Get
    End Property

    Public ReadOnly Property ID() As System.Guid
        Get
            Return m_id
        End Get
    End Property

    Public ReadOnly Property DateinamePlusPfad() As String
        Get
            Return m_dateiname_plus_pfad
        End Get
    End Property

    Public ReadOnly Property Rezeptname() As String
        Get
            Return m_rezeptname
        End Get
    End Property

End Class
