' Imports a legacy REZ recipe from a file into this object's `_rezept` and `_konfig` fields, reads
' summary data from an XML recipe file, and exports the current recipe into an MDB file. The
' import runs in a fixed order. It checks the paths, reads the REZ data through
' AnwECSRecipeAndConfig and deletes the listed temporary files. Then it builds an XMLConfig from
' that data, optionally loads process steps from a catalog, creates the ICRezept, checks it
' against the config and, for carburizing configs, adds generated process steps. Many failure
' paths set both fields to Nothing before returning a status. The export needs both fields set,
' normally by a successful import.
Imports System.IO
Imports BralaRen.ProgramManager.ProgramManagerCommon


Partial Public Class AnwRezept



    ''' <summary>
    ''' Returns a status value rather than throwing. Each stage has its own Try block, so the
    ''' returned enum value tells which stage failed. On OK, `_rezept` and `_konfig` hold the
    ''' imported recipe and its config. `referenz_ofenID` is not read in this method.
    ''' </summary>
    Public Function importiereECS2000REZRezeptFromUploadOrImport(ByVal rez_dateiname_inkl_pfad As String, _
                                                                 ByVal unzip_pfad As String, _
                                                                 ByVal referenz_ofenID As Integer, _
                                                                 Optional ByVal anlagengruppe As String = Nothing, _
                                                                 Optional ByVal procstep_catalog As XMLProcstepCatalog = Nothing, _
                                                                 Optional ByVal ohne_ecs_registry_zugriff As Boolean = False) As enE2000RezeptImport

        ' Holds the text after the last dot of the path. If the path has no dot, LastIndexOf gives
        ' -1, so Substring(0, Length) makes the whole path the extension. A null path throws here
        ' and ends with REZ_Datei_ungueltiger_Parameter.
        Dim extension As String = "REZ"
        Try
            'letzten punkt suchen. danach folgt dateiendung
            Dim idx As Integer = rez_dateiname_inkl_pfad.LastIndexOf(".")
            ' For example, "C:\rez\P12.REZ" has its last dot at index 10, so Substring(11, 3)
            ' gives "REZ". The case of the extension is kept as found, and later paths are rebuilt
            ' with it.
            extension = rez_dateiname_inkl_pfad.Substring(idx + 1, rez_dateiname_inkl_pfad.Length - idx - 1)
        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
            Se.Monitor.Write(ex)
            _rezept = Nothing
            _konfig = Nothing
            Return enE2000RezeptImport.REZ_Datei_ungueltiger_Parameter
        End Try


        Try
            If Not System.IO.File.Exists(rez_dateiname_inkl_pfad) Then
                Debug.WriteLine("**** E2000RezeptImport.REZ_Datei_existiert_nicht -> rez_dateiname_inkl_pfad: " + rez_dateiname_inkl_pfad)
                Return enE2000RezeptImport.REZ_Datei_existiert_nicht
            End If
        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
            Se.Monitor.Write(ex)
            _rezept = Nothing
            _konfig = Nothing
            Return enE2000RezeptImport.REZ_Datei_ungueltiger_Parameter
        End Try

        Try
            ' A trailing backslash is dropped because later paths are built as unzip_pfad & "\" &
            ' name. A null unzip_pfad throws on EndsWith and returns
            ' Unzip_Pfad_ungueltiger_Parameter.
            If unzip_pfad.EndsWith("\") Then
                unzip_pfad = unzip_pfad.Remove(unzip_pfad.Length - 1, 1)
            End If

            If Not System.IO.Directory.Exists(unzip_pfad) Then
                Return enE2000RezeptImport.Unzip_Pfad_existiert_nicht
            End If
        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
            Se.Monitor.Write(ex)
            _rezept = Nothing
            _konfig = Nothing
            Return enE2000RezeptImport.Unzip_Pfad_ungueltiger_Parameter
        End Try

        Dim str_dateiname_ohne_endung As String = ""
        Dim str_pfad_ohne_datei As String = ""
        Try
            str_dateiname_ohne_endung = AnwRezeptverwaltung.getDateinameOnlyFromPfad(rez_dateiname_inkl_pfad)
            ' Remove(n) keeps the first n characters. For "C:\rez\P12.REZ" (length 14) with the
            ' name "P12" (length 3), n = 14 - 1 - 3 - 4 = 6, which leaves "C:\rez". The 4 counts a
            ' dot plus a three-letter extension, and the 1 counts the separator. With any other
            ' extension length, the path rebuilt below does not exist and the import stops with
            ' REZ_Datei_ungueltiger_Parameter.
            str_pfad_ohne_datei = rez_dateiname_inkl_pfad.Remove(rez_dateiname_inkl_pfad.Length - 1 - str_dateiname_ohne_endung.Length - 4) '4 wegen .ext
            Debug.WriteLine("str_dateiname_ohne_endung: " & str_dateiname_ohne_endung & ", pfad: " & str_pfad_ohne_datei & _
            ", endung: " & extension & ", compl: " & str_pfad_ohne_datei & "\" & str_dateiname_ohne_endung & "." & extension)

            If Not System.IO.File.Exists(str_pfad_ohne_datei & "\" & str_dateiname_ohne_endung & "." & extension) Then
                Return enE2000RezeptImport.REZ_Datei_ungueltiger_Parameter
            End If
        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
            Se.Monitor.Write(ex)
            _rezept = Nothing
            _konfig = Nothing
            Return enE2000RezeptImport.REZ_Datei_ungueltiger_Parameter
        End Try

        Dim rez_ext As New AnwECSRecipeAndConfig
        Try

            Dim list_alle_ungezippten_dateien As New List(Of String)

            ' The list starts with the path of the copy inside the unzip folder and is passed to
            ' readECSRecipe. The entries are deleted only after an OK status. A non-OK status
            ' returns before the deletion loop.
            list_alle_ungezippten_dateien.Add(unzip_pfad & "\" & str_dateiname_ohne_endung & "." & extension)
            ' Arguments in order: the unzip folder, the source path without extension, the
            ' extension, the list of temporary files, and the bare file name.
            Dim status As AnwECSRecipeAndConfig.enReadECSRecipeStatus = _
                            rez_ext.readECSRecipe(unzip_pfad, _
                                                  str_pfad_ohne_datei & "\" & str_dateiname_ohne_endung, _
                                                  extension, _
                                                  list_alle_ungezippten_dateien, str_dateiname_ohne_endung)
            If status <> AnwECSRecipeAndConfig.enReadECSRecipeStatus.OK Then
                _rezept = Nothing
                _konfig = Nothing

                ' Each missing-file status from the reader maps to its own import status, so
                ' callers can report which companion file is absent. Any other non-OK status
                ' becomes the generic REZ_Datei_nicht_einlesbar.
                Select Case status
                    Case AnwECSRecipeAndConfig.enReadECSRecipeStatus.CDS_File_missing : Return enE2000RezeptImport.REZ_Datei_nicht_einlesbar_CDS_fehlt
                    Case AnwECSRecipeAndConfig.enReadECSRecipeStatus.CIN_File_missing : Return enE2000RezeptImport.REZ_Datei_nicht_einlesbar_CIN_fehlt
                    Case AnwECSRecipeAndConfig.enReadECSRecipeStatus.CKD_File_missing : Return enE2000RezeptImport.REZ_Datei_nicht_einlesbar_CKD_fehlt
                    Case AnwECSRecipeAndConfig.enReadECSRecipeStatus.CMA_File_missing : Return enE2000RezeptImport.REZ_Datei_nicht_einlesbar_CMA_fehlt
                    Case AnwECSRecipeAndConfig.enReadECSRecipeStatus.CSW_File_missing : Return enE2000RezeptImport.REZ_Datei_nicht_einlesbar_CSW_fehlt
                    Case AnwECSRecipeAndConfig.enReadECSRecipeStatus.CVD_File_missing : Return enE2000RezeptImport.REZ_Datei_nicht_einlesbar_CVD_fehlt
                    Case AnwECSRecipeAndConfig.enReadECSRecipeStatus.CVS_File_missing : Return enE2000RezeptImport.REZ_Datei_nicht_einlesbar_CVS_fehlt
                    Case AnwECSRecipeAndConfig.enReadECSRecipeStatus.VDS_File_missing : Return enE2000RezeptImport.REZ_Datei_nicht_einlesbar_VDS_fehlt
                    Case AnwECSRecipeAndConfig.enReadECSRecipeStatus.VIN_File_missing : Return enE2000RezeptImport.REZ_Datei_nicht_einlesbar_VIN_fehlt
                    Case AnwECSRecipeAndConfig.enReadECSRecipeStatus.VLO_File_missing : Return enE2000RezeptImport.REZ_Datei_nicht_einlesbar_VLO_fehlt
                    Case AnwECSRecipeAndConfig.enReadECSRecipeStatus.VSW_File_missing : Return enE2000RezeptImport.REZ_Datei_nicht_einlesbar_VSW_fehlt

                    'PSW Zusatzdateien
                    Case AnwECSRecipeAndConfig.enReadECSRecipeStatus.UDC_File_missing : Return enE2000RezeptImport.REZ_Datei_nicht_einlesbar_UDC_fehlt
                    Case AnwECSRecipeAndConfig.enReadECSRecipeStatus.UDV_File_missing : Return enE2000RezeptImport.REZ_Datei_nicht_einlesbar_UDV_fehlt
                    Case AnwECSRecipeAndConfig.enReadECSRecipeStatus.CPF_File_missing : Return enE2000RezeptImport.REZ_Datei_nicht_einlesbar_CPF_fehlt

                    Case Else : Return enE2000RezeptImport.REZ_Datei_nicht_einlesbar
                End Select

            End If

            'zuerst alle entpackten, temporaeren kopierten dateien löschen!!!
            For Each s As String In list_alle_ungezippten_dateien
                ' Each delete has its own Try, so a file that cannot be deleted is only logged.
                ' The loop continues with the other files and the import goes on.
                Try
                    File.Delete(s)
                    Debug.WriteLine("loescheAlleTemporaerenDateien: " & s)
                Catch ex As Exception
                    Debug.WriteLine("loescheAlleTemporaerenDateien ging nicht!!!: " & s)
                    Debug.WriteLine(ex.ToString())
                    Se.Monitor.Write(ex)
                End Try
            Next
            list_alle_ungezippten_dateien.Clear()
        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
            Se.Monitor.Write(ex)
            _rezept = Nothing
            _konfig = Nothing
            Return enE2000RezeptImport.Exception_bei_readECSRecipe
        End Try

        Dim Konfig As String = ""
        Try
            ' The config is first produced as an XML string from the read data and then copied
            ' into a new XMLConfig. `_konfig` must be set here because the catalog check and the
            ' recipe creation below read it.
            Konfig = XMLConfig.createXMLKonfig(rez_ext)
            _konfig = New XMLConfig()
            _konfig.Copy(Konfig)
        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
            Se.Monitor.Write(ex)
            _rezept = Nothing
            _konfig = Nothing
            Return enE2000RezeptImport.Konfig_konnte_nicht_erstellt_werden_Exception
        End Try

        'procstep_catalog Nothing heisst default, kein paarl
        Dim PROC_XML As String = Nothing
        ' When the catalog is Nothing, no catalog process steps are loaded. Otherwise the entry
        ' for rez_ext.Ofengruppe is used only if it exists, is in state Activ and passes
        ' checkProcstepRegardingConfig. In every other case this step is skipped without an error
        ' and the import continues.
        If Not procstep_catalog Is Nothing Then
            Dim activProcstepInfo As XMLProcstepCatalog.ICProcstepInfo = procstep_catalog.getActivProcstepInfoOfUnit(rez_ext.Ofengruppe)
            If Not activProcstepInfo Is Nothing Then
                'ist aktiv und das richtige,  wenn Aufkohlen, kann ein paarl sein (wenn AK_PROC_ID gesetzt)
                If activProcstepInfo.State = XMLProcstepCatalog.ProcstepCatalogState.Activ Then
                    Dim rc_proc = activProcstepInfo.checkProcstepRegardingConfig(Me._konfig)
                    If rc_proc Then
                        PROC_XML = activProcstepInfo.XMLDocWithCrc.OuterXml
                        If Not PROC_XML Is Nothing Then
                            ' "DEU" is the default language. The registry language is read only
                            ' when ohne_ecs_registry_zugriff is False, so callers without registry
                            ' access always load step texts in DEU.
                            Dim sprache As String = "DEU"

                            If Not ohne_ecs_registry_zugriff Then
                                sprache = AnwECSRegistry.Sprachkuerzel
                            End If
                            ' If the catalog XML cannot be loaded into the config, the import
                            ' fails with PSW_Konfig_konnte_nicht_erstellt_werden, and both fields
                            ' are set to Nothing.
                            If Not _konfig.readTMSStepsFromXMLOPT(PROC_XML, sprache, False, False) Then

                                Debug.WriteLine("importiereECS2000REZRezeptWOPT.readTMSStepsFromXML failed for '" & _
                                                str_dateiname_ohne_endung & "'")
                                Se.Monitor.Msg(Se.Monitor.Type.Err_Exception, _
                                            "importiereECS2000REZRezeptWOPT.readTMSStepsFromXML failed for '" & _
                                            str_dateiname_ohne_endung & "'")
                                _rezept = Nothing
                                _konfig = Nothing
                                Return enE2000RezeptImport.PSW_Konfig_konnte_nicht_erstellt_werden
                            End If
                        End If
                    End If
                End If
            End If
        End If


        Try
            ' The recipe is built from the raw REZ data together with the config created above. A
            ' False result ends the import with RezeptString_konnte_nicht_erstellt_werden.
            _rezept = New ICRezept()
            Dim rc_rez_ext = _rezept.createRecipeFromOldREZFormatFromImportOrUpload(rez_ext, _konfig)
            If Not rc_rez_ext Then
                Return enE2000RezeptImport.RezeptString_konnte_nicht_erstellt_werden
            End If

        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
            Se.Monitor.Write(ex)
            _rezept = Nothing
            _konfig = Nothing
            Return enE2000RezeptImport.RezeptString_konnte_nicht_erstellt_werden
        End Try

        ' Even an internally consistent import is rejected when the recipe does not fit the
        ' config. Both fields are set to Nothing so that invalid data cannot be used for a later
        ' export.
        Try
            'konfig oder rezept eine der beiden ist ungueltig, also auch von ausen her (import/export) ungueltige daten verhindern
            If Not _konfig.istRezeptGueltigBezueglichDerKonfig(_rezept) Then
                'ungueltige daten verhindern!!!
                _rezept = Nothing
                _konfig = Nothing
                Return enE2000RezeptImport.Rezept_ist_bezueglich_Konfig_ungueltig
            End If
        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
            Se.Monitor.Write(ex)
            _rezept = Nothing
            _konfig = Nothing
            Return enE2000RezeptImport.Exception_bei_Konfig_gegen_Rezept_Check
        End Try




        If _konfig.TMSVerfahrensschritte.Count > 0 Then

        End If

        ' A non-null anlagengruppe overrides the group that the recipe creation set. Nothing keeps
        ' that group.
        If Not anlagengruppe Is Nothing Then
            _rezept.Anlagengruppe = anlagengruppe
        End If


        'wenn ecimat-Aufkohl-ofen, Rezept erzeugen da AK Config
        Try

            ' Extra process steps are generated only when the config is a carburizing config and
            ' the recipe is a carburizing recipe. A carburizing config with a non-carburizing
            ' recipe is only logged, and the import still returns OK. A Nothing result from
            ' createAufkohlProcstepsXMLString and a failed load of its XML each return their own
            ' status.
            If _konfig.istAufkohlungsKonfig(False, 0, "") Then

                If _konfig.istAufkohlRezept(_rezept) Then

                    Dim aufkohl_xml As String = XMLProcstep.createAufkohlProcstepsXMLString(_konfig, False)
                    If Not aufkohl_xml Is Nothing Then
                        ' Same language rule as for the catalog steps: "DEU" unless registry
                        ' access is allowed.
                        Dim sprache As String = "DEU"

                        If Not ohne_ecs_registry_zugriff Then
                            sprache = AnwECSRegistry.Sprachkuerzel
                        End If
                        If Not _konfig.readTMSStepsFromXMLOPT(aufkohl_xml, sprache, False, False) Then

                            Debug.WriteLine("importiereECS2000REZRezeptWOPT.readTMSStepsFromXML failed for " & _
                                            Me._rezept.ProgrammNr & ") '" & _rezept.Programmname & "'")
                            Se.Monitor.Msg(Se.Monitor.Type.Err_Exception, _
                                        "importiereECS2000REZRezeptWOPT.readTMSStepsFromXML failed for " & _
                                        Me._rezept.ProgrammNr & ") '" & _rezept.Programmname & "'")
                            _rezept = Nothing
                            _konfig = Nothing
                            Return enE2000RezeptImport.AK_Procsteps_konnte_nicht_erstellt_werden
                        End If
                    Else
                        Debug.WriteLine("importiereECS2000REZRezeptWOPT.createAufkohlProcstepsXMLString failed for " & _
                                        Me._rezept.ProgrammNr & ") '" & _rezept.Programmname & "'")
                        Se.Monitor.Msg(Se.Monitor.Type.Err_Exception, _
                                    "importiereECS2000REZRezeptWOPT.createAufkohlProcstepsXMLString failed for " & _
                                    Me._rezept.ProgrammNr & ") '" & _rezept.Programmname & "'")
                        _rezept = Nothing
                        _konfig = Nothing
                        Return enE2000RezeptImport.AK_Procsteps_sind_fehlerhaft_erstellt_worden
                    End If
                Else
                    Debug.WriteLine("Anw.Rezept.import -> zwar AK Konfig aber kein AK Rezept")
                End If

            End If
        Catch ex As Exception
            ' An exception in this block is logged and the import fails.
            Debug.WriteLine(ex.ToString())
            Se.Monitor.Write(ex)
            _rezept = Nothing
            _konfig = Nothing
            Return enE2000RezeptImport.AK_Procsteps_konnte_nicht_erstellt_werden
        End Try
        ' The method reaches this line only after every stage above has passed, so both fields
        ' hold valid data.
        Return enE2000RezeptImport.OK
    End Function


    ''' <summary>
    ''' Returns a summary object for a stored XML recipe file, or Nothing. It gives Nothing when the
    ''' structure does not match, when a required attribute is missing, when the ID is missing, and
    ''' when any exception occurs, such as an unreadable file or bad numbers. Exceptions here are
    ''' written only to Debug output.
    ''' </summary>
    Public Shared Function leseRezeptInfosAus(ByVal dateiname_inkl_pfad As String) As AnwECSExport.ICRezept
        Try
            Dim xml_doc As New System.Xml.XmlDocument()
            xml_doc.Load(dateiname_inkl_pfad)
            ' FirstChild must be the root element with the recipe root name. A file that begins
            ' with an XML declaration or a comment has a different first node and yields Nothing.
            ' Exactly one program element is accepted, and zero or several yield Nothing.
            If Not xml_doc.FirstChild Is Nothing AndAlso xml_doc.FirstChild.Name = ICRezept.XMLRezeptStammelementBezeichnung Then
                If xml_doc.GetElementsByTagName(ICRezept.XMLRezeptProgrammElementBezeichnung).Count = 1 Then
                    ' The Name, No, Created, Modified and Group attributes are all required.
                    ' Because the plain And operator is used, all five checks are evaluated, and
                    ' each only tests for a missing attribute.
                    If Not xml_doc.GetElementsByTagName(ICRezept.XMLRezeptProgrammElementBezeichnung)(0).Attributes("Name") Is Nothing And _
                       Not xml_doc.GetElementsByTagName(ICRezept.XMLRezeptProgrammElementBezeichnung)(0).Attributes("No") Is Nothing And _
                       Not xml_doc.GetElementsByTagName(ICRezept.XMLRezeptProgrammElementBezeichnung)(0).Attributes("Created") Is Nothing And _
                       Not xml_doc.GetElementsByTagName(ICRezept.XMLRezeptProgrammElementBezeichnung)(0).Attributes("Modified") Is Nothing And _
                       Not xml_doc.GetElementsByTagName(ICRezept.XMLRezeptProgrammElementBezeichnung)(0).Attributes("Group") Is Nothing Then

                        Dim rezept_name As String = xml_doc.GetElementsByTagName(ICRezept.XMLRezeptProgrammElementBezeichnung)(0).Attributes("Name").Value
                        Dim gruppe As String = xml_doc.GetElementsByTagName(ICRezept.XMLRezeptProgrammElementBezeichnung)(0).Attributes("Group").Value
                        ' A non-numeric "No" throws in CInt, and the catch returns Nothing.
                        Dim nr As Integer = CInt(xml_doc.GetElementsByTagName(ICRezept.XMLRezeptProgrammElementBezeichnung)(0).Attributes("No").Value)
                        Dim inhalt As String = xml_doc.GetElementsByTagName(ICRezept.XMLRezeptProgrammElementBezeichnung)(0).InnerText
                        ' The display name converts "No" with CShort, so it must lie in
                        ' -32768..32767. For example, No="40000" passes CInt above but overflows
                        ' here, and the method returns Nothing.
                        Dim anzeigename As String = AnwRezeptverwaltung.RezeptAnzeigeName(CShort(xml_doc.GetElementsByTagName(ICRezept.XMLRezeptProgrammElementBezeichnung)(0).Attributes("No").Value), _
                                                                                          xml_doc.GetElementsByTagName(ICRezept.XMLRezeptProgrammElementBezeichnung)(0).Attributes("Name").Value)

                        ' A Guid declared as Nothing is Guid.Empty. Files without an ID attribute
                        ' are rejected with Nothing. A malformed ID makes the Guid constructor
                        ' throw, which also leads to Nothing.
                        Dim rezept_id As Guid = Nothing
                        If Not xml_doc.GetElementsByTagName(ICRezept.XMLRezeptProgrammElementBezeichnung)(0).Attributes("ID") Is Nothing Then
                            rezept_id = New Guid(xml_doc.GetElementsByTagName(ICRezept.XMLRezeptProgrammElementBezeichnung)(0).Attributes("ID").Value)
                        Else
                            Debug.WriteLine("********* Altes Rezept konvertiert!!! Im Produktivbetrieb eigentlich eine Exception da wegen Crc nicht möglich *********")
                            Debug.WriteLine("********* Altes Rezept konvertiert!!! Datei: " & dateiname_inkl_pfad)
                            Return Nothing
                        End If

                        ' Without a ReferenceID attribute, the summary uses the ohneReferenzofenID
                        ' constant.
                        Dim referenz_ofen_id As Integer = AnwECSExport.ohneReferenzofenID
                        If Not xml_doc.GetElementsByTagName(ICRezept.XMLRezeptProgrammElementBezeichnung)(0).Attributes("ReferenceID") Is Nothing Then
                            referenz_ofen_id = CInt(xml_doc.GetElementsByTagName(ICRezept.XMLRezeptProgrammElementBezeichnung)(0).Attributes("ReferenceID").Value)
                        End If

                        ' Nothing for a DateTime is DateTime.MinValue. TryParse uses the current
                        ' culture, and when parsing fails it sets the value to MinValue, so bad
                        ' dates do not stop the read.
                        Dim erstellt As DateTime = Nothing
                        Dim geaendert As DateTime = Nothing
                        DateTime.TryParse(xml_doc.GetElementsByTagName(ICRezept.XMLRezeptProgrammElementBezeichnung)(0).Attributes("Created").Value, erstellt)
                        DateTime.TryParse(xml_doc.GetElementsByTagName(ICRezept.XMLRezeptProgrammElementBezeichnung)(0).Attributes("Modified").Value, geaendert)

                        Dim experimentell As Boolean = False
                        If Not xml_doc.GetElementsByTagName(ICRezept.XMLRezeptProgrammElementBezeichnung)(0).Attributes("Experimental") Is Nothing Then
                            ' CBool accepts "True" or "False" and numeric strings (0 is False).
                            ' Any other text throws and yields Nothing.
                            experimentell = CBool(xml_doc.GetElementsByTagName(ICRezept.XMLRezeptProgrammElementBezeichnung)(0).Attributes("Experimental").Value)
                        End If

                        Dim datafield_werte As New List(Of HlpIntInfo)
                        ' The path is relative to the root element, and the node is optional. Only
                        ' children named DatafieldValue are read, and entries for which
                        ' readDatafieldValue returns Nothing are skipped.
                        Dim datafield_knoten As System.Xml.XmlNode = xml_doc.DocumentElement.SelectSingleNode("Executable/DatafieldValues")
                        If Not datafield_knoten Is Nothing Then
                            For Each knoten As System.Xml.XmlNode In datafield_knoten.ChildNodes
                                If knoten.Name = "DatafieldValue" Then
                                    Dim wert As HlpIntInfo = ICRezept.readDatafieldValue(knoten)
                                    If Not wert Is Nothing Then
                                        datafield_werte.Add(wert)
                                    End If
                                End If
                            Next
                        End If

                        Return New AnwECSExport.ICRezept(anzeigename, dateiname_inkl_pfad, rezept_name, gruppe, nr, rezept_id, inhalt, _
                                                         referenz_ofen_id, erstellt, geaendert, datafield_werte, experimentell)
                    End If
                End If
            End If
            Return Nothing
        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Writes the current recipe into a new MDB built from the empty recipe template. A
    ''' max_segment_anzahl of 0 means the config's MaximaleRezeptabschnitte is used. Any exception
    ''' returns False.
    ''' </summary>
    Public Function exportiereRezeptInMDB(ByVal ziel_mdb_dateiname_inkl_pfad As String, _
                                          Optional ByVal max_segment_anzahl As UInt32 = 0) As Boolean
        Try

            ' The template is copied over the target first, with overwrite set to True. The target
            ' is therefore replaced even when the method then returns False because no recipe or
            ' config is loaded.
            System.IO.File.Copy(AnwECSRegistry.PfadECSEmptyRecipeMDBmitDateiiname, ziel_mdb_dateiname_inkl_pfad, True)

            If _rezept Is Nothing Or _konfig Is Nothing Then
                Return False
            End If

            If max_segment_anzahl = 0 Then
                max_segment_anzahl = _konfig.MaximaleRezeptabschnitte
            End If

            ' This confirms that the copy produced the target file before erzeugeRezeptMDB fills
            ' it.
            If Not System.IO.File.Exists(ziel_mdb_dateiname_inkl_pfad) Then
                Debug.WriteLine("datei existiert nicht")
                Return False
            End If

            Return erzeugeRezeptMDB(ziel_mdb_dateiname_inkl_pfad, max_segment_anzahl)
        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
            Se.Monitor.Write(ex)
            Return False
        End Try
    End Function


End Class
