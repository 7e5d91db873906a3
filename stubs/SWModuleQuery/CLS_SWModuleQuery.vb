' Stand-in for the licence dongle query (CLS_SWModuleQuery), a device that can't be had here.
' It always answers that no dongle is present: Query and CheckModule return False.
Namespace BralaRen.ProgramManager.ProgramManagerCommon

    Public Class CLS_SWModuleQuery

        Public Enum ENUM_ApplicationBit As UInteger
            ApplBit_ProgramManager = &H1
            ApplBit_Optipro = &H2
            ApplBit_FarbFormel = &H4
            CCTmode = &H8
            OPTmode = &H10
            OPTIPROmode = &H20
            LorviRex = &H40
            SB_Online_Recipe_Download = &H80
        End Enum

        ''' <summary>Asks the dongle; without one, False and the value stays as it is.</summary>
        Public Function Query(ByRef value As UInteger) As Boolean
            Return False
        End Function

        ''' <summary>No dongle, so no module is unlocked.</summary>
        Public Function CheckModule(ByVal bit As ENUM_ApplicationBit) As Boolean
            Return False
        End Function

    End Class

End Namespace
