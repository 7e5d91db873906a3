' Stand-in for the map file interface of the ECS 2000 host: the shared memory in which the host
' keeps each unit's logger data. Here the host set-up (stubs/EcsHost) leaves each unit's process
' state as a number in <base folder>\Units\<unit, two digits>\State.txt, which ReadDataStatus reads.

Namespace ECS_MapFile

    ' The part of a unit's logger data that is read.
    Public Structure TYPE_ECS_LOGGER_INFO
        Public lProcessState As Integer
    End Structure

    Public Class ECS_MapFileInterface
        Private m_sUnitsFolder As String

        ' Opens the map file of the host installed on this machine.
        Public Sub Initialize()
            Using k As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Path")
                m_sUnitsFolder = Path.Combine(CStr(k.GetValue("Base")), "Units")
            End Using
        End Sub

        ' A unit the host does not know throws, like a failed read of the map file.
        Public Sub ReadDataStatus(ByRef info As TYPE_ECS_LOGGER_INFO, ByVal iUnitNo As Integer)
            info.lProcessState = CInt(File.ReadAllText(Path.Combine(m_sUnitsFolder, iUnitNo.ToString("00"), "State.txt")).Trim())
        End Sub
    End Class

End Namespace
