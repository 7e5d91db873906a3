Option Strict On

Imports Se.Monitor
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Net.Sockets
Imports System.Threading

Namespace Network.TcpTransfer


<ComClass(Client.ClassId, Client.InterfaceId, Client.EventsId)> _
Public Class Client

#Region "COM Typ Guid"
    ''' <summary>
    ''' COM clients bind to these three GUIDs, so changing any of them breaks existing
    ''' registrations.
    ''' </summary>
    Public Const ClassId As String = "6C66FB43-9137-4128-A25D-E9C876246035"
    Public Const InterfaceId As String = "77350023-3DF2-4CEA-93DD-4BDC5770A391"
    Public Const EventsId As String = "C5A9C450-7385-4D37-86EF-7A7F9E0A7E08"
#End Region


    ''' <summary>
    ''' Daten Empfangs Event
    ''' </summary>
    ''' <param name="bytArray">Empfangenes Bytefeld.</param>
    ''' <remarks>For COM communication must be used, only a Byte Array. There is no way to
    ''' Support Byte() and ByteArray at the same time.</remarks>
    Public Event NewData(ByRef bytArray As Byte())
    Public Event Disconnected(ByVal iClientId As Integer)
    Private m_Socket As TcpClient
    Private m_ConnectionInstanz As ConnectedSocket
    Private m_bThreadSyncActive As Boolean
    Private m_frmThreadSyncObj As Control
    ''' <summary>
    ''' Mirrors p_DisconnectedCallback so that it can be re-posted to the creator thread with
    ''' BeginInvoke.
    ''' </summary>
    Private Delegate Sub InvokeDisconnected(ByVal iClientID As Integer)

#Region "Konstruktoren / Destruktoren"
    ''' <summary>
    ''' COM creates objects through this parameterless constructor, so COM callers always get thread
    ''' synchronisation.
    ''' </summary>
    Public Sub New()
        m_bThreadSyncActive = True
        p_construct(True)
    End Sub
    Public Sub New(ByVal bUseSyncForm As Boolean)
        m_bThreadSyncActive = True
        p_construct(bUseSyncForm)
    End Sub
    Private Sub p_construct(ByVal bUseSyncForm As Boolean)
        If bUseSyncForm Then
            m_frmThreadSyncObj = New Control
            ' Reading Handle creates the window handle on the constructing thread; BeginInvoke
            ' needs it to post events back to this thread.
            Dim hWnd As IntPtr = m_frmThreadSyncObj.Handle
            ' Handle scheint nicht zu reichen. Irgend ein Ohyect wird bereits bei Handle-
            ' Abfrage erstellt.
            m_frmThreadSyncObj.CreateControl()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Enable/Disable Thread synchronisation
    ''' </summary>
    ''' <value>True -> Synchronize thread on creator thread, False -> Don't synchronize</value>
    Public Property ThreadSyncEnable() As Boolean
        Get
            Return m_bThreadSyncActive
        End Get
        Set(ByVal Value As Boolean)
            ' Has no effect when the instance was built with bUseSyncForm False, since no sync
            ' control exists then.
            m_bThreadSyncActive = Value
        End Set
    End Property

#Region "Klient / Server Connect / Disconnect"


    ''' <summary>
    ''' Verbindung zum Server aufbauen
    ''' </summary>
    ''' <param name="sHost">DNS Name des Servers</param>
    ''' <param name="iPortNr">Port Nummer für die Verbindung</param>
    ''' <returns>Boolsche Variable => True --> Verbindung erfolgreich
    ''' aufgebaut, False --> Fehler bei der Verbindung</returns>
    ''' <param name="Exception">Optional parameter. Resulting Exception if connect faild.</param>
    Public Function bConnect(ByVal sHost As String, _
                            ByVal iPortNr As Int32, _
                            Optional ByRef Exception As Exception = Nothing _
                            ) As Boolean
        ' Only one connection per instance; a second call throws instead of returning False.
        If m_Socket Is Nothing Then
            ' Only SocketException is reported through Exception with a False result; any other
            ' error propagates to the caller.
            Dim bConnected As Boolean = False
            Try
                m_Socket = New TcpClient
                m_Socket.Connect(sHost, iPortNr)
                m_ConnectionInstanz = New ConnectedSocket(m_Socket, _
                    0, _
                    AddressOf p_NewDataCallback, _
                    AddressOf p_DisconnectedCallback)
                bConnected = True
                Return True
            Catch e As System.Net.Sockets.SocketException
                ' Optional Exception
                Exception = e
            Finally
                If Not bConnected Then
                    If Not m_Socket Is Nothing Then
                        m_Socket.Close()
                    End If
                    m_Socket = Nothing
                End If
            End Try
        Else
            Throw New Exception("Already connected")
        End If
    End Function


    ''' <summary>
    ''' Verbindung zum Server aufbauen
    ''' </summary>
    ''' <param name="sHost">DNS Name des Servers</param>
    ''' <param name="iPortNr">Port Nummer für die Verbindung</param>
    Public Sub Connect(ByVal sHost As String, _
                       ByVal iPortNr As Int32)
        If m_Socket Is Nothing Then
            Try
                m_Socket = New TcpClient
                m_Socket.Connect(sHost, iPortNr)
                m_ConnectionInstanz = New ConnectedSocket(m_Socket, _
                    0, _
                    AddressOf p_NewDataCallback, _
                    AddressOf p_DisconnectedCallback)
            Catch ex As Exception
                ' Set m_Socket to nothing if the clinet connect fails.
                ' Calling bConnect() again can then work.
                If Not m_Socket Is Nothing Then
                    m_Socket.Close()
                End If
                m_Socket = Nothing
                Throw New Exception("Connect error", ex)
            End Try
        Else
            Throw New Exception("Already connected")
        End If
    End Sub

    ''' <summary>
    ''' Verbindung zum Server trennen
    ''' </summary>
    Public Sub Disconnect()
        ' Does nothing when no connection instance was ever created.
        If Not m_ConnectionInstanz Is Nothing Then
            m_ConnectionInstanz.Close()
            m_Socket = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Senden von Daten über TCP/IP
    ''' </summary>
    ''' <param name="bytData">Zu sendendes Byteaary.</param>
    Public Sub SendData(ByRef bytData() As Byte)
        ' Das Byte array wird kopiert, damit nicht referenziert wird.Dieses wird dann versendet
        Dim bytesSend() As Byte
        ' A 5-byte array has upper bound 4, giving 5 elements; an empty one gives -1 and an empty
        ' copy.
        ReDim bytesSend(bytData.GetUpperBound(0))
        ' The copy keeps later changes to the caller's array from reaching the queued send.
        Array.Copy(bytData, bytesSend, bytData.Length)

        If Not m_ConnectionInstanz Is Nothing Then
            m_ConnectionInstanz.SendData(bytesSend)
        Else
            Throw New Exception("No connection")
        End If
    End Sub


#End Region

#Region "Events"

    Private Sub p_NewDataCallback(ByVal bytData() As Byte, ByVal iClientID As Integer)
        Try
            If Not m_frmThreadSyncObj Is Nothing Then
                ' Posting re-enters this method on the creator thread, where InvokeRequired is
                ' False, so the event is raised there without blocking the receiving thread.
                If (m_frmThreadSyncObj.InvokeRequired = True And m_bThreadSyncActive = True) Then
                    m_frmThreadSyncObj.BeginInvoke(New NewDataEvent(AddressOf p_NewDataCallback), _
                                              New Object() {bytData, iClientID})
                Else
                    RaiseEvent NewData(bytData)
                End If
            Else
                RaiseEvent NewData(bytData)
            End If
        Catch e As Exception
            ' Exceptions from event handlers end here, handed to Write, and do not reach the
            ' receiving thread.
            Write(e)
        End Try
    End Sub

#End Region

    Private Sub p_DisconnectedCallback(ByVal iClientID As Integer)
        Try
            m_Socket = Nothing
            If Not m_frmThreadSyncObj Is Nothing Then
                If (m_frmThreadSyncObj.InvokeRequired = True And m_bThreadSyncActive = True) Then
                    m_frmThreadSyncObj.BeginInvoke(New InvokeDisconnected(AddressOf p_DisconnectedCallback), _
                    New Object() {iClientID})
                Else
                    RaiseEvent Disconnected(iClientID)
                End If
            Else
                RaiseEvent Disconnected(iClientID)
            End If
        Catch ex As Exception
            Write(ex)
        End Try
    End Sub
End Class

End Namespace
