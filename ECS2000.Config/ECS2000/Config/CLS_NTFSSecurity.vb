Imports System.Security.AccessControl
Imports System.Security.Principal


Namespace ECS2000.Config
''' <summary>
''' Class that handle NTFS file security.
''' </summary>
Friend Class CLS_NTFSSecurity

    ''' <summary>
    ''' Takes no arguments and reports on the current process token, so its answer can differ from
    ''' GetUserName's account when the process is not elevated.
    ''' </summary>
    Private Declare Unicode Function IsUserAnAdmin Lib "Shell32.dll" () As Boolean

    ''' <summary>
    ''' Creates an access rule for the given security identifier.
    ''' </summary>
    ''' <param name="cSID">The SID for the access rule</param>
    ''' <param name="enumFSRights">The file system rights that the access rule allows.</param>
    ''' <returns>The object of FileSystemAccessRule that represent the access rule</returns>
    Private Function p_CreateAccessRule(ByVal cSID As SecurityIdentifier, ByVal enumFSRights As FileSystemRights) As FileSystemAccessRule

        '-- Direcotry is a container that same rules can be inherited to its children.
        Dim cAcr As New FileSystemAccessRule(cSID, enumFSRights, InheritanceFlags.ContainerInherit Or InheritanceFlags.ObjectInherit,
                                             PropagationFlags.None, AccessControlType.Allow)

        ' This rule applies to the directory itself. With ContainerInherit and ObjectInherit it
        ' also takes effect on the subfolders and files beneath it, so every ACE_Dir method below
        ' changes both the folder's access and what children inherit.
        Return cAcr
    End Function

    ''' <summary>
    ''' Gets the computer name that currently program is running in.
    ''' </summary>
    ''' <returns>Current computer name.</returns>
    Public Function GetComputerName() As String

        '-- Get current computer name.
        Return System.Windows.Forms.SystemInformation.ComputerName
    End Function

    ''' <summary>
    ''' Gets the computer and user login name for current program running.
    ''' </summary>
    ''' <returns>Current user logged in name.</returns>
    Public Function GetUserName() As String

        '-- Get current login user.
        Return System.Windows.Forms.SystemInformation.UserDomainName & "\" & System.Windows.Forms.SystemInformation.UserName
    End Function

    ''' <summary>
    ''' Check the current login user is the administrator?
    ''' </summary>
    ''' <returns>True indicates the login user is administrator; otherwise, return false</returns>
    Public Function IsUserAnAdministrator() As Boolean
        '-- Call API to achieve.
        Return IsUserAnAdmin()

    End Function

    ''' <summary>
    ''' Gets a safety identifier object by given string account name.
    ''' If sDomainName is not provided, then try to get SID only has effect on the computer.
    ''' </summary>
    ''' <param name="sAccountName">The account name</param>
    ''' <param name="sDomainName">The domain name</param>
    ''' <returns>The object of SecurityIdentifier.</returns>
    Public Function GetSIDByUsername(ByVal sAccountName As String, Optional sDomainName As String = Nothing) As SecurityIdentifier

        '-- New NTAccount object translate to SecurityIDentify.
        Dim cNTAccount As NTAccount

        ' Only Nothing selects the single-name form. An empty string is not Nothing and goes to
        ' the domain-plus-name constructor.
        If IsNothing(sDomainName) Then
            cNTAccount = New NTAccount(sAccountName)
        Else
            cNTAccount = New NTAccount(sDomainName, sAccountName)
        End If

        '-- Translate the name to SecurityIdentifier object.
        Dim cSID As SecurityIdentifier = cNTAccount.Translate(GetType(SecurityIdentifier))

        ' Reached only when translation succeeded. An account name that cannot be mapped makes
        ' Translate throw IdentityNotMappedException rather than return Nothing.
        Return cSID
    End Function

    ''' <summary>
    ''' Get a name object by given user string.
    ''' </summary>
    ''' <param name="sUser">The string of user name.</param>
    ''' <returns>Name object.</returns>
    Private Function p_GetNameObjectByUsername(ByVal sUser As String) As NTAccount
        Dim cNameObj As NTAccount

        ' The constructor performs no account lookup, so an unknown name is not detected here,
        ' only when the object is translated.
        cNameObj = New NTAccount(sUser)

        Return cNameObj
    End Function


    ''' <summary>
    ''' Gets a well known SID by given an enum.
    ''' </summary>
    Public Function GetWellKnowSID(ByVal enuSIDType As WellKnownSidType) As SecurityIdentifier
        Dim sSidString As String = Nothing

        ' Any WellKnownSidType not listed below returns Nothing.
        GetWellKnowSID = Nothing

        Select Case enuSIDType
            Case WellKnownSidType.AccountAdministratorSid
                sSidString = "LA"
            Case WellKnownSidType.BuiltinAdministratorsSid
                sSidString = "BA"
            Case WellKnownSidType.BuiltinPowerUsersSid
                sSidString = "PU"
            Case WellKnownSidType.BuiltinUsersSid
                sSidString = "BU"
        End Select

        If Not IsNothing(sSidString) Then
            ' SecurityIdentifier accepts SDDL alias strings such as these two-letter forms, not
            ' just the full "S-1-..." text.
            GetWellKnowSID = New SecurityIdentifier(sSidString)
        End If

    End Function

#Region "Directory security handling."


    ''' <summary>
    ''' Sets inheritance rights on the directory ACL object.
    ''' </summary>
    ''' <param name="sDirName">The full directory path.</param>
    ''' <param name="bBreak">The direction to break the inheritance from parents.</param>
    ''' <param name="bPreserve">
    ''' The signals tell the removal of existing permission in the ACL object.
    ''' (The true value indicates can transfer existing permission to direct ACL object.)
    ''' </param>
    ''' <remarks>The function is called only if the user code is designed to manipulate access control.</remarks>
    Public Sub ACL_DirSetInheritance(ByVal sDirName As String, ByVal bBreak As Boolean, ByVal bPreserve As Boolean)
        ' DirectoryInfo does not check that the path exists; GetAccessControl throws if it does
        ' not. bPreserve only matters when bBreak is True, because it decides whether the
        ' inherited rules are copied in as explicit ones.
        Dim cDir As New IO.DirectoryInfo(sDirName)

        '-- Get directory security ACL object.
        Dim cDSec As DirectorySecurity = cDir.GetAccessControl(AccessControlSections.Access)

        '-- Set the inheritance with parents of the directory.
        cDSec.SetAccessRuleProtection(bBreak, bPreserve)

        '-- Set the setting to the directory.
        cDir.SetAccessControl(cDSec)
    End Sub

    ''' <summary>
    ''' Remove all user access rights on the accessing direction.
    ''' </summary>
    ''' <param name="sDirName">The target directory that needs to remove all ACE.</param>
    Public Sub ACE_DirRemoveAll(ByVal sDirName As String, ByVal cSID As SecurityIdentifier, ByVal enumFSRights As FileSystemRights)
        '-- Get access rule object
        Dim cAccessRule As FileSystemAccessRule = p_CreateAccessRule(cSID, enumFSRights)
        ' With RemoveAll, the rule only supplies the SID and the Allow type. Every explicit Allow
        ' rule for cSID is dropped whatever enumFSRights names, while inherited rules stay in
        ' place.
        Dim cDir As New IO.DirectoryInfo(sDirName)
        ' bAccessChange is not consulted here, so SetAccessControl runs whether or not anything
        ' was removed.
        Dim bAccessChange As Boolean

        '-- Get directory security ACL object.
        Dim cDSec As DirectorySecurity = cDir.GetAccessControl(AccessControlSections.Access)

        '-- Remove all security ACE on the directory.
        cDSec.ModifyAccessRule(AccessControlModification.RemoveAll, cAccessRule, bAccessChange)

        '-- Reset the security rule of the directory.
        cDir.SetAccessControl(cDSec)
    End Sub

    ''' <summary>
    ''' Add user access rights on the accessing direction.
    ''' </summary>
    ''' <param name="sDirName">The target directory that needs to modify the access.</param>
    ''' <param name="cSID">The object indicate user SID.</param>
    ''' <param name="enumFSRights">The enumaration indicated what access rights will be contained.</param>
    ''' <remarks>
    ''' If user pass in MASK access right, then all access control items will be turn on for the ACL object.
    ''' e.g. (Read, Modify, Write, List, Execute, Archieve, Taking owner, ...)
    ''' The throw exception will be triggered if the ACL object cannot allow to change the access rule setting.
    ''' </remarks>
    Public Sub ACE_DirAddAccessRule(ByVal sDirName As String, ByVal cSID As SecurityIdentifier, ByVal enumFSRights As FileSystemRights)
        '-- Get access rule object
        Dim cAccessRule As FileSystemAccessRule = p_CreateAccessRule(cSID, enumFSRights)
        Dim cDir As New IO.DirectoryInfo(sDirName)
        Dim bAccessChange As Boolean

        '-- Get directory security ACL object.
        Dim cDSec As DirectorySecurity = cDir.GetAccessControl(AccessControlSections.Access)

        '-- Set the security rule on the directory.
        cDSec.ModifyAccessRule(AccessControlModification.Add, cAccessRule, bAccessChange)
        ' Add merges into an existing rule with the same SID, type and flags. When nothing
        ' changes, the ACL is not written back and the caller gets an exception instead.
        If bAccessChange Then
            '-- Set the security rule of the directory.
            cDir.SetAccessControl(cDSec)
        Else
            Throw New Exception("Cannot add access rule!")
        End If
    End Sub

    ''' <summary>
    ''' Modify the existing access rule on the accessing directory.
    ''' </summary>
    ''' <param name="sDirName">The full path of directory.</param>
    ''' <param name="cSID">The object of security identifier.</param>
    ''' <param name="enumFSRights">
    ''' Certain FileSystemRights will be added to the existing ones.</param>
    ''' <remarks>
    ''' The function is for validating the access changing for certain security identifier is working or not.
    ''' </remarks>
    Public Sub ACE_DirModification(ByVal sDirName As String, ByVal cSID As SecurityIdentifier, ByVal enumFSRights As FileSystemRights)
        Dim cAcr As FileSystemAccessRule
        Dim cDir As IO.DirectoryInfo
        Dim cDSec As DirectorySecurity
        Dim bModified As Boolean

        '-- Create the access rule.
        cAcr = p_CreateAccessRule(cSID, enumFSRights)

        '-- Get an existing directory ACL object.
        cDir = New IO.DirectoryInfo(sDirName)
        cDSec = cDir.GetAccessControl(AccessControlSections.Access)

        '-- Modify the existing access rule.
        cDSec.ModifyAccessRule(AccessControlModification.Add, cAcr, bModified)
        '-- Check the result.
        cDir.SetAccessControl(cDSec)

        ' SetAccessControl has already run by this point, so the descriptor is written back before
        ' this check raises its exception.
        If Not bModified Then Throw New Exception("Cannot add access rule!")

    End Sub

    ''' <summary>
    ''' Get the access rights by given directory path and security identifier.
    ''' </summary>
    ''' <param name="sDirName">The full path of directory.</param>
    ''' <param name="cSID">The object of security identifier.</param>
    ''' <returns>The enumerations of file system rights for a given user.</returns>
    ''' <remarks>
    ''' If the user's some access right doesn't have, the enumeration item would be skipped, it's
    ''' a partial set of FileSystemRights.
    ''' </remarks>
    Public Function ACE_DirRead(ByVal sDirName As String, ByVal cSID As SecurityIdentifier) As FileSystemRights()
        ' Stays Nothing, not an empty array, when no rule matches cSID, so callers must test for
        ' Nothing before using the result.
        Dim aryRights() As FileSystemRights = Nothing
        Dim cAcrs As FileSystemAccessRule
        Dim cARC As AuthorizationRuleCollection
        Dim cDir As IO.DirectoryInfo
        Dim cDSec As DirectorySecurity
        Dim iNewIdx As Integer

        '-- Get a directory ACL object.
        cDir = New IO.DirectoryInfo(sDirName)
        ' Rules are read as explicit plus inherited and keyed by SID, which is why they are
        ' compared with cSID.Value rather than an account name.
        cDSec = cDir.GetAccessControl(AccessControlSections.Access)

        '-- Get all access rule objects.
        cARC = cDSec.GetAccessRules(True, True, GetType(SecurityIdentifier))

        '-- Accessing all rules.
        For Each cAcrs In cARC
            '-- Check the user matched the given one.
            If cSID.Value = cAcrs.IdentityReference.Value Then
                '-- Check the array is initilized or not.
                If IsNothing(aryRights) Then
                    ' The array grows by one entry per matching ACE, and Allow and Deny entries
                    ' are both kept without telling them apart. For example, an explicit Read plus
                    ' an inherited Modify rule gives an array of length 2.
                    ReDim aryRights(iNewIdx)
                Else
                    ReDim Preserve aryRights(iNewIdx)
                End If
                '-- Store the access rights.
                aryRights(iNewIdx) = cAcrs.FileSystemRights
                '-- Increase new index.
                iNewIdx += 1
            End If
        Next

        Return aryRights
    End Function

#End Region

#Region "File security handling."

    ''' <summary>
    ''' Sets better security rights on the accessing file.
    ''' </summary>
    ''' <param name="sFileName">The full path of target file</param>
    ''' <returns>True indicates success; otherwise, return false</returns>
    ''' <remarks>The function is called only if the user code is designed to manipulate access control.</remarks>
    Public Function ACL_FileBreakInheritance(ByVal sFileName As String) As Boolean
        ' The current inherited rules are copied in as explicit ones before the link to the parent
        ' is cut, so effective access is unchanged at that moment.
        Dim cFInfo As New IO.FileInfo(sFileName)

        '-- Get file security ACL object.
        Dim cDSec As FileSecurity = cFInfo.GetAccessControl(AccessControlSections.Access)

        '-- Set the inheritance with parents of the file.
        cDSec.SetAccessRuleProtection(True, True)

        '-- Set the setting to the file.
        cFInfo.SetAccessControl(cDSec)

        ' Always True; failures surface only as exceptions from GetAccessControl or
        ' SetAccessControl.
        Return True
    End Function

    ''' <summary>
    ''' Modification the access right of the target file.
    ''' </summary>
    ''' <param name="sFileName">The full path of target file.</param>
    ''' <param name="sUserName">The user name that changes will be applied.</param>
    ''' <param name="enumFSRights">The file access control that will be set.</param>
    ''' <param name="enumAControlType">The access control type.</param>
    ''' <returns>True indicates success; otherwise, return false;</returns>
    ''' <remarks>Anyway, the original access rights will be reset with new ones in while calling this function</remarks>
    Public Function ACE_FileModification(ByVal sFileName As String, ByVal sUserName As String,
                              ByVal enumFSRights As FileSystemRights, ByVal enumAControlType As AccessControlType) As Boolean
        ' For a file, Reset drops all explicit rules held by sUserName, then adds this single
        ' rule. The user's earlier rights are replaced, not merged. The name is translated to an
        ' account when the rule is applied.
        Dim cAcr = New FileSystemAccessRule(sUserName, enumFSRights, InheritanceFlags.None, PropagationFlags.NoPropagateInherit, enumAControlType)
        Dim cFInfo = New IO.FileInfo(sFileName)

        '-- Get file security object.
        Dim cFSec = cFInfo.GetAccessControl(AccessControlSections.Access)

        Dim pModified As Boolean

        '-- Modify the access rule.
        cFSec.ModifyAccessRule(AccessControlModification.Reset, cAcr, pModified)

        '-- Set the object back to the system.
        If pModified Then cFInfo.SetAccessControl(cFSec)

        Return pModified

    End Function

    ''' <summary>
    ''' Get the access rights by given file path and security identifier.
    ''' </summary>
    ''' <param name="sFileName">The full path of file.</param>
    ''' <param name="cSID">The object of security identifier.</param>
    ''' <returns>The enumerations of file system rights for a given user.</returns>
    ''' <remarks>
    ''' If the user's some access right doesn't have, the enumeration item would be skipped, it's
    ''' a partial set of FileSystemRights.
    ''' </remarks>
    Public Function ACE_FileRead(ByVal sFileName As String, ByVal cSID As SecurityIdentifier) As FileSystemRights()
        ' Same rules as ACE_DirRead: Nothing when no ACE matches, and one entry per matching
        ' explicit or inherited ACE.
        Dim aryRights() As FileSystemRights = Nothing
        Dim cAcrs As FileSystemAccessRule
        Dim cARC As AuthorizationRuleCollection
        Dim cFInfo As IO.FileInfo
        Dim cFSec As FileSecurity
        Dim iNewIdx As Integer

        '-- Get a file ACL object.
        cFInfo = New IO.FileInfo(sFileName)
        cFSec = cFInfo.GetAccessControl(AccessControlSections.Access)

        '-- Get all access rule objects.
        cARC = cFSec.GetAccessRules(True, True, GetType(SecurityIdentifier))

        '-- Accessing all rules.
        For Each cAcrs In cARC
            '-- Check the user matched the given one.
            If cSID.Value = cAcrs.IdentityReference.Value Then
                '-- Check the array is initilized or not.
                If IsNothing(aryRights) Then
                    ReDim aryRights(iNewIdx)
                Else
                    ReDim Preserve aryRights(iNewIdx)
                End If
                '-- Store the access rights.
                aryRights(iNewIdx) = cAcrs.FileSystemRights
                '-- Increase new index.
                iNewIdx += 1
            End If
        Next

        Return aryRights
    End Function

#End Region

End Class

End Namespace
