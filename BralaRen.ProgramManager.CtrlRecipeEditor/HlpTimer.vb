Imports BralaRen.ProgramManager.ProgramManagerCommon

''' <summary>
''' diese klasse macht nichts anderes als die schnittstelle eines Timers erfüllen
''' jeder prozess, der eine endlosschleife durchläuft und irgendwann zum break führt, muss einen watchdogtimer haben
''' wenn die funktion istTimeoutAbgelaufen true liefert, läuft der prozess zu lange, d.h. in einer schleife
''' denkbare Ursachen, wobei dann die Funktion terminate aufzurufen ist
''' - prozess steckt fest
''' - prozess läuft in einer endlosschleife
''' </summary>
Public Class HlpTimer
    Inherits Timer
    Implements InfECSTimer

    ''' <summary>
    ''' Stays neutral until startTimer, so istTimeoutAbgelaufen ignores the unset start time
    ''' (DateTime.MinValue).
    ''' </summary>
    Private _status As InfECSTimer.enStatus = InfECSTimer.enStatus.neutral
    Private _startzeit As DateTime
    Private _timeout_in_sek As UInteger = 120
    Private _ProgrammNr As UInt32 = 0
    Private _Programmname As String = ""

    Public Sub New(ByVal components As System.ComponentModel.IContainer)
        MyBase.New(components)
    End Sub

    Public Sub New(ByVal components As System.ComponentModel.Container)
        MyBase.New(components)
    End Sub

    Public ReadOnly Property Programmname() As String
        Get
            Return _Programmname
        End Get
    End Property
    Public ReadOnly Property Programmnr() As UInt32
        Get
            Return _ProgrammNr
        End Get
    End Property

    ''' <summary>
    ''' starte den watchdogtimer: diese funktion bewirkt, dass der timer beim ersten aufruf in risk gelegt wird
    ''' der timeout kann per funktionsaufruf von außen geändert werden (und somit auch kontinuierlich im prozessablauf
    ''' gegen längere Laufzeiten ausgetauscht werden.
    ''' </summary>
    ''' <param name="p_timeout_in_sek"></param>
    ''' <remarks></remarks>
    Public Sub startTimer(ByVal p_timeout_in_sek As UInteger, Optional ByVal p_prognr As UInt32 = 0, _
                                             Optional ByVal p_progname As String = "") Implements InfECSTimer.startTimer
        Start()
        _status = InfECSTimer.enStatus.running
        ' Every call restarts the deadline from now, so calling again during a run extends it.
        _startzeit = Date.Now
        _timeout_in_sek = p_timeout_in_sek
        _ProgrammNr = p_prognr
        _Programmname = p_progname
    End Sub

    ''' <summary>
    ''' stoppe den watchdogtimer: diese funktion muss am ende des prozesses aufgerufen werden, der prozess hat
    ''' planmäßig beendet und der interne timer wird gestoppt: kein risk der überschreitung mehr.
    ''' der status gibt an, in welchem status der prozess gestoppt wurde - siehe enum status
    ''' </summary>
    ''' <param name="p_status">der status, mit dem der prozess gestoppt wurde</param>
    ''' <remarks></remarks>
    Public Sub stopTimer(ByVal p_status As InfECSTimer.enStatus) Implements InfECSTimer.stopTimer
        Me.Stop()
        ' Passing neutral here makes istTimeoutAbgelaufen report false from then on.
        _status = p_status
    End Sub

    ''' <summary>
        ''' stoppe den thrademonitor, falls prozess gesetzt und irgendwo eine callback-funktion genutzt wurde
        ''' </summary>
        ''' <param name="p_prozess">der überwachte prozess</param>
        ''' <remarks></remarks>
    Public Sub terminateProcess(ByVal p_prozess As System.Diagnostics.Process) Implements InfECSTimer.terminateProcess
        Try
            ' With Nothing, both the timer and the status stay unchanged.
            If p_prozess IsNot Nothing Then
                If Not p_prozess.HasExited Then
                    p_prozess.Kill()
                End If
                Me.Stop()
                _status = InfECSTimer.enStatus.terminated
            End If
        Catch ex As Exception
            ' Errors are logged and swallowed, and the status then keeps its previous value.
            Se.Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' gib zurück nach wievielen sekunden der ticker auslöst
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IntervalInSekunden() As Double Implements InfECSTimer.IntervalInSekunden
        ' Interval is in milliseconds, so 1500 gives 1.5. This is the tick rate, not the watchdog
        ' timeout.
        Return Me.Interval / 1000
    End Function

    '''<summary>
    ''' der status gibt an, in welchem status der prozess gestoppt wurde - siehe enum status
    ''' </summary>
    ''' 
    Public ReadOnly Property Status() As InfECSTimer.enStatus Implements InfECSTimer.Status
        Get
            Return _status
        End Get
    End Property

    ''' <summary>
    ''' prüfe periodisch, ob der watchdogtimer abgelaufen ist, wenn ja: Return = true
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function istTimeoutAbgelaufen() As Boolean Implements InfECSTimer.istTimeoutAbgelaufen
        ' Reports true only after startTimer has left the status non-neutral. Stopping does not
        ' clear this, so it keeps reporting once the deadline passes. Example: timeout 120 s,
        ' started at 10:00:00, true from 10:02:00.
        Return _startzeit.AddSeconds(_timeout_in_sek) < Date.Now And (_status <> InfECSTimer.enStatus.neutral)
    End Function

    '''<summary>
    ''' liefert den Startzeitpunkt des watchdogtimers
    ''' </summary>
    ''' 
    Public ReadOnly Property Startzeit() As DateTime Implements InfECSTimer.Startzeit
        Get
            Return _startzeit
        End Get
    End Property

End Class
