' Declares the assembly-internal callback shapes for client connect, disconnect and received-data
' notifications.
Option Strict On

Imports System.Net.Sockets


Namespace Network.TcpTransfer


#Region "Event Delegates"

Friend Delegate Sub NewClient(ByVal iCLinetID As Integer)
Friend Delegate Sub Disconnected(ByVal iCLinetID As Integer)
''' <summary>
''' Client's data callback matches this shape, so BeginInvoke can re-post it onto the sync control's
''' thread.
''' </summary>
Friend Delegate Sub NewDataEvent(ByVal bytData As Byte(), ByVal iCLinetID As Integer)

#End Region

End Namespace
