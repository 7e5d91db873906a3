' Reads a unit's process state through ECS_MapFileInterface. Each call creates a new interface,
' calls Initialize, and then calls ReadDataStatus into a TYPE_ECS_LOGGER_INFO. After that it
' interprets lProcessState.
Imports ECS_MapFile

Public Class AnwGeraeteConnection

  Enum AnlagenBetriebsprogrammStatus
    Exception = -99
    Fehler = -1
    Reset = 0
    Run = 1
    Halt = 2
    Ende = 3
    KeinProrgrammGeladen = 7
  End Enum

  ''' <summary>
  ''' The raw lProcessState is cast to the enum without any check, so a number not listed in the
  ''' enum is passed through unchanged. Any failure returns Exception (-99).
  ''' </summary>
  Public Shared Function getAnlagenStatus(ByVal unit_no As Integer) As AnlagenBetriebsprogrammStatus
    Try
      Dim wert As New TYPE_ECS_LOGGER_INFO
      Dim map_file As New ECS_MapFileInterface
      map_file.Initialize()
      map_file.ReadDataStatus(wert, unit_no)

      Debug.WriteLine("Anlagenstatus No: " & unit_no & ", State: " & CType(wert.lProcessState, AnlagenBetriebsprogrammStatus).ToString)

      Return CType(wert.lProcessState, AnlagenBetriebsprogrammStatus)

    Catch ex As Exception
      Debug.WriteLine(ex.ToString)
      Se.Monitor.Write(ex)
      Return AnlagenBetriebsprogrammStatus.Exception
    End Try
  End Function

  ''' <summary>
  ''' True for Ende (3), Reset (0) and KeinProrgrammGeladen (7). A read failure gives False, so the
  ''' unit then counts as not finished.
  ''' </summary>
  Public Shared Function istAnlagenStatusAufEndeOderResetPruefen(ByVal unit_no As Integer) As Boolean
    Try
      Dim wert As New TYPE_ECS_LOGGER_INFO
      Dim map_file As New ECS_MapFileInterface
      map_file.Initialize()
      map_file.ReadDataStatus(wert, unit_no)

      Debug.WriteLine("Anlagenstatus No: " & unit_no & ", State: " & wert.lProcessState)

      Return (wert.lProcessState = AnlagenBetriebsprogrammStatus.Ende) Or _
        (wert.lProcessState = AnlagenBetriebsprogrammStatus.Reset) Or _
        (wert.lProcessState = AnlagenBetriebsprogrammStatus.KeinProrgrammGeladen)

    Catch ex As Exception
      Debug.WriteLine(ex.ToString)
      Se.Monitor.Write(ex)
      Return False
    End Try
  End Function

End Class
