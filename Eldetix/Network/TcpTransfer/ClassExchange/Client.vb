<Assembly: CLSCompliant(True)> 
Namespace Network.TcpTransfer.ClassExchange
''' <summary>
''' Turns each raw payload from the base NewData event into an object by XML deserialization. It
''' then raises the object tagged with the sending client's ID.
''' </summary>
Public Class Listener
    Inherits TcpTransfer.Listener
    Public Event NewClassReceived(ByVal TheClass As Object, ByVal iClientID As Integer)
    ''' <summary>
    ''' Every incoming payload is read as this type. Senders serialize by the object's runtime type,
    ''' so both ends must agree on it.
    ''' </summary>
    Private m_ClassType As Type

    Public Sub New(ByVal ClassType As Type, Optional ByVal bUseSyncForm As Boolean = True)
        MyBase.new(bUseSyncForm)
        m_ClassType = ClassType
    End Sub

    ''' <summary>
    ''' Deserialization runs inside the handler, before any NewClassReceived subscriber is called.
    ''' </summary>
    Private Sub Client_NewData(ByRef bytArray As Byte(), ByVal iClientID As Integer) Handles Me.NewData
        RaiseEvent NewClassReceived(Eldetix.Serialization.XML.DeserializeClass(bytArray, m_ClassType), iClientID)
    End Sub

    ''' <summary>
    ''' Serializes by the object's runtime type and hands the bytes to the base SendData for that
    ''' client.
    ''' </summary>
    Public Sub SendClass(ByVal iClientID As Integer, ByVal TheClass As Object)
        SendData(iClientID, Eldetix.Serialization.XML.SerializeClass(TheClass))
    End Sub
End Class

''' <summary>
''' The single-connection counterpart of Listener, using the same XML conversion but without client
''' IDs.
''' </summary>
Public Class Client
    Inherits TcpTransfer.Client
    Public Event NewClassReceived(ByVal TheClass As Object)
    Private m_ClassType As Type

    Public Sub New(ByVal ClassType As Type, Optional ByVal bUseSyncForm As Boolean = True)
        MyBase.new(bUseSyncForm)
        m_ClassType = ClassType
    End Sub

    ''' <summary>
    ''' A payload that does not match m_ClassType fails here, before the event is raised.
    ''' </summary>
    Private Sub Client_NewData(ByRef bytArray As Byte()) Handles Me.NewData
        RaiseEvent NewClassReceived(Eldetix.Serialization.XML.DeserializeClass(bytArray, m_ClassType))
    End Sub

    Public Sub SendClass(ByVal TheClass As Object)
        SendData(Eldetix.Serialization.XML.SerializeClass(TheClass))
    End Sub

End Class
End Namespace
