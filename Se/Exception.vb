' The exceptions that the suite's parts throw. The three numbers locate the fault (module, procedure, line).
Namespace Exception

  ''' <summary>
  ''' Base of every exception here, so callers can catch SeException to handle all of them in one
  ''' place.
  ''' </summary>
  Public Class SeException : Inherits System.Exception
    ''' <summary>
    ''' Inner may be left as Nothing. When given, it becomes InnerException, so the original cause
    ''' stays attached.
    ''' </summary>
    Public Sub New(ByVal Message As String, Optional ByVal Inner As System.Exception = Nothing)
      MyBase.New(Message, Inner)
    End Sub
    ''' <summary>
    ''' The three numbers are appended in parentheses without spaces: Message "Key is null" with 3,
    ''' 7 and 42 becomes "Key is null (3,7,42)".
    ''' </summary>
    Public Sub New(ByVal Message As String, ByVal M As Integer, ByVal P As Integer, ByVal L As Integer)
      MyBase.New(String.Format("{0} ({1},{2},{3})", Message, M, P, L))
    End Sub
  End Class

  Public Class ObjectDisposed : Inherits SeException
    Public Sub New(ByVal M As Integer, ByVal P As Integer, ByVal L As Integer)
      MyBase.New("Object disposed", M, P, L)
    End Sub
  End Class

  Public Class Unexpected : Inherits SeException
    Public Sub New(ByVal M As Integer, ByVal P As Integer, ByVal L As Integer)
      MyBase.New("Unexpected", M, P, L)
    End Sub
  End Class

  ''' <summary>
  ''' Text follows the fixed prefix and no location numbers are added, unlike the classes that take
  ''' M, P and L.
  ''' </summary>
  Public Class NotYetImplemented : Inherits SeException
    Public Sub New(ByVal Text As String)
      MyBase.New("Not yet implemented: " & Text)
    End Sub
  End Class

  Namespace Argument
    Public Class Null : Inherits SeException
      Public Sub New(ByVal M As Integer, ByVal P As Integer, ByVal L As Integer)
        MyBase.New("Argument is null", M, P, L)
      End Sub
    End Class
    ''' <summary>
    ''' Name is joined after one space, so Name "count" with 1, 2, 3 gives "Illegal argument count
    ''' (1,2,3)".
    ''' </summary>
    Public Class Illegal : Inherits SeException
      Public Sub New(ByVal Name As String, ByVal M As Integer, ByVal P As Integer, ByVal L As Integer)
        MyBase.New("Illegal argument " & Name, M, P, L)
      End Sub
    End Class
    ''' <summary>
    ''' The brackets are needed because Nothing is a keyword. Both overloads share the prefix, and
    ''' only the second adds the location.
    ''' </summary>
    Public Class [Nothing] : Inherits SeException
      Public Sub New(ByVal Name As String)
        MyBase.New("Argument is nothing: " & Name)
      End Sub
      Public Sub New(ByVal Name As String, ByVal M As Integer, ByVal P As Integer, ByVal L As Integer)
        MyBase.New("Argument is nothing: " & Name, M, P, L)
      End Sub
    End Class
    Public Class AlreadyExists : Inherits SeException
      Public Sub New(ByVal Name As String)
        MyBase.New("Argument already exists: " & Name)
      End Sub
    End Class
    ''' <summary>
    ''' Takes no arguments, so the message never names the argument or its value.
    ''' </summary>
    Public Class OutOfRange : Inherits SeException
      Public Sub New()
        MyBase.New("Argument out of range")
      End Sub
    End Class
  End Namespace

  Namespace Access
    Public Class Invalid : Inherits SeException
      Public Sub New(ByVal M As Integer, ByVal P As Integer, ByVal L As Integer)
        MyBase.New("Invalid access", M, P, L)
      End Sub
    End Class
    Public Class NotFound : Inherits SeException
      Public Sub New(ByVal Name As String)
        MyBase.New("Not found: " & Name)
      End Sub
    End Class
  End Namespace

  Namespace Key
    Public Class Null : Inherits SeException
      Public Sub New(ByVal M As Integer, ByVal P As Integer, ByVal L As Integer)
        MyBase.New("Key is null", M, P, L)
      End Sub
    End Class
    ''' <summary>
    ''' Unlike Argument.AlreadyExists, which names the argument, this one carries only the location.
    ''' </summary>
    Public Class AlreadyExists : Inherits SeException
      Public Sub New(ByVal M As Integer, ByVal P As Integer, ByVal L As Integer)
        MyBase.New("Key already exists", M, P, L)
      End Sub
    End Class
    Public Class NotFound : Inherits SeException
      Public Sub New(ByVal M As Integer, ByVal P As Integer, ByVal L As Integer)
        MyBase.New("Key not found", M, P, L)
      End Sub
    End Class
  End Namespace

  Namespace Db
    Public Class Connect : Inherits SeException
      ''' <summary>
      ''' Inner is passed on to the base, so the connection error that caused this stays reachable.
      ''' </summary>
      Public Sub New(ByVal Database As String, Optional ByVal Inner As System.Exception = Nothing)
        MyBase.New("Cannot connect to " & Database, Inner)
      End Sub
    End Class
  End Namespace

  Namespace Device
    Public Class Fail : Inherits SeException
      Public Sub New()
        MyBase.New("Device failed")
      End Sub
    End Class
  End Namespace

End Namespace
