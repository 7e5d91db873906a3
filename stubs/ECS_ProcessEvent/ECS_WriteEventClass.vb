' Stand-in for the event archive of the ECS 2000 host (ECS_ProcessEvent, its alarm and event
' history). WriteEvent adds the event as one tab-separated line to
' <base folder>\olpt_alarmhistory.log of the host installed on this machine (stubs/EcsHost).

Namespace ECS_ProcessEvent

    Public Interface ECS_WriteEvent
        Function WriteEvent(ByVal dOADate As Double, ByVal sText As String, ByVal sUser As String, ByVal bType As Byte, _
                            ByVal iEventNo As Integer, ByVal iSubNo As Integer, ByVal iUnitNo As Integer, ByVal sInfo As String) As Boolean
    End Interface

    Public Class ECS_WriteEventClass
        Implements ECS_WriteEvent

        ' bType: 0 alarm end, 1 alarm start, 9 documentation. The time is an OLE Automation date.
        Public Function WriteEvent(ByVal dOADate As Double, ByVal sText As String, ByVal sUser As String, ByVal bType As Byte, _
                                   ByVal iEventNo As Integer, ByVal iSubNo As Integer, ByVal iUnitNo As Integer, ByVal sInfo As String) As Boolean Implements ECS_WriteEvent.WriteEvent
            Dim sBase As String
            Using k As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Path")
                sBase = CStr(k.GetValue("Base"))
            End Using
            File.AppendAllText(Path.Combine(sBase, "olpt_alarmhistory.log"), String.Join(vbTab, Date.FromOADate(dOADate).ToString("yyyy-MM-dd HH:mm:ss"), _
                               bType, iEventNo, iSubNo, iUnitNo, sUser, sText, sInfo) & Environment.NewLine)
            Return True
        End Function
    End Class

End Namespace
