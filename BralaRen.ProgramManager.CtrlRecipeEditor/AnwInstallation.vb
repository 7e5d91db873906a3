' Creates the simulation and recipe directories if they are missing, then runs the material and
' process-step catalog setup. The first exception stops the remaining steps and gives False.
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports System.IO
Imports Microsoft.Win32

Public Class AnwInstallation

  Public Shared Function installiereAnwendungUndSimulation() As Boolean

    Try

      If Not Directory.Exists(AnwECSRegistry.PfadDiffSiumulation) Then
        Directory.CreateDirectory(AnwECSRegistry.PfadDiffSiumulation)
      End If

      If Not Directory.Exists(AnwECSRegistry.PfadRezeptverwaltung) Then
        Directory.CreateDirectory(AnwECSRegistry.PfadRezeptverwaltung)
      End If

      ' These run after the directories exist.
      XMLMaterial.createXMLDateiMitDefaultWerkstoffDBWennNotwendig()
      XMLProcstepCatalog.installProcstepCatalogIfItNotExists(Nothing)

      Return True

    Catch ex As Exception
      Se.Monitor.Write(ex)
      Debug.WriteLine(ex.ToString())
      Return False
    End Try

  End Function

End Class
