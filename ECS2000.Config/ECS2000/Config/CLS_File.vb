' Wraps one CLS_ReadWrite instance as a COM-visible configuration class. A constructor fills in a
' default for any folder name, file name, root element or version left Nothing or empty. It
' resolves the folder under the common application data directory and hands everything to that
' instance through Initialize before any value is read or written. Each getter, and each setter
' except that of ArrayOfStrValues, forwards an item name, an index and a default value to the
' matching CLS_ReadWrite member, using -1 as the index for single values and the caller's index
' for the ArrayOf variants. Failures are rethrown as plain Exception objects, and Clear empties
' the two path fields that p_New sets only during construction.
Option Strict On
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices

Namespace ECS2000.Config
''' -----------------------------------------------------------------------------
''' Project	 : ECS2000.Config
''' Class	 : CLS_File
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' Class is interface for common configuration
''' </summary>
''' -----------------------------------------------------------------------------
<ComClass(CLS_File.ClassId, CLS_File.InterfaceId, CLS_File.EventsId)> _
Public Class CLS_File

#Region " COM GUIDs "
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "A566BBD6-9622-4ee2-AB4F-4DE1D3369121"
    Public Const InterfaceId As String = "BE9020A7-EFC4-47f6-9C01-E8A5CD7829C2"
    Public Const EventsId As String = "AA8D8FE1-F4CA-41c7-9896-A14BF5424145"
#End Region

#Region " Private Data "
    ''' <summary>
    ''' Created by the field initializer, so it already exists when p_New calls Initialize. No shown
    ''' code replaces it, and every value read or write goes through it.
    ''' </summary>
    Private m_cReadWrite As New CLS_ReadWrite
    ''' <summary>
    ''' Absolute configuration folder path, set once by p_New and exposed by GetConfigFolder. Clear
    ''' resets it to an empty string, and nothing in this class computes it again afterwards.
    ''' </summary>
    Private m_sConfigFolderFullName As String

    ''' <summary>
    ''' Stored only for callers: MonWorkPath sets it, Clear empties it, and no other member reads
    ''' it, so it does not affect where configuration is stored. Until it is set, it is Nothing
    ''' rather than an empty string.
    ''' </summary>
    Private m_sMonitorWorkPath As String
#End Region

    ''' <summary>
    ''' COM clients can only create the class through this parameterless constructor, which gives
    ''' the default folder, file name, root element and version.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        p_New(Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Sub New(ByVal sConfigFolderName As String, ByVal sConfigFileName As String, _
                   ByVal sRootElement As String, ByVal sVersion As String)
        MyBase.New()
        ' Each of the four arguments falls back to its own default in p_New, so New("X", Nothing,
        ' Nothing, Nothing) changes only the folder name.
        p_New(sConfigFolderName, sConfigFileName, sRootElement, sVersion)
    End Sub

    ''' <summary>
    ''' Shared by both constructors. It runs after MyBase.New, by which point VB has run the field
    ''' initializers, so m_cReadWrite is available for Initialize.
    ''' </summary>
    Private Sub p_New(ByVal sConfigFolderName As String, ByVal sConfigFileName As String, _
                      ByVal sRootElement As String, ByVal sVersion As String)

        ' Nothing and empty are treated alike: Nothing becomes "" first, then the length test
        ' picks the default. A string of spaces has a non-zero length and is kept as given.
        If sConfigFolderName Is Nothing Then sConfigFolderName = ""
        If sConfigFolderName.Length = 0 Then sConfigFolderName = "BralaRen\ECS2000\System\Common"

        If sConfigFileName Is Nothing Then sConfigFileName = ""
        If sConfigFileName.Length = 0 Then sConfigFileName = "BralaRen.ECS2000.System.Config"

        If sRootElement Is Nothing Then sRootElement = ""
        If sRootElement.Length = 0 Then sRootElement = "EcsConfiguration"

        If sVersion Is Nothing Then sVersion = ""
        ' The version is kept as text and is not parsed or checked in this class.
        If sVersion.Length = 0 Then sVersion = "1.0"

        'Sets the specified special folder's path.
        Dim sCommApplicationDataFolder As String = _
            Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        ' A relative folder name ends up under the common application data directory. An absolute
        ' name such as "D:\Cfg" makes Path.Combine return that name unchanged, ignoring the data
        ' directory.
        m_sConfigFolderFullName = Path.Combine(sCommApplicationDataFolder, sConfigFolderName)
        ' Only the backslash separates segments. A folder name written as "a/b" stays one segment,
        ' so the root folder then equals the configuration folder.
        Dim aryCfgFolder As String() = sConfigFolderName.Split(New Char() {"\"c})
        ' The root folder is the application data folder joined with only the first segment of the
        ' folder name. With the default, "BralaRen\ECS2000\System\Common" gives a root of
        ' "<CommonApplicationData>\BralaRen". A name starting with "\" gives an empty first
        ' segment, so the root becomes the application data folder itself.
        Dim sRootFolderFullName As String = Path.Combine(sCommApplicationDataFolder, aryCfgFolder(0))

        'Initialize ReadWrite object
        m_cReadWrite.Initialize(sRootFolderFullName, m_sConfigFolderFullName, _
                               sConfigFileName, sRootElement, sVersion)

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Clear
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <DispId(1)> _
    Public Sub Clear()
        ' Only the reader/writer's own Clear is called here; the object is neither discarded nor
        ' initialised again by this method.
        If m_cReadWrite IsNot Nothing Then
            m_cReadWrite.Clear()
        End If
        'Clear configuration folder full name
        m_sConfigFolderFullName = ""

        'Clear Monitor work path
        m_sMonitorWorkPath = ""

    End Sub

#Region " Property Get/Let "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Monitor work path
    ''' </summary>
    ''' <remarks>Use to directly set the Monitor folder path</remarks>
    ''' -----------------------------------------------------------------------------
    <DispId(2)> _
    Public Property MonWorkPath() As String
        Get
            Return m_sMonitorWorkPath
        End Get
        Set(ByVal sValue As String)
            ' Any string, including Nothing, is stored as given; no path check or folder creation
            ' happens here.
            m_sMonitorWorkPath = sValue
        End Set
    End Property

    ''' <summary>
    ''' Gets Configuration folder
    ''' </summary>
    <DispId(3)> _
    Public ReadOnly Property GetConfigFolder() As String
        Get
            ' Returns the folder computed in p_New, or an empty string once Clear has run.
            Return m_sConfigFolderFullName
        End Get
    End Property

#End Region

#Region "Property"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' StrValue
    ''' </summary>
    ''' <param name="sItem">config item name</param>
    ''' <param name="sDefValue">default value</param>
    ''' -----------------------------------------------------------------------------
    Public Property StrValue(ByVal sItem As String, Optional ByVal sDefValue As String = "") As String
        Get
            ' Any failure becomes a new Exception whose message is a fixed prefix plus the
            ' original message. The original type and stack trace are not attached as
            ' InnerException, so callers can only tell failures apart by message text. Every
            ' accessor below follows the same pattern.
            Try
                ' Reads through the default indexed property of CLS_ReadWrite with index -1, the
                ' index every single-value accessor here uses. This property has no DispId
                ' attribute, and DispId 4 is used by no member of this class.
                Return m_cReadWrite(sItem, -1, sDefValue)
            Catch ex As Exception
                Throw New Exception("Cannot read StrValue! " & ex.Message)
            End Try
        End Get
        Set(ByVal Value As String)
            Try
                ' A parameterised property setter takes the same arguments as its getter, so the
                ' default value is passed along with the write even though Value is what gets
                ' stored.
                m_cReadWrite(sItem, -1, sDefValue) = Value
            Catch ex As Exception
                Throw New Exception("Cannot write StrValue! " & ex.Message)
            End Try
        End Set
    End Property


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' ArrayOfStrValues
    ''' </summary>
    ''' <param name="sItem">config item name</param>
    ''' <param name="iIndex">index of the item</param>
    ''' <param name="sDefValue">default value</param>
    ''' -----------------------------------------------------------------------------
    <DispId(5)> _
    Public Property ArrayOfStrValues(ByVal sItem As String, ByVal iIndex As Integer, _
                                     Optional ByVal sDefValue As String = "") As String
        Get
            ' Reads element iIndex of the item. Assignments to this property reach the empty
            ' setter and change nothing, so in this class only StrValue writes string items, and
            ' always with index -1.
            Try
                Return m_cReadWrite(sItem, iIndex, sDefValue)
            Catch ex As Exception
                Throw New Exception("Cannot read StrValueArray! " & ex.Message)
            End Try
        End Get
        Set(ByVal Value As String)
            ' Do not allow to write
        End Set
    End Property


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''  SngValue
    ''' </summary>
    ''' <param name="sItem">config item name</param>
    ''' <param name="sngDefValue">default value</param>
    ''' -----------------------------------------------------------------------------
    <DispId(6)> _
    Public Property SngValue(ByVal sItem As String, Optional ByVal sngDefValue As Single = 0.0) As Single
        Get
            Try
                ' Typed reads use the named SngValue property of the reader/writer rather than its
                ' default property. sngDefValue is 0.0 when the caller omits it.
                Return m_cReadWrite.SngValue(sItem, -1, sngDefValue)
            Catch ex As Exception
                Throw New Exception("Cannot read SngValue! " & ex.Message)
            End Try
        End Get
        Set(ByVal Value As Single)
            Try
                m_cReadWrite.SngValue(sItem, -1, sngDefValue) = Value
            Catch ex As Exception
                Throw New Exception("Cannot write SngValue! " & ex.Message)
            End Try
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''  ArrayOfSngValues
    ''' </summary>
    ''' <param name="sItem">config item name</param>
    ''' <param name="iIndex">index of the item</param>
    ''' <param name="sngDefValue">default value</param>
    ''' -----------------------------------------------------------------------------
    <DispId(7)> _
    Public Property ArrayOfSngValues(ByVal sItem As String, ByVal iIndex As Integer, _
                                     Optional ByVal sngDefValue As Single = 0.0) As Single
        Get
            Try
                ' Same call as SngValue, with iIndex in place of -1. The index is passed on
                ' without any range check here.
                Return m_cReadWrite.SngValue(sItem, iIndex, sngDefValue)
            Catch ex As Exception
                Throw New Exception("Cannot read SngValueArray! " & ex.Message)
            End Try
        End Get
        Set(ByVal Value As Single)
            Try
                ' Writes element iIndex, again passing the default along because the
                ' reader/writer's property takes it as an argument.
                m_cReadWrite.SngValue(sItem, iIndex, sngDefValue) = Value
            Catch ex As Exception
                Throw New Exception("Cannot write SngValueArray! " & ex.Message)
            End Try
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' DblValue
    ''' </summary>
    ''' <param name="sItem">config item name</param>
    ''' <param name="dblDefValue">default value</param>
    ''' -----------------------------------------------------------------------------
    <DispId(8)> _
    Public Property DblValue(ByVal sItem As String, Optional ByVal dblDefValue As Double = 0.0) As Double
        Get
            Try
                ' Double counterpart of SngValue. When the default is omitted it is 0.0.
                Return m_cReadWrite.DblValue(sItem, -1, dblDefValue)
            Catch ex As Exception
                Throw New Exception("Cannot read DblValue! " & ex.Message)
            End Try
        End Get
        Set(ByVal Value As Double)
            Try
                m_cReadWrite.DblValue(sItem, -1, dblDefValue) = Value
            Catch ex As Exception
                Throw New Exception("Cannot write DblValue! " & ex.Message)
            End Try
        End Set
    End Property


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' DblValueArray
    ''' </summary>
    ''' <param name="sItem">config item name</param>
    ''' <param name="iIndex">index of the item</param>
    ''' <param name="dblDefValue">default value</param>
    ''' -----------------------------------------------------------------------------
    <DispId(9)> _
    Public Property ArrayOfDblValues(ByVal sItem As String, ByVal iIndex As Integer, _
                                     Optional ByVal dblDefValue As Double = 0.0) As Double
        Get
            Try
                ' Element read for doubles; a caller index of -1 would make this identical to
                ' DblValue.
                Return m_cReadWrite.DblValue(sItem, iIndex, dblDefValue)
            Catch ex As Exception
                Throw New Exception("Cannot read DblValueArray! " & ex.Message)
            End Try
        End Get
        Set(ByVal Value As Double)
            Try
                m_cReadWrite.DblValue(sItem, iIndex, dblDefValue) = Value
            Catch ex As Exception
                Throw New Exception("Cannot write DblValueArray! " & ex.Message)
            End Try
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' IntValue
    ''' </summary>
    ''' <param name="sItem">config item name</param>
    ''' <param name="iDefValue">default value</param>
    ''' -----------------------------------------------------------------------------
    <DispId(10)> _
    Public Property IntValue(ByVal sItem As String, Optional ByVal iDefValue As Integer = 0) As Integer
        Get
            Try
                ' Integer items default to 0 when the caller gives no default.
                Return m_cReadWrite.IntValue(sItem, -1, iDefValue)
            Catch ex As Exception
                Throw New Exception("Cannot read IntValue! " & ex.Message)
            End Try
        End Get
        Set(ByVal Value As Integer)
            Try
                m_cReadWrite.IntValue(sItem, -1, iDefValue) = Value
            Catch ex As Exception
                Throw New Exception("Cannot write IntValue! " & ex.Message)
            End Try
        End Set
    End Property


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' IntValueArray
    ''' </summary>
    ''' <param name="sItem">config item name</param>
    ''' <param name="iIndex">index of the item</param>
    ''' <param name="iDefValue">default value</param>
    ''' -----------------------------------------------------------------------------
    <DispId(11)> _
    Public Property ArrayOfIntValues(ByVal sItem As String, ByVal iIndex As Integer, _
                                     Optional ByVal iDefValue As Integer = 0) As Integer
        Get
            Try
                ' Element read for integers. iIndex goes through unchanged, as in the other
                ' ArrayOf accessors.
                Return m_cReadWrite.IntValue(sItem, iIndex, iDefValue)
            Catch ex As Exception
                Throw New Exception("Cannot read IntValueArray! " & ex.Message)
            End Try
        End Get
        Set(ByVal Value As Integer)
            Try
                m_cReadWrite.IntValue(sItem, iIndex, iDefValue) = Value
            Catch ex As Exception
                Throw New Exception("Cannot write IntValueArray! " & ex.Message)
            End Try
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' LngValue
    ''' </summary>
    ''' <param name="sItem">config item name</param>
    ''' <param name="lDefValue">default value</param>
    ''' -----------------------------------------------------------------------------
    <DispId(12)> _
    Public Property LngValue(ByVal sItem As String, Optional ByVal lDefValue As Long = 0) As Long
        Get
            Try
                ' Long items use the 64-bit LngValue property of the reader/writer, with a default
                ' of 0.
                Return m_cReadWrite.LngValue(sItem, -1, lDefValue)
            Catch ex As Exception
                Throw New Exception("Cannot read LngValue! " & ex.Message)
            End Try
        End Get
        Set(ByVal Value As Long)
            Try
                m_cReadWrite.LngValue(sItem, -1, lDefValue) = Value
            Catch ex As Exception
                Throw New Exception("Cannot write LngValue! " & ex.Message)
            End Try
        End Set
    End Property


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' LngValueArray
    ''' </summary>
    ''' <param name="sItem">config item name</param>
    ''' <param name="iIndex">index of the item</param>
    ''' <param name="lDefValue">default value</param>
    ''' -----------------------------------------------------------------------------
    <DispId(13)> _
    Public Property ArrayOfLngValues(ByVal sItem As String, ByVal iIndex As Integer, _
                                     Optional ByVal lDefValue As Long = 0) As Long
        Get
            Try
                ' Element read for longs, with the caller's index in place of -1.
                Return m_cReadWrite.LngValue(sItem, iIndex, lDefValue)
            Catch ex As Exception
                Throw New Exception("Cannot read LngValueArray! " & ex.Message)
            End Try
        End Get
        Set(ByVal Value As Long)
            Try
                m_cReadWrite.LngValue(sItem, iIndex, lDefValue) = Value
            Catch ex As Exception
                Throw New Exception("Cannot write LngValueArray! " & ex.Message)
            End Try
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' BoolValue
    ''' </summary>
    ''' <param name="sItem">config item name</param>
    ''' <param name="bDefValue">default value</param>
    ''' -----------------------------------------------------------------------------
    <DispId(14)> _
    Public Property BoolValue(ByVal sItem As String, Optional ByVal bDefValue As Boolean = False) As Boolean
        Get
            Try
                ' Boolean items default to False when the caller omits bDefValue.
                Return m_cReadWrite.BoolValue(sItem, -1, bDefValue)
            Catch ex As Exception
                Throw New Exception("Cannot read BoolValue! " & ex.Message)
            End Try
        End Get
        Set(ByVal Value As Boolean)
            Try
                m_cReadWrite.BoolValue(sItem, -1, bDefValue) = Value
            Catch ex As Exception
                Throw New Exception("Cannot write BoolValue! " & ex.Message)
            End Try
        End Set
    End Property


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' BoolValueArray
    ''' </summary>
    ''' <param name="sItem">config item name</param>
    ''' <param name="iIndex">index of the item</param>
    ''' <param name="bDefValue">default value</param>
    ''' -----------------------------------------------------------------------------
    <DispId(15)> _
    Public Property ArrayOfBoolValues(ByVal sItem As String, ByVal iIndex As Integer, _
                                      Optional ByVal bDefValue As Boolean = False) As Boolean
        Get
            Try
                ' Element read for booleans; the error text names BoolValueArray for both element
                ' read and write.
                Return m_cReadWrite.BoolValue(sItem, iIndex, bDefValue)
            Catch ex As Exception
                Throw New Exception("Cannot read BoolValueArray! " & ex.Message)
            End Try
        End Get
        Set(ByVal Value As Boolean)
            Try
                m_cReadWrite.BoolValue(sItem, iIndex, bDefValue) = Value
            Catch ex As Exception
                Throw New Exception("Cannot write BoolValueArray! " & ex.Message)
            End Try
        End Set
    End Property
#End Region

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' ByteArray
    ''' </summary>
    ''' <param name="sItem">config item name</param>
    ''' <param name="aryByteDef">array of bytes to read or nothing</param>
    ''' <returns>array of bytes</returns>
    ''' -----------------------------------------------------------------------------
    <DispId(16)> _
    Public Function ByteArrayRead(ByVal sItem As String, ByRef aryByteDef As Byte()) As Byte()
        Try
            ' aryByteDef is ByRef. When the caller passes Nothing, their own variable is replaced
            ' by a new one-element array holding 0, and that array is sent as the default. An
            ' array the caller supplies is passed on as given.
            If aryByteDef Is Nothing Then ReDim aryByteDef(0)
            ' The result comes straight from the reader/writer's ByteArray property with index -1.
            Return m_cReadWrite.ByteArray(sItem, -1, aryByteDef)
        Catch ex As Exception
            Throw New Exception("Cannot read ByteArrayArray! " & ex.Message)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' ByteArray
    ''' </summary>
    ''' <param name="sItem">configuration item name</param>
    ''' <param name="aryByte">an array of bytes to write or nothing</param>
    ''' -----------------------------------------------------------------------------
    <DispId(17)> _
    Public Sub ByteArrayWrite(ByVal sItem As String, ByRef aryByte As Byte())

        Dim aryByteDef As Byte()
        ' ex is declared here and reused by the Catch clause below. VB allows this form, and it
        ' catches every Exception just like Catch ex As Exception.
        Dim ex As Exception

        Try
            ' A new one-element default array is built for each write because the ByteArray
            ' property needs a default argument even when setting. ReDim already fills element 0
            ' with zero, so the next assignment keeps that value.
            ReDim aryByteDef(0)
            aryByteDef(0) = 0 'set to zero
            ' aryByte is passed on as the new value with no null check here. Although it is ByRef,
            ' this method never reassigns the caller's variable.
            m_cReadWrite.ByteArray(sItem, -1, aryByteDef) = aryByte
        Catch ex
            Throw New Exception("Cannot write ByteArray! " & ex.Message)
        End Try

    End Sub


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' ArrayOfByteArraysRead
    ''' </summary>
    ''' <param name="sItem">configuration item name</param>
    ''' <param name="iIndex">index of the item</param>
    ''' <param name="aryByteDef">array of bytes to read or nothing</param>
    ''' <returns>array of bytes</returns>
    ''' -----------------------------------------------------------------------------
    <DispId(18)> _
    Public Function ArrayOfByteArraysRead(ByVal sItem As String, ByVal iIndex As Integer, ByRef aryByteDef As Byte()) As Byte()
        Try
            ' Same Nothing handling as ByteArrayRead, so the caller's variable ends up holding the
            ' one-element zero array.
            If aryByteDef Is Nothing Then ReDim aryByteDef(0)
            ' Reads the byte array stored at element iIndex of the item.
            Return m_cReadWrite.ByteArray(sItem, iIndex, aryByteDef)
        Catch ex As Exception
            Throw New Exception("Cannot read ByteArrayArray! " & ex.Message)
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' ArrayOfByteArraysWrite
    ''' </summary>
    ''' <param name="sItem">configuration item name</param>
    ''' <param name="iIndex">index of the item</param>
    ''' <param name="aryByte">array of bytes to write or nothing</param>
    ''' -----------------------------------------------------------------------------
    <DispId(19)> _
    Public Sub ArrayOfByteArraysWrite(ByVal sItem As String, ByVal iIndex As Integer, ByRef aryByte As Byte())
        Dim aryByteDef As Byte()
        ' Declared for the Catch clause below, the same pattern as in ByteArrayWrite.
        Dim ex As Exception

        Try
            ' Same one-element zero default as ByteArrayWrite, required by the indexed ByteArray
            ' property when writing.
            ReDim aryByteDef(0)
            aryByteDef(0) = 0 'set to zero
            ' Stores aryByte at element iIndex. As in the other element setters, the index is not
            ' checked in this class.
            m_cReadWrite.ByteArray(sItem, iIndex, aryByteDef) = aryByte
        Catch ex
            Throw New Exception("Cannot write ByteArrayArray! " & ex.Message)
        End Try
    End Sub


End Class
End Namespace
