' Reads an equipment definition XML document once, at construction, into a zone ID and three
' numbered lists: process steps, setpoints and digital outputs. Each list entry gets a 1-based
' number from its document order. The lookup properties find an entry by that number with a linear
' scan and return Nothing when no entry matches. The count functions give the valid number range,
' so callers can loop from 1 to the count. Nothing changes after the constructor finishes; the
' nested classes are read-only pairs of number and ID.
Imports System.Xml
Imports System.Xml.XPath



Public Class AnwOCSSKonfiguration


    ''' <summary>
    ''' Expects the document element to hold the zone path and, as direct children, the
    ''' ED_ProcessSteps, ED_Setpoints and ED_DigitalOutputs elements. If the zone node or a child's
    ''' ID element is missing, SelectSingleNode returns Nothing and reading InnerText throws.
    ''' </summary>
    Public Sub New(ByVal equipmentDef As XmlDocument)
        Dim root As XmlNode = equipmentDef.DocumentElement

        'Zone ID
        Dim zoneNode As XmlNode = root.SelectSingleNode("ED_EquipmentStruct/ES_Zone/ES_ZoneID")
        Me._zone_ID = zoneNode.InnerText

        Dim verfahrensschrittNodes As XmlNodeList
        Dim sollwertNodes As XmlNodeList
        Dim steuerspurNodes As XmlNodeList


        ' The counter follows document order, so the second ED_ProcessSteps element becomes number
        ' 2. With no matching elements the list stays empty and its count is 0.
        Dim verfahrensschrittZaehler As Integer = 1
        verfahrensschrittNodes = root.SelectNodes("ED_ProcessSteps")
        For Each psNode As XmlNode In verfahrensschrittNodes
            Dim _ped As New ICVerfahrensschritt(CUInt(verfahrensschrittZaehler), psNode.SelectSingleNode("PS_ProcessID").InnerText)
            Me._verfahrensschritte.Add(_ped)
            verfahrensschrittZaehler += 1
        Next


        ' Setpoints are numbered independently of process steps, starting again at 1.
        Dim sollwertZaehler As Integer = 1
        sollwertNodes = root.SelectNodes("ED_Setpoints")
        For Each spNode As XmlNode In sollwertNodes
            Dim spend As New ICSollwert(CUInt(sollwertZaehler), spNode.SelectSingleNode("SP_ParamID").InnerText)
            Me._sollwerte.Add(spend)
            sollwertZaehler += 1
        Next

        ' Digital outputs get their own 1-based numbering in the same way, read from DO_ParamID.
        Dim steuerspurenZaehlen As Integer = 1
        steuerspurNodes = root.SelectNodes("ED_DigitalOutputs")
        For Each doNode As XmlNode In steuerspurNodes
            Dim _sspend As New ICSteuerspur(CUInt(steuerspurenZaehlen), doNode.SelectSingleNode("DO_ParamID").InnerText)
            Me._steuerspuren.Add(_sspend)
            steuerspurenZaehlen += 1
        Next
    End Sub




    Public ReadOnly Property ZoneID() As String
        Get
            Return Me._zone_ID
        End Get
    End Property

    ''' <summary>
    ''' Returns the highest valid setpoint number, because numbers run without gaps from 1.
    ''' </summary>
    Public Function SollwerteAnzahl() As Integer
        Return Me._sollwerte.Count
    End Function

    Public Function SteuerspurenAnzahl() As Integer
        Return Me._steuerspuren.Count
    End Function

    Public Function VerfahrensschritteAnzahl() As Integer
        Return Me._verfahrensschritte.Count
    End Function

    ''' <summary>
    ''' Default property, so config(3) returns the third setpoint. Numbers start at 1, so 0 or
    ''' anything above SollwerteAnzahl() gives Nothing.
    ''' </summary>
    Default Public ReadOnly Property Sollwert(ByVal no As UInt32) As ICSollwert
        Get
            For Each sw As ICSollwert In Me._sollwerte
                If sw.No = no Then
                    Return sw
                End If
            Next
            Return Nothing
        End Get
    End Property


    ''' <summary>
    ''' Same linear scan as Sollwert, but this property is not the default, so it must be called by
    ''' name.
    ''' </summary>
    Public ReadOnly Property Steuerspur(ByVal no As UInt32) As ICSteuerspur
        Get
            For Each ss As ICSteuerspur In Me._steuerspuren
                If ss.No = no Then
                    Return ss
                End If
            Next
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property Verfahrensschritt(ByVal no As UInt32) As ICVerfahrensschritt
        Get
            For Each vs As ICVerfahrensschritt In Me._verfahrensschritte
                If vs.No = no Then
                    Return vs
                End If
            Next
            Return Nothing
        End Get
    End Property


    ''' <summary>
    ''' Holds one process step's 1-based position and its PS_ProcessID text.
    ''' </summary>
    Public Class ICVerfahrensschritt
        Private _No As UInt32
        Private _ProcessStepID As String = ""


        Public Sub New(ByVal procstep_no As UInt32, ByVal processStepID As String)
            Me._No = procstep_no
            Me._ProcessStepID = processStepID
        End Sub

        Public ReadOnly Property No() As UInt32
            Get
                Return Me._No
            End Get
        End Property

        Public ReadOnly Property ProcessStepID() As String
            Get
                Return Me._ProcessStepID
            End Get
        End Property
    End Class


    ''' <summary>
    ''' Pairs a setpoint's position with the SP_ParamID text it was read from.
    ''' </summary>
    Public Class ICSollwert
        Private _No As UInt32
        Private _ParamID As String = ""


        Public Sub New(ByVal no As UInt32, ByVal paramID As String)
            Me._No = no
            Me._ParamID = paramID
        End Sub

        Public ReadOnly Property No() As UInt32
            Get
                Return Me._No
            End Get
        End Property


        Public ReadOnly Property ParamID() As String
            Get
                Return Me._ParamID
            End Get
        End Property

    End Class


    ''' <summary>
    ''' Pairs a digital output's position with its DO_ParamID text.
    ''' </summary>
    Public Class ICSteuerspur
        Private _No As UInt32
        Private _ParamID As String = ""


        Public Sub New(ByVal no As UInt32, ByVal paramID As String)
            Me._No = no
            Me._ParamID = paramID
        End Sub

        Public ReadOnly Property No() As UInt32
            Get
                Return Me._No
            End Get
        End Property


        Public ReadOnly Property ParamID() As String
            Get
                Return Me._ParamID
            End Get
        End Property
    End Class

    '*****************************************************************
    ' ************************* Member ******************************
    ' ************************* Member ******************************
    ' ************************* Member ******************************
    '*****************************************************************
    Private _verfahrensschritte As New List(Of ICVerfahrensschritt)
    ''' <summary>
    ''' These lists are created at declaration, so they exist before the constructor body adds to
    ''' them.
    ''' </summary>
    Private _sollwerte As New List(Of ICSollwert)
    Private _steuerspuren As New List(Of ICSteuerspur)
    ''' <summary>
    ''' Holds the empty string only until the constructor sets it from ES_ZoneID.
    ''' </summary>
    Private _zone_ID As String = ""


End Class
