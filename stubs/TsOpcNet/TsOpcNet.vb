' Stand-in for TsOpcNet, the OPC DA client library, which cannot be had here (OPC DA runs over
' COM/DCOM). It keeps the connect/disconnect state of a server object and connects to nothing.
Namespace TsOpcNet

    Public Class TsOpcFramework
        ' The key is not checked: there is no library licence to pass here.
        Public Shared Sub ValidateLicense(ByVal licenseKey As String)
        End Sub
    End Class

    Public Class TsOpcComputerInfo
        Public ReadOnly Property Name As String

        Public Sub New(ByVal computerName As String)
            Name = computerName
        End Sub
    End Class

End Namespace

Namespace TsOpcNet.Da

    Public Enum TsCDaServerState
        Unknown = 0
        Running = 1
        Failed = 2
        NoConfig = 3
        Suspended = 4
        Test = 5
        CommFault = 6
    End Enum

    Public Class TsCDaServerStatus
        Public Property ServerState As TsCDaServerState
    End Class

    Public Class TsCDaServer
        Private m_sServerName As String

        Public ReadOnly Property IsConnected As Boolean
            Get
                Return m_sServerName IsNot Nothing
            End Get
        End Property

        Public Sub Connect(ByVal serverName As String, ByVal computer As TsOpcComputerInfo)
            If String.IsNullOrEmpty(serverName) Then Throw New ArgumentException("No OPC server name")
            m_sServerName = serverName
        End Sub

        Public Sub Disconnect()
            m_sServerName = Nothing
        End Sub

        ' No server answers here: a connected server object reports no communication.
        Public Function GetStatus() As TsCDaServerStatus
            If Not IsConnected Then Throw New InvalidOperationException("Not connected")
            Return New TsCDaServerStatus With {.ServerState = TsCDaServerState.CommFault}
        End Function
    End Class

End Namespace
