' Wraps the Windows registry for COM and .NET callers through hive-specific properties and
' functions that read, write and delete string, integer and byte-array values under a sub-key
' path. Each public member fixes one hive and hands off to one of three private workers, which
' resolve the hive root through p_GetRegistryHive, open the sub-key, act on it and always close
' it. Failures are caught, passed to the shared monitor field and turned into Nothing or False.
' GetValue maps an enum onto fixed current-user regional settings and one fixed path under the
' Users hive.
Namespace ECS2000.Config
<ComClass(CLS_Registry.ClassId, CLS_Registry.InterfaceId, CLS_Registry.EventsId)> _
Public Class CLS_Registry
#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class  
    ' and its COM interfaces. If you change them, existing  
    ' clients will no longer be able to access the class. 
    Public Const ClassId As String = "C1D4D137-5CBE-4b13-8A93-64E5EEFA46F2"
    Public Const InterfaceId As String = "3FA84CE1-6A1C-435f-B419-9B889B0F61B6"
    Public Const EventsId As String = "C1857E70-A49A-481a-9B19-CEF843EFB511"
#End Region
#Region "Class Constants"
    ''' <summary>
    ''' Module name passed to the monitor with each logged exception, so log entries show which
    ''' class raised them.
    ''' </summary>
    Private Const MODNAME As String = "CLS_Registry"
#End Region
#Region "Dimensions"
    ''' <summary>
    ''' Shared by every registry worker for exception logging. It is created with the instance and
    ''' set up in the constructor, before any read or write can log through it.
    ''' </summary>
    Private m_cMonitor As New Monitor.File.Write
#End Region
#Region "Constructor"
    Public Sub New()
        m_cMonitor.WorkPath = "C:\"
        m_cMonitor.ClientName = "ECS2000.Config"
        m_cMonitor.DebugLevel = Monitor.File.Write.MonDebugLevel.DBG_ALL
        ' Hands the monitor a cutoff 14 days before the current time, each time an instance is
        ' created.
        m_cMonitor.ClearFiles(Now.AddDays(-14))
    End Sub
#End Region
#Region "Enums"
    ''' <summary>
    ''' Starts at 1, so 0 or any other unlisted value matches no case in GetValue and leaves its
    ''' result as the empty string.
    ''' </summary>
    Enum ENUM_RegistryData
        SystemLanguage = 1
        DateSeparator = 2
        ShortDate = 3
        TimeFormat = 4
        DecimalSeparator = 5
        ListSeparator = 6
        LucaTmpDir = 7
    End Enum
#End Region
#Region "Methods"
    ''''Public Methods
    Property MonWorkPath() As String
        Get
            ' Getter falls back to the empty string if the monitor throws, so callers never see an
            ' exception from this property.
            Try
                MonWorkPath = m_cMonitor.WorkPath
            Catch ex As Exception
                MonWorkPath = ""
            End Try
        End Get
        Set(ByVal Value As String)
            ' Exceptions from the monitor are swallowed, so a rejected path leaves the previous
            ' value in place with no signal to the caller.
            Try
                m_cMonitor.WorkPath = Value
            Catch ex As Exception
            End Try
        End Set
    End Property
    Function GetValue(ByVal enuRegistryData As ENUM_RegistryData) As String
        ' Preset so an unmatched enum value returns "". A matched case replaces it with the string
        ' getter's result, which is Nothing when the sub-key path does not exist.
        GetValue = ""
        Select Case enuRegistryData
            Case ENUM_RegistryData.SystemLanguage
                GetValue = CurrentUser_StrValue("Control Panel\International", "sLanguage")
            Case ENUM_RegistryData.DateSeparator
                GetValue = CurrentUser_StrValue("Control Panel\International", "sDate")
            Case ENUM_RegistryData.ShortDate
                GetValue = CurrentUser_StrValue("Control Panel\International", "sShortDate")
            Case ENUM_RegistryData.TimeFormat
                GetValue = CurrentUser_StrValue("Control Panel\International", "sTimeFormat")
            Case ENUM_RegistryData.DecimalSeparator
                GetValue = CurrentUser_StrValue("Control Panel\International", "sDecimal")
            Case ENUM_RegistryData.ListSeparator
                GetValue = CurrentUser_StrValue("Control Panel\International", "sList")
            Case ENUM_RegistryData.LucaTmpDir
                ' Unlike the other cases, this reads from the Users hive under its .Default
                ' profile rather than from the current user's hive.
                GetValue = Users_StrValue(".Default\Software\Ixronex\Luca", "TmpDir")
        End Select
    End Function
    Property LocalMachine_StrValue(ByVal sRegPath As String, ByVal sKey As String) As String
        Get
            Dim sDefaultValue As String = ""
            Dim sReadValue As String
            Dim vData As Object
            ' The empty-string default covers a missing value in an existing key. A missing
            ' sub-key or a logged failure yields Nothing, and the getter's result then stays
            ' Nothing.
            vData = p_ReadFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, sRegPath, sKey, sDefaultValue)
            If Not vData Is Nothing Then
                sReadValue = vData
                LocalMachine_StrValue = sReadValue
            End If
        End Get
        Set(ByVal sValue As String)
            ' The Boolean result of the write is dropped, so a failed write is only logged and the
            ' setter gives no sign of it.
            p_WriteToRegistry(Microsoft.Win32.RegistryHive.LocalMachine, sRegPath, sKey, sValue)
        End Set
    End Property
    Property LocalMachine_IntValue(ByVal sRegPath As String, ByVal sKey As String) As Integer
        Get
            Dim iDefaultValue As Integer = 0
            Dim iReadValue As Integer
            Dim vData As Object
            ' Preset to 0 so a missing key or failed read returns 0. The later assignment converts
            ' the object implicitly, which needs the stored value to be convertible to Integer.
            LocalMachine_IntValue = iDefaultValue
            vData = p_ReadFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, sRegPath, sKey, iDefaultValue)
            If Not vData Is Nothing Then
                iReadValue = vData
                LocalMachine_IntValue = iReadValue
            End If
        End Get
        Set(ByVal iValue As Integer)
            p_WriteToRegistry(Microsoft.Win32.RegistryHive.LocalMachine, sRegPath, sKey, iValue)
        End Set
    End Property
    Function LocalMachine_ByteArrayRead(ByVal sRegPath As String, ByVal sKey As String) As Byte()
        ' Default used when the value name is absent from an existing key. The caller then
        ' receives this one-element array rather than Nothing.
        Dim aryByteDefaultValue() As Byte = {0}
        Dim aryByteReadValue() As Byte
        Dim vData As Object
        ' Stays Nothing only when the sub-key cannot be opened or the read fails. A present key
        ' with a missing value gives the one-byte default instead.
        LocalMachine_ByteArrayRead = Nothing
        vData = p_ReadFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, sRegPath, sKey, aryByteDefaultValue)
        If Not vData Is Nothing Then
            aryByteReadValue = vData
            LocalMachine_ByteArrayRead = aryByteReadValue
        End If
    End Function
    Sub LocalMachine_ByteArrayWrite(ByVal sRegPath As String, ByVal sKey As String, ByRef aryByte() As Byte)
        p_WriteToRegistry(Microsoft.Win32.RegistryHive.LocalMachine, sRegPath, sKey, aryByte)
    End Sub
    Function LocalMachine_DeleteValue(ByVal sRegPath As String, ByVal sKey As String) As Boolean
        ' False when the sub-key is missing, the value does not exist or access is denied, because
        ' each of these raises an exception inside the worker.
        LocalMachine_DeleteValue = p_DeleteFromRegistry(Microsoft.Win32.RegistryHive.LocalMachine, sRegPath, sKey)
    End Function
    Property CurrentUser_StrValue(ByVal sRegPath As String, ByVal sKey As String) As String
        Get
            Dim sDefaultValue As String = ""
            Dim sReadValue As String
            Dim vData As Object
            vData = p_ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, sRegPath, sKey, sDefaultValue)
            If Not vData Is Nothing Then
                sReadValue = vData
                CurrentUser_StrValue = sReadValue
            End If
        End Get
        Set(ByVal sValue As String)
            p_WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, sRegPath, sKey, sValue)
        End Set
    End Property
    Property CurrentUser_IntValue(ByVal sRegPath As String, ByVal sKey As String) As Integer
        Get
            Dim iDefaultValue As Integer = 0
            Dim iReadValue As Integer
            Dim vData As Object
            ' Same flow as the local-machine integer getter: 0 unless a value is read and
            ' converts.
            CurrentUser_IntValue = iDefaultValue
            vData = p_ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, sRegPath, sKey, iDefaultValue)
            If Not vData Is Nothing Then
                iReadValue = vData
                CurrentUser_IntValue = iReadValue
            End If
        End Get
        Set(ByVal iValue As Integer)
            p_WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, sRegPath, sKey, iValue)
        End Set
    End Property
    Function CurrentUser_ByteArrayRead(ByVal sRegPath As String, ByVal sKey As String) As Byte()
        Dim aryByteDefaultValue() As Byte = {0}
        Dim aryByteReadValue() As Byte
        Dim vData As Object
        CurrentUser_ByteArrayRead = Nothing
        ' Example: an existing key lacking the value returns {0}, while a missing sub-key path
        ' returns Nothing.
        vData = p_ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, sRegPath, sKey, aryByteDefaultValue)
        If Not vData Is Nothing Then
            aryByteReadValue = vData
            CurrentUser_ByteArrayRead = aryByteReadValue
        End If
    End Function
    Sub CurrentUser_ByteArrayWrite(ByVal sRegPath As String, ByVal sKey As String, ByRef aryByte() As Byte)
        p_WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, sRegPath, sKey, aryByte)
    End Sub
    Function CurrentUser_DeleteValue(ByVal sRegPath As String, ByVal sKey As String) As Boolean
        CurrentUser_DeleteValue = p_DeleteFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, sRegPath, sKey)
    End Function
    Property Users_StrValue(ByVal sRegPath As String, ByVal sKey As String) As String
        Get
            Dim sDefaultValue As String = ""
            Dim sReadValue As String
            Dim vData As Object
            ' The Users hive root holds one sub-key per profile, so sRegPath must begin with a
            ' profile name such as .Default.
            vData = p_ReadFromRegistry(Microsoft.Win32.RegistryHive.Users, sRegPath, sKey, sDefaultValue)
            If Not vData Is Nothing Then
                sReadValue = vData
                Users_StrValue = sReadValue
            End If
        End Get
        Set(ByVal sValue As String)
            p_WriteToRegistry(Microsoft.Win32.RegistryHive.Users, sRegPath, sKey, sValue)
        End Set
    End Property
    Private Function p_ReadFromRegistry(ByVal enuParentKeyHive As Microsoft.Win32.RegistryHive, _
                            ByVal sRegPath As String, ByVal sKey As String, ByVal cDefValue As Object) As Object
        Dim rgReg As Microsoft.Win32.RegistryKey
        Dim rgSubKey As Microsoft.Win32.RegistryKey = Nothing
        ' Both the hive handle and the result are preset so that the Catch and Finally blocks see
        ' defined values.
        rgReg = Nothing : p_ReadFromRegistry = Nothing
        Try
            rgReg = p_GetRegistryHive(enuParentKeyHive)
            ' Opened read-only. If the path is absent, OpenSubKey returns Nothing and the next
            ' line throws, which the Catch turns into a Nothing result.
            rgSubKey = rgReg.OpenSubKey(sRegPath, False)
            p_ReadFromRegistry = rgSubKey.GetValue(sKey, cDefValue)
        Catch ex As Exception
            m_cMonitor.WriteException(MODNAME, "p_ReadFromRegistry", "", "", ex)
            p_ReadFromRegistry = Nothing
        Finally
            ' Closes only the sub-key this call opened. The hive root comes from the shared
            ' Registry fields and is left open.
            If Not rgSubKey Is Nothing Then rgSubKey.Close()
        End Try
    End Function
    Private Function p_WriteToRegistry(ByVal enuParentKeyHive As Microsoft.Win32.RegistryHive, _
                            ByVal sRegPath As String, ByVal sKey As String, ByVal cValue As Object) As Boolean
        Dim rgReg As Microsoft.Win32.RegistryKey
        Dim rgSubKey As Microsoft.Win32.RegistryKey = Nothing
        rgReg = Nothing
        p_WriteToRegistry = False
        Try
            rgReg = p_GetRegistryHive(enuParentKeyHive)
            ' Opened writable first, so existing keys are reused. Only when that returns Nothing
            ' is the whole path created, including any missing intermediate keys.
            rgSubKey = rgReg.OpenSubKey(sRegPath, True)
            If rgSubKey Is Nothing Then rgSubKey = rgReg.CreateSubKey(sRegPath)
            ' SetValue with no kind argument picks the registry type from the object: String,
            ' Integer and Byte() are stored as a string, a DWORD and binary data.
            rgSubKey.SetValue(sKey, cValue)
            p_WriteToRegistry = True
        Catch ex As Exception
            m_cMonitor.WriteException(MODNAME, "p_WriteToRegistry", "", "", ex)
            p_WriteToRegistry = False
        Finally
            If Not (rgSubKey Is Nothing) Then rgSubKey.Close()
        End Try
    End Function
    Private Function p_DeleteFromRegistry(ByVal enuParentKeyHive As Microsoft.Win32.RegistryHive, _
                            ByVal sRegPath As String, ByVal sKey As String) As Boolean
        Dim rgReg As Microsoft.Win32.RegistryKey
        Dim rgSubKey As Microsoft.Win32.RegistryKey = Nothing
        rgReg = Nothing : p_DeleteFromRegistry = False
        Try
            rgReg = p_GetRegistryHive(enuParentKeyHive)
            ' Unlike the write path, no sub-key is created here. A missing path leaves rgSubKey as
            ' Nothing, so the next line throws and the result is False.
            rgSubKey = rgReg.OpenSubKey(sRegPath, True)
            rgSubKey.DeleteValue(sKey)
            p_DeleteFromRegistry = True
        Catch ex As Exception
            m_cMonitor.WriteException(MODNAME, "p_DeleteFromRegistry", "", "", ex)
            p_DeleteFromRegistry = False
        Finally
            If Not (rgSubKey Is Nothing) Then rgSubKey.Close()
        End Try
    End Function
    Private Function p_GetRegistryHive(ByVal enuParentKeyHive As Microsoft.Win32.RegistryHive) As Microsoft.Win32.RegistryKey
        ' Returns Nothing for any hive not listed. Callers then fail on the first sub-key call,
        ' and their Catch logs the error and returns the failure value.
        p_GetRegistryHive = Nothing
        Select Case enuParentKeyHive
            Case Microsoft.Win32.RegistryHive.ClassesRoot
                p_GetRegistryHive = Microsoft.Win32.Registry.ClassesRoot
            Case Microsoft.Win32.RegistryHive.CurrentConfig
                p_GetRegistryHive = Microsoft.Win32.Registry.CurrentConfig
            Case Microsoft.Win32.RegistryHive.CurrentUser
                p_GetRegistryHive = Microsoft.Win32.Registry.CurrentUser
            Case Microsoft.Win32.RegistryHive.DynData
                p_GetRegistryHive = Microsoft.Win32.Registry.DynData
            Case Microsoft.Win32.RegistryHive.LocalMachine
                p_GetRegistryHive = Microsoft.Win32.Registry.LocalMachine
            Case Microsoft.Win32.RegistryHive.PerformanceData
                p_GetRegistryHive = Microsoft.Win32.Registry.PerformanceData
            Case Microsoft.Win32.RegistryHive.Users
                p_GetRegistryHive = Microsoft.Win32.Registry.Users
        End Select
    End Function
#End Region
End Class
End Namespace
