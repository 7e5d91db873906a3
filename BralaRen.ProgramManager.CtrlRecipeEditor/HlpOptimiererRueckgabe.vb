''' <summary>
''' Holds one result as read-only values set once in the constructor: a check flag, a section
''' number, a percent-of-AT value, the previous percent-of-AT value and a measure.
''' </summary>
Public Class HlpOptimiererRueckgabe
    Private m_check As Boolean
    Private m_abschnittsNr As Short
    Private m_prozentVonAT As Double
    Private m_prozentVonAT_before As Double
    Private m_mass As Double

    ''' <summary>
    ''' The argument order differs from the field order, because mass comes before
    ''' prozentVonAT_before.
    ''' </summary>
    Sub New(ByVal check As Boolean, ByVal abschnittsNr As Short, ByVal prozentVonAT As Double, ByVal mass As Double, ByVal prozentVonAT_before As Double)
        m_check = check
        m_abschnittsNr = abschnittsNr
        m_prozentVonAT = prozentVonAT
        m_prozentVonAT_before = prozentVonAT_before
        m_mass = mass
    End Sub

    Public ReadOnly Property Check() As Boolean
        Get
            Return m_check
        End Get
    End Property

    Public ReadOnly Property AbschnittsNr() As Short
        Get
            Return m_abschnittsNr
        End Get
    End Property

    Public ReadOnly Property ProzentVonAT() As Double
        Get
            Return m_prozentVonAT
        End Get
    End Property

    Public ReadOnly Property ProzentVonATBefore() As Double
        Get
            Return m_prozentVonAT_before
        End Get
    End Property

    Public ReadOnly Property Mass() As Double
        Get
            Return m_mass
        End Get
    End Property

End Class
