' Process-wide diagnostic log: each entry goes to Debug and to a log file per program
' (<temp>\Se.Monitor\<program>.log).
Public Class Monitor

  Public Enum Type
    Info
    Information = Info
    Warning
    [Error]
    Err
    kError
    kWarning
    EnumerablesFailure
    Err_Exception
    SpecificUser
    SE
    Hint
    Fehler
    ExeptionInfo
    Exclamation
    Prog
    Overview
    Highlight
    ErrorMsg
    critical_error
  End Enum

  Public Delegate Sub [Event]()

  Private Shared ReadOnly _Lock As New Object
  Private Shared _LogFile As String

  Public Shared ReadOnly Property LogFile() As String
    Get
      SyncLock _Lock
        ' The path is built once, on first use, and the folder is created then. Copies of one
        ' program share the same file name.
        If _LogFile Is Nothing Then
          Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "Se.Monitor")
          IO.Directory.CreateDirectory(folder)
          _LogFile = IO.Path.Combine(folder, Process.GetCurrentProcess().ProcessName & ".log")
        End If
        Return _LogFile
      End SyncLock
    End Get
  End Property

  Public Shared Sub Initialize()
    Msg(Type.Info, "Start " & Environment.CommandLine)
  End Sub

  Public Shared Sub Terminate()
    Msg(Type.Info, "End")
  End Sub

  Public Shared Sub Wait(ByVal Milliseconds As Integer)
    Threading.Thread.Sleep(Milliseconds)
  End Sub

  Public Shared Sub Write(ByVal ex As System.Exception)
    ' Nothing is ignored. Otherwise the full text, including the stack trace, is logged as Error.
    If ex IsNot Nothing Then Msg(Type.Error, ex.ToString())
  End Sub

  Public Shared Sub Msg(ByVal MsgType As Type, ByVal Text As String, ByVal ParamArray Args() As Object)
    Dim line As String = Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " " & MsgType.ToString() & " " & Text
    ' Args follow after a space, joined by "; ", so Msg(Type.Warning, "x", 1, 2) ends in "Warning
    ' x 1; 2".
    If Args IsNot Nothing AndAlso Args.Length > 0 Then line &= " " & String.Join("; ", Args)
    Debug.WriteLine(line)
    Try
      ' LogFile takes the same lock again, and SyncLock is reentrant on one thread, so this does
      ' not deadlock.
      SyncLock _Lock
        ' On IOException the line is lost from the file but Debug already received it. Other
        ' exceptions reach the caller.
        IO.File.AppendAllText(LogFile, line & Environment.NewLine)
      End SyncLock
    Catch ex As IO.IOException
    End Try
  End Sub

End Class
