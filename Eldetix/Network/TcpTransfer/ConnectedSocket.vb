Option Strict On

Imports System.Net.Sockets
Imports System.Threading

Namespace Network.TcpTransfer

''' <summary>
''' Eine bestehende TCP Verbindung (Client- und Serverseite). Ein Empfangs-Thread schneidet den
''' Datenstrom in ganze Nachrichten und reicht jede an NewDataEvent weiter.
''' Auf der Leitung steht jede Nachricht als 4 Byte Länge (BitConverter) gefolgt von den Daten.
''' </summary>
Friend Class ConnectedSocket
    Private m_Socket As TcpClient
    Private m_Stream As NetworkStream
    Private m_iClientID As Integer
    Private m_NewData As NewDataEvent
    Private m_Disconnected As Disconnected
    Private m_bClosed As Boolean
    Private m_SendLock As New Object

    Public Sub New(ByVal Socket As TcpClient, ByVal iClientID As Integer, _
                   ByVal NewData As NewDataEvent, ByVal Disconnected As Disconnected)
        m_Socket = Socket
        m_Stream = Socket.GetStream
        m_iClientID = iClientID
        m_NewData = NewData
        m_Disconnected = Disconnected

        Dim receiver As New Thread(AddressOf p_Receive)
        receiver.IsBackground = True
        receiver.Start()
    End Sub

    Public Sub SendData(ByVal bytData() As Byte)
        Dim bytFrame(bytData.Length + 3) As Byte
        BitConverter.GetBytes(bytData.Length).CopyTo(bytFrame, 0)
        bytData.CopyTo(bytFrame, 4)
        SyncLock m_SendLock
            m_Stream.Write(bytFrame, 0, bytFrame.Length)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Verbindung selbst trennen; Disconnected wird nur gemeldet, wenn die Gegenseite trennt.
    ''' </summary>
    Public Sub Close()
        m_bClosed = True
        m_Stream.Close()
        m_Socket.Close()
    End Sub

    Private Sub p_Receive()
        Dim buffer As New ByteBuffer
        Dim bytRead(8191) As Byte
        Dim iRead, iLength As Integer

        Try
            Do
                iRead = m_Stream.Read(bytRead, 0, bytRead.Length)
                If iRead = 0 Then Exit Do
                buffer.AddBytes(bytRead, 0, iRead)

                Do While buffer.Length >= 4
                    iLength = BitConverter.ToInt32(buffer.PeekBytes(4), 0)
                    If buffer.Length < iLength + 4 Then Exit Do
                    buffer.ReadBytes(4)
                    m_NewData(buffer.ReadBytes(iLength), m_iClientID)
                Loop
            Loop
        Catch ex As IO.IOException
        Catch ex As ObjectDisposedException
        End Try

        If Not m_bClosed Then
            m_Socket.Close()
            m_Disconnected(m_iClientID)
        End If
    End Sub
End Class

End Namespace
