' Rebuilds one combined plant configuration from the per-location configuration databases of a
' service center. First, saveExistingConfigurationMDBsAndReplaceWithEmpty backs up the live config
' and instruments MDBs and overwrites them with empty templates. Then buildAllECSConfigs runs
' three gated steps in order. It reads each location's master MDBs into ICLocationInfos objects,
' renumbers all units into one sequence and rebuilds the location plants and groups in
' AnwCPAStandorte, and finally inserts units, set values, tracks, process steps, header data,
' instrument definitions and recipe groups into the now empty live MDBs. Private Boolean flags
' record which steps succeeded, and each later step refuses to run without them.
Imports System.Data
Imports System.Data.OleDb

Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports ECS2000.Config

Public Class AnwECSCompleteConfigBuilder

    ''' <summary>
    ''' One entry per master access config that readAllLocationConfigs read; later steps iterate it
    ''' in insertion order, which fixes the order of the global unit numbers.
    ''' </summary>
    Private _standort_konfigs As New List(Of ICLocationInfos)

    ''' <summary>
    ''' Holds the data read from one location's MDBs: units keyed by the database dictionary key,
    ''' instrument definitions and recipe groups. Units are linked to instruments through their
    ''' InstrGUID.
    ''' </summary>
    Private Class ICLocationInfos
        Private _loc_id As Guid
        Private _units As Dictionary(Of Integer, MdbAccess.Ecs2000Data.Unit)
        Private _recipegroups As List(Of MdbAccess.Ecs2000Data.RecipeGroup)
        Private _instruments As List(Of MdbAccess.Ecs2000Data.InstrumentDefinition)

        Public Sub New(ByVal p_loc_id As Guid, ByVal p_units As Dictionary(Of Integer, MdbAccess.Ecs2000Data.Unit), ByRef p_instruments As List(Of MdbAccess.Ecs2000Data.InstrumentDefinition), ByVal p_recipegroups As List(Of MdbAccess.Ecs2000Data.RecipeGroup))
            _loc_id = p_loc_id
            _units = p_units
            _instruments = p_instruments
            _recipegroups = p_recipegroups
        End Sub

        Public ReadOnly Property LocationID() As Guid
            Get
                Return _loc_id
            End Get
        End Property

        Public ReadOnly Property Units() As Dictionary(Of Integer, MdbAccess.Ecs2000Data.Unit)
            Get
                Return _units
            End Get
        End Property

        ''' <summary>
        ''' Finds an instrument definition by a linear search on InstrumentId. Get returns Nothing
        ''' when no definition matches; Set replaces the first match in the list and does nothing if
        ''' there is none.
        ''' </summary>
        Default Public Property Instrument(ByVal instr_id As Guid) As MdbAccess.Ecs2000Data.InstrumentDefinition
            Get
                For Each it As MdbAccess.Ecs2000Data.InstrumentDefinition In _instruments
                    If it.InstrumentId.Equals(instr_id) Then
                        Return it
                    End If
                Next
                Return Nothing
            End Get
            Set(ByVal value As MdbAccess.Ecs2000Data.InstrumentDefinition)
                For Each it As MdbAccess.Ecs2000Data.InstrumentDefinition In _instruments
                    If it.InstrumentId.Equals(instr_id) Then
                        _instruments(_instruments.IndexOf(it)) = value
                        Return
                    End If
                Next
            End Set
        End Property

        ''' <summary>
        ''' Gives an existing instrument a fresh GUID and points every unit of this location that
        ''' referenced the old GUID at the new one. Returns False when no instrument has the old
        ''' GUID.
        ''' </summary>
        Public Function changeInstrumentID(ByVal old_instr_id As Guid) As Boolean
            If Not Instrument(old_instr_id) Is Nothing Then
                Dim new_id As Guid = Guid.NewGuid
                Instrument(old_instr_id).InstrumentId = new_id
                For Each unt As KeyValuePair(Of Integer, MdbAccess.Ecs2000Data.Unit) In Me.Units
                    If unt.Value.InstrGUID.Equals(old_instr_id) Then
                        unt.Value.InstrGUID = new_id
                        If unt.Value.InstrGUID <> new_id Then
                            Return False
                        End If
                    End If
                Next
                Return True
            End If
            Return False
        End Function

        Public ReadOnly Property Instruments() As List(Of MdbAccess.Ecs2000Data.InstrumentDefinition)
            Get
                Return _instruments
            End Get
        End Property

        Public ReadOnly Property Recipegroups() As List(Of MdbAccess.Ecs2000Data.RecipeGroup)
            Get
                Return _recipegroups
            End Get
        End Property

        ''' <summary>
        ''' Looks up by the dictionary key, not by Unit.No, so it still works after
        ''' UpdateServiceCenterConfig renumbers No. A key that is not present throws
        ''' KeyNotFoundException.
        ''' </summary>
        Public ReadOnly Property InstrumentsIDByUnitNo(ByVal p_unit_no As Integer) As Guid
            Get
                Return _units.Item(p_unit_no).InstrGUID
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Result codes of buildAllECSConfigs, one per step that can fail, plus OK and a code for any
    ''' caught exception.
    ''' </summary>
    Public Enum enReadAllECSConfigs
        OK = 1
        Base_Directory_existiert_nicht = 2
        Unerwartete_Exception = 3
        Vereinzigartigung_der_Konfigs_fehlgeschlagen = 4
        Schreiben_der_Gesamtkonfig_fehlgeschlagen = 5
        Datenbanken_nicht_gesichert = 6
        Standortkonfig_konnte_nicht_eingelesen_werden = 7
    End Enum
    ''' <summary>
    ''' Set only by a successful readAllLocationConfigs; UpdateServiceCenterConfig refuses to run
    ''' without it.
    ''' </summary>
    Private _read_all_Configs As Boolean = False

    ''' <summary>
    ''' Set by UpdateServiceCenterConfig after the unit renumbering and the XML write, and reset on
    ''' every new read. writeCompleteConfigToMDB requires it, so renumbering always happens before
    ''' the insert.
    ''' </summary>
    Private _reasigned_AnlagenNos As Boolean = False

    ''' <summary>
    ''' Also sets the number of UnitNr columns that writeRecipeGroupToMDB writes for each recipe
    ''' group.
    ''' </summary>
    Public Shared Function getMaximalMoeglicheAnzahlVonAnlagenInZentrale() As Short
        Return 64
    End Function

    ''' <summary>
    ''' Subfolder of the service center base path that holds the backup of the live MDBs made before
    ''' they are emptied.
    ''' </summary>
    Public Shared Function PathForSavingExistingConfigurationMDBs() As String

        Return PathForSavingServiceCenterConfigurationMDBs() + "\LastVersion"

    End Function

    ''' <summary>
    ''' Picks the base temp folder by platform variant, from the ECS2000 file configuration key or
    ''' from the registry, and appends \CPA_Config. All location subfolders and the backup folder
    ''' hang below this path.
    ''' </summary>
    Public Shared Function PathForSavingServiceCenterConfigurationMDBs() As String

        Dim C As New ECS2000.Config.CLS_File()
        If BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.istECS2000VersionFuerWindows7 Then
            Dim sTempStrC As String = C.StrValue("system.path.temp")

            Return sTempStrC + "\CPA_Config"
        Else
            Return BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.PfadTemporaerteDateien + "\CPA_Config"
        End If

    End Function

    ''' <summary>
    ''' Result codes of saveExistingConfigurationMDBsAndReplaceWithEmpty. Each copy or directory
    ''' step that can be checked has its own code, and any exception maps to 500.
    ''' </summary>
    Public Enum enSaveExistingConfigurationMDBs
        OK = 1
        Konnte_Basispfad_nicht_erzeugen = 2
        Konnte_Sicherungspfad_nicht_erzeugen = 3
        Konnte_ConfigMDB_nicht_sichern = 4
        Konnte_InstrumentsMDB_nicht_sichern = 5
        [Exception] = 500
    End Enum

    ''' <summary>
    ''' Gate for buildAllECSConfigs, readAllLocationConfigs and writeCompleteConfigToMDB. It becomes
    ''' True only after both backups exist and both empty templates have been copied over the live
    ''' files.
    ''' </summary>
    Private _saveExistingConfigurationMDBsAndReplaceWithEmpty_Done As Boolean = False
    ''' <summary>
    ''' sichert die alten MDBs und ersetzt sie durch leere MDBs.
    ''' </summary>
    Public Function saveExistingConfigurationMDBsAndReplaceWithEmpty() As enSaveExistingConfigurationMDBs

        ' The base folder is deleted recursively, which also removes the location subfolders and
        ' any earlier backup. Run this before createAllLocationDirecotries and before location
        ' MDBs are placed there, or they are wiped.
        Try
            ' ## Das Base-Verzeichnis löschen
            If System.IO.Directory.Exists(PathForSavingServiceCenterConfigurationMDBs) Then
                System.IO.Directory.Delete(PathForSavingServiceCenterConfigurationMDBs, True)
            End If
            ' ## Basisverzeichnis neu erstellen.
            If Not System.IO.Directory.Exists(PathForSavingServiceCenterConfigurationMDBs) Then
                Debug.WriteLine("BasisPfad wird erzeugt!")
                ' The existence check after CreateDirectory turns a silent failure into a result
                ' code instead of an exception further on.
                System.IO.Directory.CreateDirectory(PathForSavingServiceCenterConfigurationMDBs)
                If Not System.IO.Directory.Exists(PathForSavingServiceCenterConfigurationMDBs) Then
                    Return enSaveExistingConfigurationMDBs.Konnte_Basispfad_nicht_erzeugen
                End If
            Else
                Debug.WriteLine("BasisPfad gibts noch / kann nicht sein!")
            End If

            ' ## Verzeichnis für alte MDBs erzeugen (soweit schon nicht vorhanden)
            If Not System.IO.Directory.Exists(PathForSavingExistingConfigurationMDBs) Then
                ' LastVersion was removed with the base folder, so in practice this branch always
                ' creates it.
                Debug.WriteLine("LatestVersion wird erzeugt!")
                System.IO.Directory.CreateDirectory(PathForSavingExistingConfigurationMDBs)
                If Not System.IO.Directory.Exists(PathForSavingExistingConfigurationMDBs) Then
                    Return enSaveExistingConfigurationMDBs.Konnte_Sicherungspfad_nicht_erzeugen
                End If
            End If

            ' ## Configuration-MDB sichern.
            System.IO.File.Copy(ProgramManagerCommon.AnwECSRegistry.getECSConfigMDBDateinamePlusPfad(""), PathForSavingExistingConfigurationMDBs + "\" + ProgramManagerCommon.AnwECSRegistry.getECSConfigMDBDateiname, True)
            ' The backup is checked before the live file is overwritten, so the empty templates
            ' below are only copied when both originals are saved.
            If Not System.IO.File.Exists(PathForSavingExistingConfigurationMDBs + "\" + ProgramManagerCommon.AnwECSRegistry.getECSConfigMDBDateiname) Then
                Return enSaveExistingConfigurationMDBs.Konnte_ConfigMDB_nicht_sichern
            End If
            ' ## Instruments-MDB sichern.
            System.IO.File.Copy(ProgramManagerCommon.AnwECSRegistry.getECSInstrumentsMDBDateinamePlusPfad(""), PathForSavingExistingConfigurationMDBs + "\" + ProgramManagerCommon.AnwECSRegistry.getECSInstrumentsMDBDateiname, True)
            If Not System.IO.File.Exists(PathForSavingExistingConfigurationMDBs + "\" + ProgramManagerCommon.AnwECSRegistry.getECSInstrumentsMDBDateiname) Then
                Return enSaveExistingConfigurationMDBs.Konnte_InstrumentsMDB_nicht_sichern
            End If
            ' Replaces the live config and instruments MDBs with empty templates;
            ' writeCompleteConfigToMDB later inserts into these empty files.
            System.IO.File.Copy(ProgramManagerCommon.AnwECSRegistry.getEmptyECSConfigMDBDateinamePlusPfad, ProgramManagerCommon.AnwECSRegistry.getECSConfigMDBDateinamePlusPfad(""), True)
            System.IO.File.Copy(ProgramManagerCommon.AnwECSRegistry.getEmptyECSInstrumentsMDBDateinamePlusPfad, ProgramManagerCommon.AnwECSRegistry.getECSInstrumentsMDBDateinamePlusPfad(""), True)

            ' Set only at the very end, so any earlier return or exception leaves the build steps
            ' locked.
            _saveExistingConfigurationMDBsAndReplaceWithEmpty_Done = True

            Return enSaveExistingConfigurationMDBs.OK

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            _saveExistingConfigurationMDBsAndReplaceWithEmpty_Done = False
            Return enSaveExistingConfigurationMDBs.Exception
        End Try
    End Function

    ''' <summary>
    ''' Creates one subfolder per location, named by the location GUID, below the base path.
    ''' readAllLocationConfigs looks for each location's MDBs in these folders.
    ''' </summary>
    Public Sub createAllLocationDirecotries(ByRef p_standorte As AnwCPAStandorte)
        For Each standort As AnwCPAStandorte.ICStandort In p_standorte.Standorte
            System.IO.Directory.CreateDirectory(PathForSavingServiceCenterConfigurationMDBs + "\" + standort.ID.ToString)
        Next
    End Sub

    Public Shared Function existsEmptyConfigMDB() As Boolean
        Return System.IO.File.Exists(ProgramManagerCommon.AnwECSRegistry.getEmptyECSConfigMDBDateinamePlusPfad)
    End Function

    Public Shared Function existsEmptyInstrumentsMDB() As Boolean
        Return System.IO.File.Exists(ProgramManagerCommon.AnwECSRegistry.getEmptyECSInstrumentsMDBDateinamePlusPfad)
    End Function

    ''' <summary>
    ''' Copies the backed-up MDBs back over the live ones. File.Copy throws if no backup exists in
    ''' LastVersion.
    ''' </summary>
    Public Sub RestoreLastConfiguration()
        System.IO.File.Copy(PathForSavingExistingConfigurationMDBs + "\" + ProgramManagerCommon.AnwECSRegistry.getECSConfigMDBDateiname, ProgramManagerCommon.AnwECSRegistry.getECSConfigMDBDateinamePlusPfad(""), True)
        System.IO.File.Copy(PathForSavingExistingConfigurationMDBs + "\" + ProgramManagerCommon.AnwECSRegistry.getECSInstrumentsMDBDateiname, ProgramManagerCommon.AnwECSRegistry.getECSInstrumentsMDBDateinamePlusPfad(""), True)
    End Sub

    ''' <summary>
    ''' Runs read, renumber and write in this order. Each step also checks the flag of the step
    ''' before it, so calling them out of order returns False instead of writing partial data.
    ''' </summary>
    Public Function buildAllECSConfigs(ByRef p_standorte As AnwCPAStandorte) As enReadAllECSConfigs
        Try
            Debug.WriteLine("*** doBuildCompleteKonfig *** START *** ")

            ' Without the backup the live MDBs have not been emptied, and inserting into them
            ' would mix old and new rows.
            If Not _saveExistingConfigurationMDBsAndReplaceWithEmpty_Done Then
                Return enReadAllECSConfigs.Datenbanken_nicht_gesichert
            End If

            If Not readAllLocationConfigs(p_standorte) Then
                Return enReadAllECSConfigs.Standortkonfig_konnte_nicht_eingelesen_werden
            End If

            ' Debug dump of the units read per location, using the location name from p_standorte.
            For Each standort_config As ICLocationInfos In _standort_konfigs
                For Each unit As KeyValuePair(Of Integer, MdbAccess.Ecs2000Data.Unit) In standort_config.Units
                    Debug.WriteLine("Loc: " + p_standorte(standort_config.LocationID).Bezeichnung + ", Unit No: " + unit.Key.ToString + ", Name: " + unit.Value.Label + ", InstrID: " + unit.Value.InstrGUID.ToString)
                Next
            Next

            ' Anlagen und Anlagengruppen in die Standortkonfiguration übernehmen und Anlagennummern neu vergeben.
            If Not UpdateServiceCenterConfig(p_standorte) Then
                ' This code also covers a recipe group with a missing unit number.
                ' UpdateServiceCenterConfig still completes and writes the XML in that case but
                ' returns False.
                Return enReadAllECSConfigs.Vereinzigartigung_der_Konfigs_fehlgeschlagen
            End If

            If Not writeCompleteConfigToMDB(p_standorte) Then
                Return enReadAllECSConfigs.Schreiben_der_Gesamtkonfig_fehlgeschlagen
            End If

            Debug.WriteLine("*** doBuildCompleteKonfig *** ENDE ***")

            Return enReadAllECSConfigs.OK
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            Return enReadAllECSConfigs.Unerwartete_Exception
        End Try
    End Function

    ''' <summary>
    ''' Reads every location's data into _standort_konfigs. Returns False on the first location that
    ''' throws, after logging its name and ID.
    ''' </summary>
    Private Function readAllLocationConfigs(ByRef p_standorte As AnwCPAStandorte) As Boolean
        If Not _saveExistingConfigurationMDBsAndReplaceWithEmpty_Done Then
            Return False
        End If

        ' A location can have several access configs; only the Master ones are read, so a location
        ' with no master adds nothing and one with two masters adds two entries.
        For Each standort As AnwCPAStandorte.ICStandort In p_standorte.Standorte
            Try
                Debug.WriteLine("Standort : " & standort.Bezeichnung)
                For Each con As AnwCPAStandorte.ICStandort.ICECSZugriffsConfig In standort.ECSAccessConfigs
                    Debug.WriteLine("Konfig : " & con.Rechnerbezeichnung)
                    If (con.Typ = AnwCPAStandorte.ICStandort.ICECSZugriffsConfig.enECSZugriffsConfigTyp.Master) Then
                        ' Both files are expected in the location's GUID-named subfolder below the
                        ' service center base path.
                        Dim lk_config_pfad As String = PathForSavingServiceCenterConfigurationMDBs + "\" + standort.ID.ToString + "\" + ProgramManagerCommon.AnwECSRegistry.getECSConfigMDBDateiname
                        Dim lk_instrument_config_pfad As String = PathForSavingServiceCenterConfigurationMDBs + "\" + standort.ID.ToString + "\" + ProgramManagerCommon.AnwECSRegistry.getECSInstrumentsMDBDateiname
                        Dim db As New MdbAccess.Ecs2000Data(lk_config_pfad, lk_instrument_config_pfad)
                        ' The Finally closes the database even when one of the three reads throws.
                        ' The exception then reaches the outer Catch and ends the whole read.
                        Try
                            _standort_konfigs.Add(New ICLocationInfos(standort.ID, db.GetAllData, db.GetInstrumentsDefinition, db.getRecipeGroups))
                        Finally
                            db.Close()
                        End Try
                    End If
                Next
            Catch ex As Exception
                Se.Monitor.Write(ex)
                Se.Monitor.Msg(Se.Monitor.Type.kError, standort.Bezeichnung, standort.ID.ToString)
                Return False
            End Try
        Next

        ' Forces a full collection and waits for finalizers once all databases are closed, so
        ' objects left from the reads are finalized before the next steps. A failure here is only
        ' logged.
        Try
            System.GC.Collect(2)
            System.GC.WaitForPendingFinalizers()
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
        End Try

        ' Resetting the renumber flag makes a new read always require a new
        ' UpdateServiceCenterConfig before writing.
        _read_all_Configs = True
        _reasigned_AnlagenNos = False
        Return True

    End Function

    ''' <summary>
    ''' Rebuilds the plants and plant groups of every location in p_standorte from the data read,
    ''' assigns continuous unit numbers across all locations, and saves the result to the service
    ''' center XML. Returns False if any group references a missing unit, even though everything
    ''' else is still done.
    ''' </summary>
    Private Function UpdateServiceCenterConfig(ByRef p_standorte As AnwCPAStandorte) As Boolean

        If Not _read_all_Configs Then
            Return False
        End If

        ' The old plants and groups are removed first, so the add calls below build the lists from
        ' scratch.
        If Not p_standorte.deleteAlleAnlagenUndAnlagengruppe Then
            Se.Monitor.Msg(Se.Monitor.Type.kError, "Couldn't delete Furnace-Groups")
            Return False
        End If

        ' Stays True unless at least one recipe group fails the unit check; it becomes the return
        ' value.
        Dim achtung As Boolean = True
        ' Global counter shared by all locations. With two locations of 3 and 2 units, the first
        ' gets 1 to 3 and the second 4 and 5.
        Dim nrUnits As Integer = 1

        For Each loc_config As ICLocationInfos In _standort_konfigs
            ' Groups are checked before this location's units are renumbered, so
            ' checkIfEveryUnitNoExists compares the group flags with the unit numbers as read from
            ' the MDB.
            For Each group As MdbAccess.Ecs2000Data.RecipeGroup In loc_config.Recipegroups
                Dim unit_nos As New List(Of Short)
                ' unit_nos is filled by reference even when the check fails, so the error message
                ' below can show the range the group asked for.
                If checkIfEveryUnitNoExists(loc_config.Units, group, unit_nos) Then
                    p_standorte.addStandortAnlagengruppe(loc_config.LocationID, group.GroupName, CShort(group.ReferenceConfig), unit_nos)
                Else
                    Se.Monitor.Msg(Se.Monitor.Type.kError, "ReferenceConfigNo from FurniceGroupe is illegal", loc_config.LocationID.ToString, group.GroupName, group.ReferenceConfig, loc_config.Units.Values.Count, ProgramManagerCommon.HlpBereichString.erstelleBereichsString(unit_nos))
                    achtung = False
                End If
            Next

            For Each unt As KeyValuePair(Of Integer, MdbAccess.Ecs2000Data.Unit) In loc_config.Units
                ' Passes both the unit's original number and its new global number to the location
                ' list before No is overwritten.
                p_standorte.addStandortAnlage(loc_config.LocationID, unt.Value.Label, CType(unt.Value.No, Short), CType(nrUnits, Short))
                ' Overwrites Unit.No in the in-memory data, which writeOneUnitRecipeConfigToMDB
                ' later uses as the plant number in every table.
                If unt.Value.No <> nrUnits Then
                    unt.Value.No = nrUnits
                End If
                nrUnits += 1
            Next

            Debug.WriteLine("Config.mdb: " + loc_config.LocationID.ToString + ", Units: " + loc_config.Units.Count.ToString + ", Groups: " + loc_config.Recipegroups.Count.ToString)
            Debug.WriteLine("StandortKonfig:  Units: " + p_standorte(loc_config.LocationID).Anlagen.Count.ToString + ", Groups: " + p_standorte(loc_config.LocationID).Anlagengruppen.Count.ToString)
        Next

        ' A failed XML write aborts before the renumber flag is set, so writeCompleteConfigToMDB
        ' will not run.
        If Not p_standorte.schreibeAlleStandorteInXMLDatei Then
            Debug.WriteLine("Writing ServiceCenter.xml failed @ reasignAnlagenNOsAndInstrumentGUIDs")
            Se.Monitor.Msg(Se.Monitor.Type.kError, "Writing ServiceCenter.xml failed")
            Return False
        End If

        _reasigned_AnlagenNos = True

        Return achtung
    End Function

    ''' <summary>
    ''' Turns the group's sixteen Unit flags into a list of unit numbers and checks that each one
    ''' matches some Unit.No. For example, flags 1 and 3 set against units numbered 1, 2, 4 yields
    ''' unit_nos {1, 3} and returns False. Any exception also yields False.
    ''' </summary>
    Private Shared Function checkIfEveryUnitNoExists(ByVal p_units As Dictionary(Of Integer, MdbAccess.Ecs2000Data.Unit), ByVal p_group As MdbAccess.Ecs2000Data.RecipeGroup, ByRef unit_nos As List(Of Short)) As Boolean
        Try
            If p_group.Unit1 Then
                unit_nos.Add(1)
            End If
            If p_group.Unit2 Then
                unit_nos.Add(2)
            End If
            If p_group.Unit3 Then
                unit_nos.Add(3)
            End If
            If p_group.Unit4 Then
                unit_nos.Add(4)
            End If
            If p_group.Unit5 Then
                unit_nos.Add(5)
            End If
            If p_group.Unit6 Then
                unit_nos.Add(6)
            End If
            If p_group.Unit7 Then
                unit_nos.Add(7)
            End If
            If p_group.Unit8 Then
                unit_nos.Add(8)
            End If
            If p_group.Unit9 Then
                unit_nos.Add(9)
            End If
            If p_group.Unit10 Then
                unit_nos.Add(10)
            End If
            If p_group.Unit11 Then
                unit_nos.Add(11)
            End If
            If p_group.Unit12 Then
                unit_nos.Add(12)
            End If
            If p_group.Unit13 Then
                unit_nos.Add(13)
            End If
            If p_group.Unit14 Then
                unit_nos.Add(14)
            End If
            If p_group.Unit15 Then
                unit_nos.Add(15)
            End If
            If p_group.Unit16 Then
                unit_nos.Add(16)
            End If

            ' An empty list, a group with no flags set, passes the check.
            For Each unit_no As Short In unit_nos
                If Not doesUnitNoExist(p_group.GroupName, p_units, unit_no) Then
                    Return False
                End If
            Next
            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Linear search on Unit.No, not on the dictionary key. The list of seen numbers is complete
    ''' only when nothing matched, and then it feeds the debug message.
    ''' </summary>
    Private Shared Function doesUnitNoExist(ByVal p_anlagengruppe As String, ByVal p_units As Dictionary(Of Integer, MdbAccess.Ecs2000Data.Unit), ByVal unit_no As Short) As Boolean
        Dim ohweh As New List(Of Short)
        For Each unit As MdbAccess.Ecs2000Data.Unit In p_units.Values
            If unit.No = unit_no Then
                Return True
            End If
            ohweh.Add(CShort(unit.No))
        Next
        Debug.WriteLine("doesUnitNoExist = false for unitNo: " + unit_no.ToString + ", ag: " + p_anlagengruppe + ", anlagen: " + ProgramManagerCommon.HlpBereichString.erstelleBereichsString(ohweh))
        Return False
    End Function

    ''' <summary>
    ''' Returns the first unit whose No equals p_no, or Nothing.
    ''' </summary>
    Private Function getUnitByNo(ByVal p_no As Integer, ByVal p_units As Dictionary(Of Integer, MdbAccess.Ecs2000Data.Unit)) As MdbAccess.Ecs2000Data.Unit
        For Each unit As MdbAccess.Ecs2000Data.Unit In p_units.Values
            If unit.No = p_no Then
                Return unit
            End If
        Next

        Return Nothing
    End Function

    Private Sub replaceInstrumentGUID(ByVal loc_konfig As ICLocationInfos, ByVal old_to_be_replaced_id As Guid, ByVal new_id As Guid)
    End Sub

    ''' <summary>
    ''' Alle einen Seriencenter betreffenden Daten in eine Access DB verfrachten.
    ''' </summary>
    ''' <param name="p_standorte">Liste aller Standorte</param>
    ''' <returns>True bei Erfolg, sonst false</returns>
    Private Function writeCompleteConfigToMDB(ByRef p_standorte As AnwCPAStandorte) As Boolean

        ' Both gates are checked: the unit numbers must already be global, and the live MDBs must
        ' have been emptied.
        If Not _reasigned_AnlagenNos Then
            Return False
        End If

        If Not _saveExistingConfigurationMDBsAndReplaceWithEmpty_Done Then
            Return False
        End If

        Dim writeConfigToMDB_Done As Boolean = True

        ' Jet OLE DB connections to the live config and instruments MDBs, which now hold the empty
        ' templates.
        Dim connection As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AnwECSRegistry.getECSConfigMDBDateinamePlusPfad("") & ";")
        Dim connection_ecs_instruments_def As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AnwECSRegistry.getECSInstrumentsMDBDateinamePlusPfad("") & ";")

        Try
            connection.Open()
            connection_ecs_instruments_def.Open()

            ' One command per connection is reused for every insert by replacing its CommandText.
            Dim myCommand As New OleDbCommand("", connection)
            Dim myConfigCommand As New OleDbCommand("", connection_ecs_instruments_def)
            ' Running plant index across all locations, incremented once per unit, so it runs in
            ' step with the global unit numbers assigned in UpdateServiceCenterConfig.
            Dim cntInstruments As Integer = 1

            ' GUIDs already written for any earlier location, used only to warn when locations
            ' share an instrument.
            Dim insertedInstrumentIds As New List(Of Guid)

            ' Each insert runs on its own without a transaction, so a failing unit is logged and
            ' the loop goes on. Rows already inserted stay in the file, and the method returns
            ' False at the end.
            For Each loc_config_data In _standort_konfigs

                ' GUIDs written for this location, so units that share an instrument produce one
                ' definition row per location.
                Dim instr_configs As New List(Of Guid)

                For Each unt As KeyValuePair(Of Integer, MdbAccess.Ecs2000Data.Unit) In loc_config_data.Units
                    ' The unit's recipe data is written whatever happens with its instrument
                    ' definition below.
                    If Not writeOneUnitRecipeConfigToMDB(unt.Value, cntInstruments, myCommand, loc_config_data.LocationID) Then
                        Se.Monitor.Msg(Se.Monitor.Type.kError, instr_configs.ToString, "writeOneUnitInstrumentsConfigToMDB failed", cntInstruments)
                        writeConfigToMDB_Done = False
                    End If
                    cntInstruments += 1

                    ' Check within the location first; an instrument used by an earlier location
                    ' only triggers a warning and is written again.
                    If Not instr_configs.Contains(unt.Value.InstrGUID) Then

                        If insertedInstrumentIds.Contains(unt.Value.InstrGUID) Then
                            Se.Monitor.Msg(Se.Monitor.Type.kWarning, "InstrGUID already exists at another ServiceCenter", "InstrID: " & unt.Value.InstrGUID.ToString, "LocationID: " & loc_config_data.LocationID.ToString, "Label: " & unt.Value.Label, "No: " & unt.Value.No)
                        Else
                            insertedInstrumentIds.Add(unt.Value.InstrGUID)
                        End If

                        ' If the location has no definition for the unit's GUID, Instrument
                        ' returns Nothing. Reading its fields then throws inside
                        ' writeOneUnitInstrumentsConfigToMDB, which logs it and returns False.
                        If Not writeOneUnitInstrumentsConfigToMDB(loc_config_data.Instrument(unt.Value.InstrGUID), myConfigCommand) Then
                            Se.Monitor.Msg(Se.Monitor.Type.kError, instr_configs.ToString, "writeOneUnitInstrumentsConfigToMDB failed")
                            writeConfigToMDB_Done = False
                        End If
                        instr_configs.Add(unt.Value.InstrGUID)
                    End If

                Next

            Next

            ' Write Anlagengruppen into MDB
            Dim cntGroup As Integer = 1
            ' Groups are taken from p_standorte, as rebuilt by UpdateServiceCenterConfig, and
            ' numbered 1, 2, 3 in the order returned.
            For Each ag As AnwCPAStandorte.ICStandort.ICAnlagengruppe In p_standorte.getAlleAnlagengruppenFuerGesamtKonfig
                ' Starts at -1 and is passed by reference to the lookup, which can replace it with
                ' the group's reference unit number.
                Dim refUnitNo As Short = -1
                Dim unitNos As List(Of Short) = p_standorte.getZentraleUnitNosInAnlagengruppeFuerGesamtkonfigVorhanden(ag.Bezeichnung, refUnitNo)
                If Not writeRecipeGroupToMDB(cntGroup, ag.Bezeichnung, refUnitNo, unitNos, myCommand) Then
                    writeConfigToMDB_Done = False
                End If
                cntGroup += 1
            Next

            ' Commands and connections are released only on the success path; the Catch below
            ' closes the connections separately.
            myCommand.Dispose()
            myConfigCommand.Dispose()
            connection.Close()
            connection_ecs_instruments_def.Close()
            connection.Dispose()
            connection_ecs_instruments_def.Dispose()

            Return writeConfigToMDB_Done
        Catch ex As Exception
            ' Each close is wrapped in its own Try, so a failing close only goes to debug output
            ' and does not stop the other from closing.
            Se.Monitor.Write(ex)
            Debug.WriteLine(ex.ToString())
            Try
                If connection.State <> System.Data.ConnectionState.Closed Then
                    connection.Close()
                End If
            Catch exClose As Exception
                Debug.WriteLine(exClose.ToString())
            End Try
            Try
                If connection_ecs_instruments_def.State <> System.Data.ConnectionState.Closed Then
                    connection_ecs_instruments_def.Close()
                End If
            Catch exCloseInstruments As Exception
                Debug.WriteLine(exCloseInstruments.ToString())
            End Try
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Doubles single quotes so the text can sit inside a '...' SQL literal: it's becomes it''s.
    ''' Nothing is returned as is, and VB string concatenation then treats it as empty, so the
    ''' literal becomes ''.
    ''' </summary>
    Private Shared Function sqlText(ByVal p_text As String) As String
        If p_text Is Nothing Then
            Return p_text
        End If
        Return p_text.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Writes one instrument definition row. The values are concatenated in the same order as the
    ''' column list of the INSERT; text fields are quoted and escaped with sqlText, while numbers
    ''' and Booleans go in unquoted through ToString.
    ''' </summary>
    Private Function writeOneUnitInstrumentsConfigToMDB(ByVal p_instr As MdbAccess.Ecs2000Data.InstrumentDefinition, ByRef p_myCommand As System.Data.OleDb.OleDbCommand) As Boolean

        Try
            Dim insert_value_instruments As String = p_instr.InstrumentCode.ToString + ", '" + p_instr.InstrumentId.ToString + "', '" + sqlText(p_instr.InstrumenName) + "', '" + sqlText(p_instr.InstrumentOPCServer) + "', " + p_instr.InstrumentProgrammer + ", " + p_instr.InstrumentClass.ToString + ", '" + sqlText(p_instr.InstrumentAddress) + "', " + p_instr.MaxSetValues.ToString + ", " + p_instr.MaxTracks.ToString + ", " + p_instr.MaxProcessStep.ToString + ", " + p_instr.MaxControlZones.ToString + ", " + p_instr.MaxAlarms.ToString + ", " + p_instr.MaxDevicePrograms.ToString + ", " + p_instr.MaxActualValues.ToString + ", " + p_instr.MaxDigitalOutput.ToString + ", " + p_instr.MaxDigitalInput.ToString + ", " + p_instr.EnableRecipe.ToString + ", " + p_instr.ShowPicture1.ToString + ", " + p_instr.ShowPicture2.ToString + ", " + p_instr.ShowSetValue.ToString + ", " + p_instr.ShowOperation.ToString + ", " + p_instr.ShowControlZone.ToString + ", " + p_instr.ShowGraph.ToString + ", " + p_instr.ShowAlarm.ToString + ", " + p_instr.ShowView.ToString + ", " + p_instr.ShowJump.ToString + ", " + p_instr.ShowProtocol.ToString + ", '" + sqlText(p_instr.Image) + "', " + p_instr.Enabled.ToString + ", " + p_instr.ShowNKZ.ToString + ", " + p_instr.ShowControl.ToString + ", " + p_instr.ShowProgram.ToString + ", " + p_instr.ShowDiff.ToString + ", " + p_instr.ExitsNKZ.ToString + ", " + p_instr.ExitsLoop.ToString + ", " + p_instr.MaxSegments.ToString + ", '" + sqlText(p_instr.FtpUser) + "', '" + sqlText(p_instr.FtpPassword) + "', '" + sqlText(p_instr.FtpAddress) + "', " + p_instr.ExitsDiff.ToString + "," + p_instr.ExitsConfig.ToString

            ' Only logs; the insert still runs, and a Nothing FTP field ends up as an empty string
            ' literal.
            If p_instr.FtpAddress Is Nothing Or p_instr.FtpPassword Is Nothing Or p_instr.FtpUser Is Nothing Then
                Debug.WriteLine("########################## writeOneUnitInstrumentsConfigToMDB is nothing !!!")
            End If

            p_myCommand.CommandText = "INSERT INTO ECS_InstrDefinition ([InstrCode], [InstrGUID], [InstrName], [InstrOPCServer], [InstrProgrammer], [InstrClass], [InstrAddress], [NumofSetVal], [NumofTrack], [NumofProcStep], [NumofCtrlZone], [NumofAlarm], [NumofProgram], [NumofActValue], [NumofDigOutput], [NumofDigInput], [EnableRecipe], [ShowPicture1], [ShowPicture2], [ShowSetValue], [ShowOperation], [ShowCtrlZone], [ShowGraph], [ShowAlarm], [ShowView], [ShowJump], [ShowProtokol], [Image], [Enabled], [ShowNKZ], [ShowControl], [ShowProgram], [ShowDiff], [ExitsNKZ], [ExitsLoop], [NumofProgramSteps], [FTPUser], [FTPPassword], [FTPIPAddress], [ExitsDiff], [ExitsCFG]) VALUES( " + insert_value_instruments + " )"

            p_myCommand.ExecuteNonQuery()

            Return True
        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
            Se.Monitor.Write(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts all rows for one unit into the live config MDB: the plant row, set values, tracks,
    ''' process steps and header data. All rows use the renumbered p_unit.No as the plant key. Any
    ''' exception is logged and returns False.
    ''' </summary>
    Private Function writeOneUnitRecipeConfigToMDB(ByVal p_unit As MdbAccess.Ecs2000Data.Unit, ByVal p_anlagenindex As Integer, ByRef p_myCommand As System.Data.OleDb.OleDbCommand, ByVal p_loc_id As Guid) As Boolean

        Try
            ' groupID is stored in the UnitOID column, and headDataGroupID in OID; both are new
            ' for every unit.
            Dim groupID As Guid = Guid.NewGuid
            Dim headDataGroupID As Guid = Guid.NewGuid

            ' The two fields after the label are written as active true and new false, and the two
            ' MD5 fields as empty strings.
            Dim value_insert_anlagen As String = p_unit.No.ToString + ", " + p_anlagenindex.ToString + ", '" + sqlText(p_unit.Label) + "', true, false, " + p_unit.Register.ToString + ", '" + p_unit.InstrGUID.ToString + "', '" + groupID.ToString + "', '', '', '" + headDataGroupID.ToString + "'"

            p_myCommand.CommandText = "INSERT INTO Anlagen ([AnlagenNr], [AnlagenIndex], [AnlagenLabel], [AnlagenAktiv], [AnlagenNew], [AnlagenRegister], [InstrGUID], [UnitOID], [ConfigImportMD5SumFile], [ConfigImportMD5SumUnit], [OID]) VALUES( " + value_insert_anlagen + " )"

            p_myCommand.ExecuteNonQuery()

            ' One Sollwert row per set value. The ranges use InvariantCulture, so a value such as
            ' 1.5 is written with a dot whatever the system locale is.
            For Each sollv As MdbAccess.Ecs2000Data.SetValue In p_unit.SetValues

                ' The fixed literals after Format fill colour, line, line width, line shape and
                ' graphic in the column order of the INSERT.
                Dim value_insert_sollwert As String = p_unit.No.ToString + ", " + sollv.No.ToString + ", true, '" + sqlText(sollv.Name) + "', '" + sqlText(sollv.Dimension) + "', " + sollv.IsJump.ToString() + ", " + sollv.LowRange.ToString(System.Globalization.CultureInfo.InvariantCulture) + ", " + sollv.HighRange.ToString(System.Globalization.CultureInfo.InvariantCulture) + ", '" + sqlText(sollv.Format) + "', 0, 2, 1, 1, true, '" + Guid.NewGuid.ToString + "', " + sollv.ValueTypeId.ToString

                p_myCommand.CommandText = "INSERT INTO Sollwert ([Anlage], [Nr], [Aktiv], [Bezeichnung], [Einheit], [Rampe], [ScaleMin], [ScaleMax], [Format], [Farbe], [Linie], [LinieStaerke], [LinieShape], [Graphik], [OID], [ValueTypeID]) VALUES( " + value_insert_sollwert + " )"

                Try
                    ' A failed set-value insert goes to debug output and is passed on, so the
                    ' unit counts as not written.
                    p_myCommand.ExecuteNonQuery()
                Catch ex As Exception
                    Debug.WriteLine("Sollwert: " + p_myCommand.CommandText.ToString + ", sollwert_value: " + value_insert_sollwert)
                    Throw
                End Try

            Next

            'Tracks
            If Not p_unit.Tracks Is Nothing Then
                ' One Spur row per track. The eight Lock columns come from baueInterlockStr,
                ' followed by fixed display defaults and the On and Off state texts.
                For Each trac As MdbAccess.Ecs2000Data.Track In p_unit.Tracks
                    Dim value_insert_spur As String = p_unit.No.ToString + ", " + trac.No.ToString + ", true, '" + sqlText(trac.Name) + "', " + _
                    baueInterlockStr(trac) + ", 1, 0, 2, 1, 1, 'On', 'Off', '" + Guid.NewGuid.ToString + "', " + trac.ValueTypeId.ToString
                    p_myCommand.CommandText = "INSERT INTO Spur ([Anlage], [Nr], [Aktiv], [Bezeichnung], [Lock1], [Lock2], [Lock3], [Lock4], [Lock5], [Lock6], [Lock7], [Lock8], [Graphik], [Farbe], [Linie], [LinieStaerke], [LinieShape], [ZustandOn], [ZustandOff], [OID], [ValueTypeID]) VALUES( " + value_insert_spur + " )"
                    p_myCommand.ExecuteNonQuery()
                Next
            Else
                ' A unit without a track list gets a warning and no Spur rows, but the write goes
                ' on.
                Se.Monitor.Msg(Se.Monitor.Type.kWarning, "writeOneUnitRecipeConfigToMDB", "No Tracks!?", p_unit.No, p_loc_id.ToString)
            End If

            'Verfahren
            Dim stepSetValueString As String = "[Sollwert1]"
            ' Builds the column list [Sollwert1], [Sollwert2] and so on up to [Sollwert50], once
            ' per unit, for every Verfahren insert.
            For i = 2 To 50
                stepSetValueString += ", [Sollwert" + i.ToString + "]"
            Next
            ' Same for [Spur1] to [Spur64].
            Dim stepTrackString As String = "[Spur1]"
            For i = 2 To 64
                stepTrackString += ", [Spur" + i.ToString + "]"
            Next

            ' One Verfahren row per process step, with 50 set-value lock flags and 64 track codes
            ' matching the column lists built above.
            For Each prstep As MdbAccess.Ecs2000Data.ProcessStep In p_unit.Programmer.ProcessSteps

                'Setvalues add
                Dim stepSetValues As String = ""
                Dim isFirst As Boolean = True
                ' The Locked flag of each step set value fills the Sollwert columns in order;
                ' isFirst controls the comma separators.
                For Each sep As MdbAccess.Ecs2000Data.ProcessStep.SetValue In prstep.SetValues
                    If isFirst Then
                        stepSetValues = sep.Locked.ToString
                        isFirst = False
                    Else
                        stepSetValues += ", " + sep.Locked.ToString
                    End If
                Next

                ' Pads with false up to 50 values; a step with 3 set values gets 47 extra false
                ' entries.
                For i = prstep.SetValues.Count To 50 - 1
                    If isFirst Then
                        stepSetValues = "false"
                        isFirst = False
                    Else
                        stepSetValues += ", false"
                    End If
                Next

                'Tracks add
                Dim stepTracks As String = ""
                isFirst = True
                ' Track code per step: an enabled track is 0; otherwise 1 if State is set and 2 if
                ' not.
                For Each trck As MdbAccess.Ecs2000Data.ProcessStep.Track In prstep.Tracks
                    If trck.Enabled Then
                        If isFirst Then
                            stepTracks = "0"
                            isFirst = False
                        Else
                            stepTracks += ", 0"
                        End If
                    Else
                        If trck.State Then
                            If isFirst Then
                                stepTracks = "1"
                                isFirst = False
                            Else
                                stepTracks += ", 1"
                            End If
                        Else
                            If isFirst Then
                                stepTracks = "2"
                                isFirst = False
                            Else
                                stepTracks += ", 2"
                            End If
                        End If
                    End If
                Next

                ' Pads with code 2 up to 64 values, so tracks that are not defined are written
                ' like disabled tracks with State off.
                For i = prstep.Tracks.Count To 64 - 1
                    If isFirst Then
                        stepTracks = "2"
                        isFirst = False
                    Else
                        stepTracks += ", 2"
                    End If
                Next

                ' Each step gets a new OID; the set-value and track lists are inserted between the
                ' name and ValueTypeId, matching the column order of the INSERT.
                Dim insert_value_process_step As String = "'" + Guid.NewGuid.ToString + "', " + p_unit.No.ToString + ", " + prstep.No.ToString + ", true, '" + sqlText(prstep.Name) + "', " + stepSetValues + ", " + stepTracks + ", " + prstep.ValueTypeId.ToString

                p_myCommand.CommandText = "INSERT INTO Verfahren ([OID], [Anlage], [Nr], [Aktiv], [Bezeichnung], " + stepSetValueString + ", " + stepTrackString + ", [ValueTypeID]) VALUES( " + insert_value_process_step + " )"

                p_myCommand.ExecuteNonQuery()
            Next

            ' Kopfdaten
            Dim headDataList As List(Of MdbAccess.Ecs2000Data.HeadData) = p_unit.HeadData
            ' Header data is optional; with no list, no Kopfdaten rows are written.
            If Not headDataList Is Nothing Then
                For Each head As MdbAccess.Ecs2000Data.HeadData In headDataList
                    ' InputMax and InputMin use InvariantCulture for the same reason as the
                    ' set-value ranges.
                    Dim insert_value_kopfdaten As String = head.No.ToString + ", " + p_unit.No.ToString + ", true, '" + sqlText(head.Name) + "', " + head.Type.ToString + ", " + head.Length.ToString + ", '" + sqlText(head.Format) + "', " + head.Alignment.ToString + ", '" + sqlText(head.Dimension) + "', " + head.InputMax.ToString(System.Globalization.CultureInfo.InvariantCulture) + ", " + head.InputMin.ToString(System.Globalization.CultureInfo.InvariantCulture) + ", " + head.ProgrammId.ToString + ", " + head.SortId.ToString
                    p_myCommand.CommandText = "INSERT INTO Kopfdaten ([Nr], [Anlage], [Aktiv], [Bezeichnung], [Typ], [Laenge], [Format], [Ausrichtung], [Einheit], [EingabeMax], [EingabeMin], [ProgId], [SortID]) VALUES( " + insert_value_kopfdaten + " )"
                    p_myCommand.ExecuteNonQuery()
                Next
            End If

        Catch ex As Exception

            Debug.WriteLine(ex.ToString())
            Se.Monitor.Write(ex)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Builds the value list for Lock1 to Lock8. Non-zero interlocks are taken in order and zeros
    ''' are dropped, then the list is padded with zeros to eight entries. For interlocks 4, 0, 7
    ''' this gives 4, 7, 0, 0, 0, 0, 0, 0.
    ''' </summary>
    Private Shared Function baueInterlockStr(ByVal tr As MdbAccess.Ecs2000Data.Track) As String
        Dim e As Integer
        Dim _result As String = ""
        Dim is_first As Boolean = True
        Dim lock_value As Integer

        e = 0
        ' Interlocks are read with index 1 up to InterLockCount.
        For i As Integer = 1 To tr.InterLockCount
            Try
                lock_value = tr.InterLock(i)
            Catch ex As Exception
                Debug.WriteLine("baueInterlockStr -> Tr: " + tr.No.ToString + ", i: " + i.ToString + ", Count: " + tr.InterLockCount.ToString)
            End Try
            ' Only non-zero values are counted in e, so gaps close up and the padding below fills
            ' the rest.
            If tr.InterLock(i) <> 0 Then
                If is_first Then
                    _result = tr.InterLock(i).ToString
                    is_first = False
                Else
                    _result += ", " + tr.InterLock(i).ToString
                End If
                e += 1
            End If
        Next

        ' Pads until e reaches eight; with no interlocks at all the result is eight zeros.
        While e < 8
            If is_first Then
                _result = "0"
                is_first = False
            Else
                _result += ", 0"
            End If
            e += 1
        End While

        Return _result
    End Function

    ''' <summary>
    ''' Inserts one RecipeGroup row with number, name, reference unit and one Boolean column per
    ''' possible unit. Exceptions are not caught here, so they reach the Catch of
    ''' writeCompleteConfigToMDB.
    ''' </summary>
    Private Function writeRecipeGroupToMDB(ByVal p_no As Integer, ByVal p_bezeichnung As String, ByVal p_referenz_unit_no As Short, ByVal p_unit_nos As List(Of Short), ByRef p_myCommand As System.Data.OleDb.OleDbCommand) As Boolean

        Dim command_text As String = "INSERT INTO RecipeGroup ([Nr], [GroupName], [RefConfig]"
        ' The reference unit number is written as an integer, so an unchanged -1 from the lookup
        ' goes in as -1.
        Dim command_values As String = p_no.ToString + ", '" + sqlText(p_bezeichnung) + "', " + CType(p_referenz_unit_no, Integer).ToString

        ' Adds UnitNr1 to UnitNr64; a column is True when its number is in p_unit_nos. For unit
        ' numbers {2, 5}, UnitNr2 and UnitNr5 are True and all the others False.
        For i As Short = 1 To getMaximalMoeglicheAnzahlVonAnlagenInZentrale
            command_values += ", " + p_unit_nos.Contains(i).ToString
            command_text += ", [UnitNr" + i.ToString + "]"
        Next

        ' Closes the column list and appends the matching VALUES list, built in the same loop so
        ' both stay in the same order.
        command_text += ") VALUES( " + command_values + ")"

        Debug.WriteLine("writeRecipeGroupToMDB.t_command_text= " + command_text)

        p_myCommand.CommandText = command_text
        p_myCommand.ExecuteNonQuery()

        Return True
    End Function

End Class
