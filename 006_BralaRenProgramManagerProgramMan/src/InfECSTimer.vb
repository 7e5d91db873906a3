Option Explicit On
Option Strict On


''' <summary>
''' Status values are fixed numbers. 0 means the status is not yet defined.
''' </summary>
Public Interface InfECSTimer
    Enum enStatus
        undefiniert = 0
        Laueft = 1
        Ende_ok = 2
        Ende_Timeout = 3
        Terminiert = 4
        Exception = 5
        Fehler_beim_Starten = 6
        Ende_Upload_wird_gestartet = 7
        Ende_mit_Fehler = 8
        Vorm_Starten = 9
    End Enum
    ReadOnly Property Status() As enStatus

    ReadOnly Property Startzeit() As Date


    Function istTimeoutAbgelaufen() As Boolean
    ''' <summary>
    ''' The timeout is in whole unsigned seconds. Program number and name default to 0 and empty.
    ''' </summary>
    Sub startTimer(p_timeout_in_sek As UInteger, Optional p_prognr As UInteger = 0, Optional p_progname As String = "")
    Sub stopTimer(p_status As enStatus)
    Sub terminateProcess(p_prozess As Process)

    Function IntervalInSekunden() As Double

End Interface
