Option Explicit On
Option Strict On


''' <summary>
''' Status values are fixed numbers. 0 means the status is not yet defined.
''' </summary>
Public Interface InfECSTimer
    ''' <summary>
    ''' Several names share each value, so code that compares or switches on a status cannot tell
    ''' aliases apart, and turning a value into text gives only one of its names.
    ''' </summary>
    Enum enStatus
        undefiniert = 0
        neutral = 0
        not_initialized = 0
        Laueft = 1
        running = 1
        prozessGestartet = 1
        noch_nicht_gestartet = 1
        Aktiv = 1
        Ende_ok = 2
        Beendet = 2
        abgeschloßen = 2
        erledigt = 2
        Ok = 2
        Ende_Timeout = 3
        timeout = 3
        Timeout_abgelaufen = 3
        Terminiert = 4
        terminated = 4
        abgebrochen = 4
        Exception = 5
        ''' <summary>
        ''' Exception is the only name with the value 5, and fehler_gefunden at 10 is the highest
        ''' value.
        ''' </summary>
        Fehler_beim_Starten = 6
        prozessStartFehler = 6
        Aus = 6
        Ende_Upload_wird_gestartet = 7
        UploadStarten = 7
        Rezeptteil_Kopieren_gestartet = 7
        ''' <summary>
        ''' Value 8 has the most aliases, so a test against Fehler is also true for names such as
        ''' Warten_auf_Ende_OK or test_lesen_ocx_ready.
        ''' </summary>
        Ende_mit_Fehler = 8
        Fehler = 8
        Warten_auf_Ende_OK = 8
        fehlerbeiDenDiffusionsabschnitten = 8
        datenbankfehler = 8
        Fehler_beim_Dekomprimieren_erkannt = 8
        test_lesen_ocx_ready = 8
        OPCGeraeteFehler = 8
        Vorm_Starten = 9
        AnwendungStarten = 9
        fehler_gefunden = 10
    End Enum
    ReadOnly Property Status() As enStatus

    ReadOnly Property Startzeit() As Date


    Function istTimeoutAbgelaufen() As Boolean
    ''' <summary>
    ''' The timeout is in whole unsigned seconds. Program number and name default to 0 and empty.
    ''' </summary>
    Sub startTimer(p_timeout_in_sek As UInteger, Optional p_prognr As UInteger = 0, Optional p_progname As String = "")
    ''' <summary>
    ''' The caller passes the ending status, and any enStatus value, alias or not, fits this
    ''' parameter.
    ''' </summary>
    Sub stopTimer(p_status As enStatus)
    Sub terminateProcess(p_prozess As Process)

    Function IntervalInSekunden() As Double

End Interface
