Imports TsOpcNet

' ****************************************************************************************************************
' Simple OPC Client.
' Use T'n'B Sotware OPC Control Library .NET
' ****************************************************************************************************************
Public Class OPCClient
    ''' <summary>
    ''' Refers to the local machine and is built once in the constructor; every Connect call passes
    ''' it to the server.
    ''' </summary>
    Private m_cComputerInfo As TsOpcNet.TsOpcComputerInfo
    ''' <summary>
    ''' Stays Nothing until the first Connect, so ServerStatus and p_ServerDisconnect test for
    ''' Nothing before using it.
    ''' </summary>
    Private m_cOpcDaServer As TsOpcNet.Da.TsCDaServer
    ''' <summary>
    ''' Identifies the server that Connect opens, so set it before calling Connect; changing it
    ''' later has no effect until a new Connect on a disconnected server.
    ''' </summary>
    Private m_sServerName As String = ""
    Sub New()
        ' The library licence is validated before this class creates any other library object.
        Call TsOpcNet.TsOpcFramework.ValidateLicense("YOUR-LICENSE-KEY")

        m_cComputerInfo = New TsOpcNet.TsOpcComputerInfo("localhost")
    End Sub
    ' --------------------------------------------------------------------------
    ' Clear. Prepare object for finalization
    Public Sub Clear()
        ' Clear only disconnects and keeps the server object, so a later Connect reuses the same
        ' instance.
        Call p_ServerDisconnect()
    End Sub
    ' --------------------------------------------------------------------------
    ' ServerName
    Public Property ServerName() As String
        Get
            ServerName = m_sServerName
        End Get
        Set(ByVal value As String)
            m_sServerName = value
        End Set
    End Property

    ''' <summary>
    ''' Has one member for each library server state the getter maps, plus Unknown (0), which is
    ''' returned when there is no connected server or the state matches no case.
    ''' </summary>
    Public Enum ENUM_ServerStatus
        Unknown = 0
        CommFault = 1
        Failed = 2
        NoConfig = 3
        Running = 4
        Suspended = 5
        Test = 6
    End Enum
    ' --------------------------------------------------------------------------
    ' ServerStatus
    Public ReadOnly Property ServerStatus() As ENUM_ServerStatus
        Get
            Dim oTSCDAState As TsOpcNet.Da.TsCDaServerState
            Dim eServerStatus As ENUM_ServerStatus = ENUM_ServerStatus.Unknown

            ' The status query is skipped without a connected server, so the property can be read
            ' before Connect or after Clear and simply yields Unknown.
            If m_cOpcDaServer Is Nothing OrElse Not m_cOpcDaServer.IsConnected Then
                Return eServerStatus
            End If
            ' Every read asks the server for its current status; nothing is cached between reads.
            oTSCDAState = m_cOpcDaServer.GetStatus().ServerState


            ' Convert status
            Select Case oTSCDAState
                Case TsOpcNet.Da.TsCDaServerState.CommFault
                    eServerStatus = ENUM_ServerStatus.CommFault
                Case TsOpcNet.Da.TsCDaServerState.Failed
                    eServerStatus = ENUM_ServerStatus.Failed
                Case TsOpcNet.Da.TsCDaServerState.NoConfig
                    eServerStatus = ENUM_ServerStatus.NoConfig
                Case TsOpcNet.Da.TsCDaServerState.Running
                    eServerStatus = ENUM_ServerStatus.Running
                Case TsOpcNet.Da.TsCDaServerState.Suspended
                    eServerStatus = ENUM_ServerStatus.Suspended
                Case TsOpcNet.Da.TsCDaServerState.Test
                    eServerStatus = ENUM_ServerStatus.Test
            End Select
            ' Assigning to the property name sets the getter's result; for example, a library
            ' state of Suspended yields Suspended (5).
            ServerStatus = eServerStatus

        End Get
    End Property
    ' --------------------------------------------------------------------------
    ' Connect. Can disconnect on error
	Public Sub Connect()
        Try
            ' Create OPC Server

            If m_cOpcDaServer Is Nothing Then
                ' The server object is created once and reused by later Connect calls.
                m_cOpcDaServer = New TsOpcNet.Da.TsCDaServer
            End If
            ' Connect OPC Server


            If Not m_cOpcDaServer.IsConnected Then
                ' This runs only when not connected, so repeated Connect calls on a live
                ' connection do nothing.
                m_cOpcDaServer.Connect(m_sServerName, m_cComputerInfo)
            End If

        Catch ex As Exception
            ' On failure the server is disconnected before rethrowing, so a half-made connection
            ' is not kept.
            If m_cOpcDaServer Is Nothing = False Then
                m_cOpcDaServer.Disconnect()
            End If
            ' Callers receive a plain Exception with the original message, whose inner exception
            ' is the original's inner exception rather than the original itself.
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub
    ' --------------------------------------------------------------------------
    ' ServerDisconnect
    Private Sub p_ServerDisconnect()
        ' Disconnect is called whether or not the server is connected.
        If (m_cOpcDaServer Is Nothing) = False Then
            m_cOpcDaServer.Disconnect()
        End If
    End Sub
End Class
