Option Strict On

Imports System.Threading
Imports System.IO
Imports System.Xml.Linq
Imports System.Xml
Imports System.Security.AccessControl
Imports System.Security.Principal

Namespace ECS2000.Config
    Friend Class CLS_StringInterface
        Private m_bChangedFlag As Boolean     'Flag indicates, data have been changed by some process
        Private m_sRootElement As String      'Name of the root element
        Private m_sVersion As String          'Version name
        Private m_sConfigFileName As String         'FileName for XML configuration data
        Private m_sConfigFullFileName As String     'FullFileName for XML configuration data
        Private m_sConfigFullFileName_BAK As String 'FileName for BAK configuration data
        Private m_sPassword As String         'Password for encription
        Private m_sLastError As String        'String, keeps last error message
        ''' <summary>
        ''' Mutex names are system-wide. Configs with the same file name in different folders share
        ''' one lock, because the name holds no path.
        ''' </summary>
        Private m_cMutex As Mutex             'Mutex object for files protection. Mutex Name = m_sConfigFileName
        Private m_cXDocument As XDocument     'Memory image of XML file
        Private WithEvents m_cFileSystemWatcher As FileSystemWatcher

        '************************************************************************************************
        '    CLS_StringInterface
        '**
        Public Sub New(ByVal sNamespaceFolder As String, ByVal sConfigFolderFullName As String, ByVal sConfigFileName As String, ByVal sRootElement As String, ByVal sVersion As String, ByVal sPassword As String)

            Dim bMutexWasCreated As Boolean   ' Mutex object was created
            Dim cMutBuff As New MutexSecurity 'Mutex functionality

            m_sConfigFileName = sConfigFileName
            m_sRootElement = sRootElement
            m_sVersion = sVersion
            m_sPassword = sPassword

            If Not (Directory.Exists(sNamespaceFolder)) Then
                'If namespace folder does not exist
                Directory.CreateDirectory(sNamespaceFolder)
                ' The access rule is added only when this call creates the folder. An existing
                ' folder keeps its rights.
                p_AddDirAccessRule(sNamespaceFolder)
            End If

            If Not (Directory.Exists(sConfigFolderFullName)) Then
                'If config folder does not exist
                Directory.CreateDirectory(sConfigFolderFullName)
            End If

            ' The ".Sec" suffix is appended before the mutex and the watcher are created, so both
            ' use the suffixed name.
            If m_sPassword.Length > 0 Then m_sConfigFileName &= ".Sec"
            m_sConfigFullFileName = Path.Combine(sConfigFolderFullName, m_sConfigFileName)
            m_sConfigFullFileName_BAK = m_sConfigFullFileName & ".BAK"


            'Grant full access to all users
            cMutBuff.AddAccessRule(New MutexAccessRule(New SecurityIdentifier(WellKnownSidType.WorldSid, Nothing), MutexRights.FullControl, AccessControlType.Allow))

            'Create Mutex for config file
            m_cMutex = New Mutex(False, m_sConfigFileName, bMutexWasCreated, cMutBuff)

            ' The filter is the file name alone, so changes to the BAK file raise no events. Saves
            ' made by this instance also raise Changed events, which causes a reload on the next
            ' access.
            m_cFileSystemWatcher = New FileSystemWatcher(sConfigFolderFullName, m_sConfigFileName)
            m_cFileSystemWatcher.EnableRaisingEvents = True

            ' The file is not read here. The first ReadValue or WriteValue call loads it.
            m_bChangedFlag = True
            m_sLastError = ""
        End Sub

        '************************************************************************************************
        '    Clear
        '**
        Public Sub Clear()
            If Not (m_cFileSystemWatcher Is Nothing) Then
                ' Events are stopped before disposal, so no handler sets the flag during teardown.
                m_cFileSystemWatcher.EnableRaisingEvents = False
                m_cFileSystemWatcher.Dispose()
            End If
            If Not (m_cXDocument Is Nothing) Then
                m_cXDocument.Root.Remove()
            End If
            If Not (m_cMutex Is Nothing) Then m_cMutex.Close()

            m_bChangedFlag = False
            m_sRootElement = ""
            m_sVersion = ""
            m_sConfigFileName = ""
            m_sConfigFullFileName = ""
            m_sConfigFullFileName_BAK = ""
            m_sPassword = ""
            m_sLastError = ""
        End Sub

        '************************************************************************************************
        '    ConfigFile  [R]
        '     Returns full name of configuration file
        '**
        Public ReadOnly Property ConfigFile() As String
            Get
                Return m_sConfigFullFileName
            End Get
        End Property

        '************************************************************************************************
        '    GetLastError  [R]
        '      Returns last error description
        '**
        Public ReadOnly Property GetLastError() As String
            Get
                Return m_sLastError
            End Get
        End Property

        '************************************************************************************************
        '    ReadArrayValue
        '**
        Public Function ReadArrayValue(ByVal IN_sItem As String, ByVal IN_iIndex As Integer, ByVal IN_sType As String, ByVal IN_sDefValue As String, ByRef OUT_sType As String, ByRef OUT_sValue As String) As Boolean
            Dim bRes As Boolean = False   ' Function return value

            ' The index is inserted before ReadValue lowercases the item, so the placeholder must
            ' be an uppercase X.
            IN_sItem = p_InsertIndexNo(IN_sItem, IN_iIndex, "X")

            If ReadValue(IN_sItem, IN_sType, IN_sDefValue, OUT_sType, OUT_sValue) Then bRes = True

            Return bRes
        End Function

        '************************************************************************************************
        '    ReadValue
        '**
        Public Function ReadValue(ByVal IN_sItem As String, ByVal IN_sType As String, ByVal IN_sDefValue As String, ByRef OUT_sType As String, ByRef OUT_sValue As String) As Boolean
            Dim bRes As Boolean = False   'Function return value
            Dim bRet As Boolean           'Auxiliary function return
            Dim sItem As String           'Auxiliary item name
            Dim cXElement As XElement     'Auxiliary XElement 
            Dim sMask() As String         'Item mask
            Dim sBuff As String           'Item buffer
            Dim sXType As String          'XType

            'Clear vars
            m_sLastError = ""
            OUT_sType = Nothing
            OUT_sValue = Nothing

            ' Item paths and types are lowercased, so lookups ignore case. A dot separates the
            ' levels of the path.
            sItem = IN_sItem.ToLower
            sXType = IN_sType.ToLower

            ' The flag is cleared before loading. p_LoadFile sets it again on failure, so the next
            ' call retries the load.
            If m_bChangedFlag Then
                m_bChangedFlag = False
                bRet = p_LoadFile()
            Else
                bRet = True
            End If

            If bRet Then 'if cash is synchronized
                sMask = sItem.Split(CChar("."))

                'find item
                cXElement = m_cXDocument.Root
                For Each sBuff In sMask
                    ' Names are encoded the same way as in p_CreateElement, so a read finds what a
                    ' write created. Example: "sequence 03" is stored as "sequence_x0020_03".
                    cXElement = cXElement.Element(XmlConvert.EncodeName(sBuff))
                    If cXElement Is Nothing Then Exit For
                Next

                If cXElement Is Nothing Then
                    'if element is not found

                    bRet = WriteValue(sItem, sXType, IN_sDefValue)
                    If bRet Then
                        OUT_sType = sXType
                        OUT_sValue = IN_sDefValue
                        bRes = True
                    End If
                Else
                    'if element is found

                    If cXElement.@Type Is Nothing Then
                        m_sLastError = "Data type not found! Item='" & sItem & "'"
                    Else
                        If cXElement.@Type <> sXType Then
                            m_sLastError = "Data types are not equal! Item='" & sItem & "', Types: " & cXElement.@Type & " <> " & sXType
                        Else
                            OUT_sType = cXElement.@Type
                            ' For an element that has children, Value joins the text of all its
                            ' descendants.
                            OUT_sValue = cXElement.Value
                            bRes = True   'Function processing is ended successfully
                        End If
                    End If
                End If
            Else
                m_sLastError = "Cannot load XML file! Item='" & sItem & "'"
            End If

            Return bRes
        End Function

        '************************************************************************************************
        '    WriteArrayValue
        '**
        Public Function WriteArrayValue(ByVal IN_sItem As String, ByVal IN_iIndex As Integer, ByVal IN_sType As String, ByVal IN_sValue As String) As Boolean
            Dim bRes As Boolean = False   ' Function return value

            ' The placeholder must be an uppercase X, because WriteValue lowercases the item only
            ' after the index is inserted.
            IN_sItem = p_InsertIndexNo(IN_sItem, IN_iIndex, "X")

            If WriteValue(IN_sItem, IN_sType, IN_sValue) Then bRes = True

            Return bRes
        End Function

        '************************************************************************************************
        '    WriteValue
        '       Description: Writes data to the config file
        '       Date:        05.07.2010
        '**
        Public Function WriteValue(ByVal IN_sItem As String, ByVal IN_sType As String, ByVal IN_sValue As String) As Boolean
            Dim bRes As Boolean = False   ' Function return value
            Dim bRet As Boolean           'Auxiliary function return
            Dim sItem As String           'Auxiliary item name
            Dim cXElement As XElement     'Auxiliary XElement 
            Dim sMask() As String         'Item mask
            Dim sBuff As String           'Item buffer
            Dim sXType As String          'Item type

            'Clear vars
            m_sLastError = ""

            sItem = IN_sItem.ToLower
            sXType = IN_sType.ToLower

            ' A write always reloads the file and holds the mutex until the save, so changes made
            ' on disk by other processes are not overwritten by a stale image.
            If Not m_cMutex.WaitOne(5000) Then
                m_sLastError = "Cannot lock Xml file!"
                Return bRes
            End If
            Try
                'updates dictionary if some process was changed data on the hard disk
                m_bChangedFlag = False
                bRet = p_LoadFile()

            If bRet Then 'if cash is synchronized with the disk data
                sMask = sItem.Split(CChar("."))

                'find item
                cXElement = m_cXDocument.Root
                For Each sBuff In sMask
                    ' Missing path levels are created in memory. If the type check fails, new
                    ' levels remain in memory without being saved.
                    cXElement = p_CreateElement(cXElement, sBuff)
                Next

                ' The type is fixed by the first write. Later writes with a different type are
                ' refused.
                If cXElement.@Type Is Nothing Then
                    cXElement.@Type = sXType
                End If

                If cXElement.@Type = sXType Then
                    ' Setting Value replaces all child nodes of the element with text.
                    cXElement.Value = IN_sValue

                    'save file
                    If p_SaveFile() Then
                        bRes = True 'Function processing is ended successfully
                    End If
                Else
                    m_sLastError = "Data types are not equal: " & cXElement.@Type & " <> " & sXType
                End If
            Else
                m_sLastError = "Cannot load Xml file!"
            End If
            Finally
                m_cMutex.ReleaseMutex()
            End Try

            Return bRes
        End Function

        '************************************************************************************************
        '    p_InsertIndexNo
        '       Description: Manages config items and adds node indexes
        '       Note:        Item looks like: SEQ.Sequence XX.Attributes NN.YYYY
        '**
        Private Function p_InsertIndexNo(ByVal sItem As String, ByVal iIndex As Integer, ByVal sReplaceChar As String) As String
            Dim iCount As Integer

            ' iCount is the length of the longest run of consecutive X characters.
            iCount = 1
            Do While sItem.Contains(StrDup(iCount + 1, sReplaceChar))
                iCount += 1
            Loop

            ' Replaces every run of iCount "X" characters with the index padded to two digits.
            ' Example: "Seq.Sequence XX.Attr" with index 3 finds the run of X at 14 and 15, so iCount = 2 and
            ' the result is "Seq.Sequence 03.Attr". An index of 123 gives "123". With a single X,
            ' iCount = 1 and every X in the string is replaced.
            Return sItem.Replace(StrDup(iCount, "X"), iIndex.ToString("00"))
        End Function

        '************************************************************************************************
        '    p_CreateElement
        '       Description: Checks existence and creates element if necessary.
        '                    Returns required element.
        '                    Auxiliary function for p_WriteValue
        '                    Checks name of the element for prohibited symbols and encodes name, if necessary
        '**
        Private Function p_CreateElement(ByVal cXBaseElement As XElement, ByVal sItem As String) As XElement
            Dim cXElement As XElement = Nothing

            'Coding and decoding encoded special symbols
            sItem = XmlConvert.EncodeName(sItem)

            'check existence of element
            cXElement = cXBaseElement.Element(sItem)

            'If element does not exist, create it
            If cXElement Is Nothing Then
                ' The lookup after Add returns the new element, because no element of that name
                ' existed before.
                cXBaseElement.Add(New XElement(sItem))
                cXElement = cXBaseElement.Element(sItem)
            End If

            Return cXElement
        End Function

        '************************************************************************************************
        '    p_LoadFile
        '       Description: Loads file to the memory object and makes other initializations
        '       Date:        05.07.2010
        '**
        Private Function p_LoadFile() As Boolean
            Dim bRes As Boolean = False 'Function return value


            'lock mutex for current process
            If m_cMutex.WaitOne(5000) Then
                Try
                    ' The old image is dropped before reading. After a failed load, the flag
                    ' forces another load on the next call.
                    If Not m_cXDocument Is Nothing Then
                        m_cXDocument.Root.RemoveAll()
                        m_cXDocument = Nothing
                    End If

                    'If main file does not exist copy it from a backup file
                    If Not (File.Exists(m_sConfigFullFileName)) And (File.Exists(m_sConfigFullFileName_BAK)) Then
                        File.Copy(m_sConfigFullFileName_BAK, m_sConfigFullFileName, True)
                    End If

                    If File.Exists(m_sConfigFullFileName) Then
                        'Reading. If read of file is failed try to read back up file
                        bRes = p_ReadFile()
                        If Not bRes Then
                            'Reading. Try to read back up file
                            If File.Exists(m_sConfigFullFileName_BAK) Then
                                ' If there is no backup, the same main file is read a second time.
                                File.Copy(m_sConfigFullFileName_BAK, m_sConfigFullFileName, True)
                            End If
                            bRes = p_ReadFile()
                        End If
                    Else
                        ' When neither the file nor a backup exists, a new document holding only
                        ' the root element and the Version attribute is created.
                        bRes = p_CreateFile()
                    End If
                Catch ex As Exception
                    m_sLastError = ex.Message
                Finally
                    m_cMutex.ReleaseMutex()
                End Try
            End If

            If Not bRes Then m_bChangedFlag = True

            Return bRes
        End Function

        '************************************************************************************************
        '    p_CreateFile
        '       Description: Creates config file
        '       Date:        05.07.2010
        '**
        Private Function p_CreateFile() As Boolean
            Dim bRes As Boolean = False 'Function return value

            Try
                'Creates a new clear in-memory document
                m_cXDocument = New XDocument(New XElement(m_sRootElement))
                m_cXDocument.Root.@Version = m_sVersion

                If p_SaveFile() Then bRes = True  'Function processing is ended successfully
            Catch ex As Exception
                m_sLastError = ex.Message
            End Try

            Return bRes
        End Function

        '************************************************************************************************
        '    p_ReadFile
        '       Description: Reads data from the file
        '       Date:        05.07.2010
        '**
        Private Function p_ReadFile() As Boolean
            Dim bRes As Boolean = False 'Function return value

            Try
                If m_sPassword.Length = 0 Then
                    m_cXDocument = XDocument.Load(m_sConfigFullFileName)
                Else
                    m_cXDocument = p_ReadSecurityData(m_sConfigFileName, m_sConfigFullFileName, m_sPassword)
                End If
                ' A failure throws inside the Try, so this method returns False and keeps the
                ' message in m_sLastError.
                If Not m_cXDocument Is Nothing Then bRes = True 'Function processing is ended successfully
            Catch ex As Exception
                m_sLastError = ex.Message
            End Try

            Return bRes
        End Function

        '************************************************************************************************
        '    p_SaveFile
        '       Description: Writes data to the file
        '       Date:        05.07.2010
        '**
        Private Function p_SaveFile() As Boolean
            Dim bRes As Boolean = False 'Function return value

            'lock mutex for current process
            If m_cMutex.WaitOne(5000) Then
                Try
                    'Copy configuration file to back up file
                    If File.Exists(m_sConfigFullFileName) Then
                        File.Copy(m_sConfigFullFileName, m_sConfigFullFileName_BAK, True)
                    End If

                    If m_sPassword.Length = 0 Then
                        'if security algorithm is not defined
                        m_cXDocument.Save(m_sConfigFullFileName)
                        bRes = True     'Function processing is ended successfully
                    Else
                        'if security algorithm is defined
                        If p_WriteSecurityData(m_cXDocument, m_sConfigFileName, m_sConfigFullFileName, m_sPassword) Then bRes = True  'Function processing is ended successfully
                    End If
                Catch ex As Exception
                    m_sLastError = ex.Message
                Finally
                    m_cMutex.ReleaseMutex()
                End Try
            End If

            ' After a failed save, the flag forces a reload from disk on the next call, and the
            ' unsaved in-memory change is lost.
            If Not bRes Then m_bChangedFlag = True

            Return bRes
        End Function

        '************************************************************************************************
        '    p_WriteSecurityData
        '       Description: Does security actions with the xml config
        '       Date:        16.03.2011
        '**
        Private Function p_WriteSecurityData(ByVal cXDocument As XDocument, ByVal sConfigName As String, ByVal sConfigFile As String, ByVal sPassword As String) As Boolean
            Throw New Exception("Security function is not implemented!")
        End Function

        '************************************************************************************************
        '    p_ReadSecurityData
        '       Description: Does security actions with the xml config
        '       Date:        16.03.2011
        '**
        Private Function p_ReadSecurityData(ByVal sConfigName As String, ByVal sConfigFile As String, ByVal sPassword As String) As XDocument
            Throw New Exception("Security function is not implemented!")
        End Function

        '************************************************************************************************
        '    p_AddDirAccessRule
        '       Description: adds access rule to the dir
        '**
        Private Sub p_AddDirAccessRule(ByVal sDirName As String)
            Dim cDirAcl As New CLS_NTFSSecurity
            Dim cWorldSid As New SecurityIdentifier(WellKnownSidType.WorldSid, Nothing)
            Dim dirRights As FileSystemRights

            dirRights = FileSystemRights.FullControl

            'Grant full access to all users
            Try
                cDirAcl.ACE_DirAddAccessRule(sDirName, cWorldSid, dirRights)
            Catch ex As PlatformNotSupportedException
                ' No NTFS access lists on this platform (Mono on Linux): the folder keeps the rights it was created with.
            End Try
        End Sub

        '************************************************************************************************
        '    m_cFileSystemWatcher_Changed
        '       Description: resets changes flag
        '**
        Private Sub m_cFileSystemWatcher_Changed(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles m_cFileSystemWatcher.Changed
            ' This runs on a worker thread. Only the flag is set, and the reload happens on the
            ' next read or write.
            m_bChangedFlag = True
        End Sub
    End Class
End Namespace
