' AnwRezept pairs a configuration object (_konfig, an XMLConfig) with recipe data (_rezept, an
' ICRezept) and keeps the two in step. Each loader reads the config first and checks its CRC flag.
' It then reads or creates the recipe against that config, and on a failed read or CRC check it
' sets both fields to Nothing. Recipes come in from an XML string (the constructor,
' importiereXMLRezept and Copy) or from a file (laden), and speichern writes them out as one XML
' document with a CRC. baueCPAGesamtRezept merges several part recipes that share an equal config
' into one recipe. Most properties just forward to _rezept, so they raise a NullReferenceException
' whenever a failed load or assembly has left it Nothing.
Imports System.Xml
Imports System.IO
Imports System.Collections.Generic
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports Monitor = Se.Monitor
Imports BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRecipeAndConfig


Partial Public Class AnwRezept

#Region " Construction "
#Region " Public Constructors "
    ''' <summary>
    ''' Sets both fields to Nothing, overriding the _rezept field initializer, so a
    ''' default-constructed instance has no recipe until importiereXMLRezept, laden, Copy or
    ''' baueCPAGesamtRezept fills it; property access before that throws.
    ''' </summary>
    Public Sub New()
        _rezept = Nothing
        _konfig = Nothing
    End Sub
    ''' <summary>
    ''' Creates a fresh recipe for a given configuration in three stages: config and TMS step from
    ''' the XML, then the standard TMS procsteps and mapping, then a new ICRezept seeded with
    ''' user-data values. Each failing stage reports its own code through p_error, and OK is only
    ''' set after all of them passed.
    ''' </summary>
    Public Sub New(ByVal str_config_as_xml As String, ByVal p_ecs_sprachkuerzel As String, ByVal p_procstep_info As XMLProcstepCatalog.ICProcstepInfo, _
                   ByVal p_is_AK_Konfig_and_Read_TMS As Boolean, _
                   ByRef p_error As enNewRecipe)

        Try
            ' The same flag is passed to both reads below and tested after each one, so a CRC
            ' failure is reported for the stage that just ran.
            Dim crc_check As Boolean = False

            _konfig = New XMLConfig()
            Dim ok As Boolean = _konfig.readConfigAndTMSStepFromXMLRecipe(str_config_as_xml, p_ecs_sprachkuerzel, crc_check, False, True)
            If ok = False Then
                p_error = enNewRecipe.Config_illegal
                _konfig = Nothing
                _rezept = Nothing
                Exit Sub
            End If
            If Not crc_check Then
                p_error = enNewRecipe.Config_CRC_error
                _konfig = Nothing
                _rezept = Nothing
                Exit Sub
            End If
            ' Runs only after the config itself was accepted; its failures map to the PSW_* codes,
            ' which keeps a bad procstep catalog distinguishable from a bad config for the caller.
            ok = _konfig.readStandardTMSProcstepsAndStandardMapping(p_is_AK_Konfig_and_Read_TMS, p_ecs_sprachkuerzel, crc_check, p_procstep_info, True)
            If ok = False Then
                p_error = enNewRecipe.PSW_Procsteps_illegal
                _konfig = Nothing
                _rezept = Nothing
                Exit Sub
            End If

            If Not crc_check Then
                p_error = enNewRecipe.PSW_CRC_error
                _konfig = Nothing
                _rezept = Nothing
                Exit Sub
            End If

            _rezept = New ICRezept

            ' Wenn User-Verknuepfung eingerichtet werden soll: 
            If _konfig.UserdataKonfigs.Count > 0 And _rezept.UserdataValues.Count = 0 Then
                For Each u As ICUserdataSetKonfig In _konfig.UserdataKonfigs
                    _rezept.addUserdataValue(u.No, u.InitialValueAsStr, u)
                Next
            End If

            p_error = enNewRecipe.OK

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
            p_error = enNewRecipe.Unexpected_error
        End Try

    End Sub


#End Region
#End Region
    ''' <summary>
    ''' Duplicates another recipe by serialising it to XML and importing that string here, so this
    ''' instance ends up with its own XMLConfig and ICRezept objects instead of sharing the other's.
    ''' Failure throws rather than returning False, so a returned value is always True.
    ''' </summary>
    Public Function [Copy](ByVal program As AnwRezept, Optional ByVal ohne_ecs_registry_zugriff As Boolean = False) As Boolean
        If Not importiereXMLRezept(program.exportiereXMLString(), ohne_ecs_registry_zugriff) Then
            Throw New Exception("Failed")
        End If
        Return True
    End Function

#Region " Properties (Identification / Automation)"
    ' siehe auch Automation-Properties 
    '************************
    ' Onl. Plus 2.0 Eigenschaften: 

    'für eine Anlagengruppe gleiche Nummerierung des Programmes 
    Public Property Anlagengruppe() As String
        Get
            Anlagengruppe = _rezept.Anlagengruppe
        End Get
        Set(ByVal Value As String)
            _rezept.Anlagengruppe = Value
        End Set
    End Property

    ' NEU OL 2.0 PL 3.0 Die Anlage, die zur Refernez verwendet wird
    ' kann default als Control-Templte mit ofen nr.000 erzeugt werden
    ' Der INI Eintrag für die Refernzanlage (Ofennummer) kann mit dieser Eigenschaft geändert werden. 
    Public Property ReferenzAnlagenID() As Integer
        Get
            ReferenzAnlagenID = _rezept.ReferenzOfenID
        End Get
        Set(ByVal Value As Integer)
            _rezept.ReferenzOfenID = Value
        End Set
    End Property


    Public Property ProgrammNr() As UInt32
        Get
            ProgrammNr = _rezept.ProgrammNr
        End Get
        Set(ByVal Value As UInt32)
            _rezept.ProgrammNr = Value
        End Set
    End Property


    'textbeschreibung des Programmes 
    Public Property ProgrammBezeichnung() As String
        Get
            ProgrammBezeichnung = _rezept.Programmname
        End Get
        Set(ByVal Value As String)
            _rezept.Programmname = Value
        End Set
    End Property

    ''' <summary> The CPA referenced, if it was product specific data </summary>
    Public Property CPA_ID() As System.Guid
        Get
            Return _rezept.CPA_ID
        End Get
        Set(ByVal Value As System.Guid)
            _rezept.CPA_ID = Value
        End Set
    End Property

    ''' <summary> True if the recipe is an experimental one. </summary>
    Public Property Versuchsrezept() As Boolean
        Get
            Return _rezept.Versuchsrezept
        End Get
        Set(ByVal Value As Boolean)
            _rezept.Versuchsrezept = Value
        End Set
    End Property

#End Region


#Region " aktuelle Infos über Rezept holen "
    Public Function InfoText() As String
        ' For group "G1", number 12 and name "Anneal" the result is "G1 / 12. / Anneal".
        InfoText = Anlagengruppe & " / " & ProgrammNr & ". / " & ProgrammBezeichnung
    End Function

#End Region


#Region " Lesen / Schreiben Festplatte "

    ''' <summary> Erzeugt Rezept aus dem übergebenen XML-Text </summary>
    Public Function importiereXMLRezept(ByVal xml_rezept_inkl_config As String, Optional ByVal ohne_ecs_registry_zugriff As Boolean = False) As Boolean
        ' The string is parsed first, so malformed XML goes straight to the Catch and returns
        ' False with both fields cleared. After that comes the same two-stage read as in laden:
        ' the config with its TMS step and CRC flag, then the recipe against that config with a
        ' second CRC flag.
        Dim xmlDoc As New XmlDocument
        Try
            xmlDoc.LoadXml(xml_rezept_inkl_config)
            Dim crc_check As Boolean = False

            _konfig = New XMLConfig()

            Debug.WriteLine("AnwRezept.importiereXMLRezept.ohne_ecs_registry_zugriff: " & ohne_ecs_registry_zugriff.ToString())

            Dim ecs_sprach_kuerzel As String = "DEU"
            If ohne_ecs_registry_zugriff = False Then
                ecs_sprach_kuerzel = AnwECSRegistry.Sprachkuerzel
            End If
            ' The re-serialised OuterXml of the parsed document is handed on, not the caller's raw
            ' string.
            If _konfig.readConfigAndTMSStepFromXMLRecipe(xmlDoc.OuterXml, ecs_sprach_kuerzel, crc_check, False, True) = False Then
                _konfig = Nothing
                _rezept = Nothing
                Return False
            End If
            If Not crc_check Then
                _konfig = Nothing
                _rezept = Nothing
                Return False
            End If

            _rezept = New ICRezept
            ' readXMLRecipe receives the freshly read _konfig, which is why the config has to be
            ' loaded and checked before the recipe is created.
            _rezept.readXMLRecipe(xmlDoc, _konfig, crc_check, False)

            If Not crc_check Then
                Monitor.Msg(Monitor.Type.Warning, "erzeugeRezeptAusXML 2. crc_check=false")

                _konfig = Nothing
                _rezept = Nothing
                Return False
            End If

            Return True

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
            _konfig = Nothing
            _rezept = Nothing
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Wraps the config, optionally the TMS procsteps, and the recipe in one root element named
    ''' ICRezept.XMLRezeptStammelementBezeichnung with a Crc attribute. Procsteps are included for
    ''' carburizing programs and whenever the config has TMS steps; otherwise only config and recipe
    ''' are written. speichern saves this string, and baueCPAGesamtRezept reparses it to take over a
    ''' part recipe's header.
    ''' </summary>
    Private Function getCompleteRecipeAsXMLString() As String
        Dim xml_rezept As String = ""
        If istAufkohlProgramm() Then
            xml_rezept = "<" & ICRezept.XMLRezeptStammelementBezeichnung & " Crc=" & Chr(34) & Chr(34) & ">" & _
                   _konfig.getXMLConfigOnlyString & _konfig.getTMSProcstepsXMLString() & createXMLRecipe().OuterXml & "</" & ICRezept.XMLRezeptStammelementBezeichnung & ">"
        ElseIf _konfig.TMSVerfahrensschritte.Count > 0 Then
            xml_rezept = "<" & ICRezept.XMLRezeptStammelementBezeichnung & " Crc=" & Chr(34) & Chr(34) & ">" & _
                   _konfig.getXMLConfigOnlyString & _konfig.getTMSProcstepsXMLString() & createXMLRecipe().OuterXml & "</" & ICRezept.XMLRezeptStammelementBezeichnung & ">"
        Else
            xml_rezept = "<" & ICRezept.XMLRezeptStammelementBezeichnung & " Crc=" & Chr(34) & Chr(34) & ">" & _
                    _konfig.getXMLConfigOnlyString & createXMLRecipe().OuterXml & "</" & ICRezept.XMLRezeptStammelementBezeichnung & ">"
        End If

        Return xml_rezept
    End Function

    ''' <summary>
    ''' The recipe type is Aufkohlen when istAufkohlProgramm is true and Standard otherwise;
    ''' ICRezept then serialises itself together with the current config.
    ''' </summary>
    Private Function createXMLRecipe() As XmlDocument

        Dim ist_aufkohl_prg As Boolean = istAufkohlProgramm()

        Dim rezept_typ As AnwKonfiguration.enRezeptTyp = AnwKonfiguration.enRezeptTyp.Standard
        If istAufkohlProgramm() Then
            rezept_typ = AnwKonfiguration.enRezeptTyp.Aufkohlen
        End If

        Dim xdoc_rezept As XmlDocument = _rezept.createXMLRecipe(rezept_typ, _konfig)
        Return xdoc_rezept
    End Function


    ''' <summary> Speichert Rezept auf FP / bei vorgegebener GuID als Back Up </summary>
    Public Function speichern(ByVal dateiname_plus_pfad As String, ByVal aendere_guid_um_rezept_zu_ersetzen As Guid) As Boolean
        ' Saves under the given GUID. On failure the previous ID is restored; on success the new
        ' ID stays on this instance, so later saves and reads of ID see the replacement GUID.
        Dim orig_id As Guid = _rezept.ID
        _rezept.ID = aendere_guid_um_rezept_zu_ersetzen
        If speichern(dateiname_plus_pfad) = False Then
            _rezept.ID = orig_id
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary> Speichert Rezept auf FP </summary>
    Public Function speichern(ByVal dateiname_plus_pfad As String) As Boolean
        ' Builds the complete XML, runs XMLCrc.Crc on FirstChild, stamps the current complete
        ' version and saves. FirstChild is the root element because the built string starts with
        ' that element and has no declaration. Success is judged by the file existing afterwards,
        ' and any exception, including an unparsable string or an unwritable path, returns False.
        Try

            Dim xdoc_rezept_config As New XmlDocument
            xdoc_rezept_config.LoadXml(getCompleteRecipeAsXMLString())

            XMLCrc.Crc(xdoc_rezept_config.FirstChild)
            xdoc_rezept_config.DocumentElement.SetAttribute("Version", ICRezept.AktuelleCompleteVersion)

            xdoc_rezept_config.Save(dateiname_plus_pfad)
            speichern = System.IO.File.Exists(dateiname_plus_pfad)

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
            Return False
        End Try
    End Function

#End Region


#Region " Eigenschaften "
    Public Property ID() As System.Guid
        Get
            Return _rezept.ID
        End Get
        Set(ByVal Value As System.Guid)
            _rezept.ID = Value
        End Set
    End Property

#End Region


#Region " Export als ECS Structure? "


    ''' <summary>
    ''' The program name fills two arguments, and the unsigned program number is converted to
    ''' Integer for the export structure.
    ''' </summary>
    Public Function toECSExportICRecipe(ByVal p_dateiname_inkl_pfad As String) As AnwECSExport.ICRezept
        Return New AnwECSExport.ICRezept(ProgrammBezeichnung, p_dateiname_inkl_pfad, ProgrammBezeichnung, Anlagengruppe, _
                                         CType(ProgrammNr, Integer), ID, Bemerkung, _
                                         ReferenzAnlagenID, RezeptErstellt, RezeptVeraendert, DatafieldValues, Versuchsrezept)
    End Function

#End Region


#Region " Baue Gesamtrezept "

    ''' <param name="error_index">Fehlerindex, wenn Fehler auftreten und Funktion Konfigs_unterschiedlich zurückgibt </param>
    Public Function baueCPAGesamtRezept(ByVal p_fs_id As Guid, ByVal p_fs_no As UInteger, ByVal p_fs_name As String, ByVal p_fs_bemerkung As String, _
                                          ByVal p_recipes As List(Of AnwRezept), _
                                          ByVal id_init_recipe As Guid, ByVal p_cpa_id As Guid, ByVal p_versuchsrezept As Boolean, _
                                          Optional ByRef error_index As Integer = -1) _
                                          As enBaueGesamtRezept

        ' Rezept und Konfig löschen 
        _konfig = Nothing
        ' Both fields are cleared before anything is checked, so every non-OK return leaves this
        ' instance without config or recipe, whatever it held before.
        _rezept = Nothing

        Try
            ' An empty list is rejected before the init recipe is searched, since there would be
            ' no config to compare against.
            If p_recipes.Count = 0 Then
                _rezept = Nothing
                _konfig = Nothing
                Monitor.Msg(Monitor.Type.Warning, "Assemble PartRecipes for Recipe: " & p_fs_id.ToString, "No recipes")
                Return enBaueGesamtRezept.Keine_Rezepte
            End If

            ' Init-Rezept suchen 
            Dim i As Integer = 0
            Dim konfig_to_check_equality As XMLConfig = Nothing

            ' Finds the init recipe by ID. Because Exit For runs before the increment, i ends as
            ' its list position: an init recipe third in the list gives i = 2. Its config becomes
            ' the reference that every part recipe must equal.
            For Each rz As AnwRezept In p_recipes

                Dim curr_id As Guid = CType(rz.ID, Guid)
                If curr_id.Equals(id_init_recipe) Then
                    konfig_to_check_equality = rz._konfig
                    Exit For
                End If
                i += 1
            Next

            If konfig_to_check_equality Is Nothing Then
                _rezept = Nothing
                _konfig = Nothing
                Monitor.Msg(Monitor.Type.Warning, "Assemble PartRecipes for Recipe: " & p_fs_id.ToString, "Init-Segment index is wrong: " & id_init_recipe.ToString)
                Return enBaueGesamtRezept.Init_Rezept_Index_falsch
            End If

            ' Konfigs und Rezepte aller Párrezepte abklappern 
            Dim seg_no_Aufkohl_Rezept As Integer = 0  ' Summe der Segmente aller Teilrezepte 
            Dim index_gefundene_programme As Integer = 0
            ' Every part recipe, the init one included, is checked in list order. error_index is
            ' set before the checks, so on the carburizing rejection or Konfigs_unterschiedlich it
            ' holds the offending recipe's position; after a full pass it is Count - 1. A
            ' carburizing part recipe is accepted only when it is the sole entry.
            For Each curr_recipe As AnwRezept In p_recipes

                error_index = index_gefundene_programme

                Dim redi_ist_aufkohl As Boolean = curr_recipe.istAufkohlProgramm()
                If redi_ist_aufkohl Then
                    If p_recipes.Count > 1 Then
                        Monitor.Msg(Monitor.Type.Warning, "Assemble PartRecipes for Recipe: " & p_fs_id.ToString, "Carbo-Recipe, but more than one PartRecipe")
                        _rezept = Nothing
                        _konfig = Nothing
                        Return enBaueGesamtRezept.AK_Rezept_aber_mehr_als_ein_Teilrezept
                    End If
                End If

                ' Konfig vom Rezept mit allen anderen Rezepten vergleichen 
                Dim konfig_check As XMLConfig.enIsConfigEqual
                Dim red1_index As Integer

                Dim red2_index As Integer
                ' red1_index and red2_index are filled by isEqual and only used for the debug and
                ' monitor messages.
                konfig_check = konfig_to_check_equality.isEqual(curr_recipe._konfig, red1_index, red2_index)
                If konfig_check <> XMLConfig.enIsConfigEqual.Ok Then
                    _rezept = Nothing
                    _konfig = Nothing
                    Debug.WriteLine("+++ baueGesamtRezept.KonfigCheck failed: " & konfig_check.ToString() & ", e1: " & red1_index.ToString() & ", e2: " & red2_index.ToString())
                    Monitor.Msg(Monitor.Type.Warning, "Assemble PartRecipes for Recipe: " & p_fs_id.ToString, "Different Configs", konfig_check.ToString(), red1_index, red2_index)
                    Return enBaueGesamtRezept.Konfigs_unterschiedlich
                End If

                seg_no_Aufkohl_Rezept += curr_recipe._rezept.Segmente.Count
                index_gefundene_programme += 1
            Next

            ' Alles OK: Jetzt Rezepte zusammensetzen 

            ' Konfig übernehmen 
            _konfig = New XMLConfig()
            ' A new XMLConfig is filled from the reference config's XML, so the result does not
            ' share its config object with the part recipe.
            _konfig.Copy(konfig_to_check_equality.getXMLConfigOnlyString())

            ' Rezept übernehmen 
            '  Anlagengruppe, Anlagen-ID, Programmnummer und Programname übernehmen
            '  Guid und Versuchseigenschaft stehen erst später fest 
            Dim exp As Boolean = False

            Dim zslt_doc As New XmlDocument
            ' The header is parsed from p_recipes(0), which need not be the init recipe at
            ' position i. Its segments are discarded right after, leaving only the header fields,
            ' and the ICRezept is built with the registry language code.
            zslt_doc.LoadXml(p_recipes(0).getCompleteRecipeAsXMLString())

            _rezept = New ICRezept(zslt_doc, AnwECSRegistry.Sprachkuerzel, exp, _konfig)
            _rezept.Segmente.Clear()
            ' Das erste Segment übernehmen / Damit keine Solwerte der btlag. beim Sollweretransfer 
            _rezept.addSegment(p_recipes(i)._rezept.Segment(0))


            ' Dannach alle Segmente übernehmen 
            Dim irdi As Integer
            Dim isge As Integer
            ' Segment 0 of every part recipe is skipped here. The result starts with the init
            ' recipe's segment 0, added above, followed by segments 1 onward of each part recipe
            ' in list order. Example: A has 3 segments, B has 2 and B is the init recipe, giving
            ' B0, A1, A2, B1, that is 1 + 2 + 1 = 4 segments.
            For irdi = 0 To p_recipes.Count - 1
                For isge = 1 To p_recipes(irdi)._rezept.Segmente.Count - 1
                    _rezept.addSegment(p_recipes(irdi)._rezept.Segment(isge))
                Next
            Next

            ' Korrektur Leermengen 
            If Not korriegiereSollwertuebernahme() Then
                ' The locked-value correction runs only after all segments are in place, because
                ' each locked value is taken from the segment before it in the merged order; if it
                ' throws, the assembly is discarded.
                Monitor.Msg(Monitor.Type.Warning, "Assemble PartRecipes for Recipe: " & p_fs_id.ToString, "Setvalue Enable Correction Failed")
                _rezept = Nothing
                _konfig = Nothing
                Return enBaueGesamtRezept.Sollweruebername_von_disableten_Abschnitten_fehlgeschlagen
            End If

            ' Identifikation (ID / Programmnummer / Name) des Rezeptes übernehmen 
            _rezept.ID = System.Guid.NewGuid()
            ' Identity is set last, after a fresh GUID: the CPA, experimental flag, number, name
            ' and remark from the parameters replace whatever came from the first part recipe's
            ' header.
            _rezept.CPA_ID = p_cpa_id
            _rezept.Versuchsrezept = p_versuchsrezept
            _rezept.ProgrammNr = p_fs_no
            _rezept.Programmname = p_fs_name
            _rezept.Bemerkung = p_fs_bemerkung

            Debug.WriteLine("BaueGesamtRezept -> CPA: " & p_cpa_id.ToString() & ", exp: " & p_versuchsrezept.ToString())

            Return enBaueGesamtRezept.OK

        Catch ex As Exception
            _rezept = Nothing
            _konfig = Nothing
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
            Return enBaueGesamtRezept.Unerwarteter_Fehler
        End Try
    End Function

    ''' <summary>
    ''' Sets each locked set value of the assembled recipe as the configuration wants it: the default in the
    ''' first segment, the previous segment's value after it (the rules of istRezeptGueltigBezueglichDerKonfig).
    ''' </summary>
    Private Function korriegiereSollwertuebernahme() As Boolean
        ' Segments are walked in ascending order and values are rewritten in place, so a value
        ' copied into one segment is what the next segment copies in turn. Example for set value
        ' 3, locked in segments 0 and 2 but free in segment 1: segment 0 gets the config default,
        ' segment 1 keeps its own value, and segment 2 copies segment 1's. Entries with Index
        ' below 1 are left alone. An exception returns False and can leave earlier segments
        ' already rewritten.
        Try
            For seg_no As Integer = 0 To _rezept.Segmente.Count - 1
                Dim abschnitt As ICRezept.ICSegment = _rezept.Segment(seg_no)
                For Each sollwert As HlpDoubleInfo In abschnitt.Sollwerte
                    If sollwert.Index >= 1 AndAlso Not _konfig.Proctep(abschnitt.VerfahrensschrittNo).SollwertFree(CShort(sollwert.Index)) Then
                        If seg_no = 0 Then
                            Me(seg_no, sollwert.Index) = _konfig(sollwert.Index).DefaultValue
                        Else
                            Me(seg_no, sollwert.Index) = Me(seg_no - 1, sollwert.Index)
                        End If
                    End If
                Next
            Next
            Return True
        Catch ex As Exception
            Monitor.Write(ex)
            Return False
        End Try
    End Function

#End Region


#Region " Lesen / Schreiben Festplatte "


    ''' <summary>
    ''' Same two-stage read as importiereXMLRezept, but from a file and always with the registry
    ''' language code. A missing or malformed file ends in the Catch, returning False with both
    ''' fields Nothing.
    ''' </summary>
    Public Function laden(ByVal dateiname_plus_pfad As String) As Boolean
        Dim xmlDoc As New XmlDocument
        Try
            xmlDoc.Load(dateiname_plus_pfad)
            Dim crc_check As Boolean = False

            _konfig = New XMLConfig()
            If _konfig.readConfigAndTMSStepFromXMLRecipe(xmlDoc.OuterXml, AnwECSRegistry.Sprachkuerzel, crc_check, False, True) = False Then
                _rezept = Nothing
                _konfig = Nothing
                Debug.WriteLine("readConfigAndTMSStepAndMappingFromXMLRecipe -> failed")
                Return False
            End If
            If Not crc_check Then
                _rezept = Nothing
                _konfig = Nothing
                Return False
            End If

            _rezept = New ICRezept
            _rezept.readXMLRecipe(xmlDoc, _konfig, crc_check, False)

            If Not crc_check Then
                Monitor.Msg(Monitor.Type.Warning, "erzeugeRezeptAusXML 2. crc_check=false")

                _rezept = Nothing
                _konfig = Nothing
                Return False
            End If

            Return True

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
            _rezept = Nothing
            _konfig = Nothing
            Return False
        End Try
    End Function
#End Region


#Region " Methoden "

#Region " Sollwerte und Konfig "

    ''' <summary>
    ''' seg_no is the position in the segment list and sw_no the set-value number, narrowed to
    ''' Short; korriegiereSollwertuebernahme reads and writes set values through this indexer as
    ''' Me(seg, index).
    ''' </summary>
    Default Public Property SollwertValue(ByVal seg_no As Integer, ByVal sw_no As Integer) As Double
        Get
            Return _rezept.Segment(seg_no)(CShort(sw_no))
        End Get
        Set(ByVal Value As Double)
            _rezept.Segment(seg_no)(CShort(sw_no)) = Value
        End Set
    End Property

    ''' <summary>
    ''' Addressed like the set-value indexer: segment position, then control-track number narrowed
    ''' to Short.
    ''' </summary>
    Public Property SteuerspurValue(ByVal seg_no As Integer, ByVal st_no As Integer) As Boolean
        Get
            Return _rezept.Segment(seg_no).Steuerspur(CShort(st_no))
        End Get
        Set(ByVal Value As Boolean)
            _rezept.Segment(seg_no).Steuerspur(CShort(st_no)) = Value
        End Set
    End Property

#End Region


    Public ReadOnly Property SegmentAnzahl() As UInt32
        Get
            Return CType(_rezept.Segmente.Count, UInt32)
        End Get
    End Property

#Region " nur für Sollwere tund Steuerspuren abrufen "
    ''' <summary>
    ''' Returns the live config object rather than a copy, so anything a caller changes through it
    ''' shows up in later saves and segment views of this recipe.
    ''' </summary>
    Public ReadOnly Property KonfigDeprecatedDontUseIt() As XMLConfig
        Get
            KonfigDeprecatedDontUseIt = _konfig
        End Get
    End Property

    ''' <summary>
    ''' Builds an editable HlpProgrammabschnitt from one recipe segment and returns Nothing for an
    ''' index at or beyond the segment count. The procstep name comes from the config. For segment 0
    ''' the procstep defaults are applied first, so the recipe values copied afterwards override
    ''' them.
    ''' </summary>
    Public Function getHlpSegmentDeprecatedDontUseIt(ByVal seg_index As UInt32, ByVal ist_aufkohlungsprg As Boolean) As HlpProgrammabschnitt

        If CType(seg_index, Int64) < 0 Or CType(seg_index, Int64) >= _rezept.Segmente.Count Then
            Return Nothing
        End If

        Dim krp_seg As ICRezept.ICSegment = _rezept.Segment(CType(seg_index, Int16))

        Dim sz_nr As Short = CType(seg_index, Int16)
        Dim sz_bez As String = ""
        Dim kh As AnwRezept = Nothing

        Dim abs_kopf As New HlpProgrammabschnitt(sz_nr, sz_bez, kh, krp_seg.VerfahrensschrittNo)
        abs_kopf.ProcstepNo = krp_seg.VerfahrensschrittNo
        Dim ist_sprungsegment As Boolean = (seg_index = 0)

        abs_kopf.AbschnittszeitDarfGeaendertWerden = True
        If ist_aufkohlungsprg Then
            abs_kopf.Verfahrensschrittbezeichnung = _konfig.Proctep(krp_seg.VerfahrensschrittNo).Name
        Else
            abs_kopf.Verfahrensschrittbezeichnung = _konfig.Proctep(krp_seg.VerfahrensschrittNo).Name
        End If

        If seg_index = 0 Then
            If ist_aufkohlungsprg Then 'Procstep eine Zahl
                abs_kopf.initMitProcstepDefaultValues(krp_seg.VerfahrensschrittNo, _konfig, _konfig.Proctep(krp_seg.VerfahrensschrittNo).Name)
            Else
                abs_kopf.initMitProcstepDefaultValues(krp_seg.VerfahrensschrittNo, _konfig, _konfig.Proctep(krp_seg.VerfahrensschrittNo).Name)
            End If
        End If
        abs_kopf.AbschnittszeitSekunden = krp_seg.AbschnittszeitSekunden

        Dim si_sw As HlpDoubleInfo
        For Each si_sw In krp_seg.Sollwerte
            ' Recipe set-value and control-track numbers start at 1 while the section's slots
            ' start at 0, so number 1 lands in slot 0.
            abs_kopf.Sollwert(si_sw.Index - 1) = si_sw.Wert
        Next

        Dim si_st As HlpIntBooleanInfo
        For Each si_st In krp_seg.Steuerpuren
            abs_kopf.Steuerspur(si_st.Index - 1) = si_st.Wert
        Next

        ' Only carburizing programs and configs with TMS steps pass through
        ' addSollwertNosEingabeNachRezeptLaden; standard programs return the copied values
        ' unchanged.
        If ist_aufkohlungsprg Or _konfig.TMSVerfahrensschritte.Count > 0 Then
            abs_kopf.addSollwertNosEingabeNachRezeptLaden(_konfig, ist_aufkohlungsprg)
        End If
        Return abs_kopf
    End Function
#End Region

#Region " Merkmale Rezept "
    Public ReadOnly Property Bemerkung() As String
        Get
            Return _rezept.Bemerkung
        End Get
    End Property

    Public ReadOnly Property RezeptVeraendert() As System.DateTime
        Get
            Return _rezept.Modified
        End Get
    End Property
    Public ReadOnly Property RezeptErstellt() As System.DateTime
        Get
            Return _rezept.Created
        End Get
    End Property


    Public ReadOnly Property DatafieldValuesDeprecated() As List(Of HlpIntInfo)
        Get
            Return _rezept.DatafieldValues
        End Get
    End Property

#End Region

    ''' <summary>Loopeigenschaften: Startsegnr</summary>
    Public ReadOnly Property LoopAnzahl() As UInt32
        Get
            ' Loop accessors take positions 0 to LoopAnzahl - 1.
            Return CType(_rezept.Loops.Count, UInt32)
        End Get

    End Property
    Public Sub deleteAllLoops()
        _rezept.Loops.Clear()
    End Sub
    Public Sub resetProgrammSegmente()

        _rezept.resetProgrammSegmente()

    End Sub

    Public Sub addProgrammSegment(ByVal seg As ICRezept.ICSegment)
        _rezept.addSegment(seg)
    End Sub
    ''' <summary>
    ''' Each new loop is numbered Count + 1, giving 1, 2, 3 in insertion order, and after
    ''' deleteAllLoops numbering restarts at 1. The accessors below take the zero-based list
    ''' position, so the loop numbered 1 is read with loop_index 0. The segment numbers are stored
    ''' as given, without checks against SegmentAnzahl.
    ''' </summary>
    Public Sub addLoop(ByVal vonSeg As UInt16, ByVal bisSeg As UInt16, ByVal wiederh As UInt16)

        _rezept.Loops.Add( _
                            New ICRezept.ICLoop( _
                                                 CType(_rezept.Loops.Count + 1, UInt16), vonSeg, bisSeg, wiederh _
                                                 ) _
              )

    End Sub

    Public ReadOnly Property LoopVonSegment(ByVal loop_index As UInt32) As UInt16
        Get
            Return _rezept.Loops.Item(CType(loop_index, Int32)).VonSegment
        End Get
    End Property

    Public ReadOnly Property LoopBisSegment(ByVal loop_index As UInt32) As UInt16
        Get
            Return _rezept.Loops.Item(CType(loop_index, Int32)).BisSegment
        End Get
    End Property


    Public ReadOnly Property LoopWiederholungen(ByVal loop_index As UInt32) As UInt16
        Get
            Return _rezept.Loops.Item(CType(loop_index, Int32)).Wiederholungen

        End Get
    End Property


#End Region


#Region " Member / Konstante "

    ''' <summary>
    ''' Must stay paired with _rezept: every loader and baueCPAGesamtRezept replace both together,
    ''' and serialisation and segment views read procstep and set-value data from here.
    ''' </summary>
    Private _konfig As XMLConfig 'Enthält Kopfdaten, Sollwertnamen, Ofenanzahl etc.
    ''' <summary>
    ''' The initializer runs before either constructor body; the default constructor sets this back
    ''' to Nothing.
    ''' </summary>
    Private _rezept As ICRezept = New ICRezept
    Private Const c_timeout_mdb_file_copy As Integer = 5 '[s]

#End Region

End Class
