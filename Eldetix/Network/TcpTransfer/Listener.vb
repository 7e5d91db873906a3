Option Strict On

Imports Se.Monitor
Imports System.Windows.Forms
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Namespace Network.TcpTransfer

''' <summary>
''' TCP Server: nimmt Verbindungen an, gibt jeder eine Client ID und meldet ihre Nachrichten.
''' Mit bUseSyncForm werden die Events auf dem Thread des Erzeugers ausgelöst (wie Client).
''' </summary>
Public Class Listener

    Public Event NewData(ByRef bytArray As Byte(), ByVal iClientID As Integer)
    Public Event NewClient(ByVal iClientId As Integer, ByVal sClientIP As String)
    Public Event Disconnected(ByVal iClientId As Integer)

    Private m_Listener As TcpListener
    Private m_Clients As New Dictionary(Of Integer, ConnectedSocket)
    Private m_iLastClientID As Integer
    Private m_frmThreadSyncObj As Control
    Private Delegate Sub InvokeNewClient(ByVal iClientID As Integer, ByVal sClientIP As String)
    ''' <summary>
    ''' Mirrors p_DisconnectedCallback so that it can be posted to the creator thread with
    ''' BeginInvoke.
    ''' </summary>
    Private Delegate Sub InvokeDisconnected(ByVal iClientID As Integer)

    ''' <summary>
    ''' When bUseSyncForm is False, no sync control exists, so the events are raised on the accept
    ''' and receive threads.
    ''' </summary>
    Public Sub New(ByVal bUseSyncForm As Boolean)
        If bUseSyncForm Then
            m_frmThreadSyncObj = New Control
            ' Reading Handle creates the window handle on the constructing thread, which
            ' BeginInvoke needs to post events back to it.
            Dim hWnd As IntPtr = m_frmThreadSyncObj.Handle
            m_frmThreadSyncObj.CreateControl()
        End If
    End Sub

    ''' <summary>
    ''' Auf dem Port auf Verbindungen warten.
    ''' </summary>
    Public Sub Listen(ByVal iPortNr As Int32)
        ' Only one listener runs at a time. After StopListen, m_Listener is Nothing again, so
        ' Listen can be called once more.
        If Not m_Listener Is Nothing Then Throw New Exception("Already listening")

        m_Listener = New TcpListener(IPAddress.Any, iPortNr)
        m_Listener.Start()
        Dim acceptThread As New Thread(AddressOf p_Accept)
        acceptThread.IsBackground = True
        ' The listener is handed to the thread as its argument, so p_Accept keeps using it after
        ' StopListen sets m_Listener to Nothing.
        acceptThread.Start(m_Listener)
    End Sub

    ''' <summary>
    ''' Nicht mehr warten und alle Verbindungen trennen.
    ''' </summary>
    Public Sub StopListen()
        If Not m_Listener Is Nothing Then
            ' Stopping the listener makes the blocked AcceptTcpClient throw, which ends the accept
            ' loop.
            m_Listener.Stop()
            m_Listener = Nothing
        End If
        SyncLock m_Clients
            For Each cSocket As ConnectedSocket In m_Clients.Values
                ' Close marks each connection as closed by this side, so no Disconnected event is
                ' raised for these clients.
                cSocket.Close()
            Next
            m_Clients.Clear()
        End SyncLock
    End Sub

    Public Sub SendData(ByVal iClientID As Integer, ByVal bytData() As Byte)
        Dim cSocket As ConnectedSocket = Nothing
        SyncLock m_Clients
            ' The lookup runs under the lock, but the write runs after it, so a slow send does not
            ' hold up accepting or disconnecting. A client that has already disconnected throws
            ' here.
            If Not m_Clients.TryGetValue(iClientID, cSocket) Then Throw New Exception("Unknown client " & iClientID)
        End SyncLock
        cSocket.SendData(bytData)
    End Sub

    Private Sub p_Accept(ByVal oListener As Object)
        Dim listener As TcpListener = DirectCast(oListener, TcpListener)
        Dim socket As TcpClient
        Dim iClientID As Integer

        Try
            Do
                socket = listener.AcceptTcpClient()
                ' Held until NewClient is out, so that no NewData of this client comes before it.
                SyncLock m_Clients
                    ' IDs start at 1 and only count upward, so an ID that has been removed is not
                    ' handed out again.
                    m_iLastClientID += 1
                    iClientID = m_iLastClientID
                    ' ConnectedSocket starts its receive thread in its constructor, so data can
                    ' arrive while this lock is still held.
                    m_Clients.Add(iClientID, New ConnectedSocket(socket, iClientID, _
                        AddressOf p_NewDataCallback, AddressOf p_DisconnectedCallback))
                    ' With a sync control, NewClient is posted before the lock is released, and a
                    ' waiting p_NewDataCallback posts only after that, so its message is queued
                    ' behind this one.
                    p_NewClientCallback(iClientID, DirectCast(socket.Client.RemoteEndPoint, IPEndPoint).Address.ToString)
                End SyncLock
            Loop
        Catch ex As SocketException
            ' StopListen ends AcceptTcpClient.
        Catch ex As ObjectDisposedException
        End Try
    End Sub

#Region "Events"

    Private Sub p_NewClientCallback(ByVal iClientID As Integer, ByVal sClientIP As String)
        Try
            ' Unlike Client, there is no switch to turn posting off. Posting happens whenever a
            ' sync control exists and the caller is not on its thread.
            If Not m_frmThreadSyncObj Is Nothing AndAlso m_frmThreadSyncObj.InvokeRequired Then
                m_frmThreadSyncObj.BeginInvoke(New InvokeNewClient(AddressOf p_NewClientCallback), _
                                               New Object() {iClientID, sClientIP})
            Else
                RaiseEvent NewClient(iClientID, sClientIP)
            End If
        Catch ex As Exception
            Write(ex)
        End Try
    End Sub

    Private Sub p_NewDataCallback(ByVal bytData() As Byte, ByVal iClientID As Integer)
        Try
            If Not m_frmThreadSyncObj Is Nothing AndAlso m_frmThreadSyncObj.InvokeRequired Then
                ' The empty block only waits until any accept that is in progress has posted its
                ' NewClient.
                SyncLock m_Clients ' waits for NewClient of this client
                End SyncLock
                m_frmThreadSyncObj.BeginInvoke(New NewDataEvent(AddressOf p_NewDataCallback), _
                                               New Object() {bytData, iClientID})
            Else
                RaiseEvent NewData(bytData, iClientID)
            End If
        Catch ex As Exception
            Write(ex)
        End Try
    End Sub

    Private Sub p_DisconnectedCallback(ByVal iClientID As Integer)
        Try
            SyncLock m_Clients
                ' The entry is removed on the receiving thread before the event is posted. The
                ' second, re-posted call finds nothing to remove.
                m_Clients.Remove(iClientID)
            End SyncLock
            If Not m_frmThreadSyncObj Is Nothing AndAlso m_frmThreadSyncObj.InvokeRequired Then
                m_frmThreadSyncObj.BeginInvoke(New InvokeDisconnected(AddressOf p_DisconnectedCallback), _
                                               New Object() {iClientID})
            Else
                RaiseEvent Disconnected(iClientID)
            End If
        Catch ex As Exception
            Write(ex)
        End Try
    End Sub

#End Region

End Class

End Namespace
