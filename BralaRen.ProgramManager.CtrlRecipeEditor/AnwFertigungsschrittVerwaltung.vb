' Keeps an in-memory list of AnwFertigungsschritt entries, each tied to a ".cpa" file in a
' directory, and keeps that list and the files in step. The directory path is read and written
' through shared properties, which use either a config file or the registry, depending on
' AnwECSRegistry.istECS2000VersionFuerWindows7. leseAlleFertigungsschritteNeuEin fills the list
' from disk. istFertigungsschrittSchonVorhanden and getNeueNrFuerAnlagengruppe let callers check
' number and name clashes before saveOrReplaceFertigungsschritt writes a file.
' deleteFertigungsschrittByID removes the file first and the list entry only after that succeeds.
Imports System.IO
Imports Microsoft.Win32
Imports BralaRen.ProgramManager.ProgramManagerCommon

Public Class AnwFertigungsschrittVerwaltung

    ''' <summary>
    ''' Each entry carries its own file path in DateinameInklPfad, which the save, copy and delete
    ''' methods rely on.
    ''' </summary>
    Private _liste As List(Of AnwFertigungsschritt)

    Const cCentralizedProgramAssemblerKeyName As String = "CentralizedProgramAssembler"

    Public Sub New()

        _liste = New List(Of AnwFertigungsschritt)
    End Sub

    Public Sub clearAll()

        _liste.Clear()
    End Sub

    Public Shared Property PfadBackupCentralizedProgramAssembler() As String
        Get

            ' Both branches use the same path setting, one through the config file and one through
            ' the registry value.
            If AnwECSRegistry.istECS2000VersionFuerWindows7() Then
                Dim cls_file As New ECS2000.Config.CLS_File
                Return cls_file.StrValue("system.path.CentralizedProgramAssembler_LastBackup")
            Else
                Using key As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Path")
                    Return key.GetValue("CentralizedProgramAssembler_LastBackup")
                End Using
            End If


        End Get
        Set(ByVal Value As String)

            ' A directory that does not exist is ignored without any error, unlike the setter of
            ' PfadCentralizedProgramAssembler, which throws.
            If Directory.Exists(Value) Then

                If AnwECSRegistry.istECS2000VersionFuerWindows7() Then
                    Dim cls_file As New ECS2000.Config.CLS_File
                    cls_file.StrValue("system.path.CentralizedProgramAssembler_LastBackup") = Value
                Else
                    ' The key is opened with writable set to True, which SetValue needs.
                    Using key As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Path", True)
                        key.SetValue("CentralizedProgramAssembler_LastBackup", Value)
                    End Using
                End If

            End If
        End Set
    End Property


    Public Shared Property PfadCentralizedProgramAssembler() As String
        Get
            If AnwECSRegistry.istECS2000VersionFuerWindows7() Then
                Dim cls_file As New ECS2000.Config.CLS_File
                Return cls_file.StrValue("system.path.CPA_ProgramAssemblies")
            Else
                Using key As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Path")
                    ' GetValue returns an Object, which is converted implicitly to the String
                    ' result.
                    Return key.GetValue(cCentralizedProgramAssemblerKeyName)
                End Using
            End If

        End Get
        Set(ByVal Value As String)
            ' Only an existing directory is accepted; any other value throws, and nothing is
            ' stored.
            If Directory.Exists(Value) Then

                If AnwECSRegistry.istECS2000VersionFuerWindows7() Then
                    Dim cls_file As New ECS2000.Config.CLS_File
                    cls_file.StrValue("system.path.CPA_ProgramAssemblies") = Value
                Else
                    Using key As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Path", True)
                        key.SetValue(cCentralizedProgramAssemblerKeyName, Value)
                    End Using
                End If

            Else
                Throw New Exception("AnwECSRegistry.PfadCentralizedProgramAssembler -> Änderung nicht möglich! Pfad: [" & Value & "]")
            End If


            ' Reads the stored path back through the getter and creates that directory if it is
            ' absent.
            If Not Directory.Exists(PfadCentralizedProgramAssembler) Then
                Directory.CreateDirectory(PfadCentralizedProgramAssembler)
            End If

        End Set
    End Property

    ''' <summary>
    ''' Makes sure a path for the step files is stored and that its directory exists. Returns False
    ''' if any step throws.
    ''' </summary>
    Public Shared Function initRegistryKeys() As Boolean
        Try

            Dim cls_file As ECS2000.Config.CLS_File

            If AnwECSRegistry.istECS2000VersionFuerWindows7() Then
                ' The directory is created before the path is assigned, because the setter throws
                ' for a directory that does not exist.
                If Not Directory.Exists(PfadCentralizedProgramAssembler) Then
                    cls_file = New ECS2000.Config.CLS_File()
                    ' For example, if system.path.recipes is "D:\R", the directory "D:\R\1004" is
                    ' created and stored.
                    Directory.CreateDirectory(cls_file.StrValue("system.path.recipes") & "\1004")
                    PfadCentralizedProgramAssembler = cls_file.StrValue("system.path.recipes") & "\1004"
                End If

            Else


                Dim regKey As Microsoft.Win32.RegistryKey

                regKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\ELDETIX Elektronik GmbH\ECS 2000\1.0\System\Path", True)
                ' A stored value is never overwritten; the default
                ' "<PfadECSBasis>\ProgramAssemblies" is written only when no value exists yet.
                If (regKey.GetValue(cCentralizedProgramAssemblerKeyName) Is Nothing) Then
                    regKey.SetValue(cCentralizedProgramAssemblerKeyName, AnwECSRegistry.PfadECSBasis & "\ProgramAssemblies", RegistryValueKind.String)
                End If
                regKey.Close()

                If Not Directory.Exists(PfadCentralizedProgramAssembler) Then
                    Directory.CreateDirectory(PfadCentralizedProgramAssembler)
                End If

            End If

            Return True

        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
            Se.Monitor.Write(ex)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the list from the ".cpa" files in pfad. Returns False only when listing the
    ''' directory throws, and the list is then left empty, because it was cleared first.
    ''' </summary>
    Public Function leseAlleFertigungsschritteNeuEin(ByVal pfad As String) As Boolean
        Try

            _liste.Clear()

            For Each dir_entry As String In Directory.GetFiles(pfad)

                Dim fs As New AnwFertigungsschritt

                Try
                    ' The file name is lower-cased before the check, so "5.CPA" is also loaded.
                    ' Other files are skipped.
                    If dir_entry.ToLower.EndsWith(FertigungsschrittDateiendung()) Then
                        fs.loadFromFile(dir_entry)
                        ' The path is set after loadFromFile, so the entry points at the file it
                        ' was read from.
                        fs.DateinameInklPfad = dir_entry
                        _liste.Add(fs)
                    End If
                Catch ex As Exception
                    Debug.WriteLine(ex.ToString())
                    ' A file that fails to load is left out of the list, and the loop goes on with
                    ' the next file.
                    Se.Monitor.Msg(2, dir_entry, ex.ToString())
                End Try

            Next
            Return True


        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
            Se.Monitor.Write(ex)
            Return False

        End Try

    End Function

    Public Enum enIstVorhanden As Byte
        IstNeuOderGleich = 1
        NummerVorhanden = 2
        NummerUndNameVorhanden = 3
        NameVorhanden = 4
    End Enum
    ''' <summary>
    ''' Compares p_fs with the other entries in the same Anlagengruppe; the entry whose ID equals
    ''' p_fs.ID is skipped, so a step never clashes with itself. The first clashing entry in list
    ''' order decides the result. A matching Nr wins over a matching Bezeichnung, and it becomes
    ''' NummerUndNameVorhanden if both match. p_id_vom_vorhandenen is set only when a clash is
    ''' found.
    ''' </summary>
    Public Function istFertigungsschrittSchonVorhanden(ByVal p_fs As AnwFertigungsschritt, Optional ByRef p_id_vom_vorhandenen As Guid = Nothing) As enIstVorhanden
        For Each fs As AnwFertigungsschritt In _liste
            If Not fs.ID.Equals(p_fs.ID) Then
                If fs.Anlagengruppe.Equals(p_fs.Anlagengruppe) Then

                    If fs.Nr = p_fs.Nr Then
                        If fs.Bezeichnung.Equals(p_fs.Bezeichnung) Then
                            p_id_vom_vorhandenen = fs.ID
                            Return enIstVorhanden.NummerUndNameVorhanden
                        Else
                            p_id_vom_vorhandenen = fs.ID
                            Return enIstVorhanden.NummerVorhanden
                        End If
                    ElseIf fs.Bezeichnung.Equals(p_fs.Bezeichnung) Then
                        p_id_vom_vorhandenen = fs.ID
                        Return enIstVorhanden.NameVorhanden
                    End If

                End If
            End If
        Next
        Return enIstVorhanden.IstNeuOderGleich
    End Function

    ''' <summary>
    ''' Returns one more than the highest Nr in the group. For example, Nr values 3 and 7 give 8. An
    ''' empty group gives 1, and a group whose highest Nr is 0 also gives 1.
    ''' </summary>
    Public Function getNeueNrFuerAnlagengruppe(ByVal p_anlagengruppe As String) As Integer

        Dim x As Integer = -1

        For Each fs As AnwFertigungsschritt In _liste
            If fs.Anlagengruppe.Equals(p_anlagengruppe) Then
                If fs.Nr >= x Then x = fs.Nr
            End If
        Next

        If x = -1 Then
            Return 1
        Else
            Return x + 1
        End If

    End Function

    ''' <summary>
    ''' Either overwrites the file of the list entry that has new_fs.ID, or writes new_fs to a new
    ''' numbered file. It first deletes the step given by p_id_vom_fs_der_ersetzt_werden_soll, if
    ''' that value is set. Returns True only if the target file exists after saving.
    ''' </summary>
    Public Function saveOrReplaceFertigungsschritt(ByVal new_fs As AnwFertigungsschritt, _
                                                 ByVal p_ecs_user As String, _
                              ByVal p_alle_standorte As AnwCPAStandorte, _
                              Optional ByVal p_id_vom_fs_der_ersetzt_werden_soll As Guid = Nothing, _
                              Optional ByRef has_been_replaced As Boolean = False) As Boolean
        Try
            has_been_replaced = False

            ' Guid Nothing is Guid.Empty, so an empty ID skips this deletion. If the deletion
            ' fails, nothing is saved.
            If Not p_id_vom_fs_der_ersetzt_werden_soll = Nothing Then
                If Not deleteFertigungsschrittByID(p_id_vom_fs_der_ersetzt_werden_soll) Then
                    Return False
                End If
            End If

            ' Leaving the loop through Return right after the update means the list is never
            ' enumerated again after it changes.
            For Each fs As AnwFertigungsschritt In _liste
                If fs.ID.Equals(new_fs.ID) Then
                    Dim dateiname As String = fs.DateinameInklPfad
                    new_fs.saveToXML(p_ecs_user, p_alle_standorte)

                    Debug.WriteLine("saveOrReplaceFertigungsschritt, replaced: " & has_been_replaced.ToString & ", doc: " & new_fs.XMLDoc.OuterXml)

                    ' The existing list entry takes over new_fs's data and keeps its old file
                    ' name. Its XMLDoc is then written to that file.
                    fs.Clone(new_fs)
                    fs.DateinameInklPfad = dateiname
                    has_been_replaced = True
                    fs.XMLDoc.Save(dateiname)

                    Debug.WriteLine("*saveOrReplaceFertigungsschritt -> File: " & dateiname & ", replaced: " & has_been_replaced.ToString)

                    If File.Exists(dateiname) Then
                        Return True
                    Else
                        Return False
                    End If
                End If

            Next

            If Not has_been_replaced Then
                ' The file name comes from the highest number among the files on disk, not from
                ' the list.
                Dim nextfreeFile As String = sucheDateinamenInklPfad()
                new_fs.DateinameInklPfad = nextfreeFile
                new_fs.saveToXML(p_ecs_user, p_alle_standorte).Save(nextfreeFile)

                Debug.WriteLine("saveOrReplaceFertigungsschritt, replaced: " & has_been_replaced.ToString & ", doc: " & new_fs.XMLDoc.OuterXml)
                Debug.WriteLine("*saveOrReplaceFertigungsschritt -> File: " & nextfreeFile & ", replaced: " & has_been_replaced.ToString)

                If File.Exists(nextfreeFile) Then
                    ' The list receives a new AnwFertigungsschritt built from new_fs, not new_fs
                    ' itself.
                    _liste.Add(New AnwFertigungsschritt(new_fs))
                    Return True
                Else
                    Return False
                End If
            End If

            Return False

        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
            Se.Monitor.Write(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Copies every listed step file into pfad under its own file name. File.Copy without an
    ''' overwrite flag throws if a file of that name is already there, and that exception is not
    ''' caught here.
    ''' </summary>
    Public Function saveAllToDirectory(ByVal pfad As String) As Boolean
        If Not Directory.Exists(pfad) Then
            Return False
        End If

        ' The backslash is added so that pfad can be joined directly with DateinameOnly.
        If Not pfad.EndsWith("\") Then
            pfad &= "\"
        End If

        Dim _ret As Boolean = True

        For Each fs As AnwFertigungsschritt In _liste
            File.Copy(fs.DateinameInklPfad, pfad & fs.DateinameOnly)

            If Not File.Exists(pfad & fs.DateinameOnly) Then _ret = False

        Next

        Return _ret

    End Function

    ''' <summary>
    ''' Counts the entries for which istStandortVorhanden(p_loc_id) is True.
    ''' </summary>
    Public Function getFertigungsschritteanzahlFuerStandort(ByVal p_loc_id As Guid) As UInteger

        Dim cnt As UInteger = 0

        For Each fs As AnwFertigungsschritt In _liste

            If fs.istStandortVorhanden(p_loc_id) Then cnt += 1

        Next

        Return cnt
    End Function

    ''' <summary>
    ''' Returns the internal list itself, so changes a caller makes to it change this collection.
    ''' </summary>
    Public ReadOnly Property Fertigungsschritte() As List(Of AnwFertigungsschritt)
        Get
            Return _liste
        End Get
    End Property

    ''' <summary>
    ''' Returns the first entry with the given ID, or Nothing if there is none.
    ''' </summary>
    Default Public ReadOnly Property FertigungsschrittByID(ByVal fs_id As Guid) As AnwFertigungsschritt
        Get

            For Each fs As AnwFertigungsschritt In _liste
                If fs.ID.Equals(fs_id) Then
                    Return fs
                End If
            Next

            Return Nothing
        End Get
    End Property


    Public Function deleteFertigungsschritt(ByVal fs As AnwFertigungsschritt) As Boolean
        Return deleteFertigungsschrittByID(fs.ID)
    End Function

    ''' <summary>
    ''' Returns False when no entry has the ID.
    ''' </summary>
    Public Function deleteFertigungsschrittByID(ByVal fs_id As Guid) As Boolean

        For Each fs As AnwFertigungsschritt In _liste

            If fs.ID.Equals(fs_id) Then

                Try
                    File.Delete(fs.DateinameInklPfad)
                    ' When the file is still there, the entry stays in the list and False is
                    ' returned. When Delete throws, the error is logged, the entry stays
                    ' and False is returned.
                    If File.Exists(fs.DateinameInklPfad) Then
                        Return False
                    End If
                Catch ex As Exception
                    Se.Monitor.Write(ex)
                    Debug.WriteLine(ex.ToString())
                    Return False
                End Try

                ' The entry is removed only after its file is confirmed gone. Returning right away
                ' avoids enumerating the list after the change.
                _liste.Remove(fs)

                Return True

            End If

        Next

        Return False

    End Function

    ''' <summary>
    ''' The extension is lower-case because the callers compare it with lower-cased file names.
    ''' </summary>
    Public Shared Function FertigungsschrittDateiendung() As String
        Return ".cpa"
    End Function

    ''' <summary>
    ''' The result is never below 1, so an empty list gives 1.
    ''' </summary>
    Public Function getAktuellHoechsteDateiNummer() As Integer

        Dim ret As Integer = 1

        For Each fs As AnwFertigungsschritt In _liste

            Dim i As Integer = fs.getDateiNummerOnly

            If i > ret Then
                ret = i
            End If

        Next

        Return ret

    End Function


    ''' <summary>
    ''' Builds the next free path by scanning the directory itself. For example, "...\3.cpa" and
    ''' "...\12.cpa" give "...\13.cpa". If there are no numeric names, the result is "...\1.cpa".
    ''' </summary>
    Private Shared Function sucheDateinamenInklPfad() As String

        Dim returnValue As Integer

        returnValue = 0

        Dim files() As String = Directory.GetFiles(PfadCentralizedProgramAssembler)
        Dim i As Integer


        For Each f As String In files

            If f.ToLower.EndsWith(FertigungsschrittDateiendung) Then
                Dim filename As String = f
                ' Cuts the extension and then everything up to the last backslash, so
                ' "C:\d\12.cpa" becomes "12".
                filename = filename.Remove(filename.LastIndexOf("."), filename.Length - filename.LastIndexOf("."))
                filename = filename.Remove(0, filename.LastIndexOf("\") + 1)

                i = 0
                ' Names that are not integers, such as "abc.cpa", are ignored.
                If Integer.TryParse(filename, i) Then
                    If i > returnValue Then
                        returnValue = i
                    End If
                End If

            End If

        Next

        returnValue += 1

        Return PfadCentralizedProgramAssembler & "\" & returnValue.ToString & FertigungsschrittDateiendung()

    End Function

End Class
