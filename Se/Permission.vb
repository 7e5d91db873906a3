Imports Microsoft.Win32
Imports System.IO.Path
#Region "Permissions"
''' <summary>
''' Exposes account data and permission probes from a shared SortedList that a single background
''' thread loads from a per-session registry key. Change notifications from that thread become this
''' instance's LanguageChanged, PermissionChanged and UserChanged events, marshalled through a form
''' when one is supplied.
''' </summary>
Public Class Permission
  Implements IDisposable
#Region "Private Structures"
  ''' <summary>
  ''' One registered probe: the permission Guid and whether that Guid was found in the "PR" array at
  ''' the last check. As a structure it is copied on read, so a change must be written back into
  ''' _MyProbes.
  ''' </summary>
  Private Structure ProbeItem
    Public Id As Guid
    Public Value As Boolean
  End Structure
#End Region
  ''' <summary>
  ''' Form created only to own a window handle on the constructing thread, so Async.Invoke can
  ''' marshal calls back to that thread. Reading Handle in the constructor forces the window to be
  ''' created there.
  ''' </summary>
  Private Class CAsync : Inherits Windows.Forms.Form
    Friend fHandle As IntPtr
    Public Sub New()
      fHandle = Handle
    End Sub
  End Class
#Region "Private Members"
  Private Const REG_NOTIFY_CHANGE_NAME As Integer = 1
  Private Const REG_NOTIFY_CHANGE_ATTRIBUTES As Integer = 2
  Private Const REG_NOTIFY_CHANGE_LAST_SET As Integer = 4
  Private Const REG_NOTIFY_CHANGE_SECURITY As Integer = 8
  Private Const KEY_NOTIFY As Integer = 16
  ''' <summary>
  ''' Raw key handle opened with KEY_NOTIFY in _ThreadLoop; the notification loop keeps running
  ''' while it is nonzero.
  ''' </summary>
  Private Shared _hRegKey As New IntPtr
  Private Declare Unicode Function _RegCloseKey Lib "advapi32.dll" Alias "RegCloseKey" (ByVal hKey As IntPtr) As Integer
  Private Declare Unicode Function _RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyEx" (ByVal hKey As IntPtr, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As IntPtr) As Integer
  Private Declare Unicode Function _RegNotifyChangeKeyValue Lib "advapi32.dll" Alias "RegNotifyChangeKeyValue" (ByVal hKey As IntPtr, ByVal bWatchSubtree As Boolean, ByVal dwNotifyFilter As Integer, ByVal hEvent As Microsoft.Win32.SafeHandles.SafeWaitHandle, ByVal fAsynchronous As Boolean) As Integer
  <Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="ProcessIdToSessionId")> _
  Private Shared Function ProcessIdToSessionId(ByVal dwProcessId As Integer, ByRef pSessionId As Integer) As Boolean
  End Function
  <Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="GetCurrentProcessId")> _
  Private Shared Function GetCurrentProcessId() As Integer
  End Function

  ''' <summary>
  ''' The only worker thread; _initialize starts it at most once.
  ''' </summary>
  Private Shared _th As New Threading.Thread(AddressOf _ThreadLoop)
  Private Shared _Event As New Threading.AutoResetEvent(True)
  ''' <summary>
  ''' When False the worker still reloads data and raises eChanging, but skips OnEvent, so instances
  ''' are not refreshed.
  ''' </summary>
  Private Shared _Enabled As Boolean = True
  Private Shared _Handle As Integer
  Private Shared _Language As String
  Private Shared _rkIdentities As RegistryKey
  Private Shared _rkCommand As RegistryKey
  ''' <summary>
  ''' Latest deserialized identity list, replaced as a whole on each reload; instances copy the
  ''' reference into their own _DataList.
  ''' </summary>
  Private Shared _CurDataList As Collections.SortedList
  ''' <summary>
  ''' Culture names from "cls", with the current "ctl" value placed first when it is not already
  ''' listed.
  ''' </summary>
  Private Shared _Languages() As String
  ''' <summary>
  ''' Every live instance subscribes in _New, so one raise reaches all of them.
  ''' </summary>
  Private Shared Event OnEvent(ByVal Handle As Integer, ByVal Language As String)
  Private WithEvents Async As Windows.Forms.Form
  Private _ResourceManager As Resources.ResourceManager
  Private _LastUICulture As Globalization.CultureInfo
  ''' <summary>
  ''' Keyed by the caller's probe name. It is locked because Add and Grant run on caller threads
  ''' while _OnEvent runs on the worker thread.
  ''' </summary>
  Private _MyProbes As New SortedList(Of String, ProbeItem)
  ''' <summary>
  ''' Set once Level has been read; only after that does a change of "EL" count as a permission
  ''' change.
  ''' </summary>
  Private _MyLevel As Boolean
  Private _fHandle As IntPtr
  Private _DataList As Collections.SortedList
  Private _LastHandle As Integer
  Private _LastLevel As Integer = -1
  Private _LastLanguage As String
  Private _CurrentHandle As Integer
  Private _IsDisposed As Boolean
#End Region
#Region "Public Types"
  Public Enum Login
    [Default]
    Community
    WindowsNT
  End Enum
#End Region
#Region "Public Shared Properties"
  ''' <summary>
  ''' Both accessors call _initialize, so touching this property starts the worker thread.
  ''' </summary>
  Public Shared Property [Enabled]() As Boolean
    Get
      Call _initialize()
      Return _Enabled
    End Get
    Set(ByVal Value As Boolean)
      Call _initialize()
      _Enabled = Value
    End Set
  End Property
#End Region

#Region "Public Shared Events"
  ''' <summary>
  ''' Login is True when the "Handle" value changed and Language is True when "ctl" changed;
  ''' handlers are called on the worker thread.
  ''' </summary>
  Public Delegate Sub Changing(ByVal Login As Boolean, ByVal Language As Boolean)
  Public Shared Sub [AddHandler](ByVal Changing As Changing)
    AddHandler eChanging, Changing
  End Sub
  Public Shared Sub [RemoveHandler](ByVal Changing As Changing)
    RemoveHandler eChanging, Changing
  End Sub
  Private Shared Event eChanging As Changing
#End Region

#Region "Private Shared Methods"
  ''' <summary>
  ''' The lock on the thread object lets only one caller start it; every later call returns because
  ''' the state is no longer Unstarted. Monitor.Initialize runs on every call, before the lock.
  ''' </summary>
  Private Shared Sub _initialize()
    Call Monitor.Initialize()
    SyncLock _th
      If _th.ThreadState <> Threading.ThreadState.Unstarted Then Return
      _Handle = 0
      _th.Name = "Permission"
      _th.IsBackground = True
      _th.Start()
    End SyncLock
  End Sub
#End Region

#Region "Public Instance Constructor"
  ''' <summary>
  ''' This overload rejects a null form, while the single-form overload passes Nothing through to
  ''' _New.
  ''' </summary>
  Public Sub New(ByVal Invoke As Windows.Forms.Form, ByVal ResourceManager As Resources.ResourceManager)
    If Invoke Is Nothing Then Throw New Exception.Argument.Null(0, 0, 0)
    Call _New(Invoke, ResourceManager)
  End Sub
  Public Sub New(ByVal Invoke As Windows.Forms.Form)
    Call _New(Invoke, Nothing)
  End Sub
  ''' <summary>
  ''' True needs a running message loop on this thread and wraps it in a CAsync. False leaves Async
  ''' empty, so events are raised directly on the worker thread.
  ''' </summary>
  Public Sub New(ByVal InvokeCurrentThread As Boolean)
    If InvokeCurrentThread Then
      If Not Windows.Forms.Application.MessageLoop Then Throw New Exception.Argument.Illegal("MessageLoop", 0, 0, 0)
      Call _New(New CAsync, Nothing)
    Else
      Call _New(Nothing, Nothing)
    End If
  End Sub

  ''' <summary>
  ''' Polls up to 101 times, with a Monitor.Wait between tries, because the worker may not have
  ''' loaded data yet. If nothing arrives, _DataList stays Nothing and the properties throw
  ''' Access.Invalid until a later _OnEvent. The first _LanguageChanged runs synchronously on the
  ''' constructing thread.
  ''' </summary>
  Private Sub _New(ByVal Invoke As Windows.Forms.Form, ByVal ResourceManager As Resources.ResourceManager)
    If Invoke IsNot Nothing Then _fHandle = Invoke.Handle
    Async = Invoke
    _ResourceManager = ResourceManager
    _LastUICulture = Threading.Thread.CurrentThread.CurrentUICulture
    Call _initialize()
    For i As Integer = 0 To 100
      _DataList = _CurDataList
      If _DataList IsNot Nothing Then Exit For
      Call Monitor.Wait(50)
    Next
    AddHandler Me.OnEvent, AddressOf _OnEvent
    Call _LanguageChanged()
  End Sub
#End Region

#Region "Public Shared Instance Methods"
  ''' <summary>
  ''' Raises OnEvent with the stored handle and language. Each instance refreshes its _DataList
  ''' snapshot, but raises events only where these differ from its own last values.
  ''' </summary>
  Public Shared Sub OnChanged()
    RaiseEvent OnEvent(_Handle, _Language)
  End Sub
#End Region

#Region "Public Instance Properties"
  Protected ReadOnly Property IsDisposed() As Boolean
    Get
      Return _IsDisposed
    End Get
  End Property
#End Region

#Region "Public Instance Methods"
  Public Sub Dispose() Implements IDisposable.Dispose
    Call Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub
  ''' <summary>
  ''' Unsubscribing from the shared OnEvent stops the worker from calling into this instance.
  ''' Clearing Async detaches the WithEvents handlers. On Error Resume Next ignores any failure, and
  ''' a second call returns at once.
  ''' </summary>
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    On Error Resume Next
    If _IsDisposed Then Return
    _IsDisposed = True
    RemoveHandler Me.OnEvent, AddressOf _OnEvent

    Async = Nothing
    If disposing Then
      _DataList = Nothing
    End If
  End Sub
#End Region

#Region "Private Instance Eventhandlers"
  ''' <summary>
  ''' Disposing or closing the form disposes this instance, so later notifications do not Invoke
  ''' onto a destroyed window.
  ''' </summary>
  Private Sub Async_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Async.Disposed
    Call Me.Dispose()
  End Sub
  Private Sub Async_FormClosed(ByVal sender As Object, ByVal e As Windows.Forms.FormClosedEventArgs) Handles Async.FormClosed
    Call Me.Dispose()
  End Sub
#End Region

#Region "Private Shared Methods"
  ''' <summary>
  ''' Deserializes "Description" into a SortedList and checks it against the 20-byte "Info" value as
  ''' a SHA-1 digest. On a mismatch the list is still used, but "EL" and "PR" are removed, so Level
  ''' throws and every probe reads False. If Info is not 20 bytes, nothing is updated.
  ''' </summary>
  Private Shared Sub _LoadActiveLogin()
    Try
      If _rkIdentities Is Nothing Then Return
      Dim bDesc() As Byte = _rkIdentities.GetValue("Description", New Byte() {})
      Dim bDescInfo() As Byte = _rkIdentities.GetValue("Info", New Byte() {})
      If bDescInfo.Length <> 20 Then Return
      Dim IsCheckSumOK As Boolean = True
      Dim HashValue() As Byte = New Security.Cryptography.SHA1Managed().ComputeHash(bDesc)
      For i As Integer = 0 To HashValue.Length - 1
        ' And rather than AndAlso compares every byte; a single mismatch leaves the result False.
        IsCheckSumOK = IsCheckSumOK And (HashValue(i) = bDescInfo(i))
      Next
      Dim Formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
      Formatter.Context = New Runtime.Serialization.StreamingContext(Runtime.Serialization.StreamingContextStates.File)
      Dim nDataList As Collections.SortedList = Formatter.Deserialize(New IO.MemoryStream(bDesc))
      If Not IsCheckSumOK And nDataList.Contains("EL") Then nDataList.Remove("EL")
      If Not IsCheckSumOK And nDataList.Contains("PR") Then nDataList.Remove("PR")
      _CurDataList = nDataList
      ' ctl is lowercased, but Array.IndexOf compares it case-sensitively against the cls entries.
      Dim ctl As String = CStr(_rkIdentities.GetValue("ctl", String.Empty)).ToLowerInvariant
      Dim cls As String() = _rkIdentities.GetValue("cls", Nothing)
      If cls Is Nothing OrElse cls.Length = 0 Then
        If String.IsNullOrEmpty(ctl) Then
          cls = New String() {}
        Else
          cls = New String() {ctl}
        End If
      Else
        If Not String.IsNullOrEmpty(ctl) Then
          ' Example: cls {"de","fr"} with ctl "en" grows to {"de","fr",Nothing}, shifts to
          ' {"de","de","fr"}, then becomes {"en","de","fr"}.
          If Array.IndexOf(cls, ctl) < 0 Then
            ReDim Preserve cls(cls.Length)
            For i As Integer = cls.Length - 1 To 1 Step -1
              cls(i) = cls(i - 1)
            Next
            cls(0) = ctl
          Else
            ' When ctl is already at index 0, the first pass finds it and exits with the array
            ' unchanged.
            For i As Integer = 0 To cls.Length - 1
              Dim nx As String = cls(i)
              cls(i) = ctl
              If nx = ctl Then Exit For
              ctl = nx
            Next
          End If
        End If
      End If
      _Languages = cls
    Catch
      If _Languages Is Nothing Then _Languages = New String() {}
    End Try
  End Sub
#End Region

#Region "Public Properties"
  ''' <summary>
  ''' The account properties read this instance's _DataList snapshot, which only changes in
  ''' _OnEvent. They throw ObjectDisposed after Dispose and Access.Invalid when the checked key is
  ''' absent.
  ''' </summary>
  Public ReadOnly Property AccountId() As String
    Get
      If _IsDisposed Then Throw New Exception.ObjectDisposed(0, 0, 0)
      If _DataList Is Nothing OrElse Not _DataList.Contains("SID") Then Throw New Exception.Access.Invalid(0, 0, 0)
      Return _DataList("SID")
    End Get
  End Property
  Public ReadOnly Property SuperUserAccountId() As String
    Get
      If _IsDisposed Then Throw New Exception.ObjectDisposed(0, 0, 0)
      If _DataList Is Nothing OrElse Not _DataList.Contains("SID") Then Throw New Exception.Access.Invalid(0, 0, 0)
      Return _DataList("SuSID")
    End Get
  End Property
  Public ReadOnly Property Account() As String
    Get
      If _IsDisposed Then Throw New Exception.ObjectDisposed(0, 0, 0)
      If _DataList Is Nothing OrElse Not _DataList.Contains("Name") Then Throw New Exception.Access.Invalid(0, 0, 0)
      Return _DataList("Name")
    End Get
  End Property
  Public ReadOnly Property SuperUserAccount() As String
    Get
      If _IsDisposed Then Throw New Exception.ObjectDisposed(0, 0, 0)
      If _DataList Is Nothing OrElse Not _DataList.Contains("Name") Then Throw New Exception.Access.Invalid(0, 0, 0)
      Return _DataList("SuName")
    End Get
  End Property
  Public ReadOnly Property Name() As String
    Get
      If _IsDisposed Then Throw New Exception.ObjectDisposed(0, 0, 0)
      If _DataList Is Nothing OrElse Not _DataList.Contains("FullName") Then Throw New Exception.Access.Invalid(0, 0, 0)
      Return _DataList("FullName")
    End Get
  End Property
  Public ReadOnly Property Domain() As String
    Get
      If _IsDisposed Then Throw New Exception.ObjectDisposed(0, 0, 0)
      If _DataList Is Nothing OrElse Not _DataList.Contains("FullName") Then Throw New Exception.Access.Invalid(0, 0, 0)
      Return _DataList("Domain")
    End Get
  End Property
  Public ReadOnly Property SuperUserDomain() As String
    Get
      If _IsDisposed Then Throw New Exception.ObjectDisposed(0, 0, 0)
      If _DataList Is Nothing OrElse Not _DataList.Contains("FullName") Then Throw New Exception.Access.Invalid(0, 0, 0)
      Return _DataList("SuDomain")
    End Get
  End Property
  Public ReadOnly Property LoginType() As Login
    Get
      If _IsDisposed Then Throw New Exception.ObjectDisposed(0, 0, 0)
      If _DataList Is Nothing OrElse Not _DataList.Contains("LT") Then Throw New Exception.Access.Invalid(0, 0, 0)
      Return _DataList("LT")
    End Get
  End Property
  ''' <summary>
  ''' An out-of-range index returns Nothing instead of throwing. Index 0 is the current "ctl"
  ''' language whenever that value is set, and a new CultureInfo is built on each call.
  ''' </summary>
  Default Public ReadOnly Property CultureInfo(ByVal Index As Integer) As Globalization.CultureInfo
    Get
      If _IsDisposed Then Throw New Exception.ObjectDisposed(0, 0, 0)
      If _Languages Is Nothing OrElse Index >= _Languages.Length OrElse Index < 0 Then Return Nothing
      Return New Globalization.CultureInfo(_Languages(Index))
    End Get
  End Property
  ''' <summary>
  ''' _MyLevel is set before the key check, so even a read that throws opts this instance into
  ''' level-change tracking.
  ''' </summary>
  Public ReadOnly Property Level() As Integer
    Get
      If _IsDisposed Then Throw New Exception.ObjectDisposed(0, 0, 0)
      _MyLevel = True
      If _DataList Is Nothing OrElse Not _DataList.Contains("EL") Then Throw New Exception.Access.Invalid(0, 0, 0)
      Return _DataList("EL")

    End Get
  End Property
#End Region

#Region "Public Instance Methods"
  ''' <summary>
  ''' The probe result is computed at once against the current "PR" array; with no list or no "PR"
  ''' it is False. A duplicate key throws instead of replacing the probe.
  ''' </summary>
  Public Function Add(ByVal Key As String, _
                      ByVal PermissionId As System.Guid) As Boolean
    If _IsDisposed Then Throw New Exception.ObjectDisposed(0, 0, 0)
    If String.IsNullOrEmpty(Key) Then Throw New Exception.Key.Null(0, 0, 0)
    SyncLock _MyProbes
      If _MyProbes.ContainsKey(Key) Then Throw New Exception.Key.AlreadyExists(0, 0, 0)
      Dim Item As ProbeItem
      Item.Id = PermissionId
      If _DataList Is Nothing OrElse Not _DataList.Contains("PR") Then
        Item.Value = False
      Else
        Item.Value = (Array.IndexOf(CType(_DataList("PR"), Guid()), PermissionId) >= 0)
      End If
      _MyProbes.Add(Key, Item)
      Return Item.Value
    End SyncLock
  End Function
  ''' <summary>
  ''' New Guid parses the string and throws on malformed input before any probe is added.
  ''' </summary>
  Public Function Add(ByVal Key As String, _
                      ByVal PermissionId As String) As Boolean
    Return Add(Key, New Guid(PermissionId))
  End Function
  ''' <summary>
  ''' Returns the cached value that _OnEvent recomputes when the handle changes. Throws if no data
  ''' was ever loaded, even when the probe exists.
  ''' </summary>
  Public Function Grant(ByVal Key As String) As Boolean
    If _IsDisposed Then Throw New Exception.ObjectDisposed(0, 0, 0)
    If _DataList Is Nothing Then Throw New Exception.Access.Invalid(0, 0, 0)
    SyncLock _MyProbes
      If Not _MyProbes.ContainsKey(Key) Then Throw New Exception.Key.NotFound(0, 0, 0)
      Dim Item As ProbeItem = _MyProbes(Key)
      Return Item.Value
    End SyncLock
  End Function
  ''' <summary>
  ''' Writes the current file time as text under "Command". _rkCommand is set by the worker thread,
  ''' so it is Nothing until that thread has opened the key.
  ''' </summary>
  Public Sub OnLogOn()
    If _IsDisposed Then Throw New Exception.ObjectDisposed(0, 0, 0)
    _rkCommand.SetValue("OnLogOn", Now.ToFileTime.ToString)
  End Sub
  Public Sub OnLogOff()
    If _IsDisposed Then Throw New Exception.ObjectDisposed(0, 0, 0)
    _rkCommand.SetValue("OnLogOff", Now.ToFileTime.ToString)
  End Sub
#End Region

#Region "Private Shared Methods"
  ''' <summary>
  ''' The process's session id selects the Session(n) subkey. The loop retries until that key, and
  ''' then its "Command" subkey, can be opened. It then reads the initial handle and language, loads
  ''' the login data, and arms change notification. A failed open throws on this background thread
  ''' and ends it.
  ''' </summary>
  Private Shared Sub _ThreadLoop()
    Dim SessionId As Integer
    ProcessIdToSessionId(GetCurrentProcessId, SessionId)
    Do
      _rkIdentities = Registry.LocalMachine.OpenSubKey( _
        String.Format( _
          "SYSTEM\CurrentControlSet\Services\{1}\Parameters\Session({0})", _
          SessionId.ToString(), _
          "{11FA2FED-F369-42D9-83E4-99307C98E096}" _
        ) _
        , False)
      If _rkIdentities IsNot Nothing Then Exit Do
      Call Monitor.Wait(100)
    Loop
    Do
      _rkCommand = _rkIdentities.OpenSubKey("Command", RegistryKeyPermissionCheck.ReadWriteSubTree, _
                                            Security.AccessControl.RegistryRights.QueryValues Or _
                                            Security.AccessControl.RegistryRights.SetValue Or _
                                            Security.AccessControl.RegistryRights.EnumerateSubKeys Or _
                                            Security.AccessControl.RegistryRights.Notify Or _
                                            Security.AccessControl.RegistryRights.ReadPermissions)
      If _rkCommand IsNot Nothing Then Exit Do
      Call Monitor.Wait(100)
    Loop
    _Handle = CInt(_rkIdentities.GetValue("Handle", _Handle))
    _Language = CStr(_rkIdentities.GetValue("ctl", Nothing))
    Call _LoadActiveLogin()
    Dim KeyHandle As New IntPtr(&H80000002)
    If _RegOpenKeyEx(KeyHandle, String.Format("SYSTEM\CurrentControlSet\Services\{1}\Parameters\Session({0})", SessionId.ToString(), "{11FA2FED-F369-42D9-83E4-99307C98E096}"), 0, KEY_NOTIFY, _hRegKey) <> 0 Then
      _hRegKey = IntPtr.Zero
      Throw New Exception.Unexpected(0, 0, 0)
    End If
    ' With bWatchSubtree False, only changes to the Session key itself signal _Event, not changes
    ' under "Command". fAsynchronous True makes the call return at once.
    Call _RegNotifyChangeKeyValue(_hRegKey, False, REG_NOTIFY_CHANGE_LAST_SET Or REG_NOTIFY_CHANGE_SECURITY Or REG_NOTIFY_CHANGE_ATTRIBUTES Or REG_NOTIFY_CHANGE_NAME, _Event.SafeWaitHandle, True)
    Do While Not _hRegKey.Equals(IntPtr.Zero)
      Try
        _Event.WaitOne(-1, False)
        ' Gives a burst of registry writes time to settle before the values are read.
        Monitor.Wait(500)
        ' Each registration signals only once, so it is re-armed before reading. A change made
        ' while this pass runs then signals the next pass.
        Call _RegNotifyChangeKeyValue(_hRegKey, False, REG_NOTIFY_CHANGE_LAST_SET Or REG_NOTIFY_CHANGE_SECURITY Or REG_NOTIFY_CHANGE_ATTRIBUTES Or REG_NOTIFY_CHANGE_NAME, _Event.SafeWaitHandle, True)
        Dim nHandle As Integer = CInt(_rkIdentities.GetValue("Handle", _Handle))
        Dim nLanguage As String = CStr(_rkIdentities.GetValue("ctl", Nothing))
        ' _Changing must see the old _Handle and _Language, so they are updated only afterwards.
        ' Updating them first would hide every difference.
        Call _Changing(nHandle, nLanguage)
        If _Enabled Then
          RaiseEvent OnEvent(nHandle, nLanguage)
        End If
        _Handle = nHandle
        _Language = nLanguage
      Catch ex As System.Exception
        Call Monitor.Write(ex)
      End Try
    Loop
  End Sub
  ''' <summary>
  ''' Returns only when both handle and language are unchanged. Otherwise it reloads login data and
  ''' reports which of the two changed; for example, handle 5 becoming 7 with the same language
  ''' raises (True, False).
  ''' </summary>
  Private Shared Sub _Changing(ByVal NextHandle As Integer, ByVal NextLanguage As String)
    If _Handle <> NextHandle Then
    ElseIf String.Equals(_Language, NextLanguage) Then
      Return
    End If
    Try
      Call _LoadActiveLogin()
      RaiseEvent eChanging(_Handle <> NextHandle, Not String.Equals(_Language, NextLanguage))
    Catch ex As System.Exception
      Call Monitor.Write(ex)
    End Try
  End Sub
  ''' <summary>
  ''' Runs on the worker thread and first takes the new shared snapshot. A language change reapplies
  ''' the culture, through Invoke when a form is set. A handle change recomputes every probe: if any
  ''' probe flips, or a tracked level differs, PermissionChanged then UserChanged follow; otherwise
  ''' only UserChanged. With no "PR", it returns after recording the handle, and no event fires.
  ''' </summary>
  Private Sub _OnEvent(ByVal NextHandle As Integer, ByVal NextLanguage As String)
    _DataList = _CurDataList
    If Not String.Equals(_LastLanguage, NextLanguage) Then
      _LastLanguage = NextLanguage
      If Async Is Nothing Then Call _LanguageChanged() Else Call Async.Invoke(New Monitor.Event(AddressOf _LanguageChanged))
    End If
    If _LastHandle = NextHandle Then
    Else
      _LastHandle = NextHandle
      If _DataList Is Nothing OrElse Not _DataList.Contains("PR") Then
        Return
      End If
      Dim vPropertyChanged As Boolean = False
      Dim Level As Integer
      SyncLock _MyProbes
        For i As Integer = 0 To _MyProbes.Count - 1
          Dim Item As ProbeItem = _MyProbes.Values(i)
          Dim Key As String = _MyProbes.Keys(i)
          Dim vPermission As Boolean = (Array.IndexOf(CType(_DataList("PR"), Guid()), Item.Id) >= 0)
          ' Xor is True only when the cached and the new value differ, so unchanged probes are not
          ' rewritten.
          If Item.Value Xor vPermission Then
            vPropertyChanged = True
            Item.Value = vPermission
            _MyProbes(Key) = Item
          End If
        Next
      End SyncLock
      Level = _DataList("EL")
      If Not _MyLevel Then
        ' nothing to do
      ElseIf _LastLevel <> Level Then
        vPropertyChanged = True
      End If
      _LastLevel = Level

      If vPropertyChanged Then
        If Async Is Nothing Then Call _PermissionChanged() Else Call Async.Invoke(New Monitor.Event(AddressOf _PermissionChanged))
      Else
        If Async Is Nothing Then Call _UserChanged() Else Call Async.Invoke(New Monitor.Event(AddressOf _UserChanged))
      End If
    End If
  End Sub
  ''' <summary>
  ''' With a resource manager, tries each language in order as the thread's UI culture. It stops at
  ''' the first one whose trimmed "DefaultLanguage" resource is empty. On the extra final pass
  ''' ItemText still holds the last resource string, which is then used as the culture name. The
  ''' event is skipped when the culture ends up unchanged; without a resource manager it is raised
  ''' on every call.
  ''' </summary>
  Private Sub _LanguageChanged()
    Try
      If _ResourceManager Is Nothing = False AndAlso _Languages IsNot Nothing AndAlso _Languages.Length > 0 Then
        Dim ItemText As String = Nothing
        For i As Integer = 0 To _Languages.Length
          If i < _Languages.Length Then ItemText = _Languages(i)
          Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo(ItemText)
          ItemText = _ResourceManager.GetString("DefaultLanguage").Trim
          If ItemText.Length = 0 Then Exit For
        Next
        If Threading.Thread.CurrentThread.CurrentUICulture.Equals(_LastUICulture) Then
          Return
        End If
        _LastUICulture = Threading.Thread.CurrentThread.CurrentUICulture
      End If
      RaiseEvent LanguageChanged()
    Catch ex As System.Exception
      Call Monitor.Write(ex)
    End Try
  End Sub
  ''' <summary>
  ''' UserChanged always follows. A handler exception is logged and does not stop the next event.
  ''' </summary>
  Private Sub _PermissionChanged()
    Try
      RaiseEvent PermissionChanged()
    Catch ex As System.Exception
      Call Monitor.Write(ex)
    End Try
    Call _UserChanged()
  End Sub
  Private Sub _UserChanged()
    Try
      RaiseEvent UserChanged()
    Catch ex As System.Exception
      Call Monitor.Write(ex)
    End Try
  End Sub
#End Region
#Region "Public Events"
  ''' <summary>
  ''' Raised on Async's thread when a form is set, otherwise on the worker thread; the first
  ''' LanguageChanged comes from the constructor's thread.
  ''' </summary>
  Public Event LanguageChanged()
  Public Event PermissionChanged()
  Public Event UserChanged()
#End Region
End Class
#End Region
