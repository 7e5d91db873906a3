' Loads a recipe configuration from an XML string into this class's collections and limits, but
' only after a checksum over the first Recipe element succeeds; for complete recipes of version
' 1.0 or 1.1 it also moves the old Mapping section onto the set values, tracks and first eight
' procsteps. The procedure steps in the same string are then parsed and checked against the loaded
' configuration, so the configuration read has to run first, and the combined entry point skips
' the step read when the checksum fails. Display-format helpers turn a value string into the text
' for a format and return Nothing when it cannot be parsed. Other helpers decide from value IDs
' which set values and tracks this code picks out, and fill program segments with default set
' values and per-step track values.
Option Strict On
Option Explicit On

Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRecipeAndConfig


Partial Public Class XMLConfig
#Region "Config-Reader"
    ''' <summary>
    ''' All configuration collections and locks are emptied before the string is parsed. If LoadXml
    ''' throws or the checksum fails, the object is left without configuration rather than holding
    ''' the previous one. crc_check is an output to the caller, and is_complete_recipe turns on the
    ''' legacy Mapping conversion below.
    ''' </summary>
    Private Sub readXMLConfig(ByRef xml_config_As_String As String, ByRef crc_check As Boolean, Optional ByVal is_complete_recipe As Boolean = False)

        Dim xml_config As New Xml.XmlDocument
        xml_config.RemoveAll()

        'Programm auslesen
        m_procstep_konfig.Clear()
        m_steuerspur_konfig.Clear()
        m_sollwert_konfig.Clear()
        m_locks.clearLocks()

        m_datafield_konfig.Clear()
        m_userdata_konfig.Clear()

        ' Malformed XML makes LoadXml throw, and nothing here catches it, so the exception reaches
        ' the caller after the collections have already been cleared.
        xml_config.LoadXml(xml_config_As_String)

        ' Only the first Recipe element is checksummed. When the check fails the method returns
        ' here, so nothing from the document is read.
        crc_check = XMLCrc.Crc(xml_config.GetElementsByTagName("Recipe").Item(0))

        If Not crc_check Then
            Return
        End If

        ' GetElementsByTagName finds Recipe elements at any depth. If there is more than one,
        ' later elements overwrite the scalar limits, and m_konfig_version ends up as the version
        ' of the last one.
        For Each prog_node As Xml.XmlNode In xml_config.GetElementsByTagName("Recipe")
            If prog_node.Name = "Recipe" Then

                'Versionsbehandlung schon immer drin
                Dim version As String = "1.0"
                ' A Recipe without a Version attribute is treated as version "1.0", which also
                ' makes it eligible for the legacy conversion below.
                If Not prog_node.Attributes("Version") Is Nothing Then
                    version = prog_node.Attributes("Version").Value
                End If
                m_konfig_version = version
                ' Children are handled by name in document order, and unknown names are ignored. A
                ' listed child without its Max, NameLength or Set attribute throws a
                ' NullReferenceException. A value that is not numeric or does not fit in a Short
                ' (above 32767) makes CType throw.
                For Each subnode As Xml.XmlNode In prog_node.ChildNodes
                    If subnode.Name = "NumOfSeg" Then
                        m_NumOfSegMax = CType(subnode.Attributes("Max").Value, Short)
                    End If
                    If subnode.Name = "NumOfLoops" Then
                        m_NumOfLoopsMax = CType(subnode.Attributes("Max").Value, Short)
                    End If
                    If subnode.Name = "NumOfSetpVal" Then
                        m_NumOfSetpValMax = CType(subnode.Attributes("Max").Value, Short)
                    End If
                    If subnode.Name = "NumOfTracks" Then
                        m_NumOfTracksMax = CType(subnode.Attributes("Max").Value, Short)
                    End If
                    If subnode.Name = "NumOfUserdataSets" Then
                        m_NumOfUserdataSetsMax = CType(subnode.Attributes("Max").Value, Short)
                    End If
                    If subnode.Name = "NumOfPrograms" Then
                        m_NumOfPrograms = CType(subnode.Attributes("Max").Value, Integer)
                    End If
                    If subnode.Name = "Characters" Then
                        m_ProgNameLength = CType(subnode.Attributes("NameLength").Value, Short)
                        m_CharacterSet = subnode.Attributes("Set").Value
                    End If
                    If subnode.Name = "Datafields" Then
                        readDatafields(subnode)
                    End If
                    If subnode.Name = "SetValues" Then
                        readSetValues(subnode)
                    End If
                    If subnode.Name = "Tracks" Then
                        readTracks(subnode)
                    End If
                    If subnode.Name = "Steps" Then
                        ' The number of direct Step children is passed as the upper step number
                        ' for readProcsteps. For example, five Step elements give a maximum of 5.
                        Dim proctep_max_No As UInt32 = CType(subnode.SelectNodes("Step").Count, UInt32)
                        readProcsteps(subnode, proctep_max_No)
                    End If
                    If subnode.Name = "UserDataSets" Then
                        readUserDataSets(subnode)
                    End If
                Next

                ' The conversion runs only for complete recipes whose version string is exactly
                ' "1.0" or "1.1", so "1.1.0" does not qualify. Both operands are plain comparisons
                ' without side effects, so the non-short-circuit And/Or makes no difference here.
                If is_complete_recipe And (version.Equals("1.0") Or version.Equals("1.1")) Then
                    'Mapping wurde bis Version=V1.2.5 als Teilobjekt der Konfiguration behandelt.
                    'Seit Version=V1.2.5 gibt es nur noch den Konfigurationsabschnitt 
                    '  und das Mapping muss als Teilobjekt des Procsteps vorliegen
                    '
                    'Konvertierung eines AK-Rezeptes mit Version=1.0 oder 1.1
                    Dim mapping_node As Xml.XmlNode = xml_config.DocumentElement.SelectSingleNode("Mapping")
                    If Not mapping_node Is Nothing Then
                        Debug.WriteLine("**** zu konvertierendes AK-Rezept.Ver: " & version)

                        Dim set_val_noden As Xml.XmlNodeList = xml_config.DocumentElement.SelectNodes("Mapping/SetValues/SetValue")
                        Dim track_noden As Xml.XmlNodeList = xml_config.DocumentElement.SelectNodes("Mapping/Tracks/Track")
                        ' Conversion needs at least one SetValue and one Track mapping entry, and
                        ' at least eight procsteps already read from the Steps section. Step 3
                        ' below writes IDs to steps 1 to 8.
                        If set_val_noden.Count > 0 And track_noden.Count > 0 And Procteps.Count >= 8 Then
                            'Schritt 1: Konvertiere SetValues
                            For Each setvals As Xml.XmlNode In set_val_noden
                                Dim set_val_typ As Integer = 0
                                ' Type is preferred and Typ is the fallback. If a SetValue has
                                ' neither attribute, reading .Value throws.
                                If setvals.Attributes("Type") Is Nothing Then
                                    'Achtung: Schreibfehler in den Rezepten
                                    '    seit Version="1.0" : Mapping: SetValue: Type="1"  --> richtiger Name
                                    '    seit Version="1.2.4.1": Mapping: SetValue: Typ="1"  --> falscher Name, aber gibt sich im Laufe der Zeit
                                    set_val_typ = CInt(setvals.Attributes("Typ").Value)
                                Else
                                    set_val_typ = CInt(setvals.Attributes("Type").Value)
                                End If

                                ' The old type number is translated to the new value ID and stored
                                ' on the set value whose number is in No. A failed assignment is
                                ' only written to debug output, and the loop goes on with the next
                                ' entry.
                                Dim konv_werteID As Integer = CInt(convertOldWerteIDToNewWerteID(set_val_typ))
                                If Not setSollwertWerteID(CInt(setvals.Attributes("No").Value), konv_werteID) Then
                                    Debug.WriteLine("setSollwertWerteID.failed: " & setvals.Attributes("No").Value & ", konv_werteID: " & CStr(konv_werteID) & ", Type: " & CStr(set_val_typ))
                                End If
                            Next

                            'Schritt 2: Konvertiere Tracks
                            For Each track As Xml.XmlNode In track_noden
                                Dim track_typ As Integer = 0
                                If track.Attributes("Type") Is Nothing Then
                                    'Achtung: Schreibfehler in den Rezepten
                                    '    seit Version="1.0" : Mapping: SetValue: Type="1"  --> richtiger Name
                                    '    seit Version="1.2.4.1": Mapping: SetValue: Typ="1"  --> falscher Name, aber gibt sich im Laufe der Zeit
                                    track_typ = CInt(track.Attributes("Typ").Value)
                                Else
                                    ' Tracks use the same Type/Typ fallback. The result of
                                    ' setSteuerspurWerteID is not checked.
                                    track_typ = CInt(track.Attributes("Type").Value)
                                End If
                                Dim konv_werteID As Integer = CInt(convertOldWerteIDToNewWerteID(track_typ))
                                setSteuerspurWerteID(CInt(track.Attributes("No").Value), konv_werteID)
                            Next

                            'Schritt 3: Alle Progschritte mit Werte_ID belegen, damit die FitType-Abfrage funktioniert
                            If Procteps.Count >= 8 Then
                                ' Step n receives the value ID 30050 + n, so steps 1 to 8 get
                                ' consecutive IDs from 30051 to 30058.
                                setProcstepWerteID(1, 30051)
                                setProcstepWerteID(2, 30052)
                                setProcstepWerteID(3, 30053)
                                setProcstepWerteID(4, 30054)
                                setProcstepWerteID(5, 30055)
                                setProcstepWerteID(6, 30056)
                                setProcstepWerteID(7, 30057)
                                setProcstepWerteID(8, 30058)
                            End If
                        Else
                            'Für fitConfigType mit flexANL (fitConfigType = 2)
                            Debug.WriteLine("**** zu konvertierendes AK-Rezept -> kann Setvalues und Tracks nicht einlesen! Setvalues: " & (set_val_noden Is Nothing).ToString)
                        End If
                    End If
                End If

            End If
        Next

    End Sub
#End Region
#Region "TMSPS"

    ''' <summary>
    ''' Reads configuration and procedure steps from one complete recipe string, with legacy
    ''' conversion enabled. If the checksum fails it returns False without touching the steps.
    ''' Otherwise it returns the result of readTMSStepsFromXMLOPT, and crc_check tells the caller
    ''' which case applied.
    ''' </summary>
    Public Function readConfigAndTMSStepFromXMLRecipe(ByRef xml_complete_recipe_As_String As String, ByVal ecs_sprachkuerzel As String, ByRef crc_check As Boolean, _
    ByVal p_read_configurator_relevant_things As Boolean, ByVal p_expand_ak_makros As Boolean) As Boolean

        Me.readXMLConfig(xml_complete_recipe_As_String, crc_check, True)
        If Not crc_check Then
            Return False
        Else
            Return Me.readTMSStepsFromXMLOPT(xml_complete_recipe_As_String, ecs_sprachkuerzel, p_read_configurator_relevant_things, p_expand_ak_makros)
        End If
    End Function

    Public Function readTMSStepsFromXMLOPT(ByVal xml_as_String_inkl_procsteps As String, ByVal ecs_sprachkuerzel As String, ByVal p_read_configurator_relevant_things As Boolean, _
    ByVal p_expand_ak_makros As Boolean) As Boolean
        ' The step list and the procstep document are reset before parsing, so steps from an
        ' earlier recipe never remain.
        m_verfahrensschritte.Verfahrensschritte.Clear()
        m_tms_procsteps_XML.resetProcstepDoc()
        ' The parser receives this object as the configuration and fills m_verfahrensschritte
        ' directly. False is returned only when the steps were read and the consistency check
        ' reports anything other than Erfolgreich.
        If m_tms_procsteps_XML.readXMLProcstepsOPT2(xml_as_String_inkl_procsteps, ecs_sprachkuerzel, Me, p_expand_ak_makros, _
            p_read_configurator_relevant_things, m_verfahrensschritte) Then

            Dim ps_no As Integer = -1
            Dim ps_element_no As Short = -1
            Dim fehler As String = ""
            ' The check fills ps_no, fehler and ps_element_no by reference. If it does not set
            ' them, the -1 start values show up in the message.
            Dim check_result As AnwVerfahrensschritt.enCheckKonfigGegenVerfahrensschritteFehler = _
                  m_verfahrensschritte.istBezueglichKonfigGueltig(Me, ps_no, ecs_sprachkuerzel, fehler, ps_element_no)
            If check_result <> AnwVerfahrensschritt.enCheckKonfigGegenVerfahrensschritteFehler.Erfolgreich Then
                ' The error text goes to the monitor together with the step and element numbers
                ' that the check reported.
                Se.Monitor.Msg(Se.Monitor.Type.Err, fehler, "ProcstepNo: " & CStr(ps_no), "ElementNo: " & CStr(ps_element_no))
                Debug.WriteLine("Fehlertyp: " & check_result.ToString)
                If Not fehler Is Nothing Then
                    Try
                        Debug.WriteLine(fehler & ", ProcstepNo: " & CStr(ps_no), ", ElementNo: " & CStr(ps_element_no))
                    Catch ex As Exception
                    End Try
                End If
                Return False
            End If
        End If
        Return True
    End Function

    Public Function istTMSSchrittBezueglichKonfigGueltigOPT(ByVal p_konfig As AnwKonfiguration, ByRef ps_no As Integer, Optional ByVal ecs_sprachkuerzel As String = "ENG", Optional ByRef fehlertext As String = "", Optional ByRef element_no As Short = -1) As AnwVerfahrensschritt.enCheckKonfigGegenVerfahrensschritteFehler
        ' ps_no is 1-based, and valid values run from 1 to the number of loaded steps. With 3
        ' steps, 0 and 4 are rejected with a translated message and the
        ' Diesen_Verfahrensschritt_gibt_es_gar_nicht result.
        If ps_no - 1 < 0 Or ps_no - 1 >= m_verfahrensschritte.Verfahrensschritte.Count Then
            Dim myECSSprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
            fehlertext = myECSSprache.translateText(3764, ecs_sprachkuerzel, "Diesen Verfahrensschritt gibt es nicht") & "!"
            Return AnwVerfahrensschritt.enCheckKonfigGegenVerfahrensschritteFehler.Diesen_Verfahrensschritt_gibt_es_gar_nicht
        End If

        ' One step is checked against the XML configuration held by p_konfig, which need not be
        ' this object.
        Return AnwVerfahrensschritt.istEinzelnerVerfahrensschrittBezueglichKonfigGueltigOPT(p_konfig.FromXMLConfig, _
           m_verfahrensschritte.Verfahrensschritte(ps_no - 1), ecs_sprachkuerzel, fehlertext, element_no)

    End Function

#End Region
#Region "Feldformate"
    ''' <summary>
    ''' Prüft den übergebenen Wert auf Einhaltung des spezifizierten Formates und gibt ggf. den korrigierten Wert
    '''   anschließend zurück.
    ''' </summary>
    ''' <param name="p_displayformat">Format, welches ZUR ANZEIGE verwendet wird</param>
    ''' <param name="value">Der zu formatierende Wert</param>
    ''' <returns>Die mittels formatierung abgeänderte Zahl als String</returns>
    ''' <remarks></remarks>
    Public Shared Function korrigiereDisplayFormat(ByVal p_displayformat As enDisplayFormate, ByVal value As String) As String

        ' Every branch returns either the formatted text or Nothing. Nothing means the value
        ' cannot be parsed for the format, or the format is not handled. Parsing and output follow
        ' the current culture.
        Select Case p_displayformat
            Case enDisplayFormate.E

                'Das Format DisplayFormate.E ist als Spezialfall aufzufassen,
                'da es keine problemlose Korrespondenz mit PLC-Formaten hat
                Try
                    Dim value_d As Double = 0
                    If Double.TryParse(value, value_d) Then
                        ' Gives one digit before and one after the decimal point with a signed
                        ' exponent, so 1234.5 becomes "1.2e+3".
                        Return String.Format("{0:0.0e+0}", value_d)
                    Else
                        Return Nothing
                    End If
                Catch ex As Exception
                    Return Nothing
                End Try

            Case enDisplayFormate.E_Plus_2

                'Siehe oben
                Try
                    Dim value_d As Double = 0
                    If Double.TryParse(value, value_d) Then
                        ' Same as E with two decimals, so 1234.5 becomes "1.23e+3".
                        Return String.Format("{0:0.00e+0}", value_d)
                    Else
                        Return Nothing
                    End If
                Catch ex As Exception
                    Return Nothing
                End Try

            Case enDisplayFormate.String
                ' Text values pass through without any check.
                Return value

            Case enDisplayFormate.Ganz
                Try
                    Dim value_int As Integer
                    ' CInt on a string parses it as a number and rounds half to even, so "2.5"
                    ' gives "2" and "3.5" gives "4". Non-numeric text throws and yields Nothing.
                    value_int = CInt(value)
                    Return value_int.ToString("0")
                Catch ex As Exception
                    Return Nothing
                End Try

            Case enDisplayFormate.Eins_nach_Komma
                Try
                    Dim value_d As Double
                    value_d = CDbl(value)
                    ' The value is rounded to a fixed number of decimals, so "3.14159" gives "3.1"
                    ' here and "3.14" in the next branch.
                    Return value_d.ToString("0.0")
                Catch ex As Exception
                    Return Nothing
                End Try

            Case enDisplayFormate.Zwei_nach_Komma
                Try
                    Dim value_d As Double
                    value_d = CDbl(value)
                    Return value_d.ToString("0.00")
                Catch ex As Exception
                    Return Nothing
                End Try

            Case enDisplayFormate.Drei_nach_Komma
                Try
                    Dim value_d As Double
                    value_d = CDbl(value)
                    Return value_d.ToString("0.000")
                Catch ex As Exception
                    Return Nothing
                End Try

            Case enDisplayFormate.Vier_nach_Komma
                Try
                    Dim value_d As Double
                    value_d = CDbl(value)
                    Return value_d.ToString("0.0000")
                Catch ex As Exception
                    Return Nothing
                End Try

            Case enDisplayFormate.Fuenf_nach_Komma
                Try
                    Dim value_d As Double
                    value_d = CDbl(value)
                    Return value_d.ToString("0.00000")
                Catch ex As Exception
                    Return Nothing
                End Try

            Case enDisplayFormate.Durch_1000
                Try
                    Dim value_d As Double
                    ' The input is divided by 1000 and shown with three decimals, so "12345" gives
                    ' "12.345".
                    value_d = CDbl(value) / 1000
                    Return value_d.ToString("0.000")
                Catch ex As Exception
                    Return Nothing
                End Try

            Case enDisplayFormate.Zeit
                Try
                    ' A value containing a colon is read as a time string and converted to
                    ' seconds, then multiplied by 1000. Any other value is taken as milliseconds
                    ' already.
                    If value.Contains(":") Then
                        Dim value_l As Long = ProgrammFlexGrid.getTimeStringToSekunden(value)
                        ' The invalid-time value returned by the parser becomes Nothing rather
                        ' than being formatted as a number.
                        If value_l = ProgrammFlexGrid.UngueltigeZeiteingabe Then
                            Return Nothing
                        End If
                        value = CStr(value_l * 1000)
                    End If
                    Dim value_d As Double
                    value_d = CDbl(value)

                    'Formatierung als Zeitfeld 
                    value_d = System.Math.Round((value_d / 1000), 0) * 1000
                    ' Worked example for 3725400 ms: it rounds to 3725000, then 1 hour leaves
                    ' 125000, 2 minutes leave 5000, and the result is "001:02:05". Math.Round
                    ' rounds half to even, so 2500 ms gives "000:00:02".
                    Dim hours_i As Integer = CInt(System.Math.Floor(value_d / (60 * 60 * 1000)))
                    value_d = value_d - (hours_i * (60 * 60 * 1000.0))

                    Dim minuts_i As Integer = CInt(System.Math.Floor(value_d / (60 * 1000)))
                    value_d = value_d - (minuts_i * 60 * 1000)

                    ' The value is rounded to whole seconds before hours and minutes are cut
                    ' off, so a second rounded up carries into the minutes. Hours take at
                    ' least three digits and grow past 999.
                    Dim seconds_i As Integer = CInt(System.Math.Round((value_d / 1000), 0))
                    Return hours_i.ToString("000") & ":" & minuts_i.ToString("00") & ":" & seconds_i.ToString("00")
                Catch ex As Exception
                    ' The exception is written to debug output, and the caller only sees Nothing.
                    Diagnostics.Debug.WriteLine(ex.ToString)
                    Return Nothing
                End Try

            Case Else
                ' Formats without a branch, including any added later, yield Nothing.
                Return Nothing
        End Select

    End Function


    ''' <summary>
    ''' Prüft den übergebenen Wert auf Einhaltung des spezifizierten Formates und gibt ggf. den korrigierten Wert
    '''   anschließend zurück.
    ''' </summary>
    ''' <param name="p_valuetypeID">Werte_ID des Literals aus dem Konfiguration 
    '''   (muss in der TMS-Konfiguration bekannt sein) für die Interpretation des 
    '''   Formates des Eingabewertes. ACHTUNG: nutzt Format aus UserdataKonfig oder 
    '''   Sollwertkonfig ohne Makro-Aufruf zu berücksichtigen.
    ''' </param>
    ''' <param name="value">Der zu formatierende Wert</param>
    ''' <returns>Die mittels formatierung abgeänderte Zahl als String, 
    ''' null, wenn value bzgl. Formatangaben fehlerhaft ist.</returns>
    ''' <remarks>
    ''' ACHTUNG! Die Funktion nutzt das Anzeigeformat (Display-Format, nicht DB-Format). 
    ''' Zudem werden Makros nicht expandiert. 
    ''' In TMS_Diffusion z.B. sind viele numerische Datenfelder umformatiert, die z.B. 
    ''' als double in der XML-Konfiguration eingetragen sind.
    ''' </remarks>
    Public Function korrigiereDisplayFormatFuerDiffusion(ByVal p_valuetypeID As AnwKonfiguration.enAufkohlenKonfigMapping, ByVal value As String) As String
        'hole nur die (TMS-Aufkohlungs-)Konfigurationszeile für das Datenfeld aus dem Userdataset-abschnitt 
        If Not Me.UserdataKonfigByWerteID(p_valuetypeID) Is Nothing Then
            ' The user-data configuration is checked before the set-value configuration. If
            ' neither knows the value ID, the value is returned unchanged rather than as Nothing.
            Return AnwKonfiguration.korrigiereDisplayFormat(Me.UserdataKonfigByWerteID(p_valuetypeID).Format, value)
        End If

        'hole nur die (TMS-Aufkohlungs-)Konfigurationszeile für das Datenfeld aus Sollwertnoden 
        If Not Me.SollwertKonfigByWerteID(p_valuetypeID) Is Nothing Then
            Return AnwKonfiguration.korrigiereDisplayFormat(Me.SollwertKonfigByWerteID(p_valuetypeID).Format, value)
        End If

        Return value
    End Function

    Public Function istSollwertNoSollwertDerImAKEditorSichtbarSeinSoll(ByVal sollwert_no As Short) As Boolean
        '     in "istSollwertNoDateiSpaltenBeschreibung" ausgelagert.
        '     Beim herausnehmen aus dem TMS-UserControl muss auch diese Funktion
        '     mit übernommen werden (oder in Common verschoben werden). 
        'Vorübergehend sind alle Datenfelder sichtbar,
        'deren Konfigurationswerte_ID = undefiniert ist.
        If sollwert_no = 0 Then
            Return False
        ElseIf Me(sollwert_no).WerteID = AnwKonfiguration.enAufkohlenKonfigMapping.undefiniert Then
            Return True
        Else
            If sollwert_no = Me.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_C_Pegel) Or _
               sollwert_no = Me.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At) Or _
               sollwert_no = Me.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Rand_C) Or _
               sollwert_no = Me.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Russgrenze) Or _
               sollwert_no = Me.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_CO) Or _
               sollwert_no = Me.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_H2) Or _
               sollwert_no = Me.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur) Then
                Return True
            Else
                Try
                    ' The Aufkohlanteil lookup runs inside Try. If it throws, the error is logged
                    ' and the set value counts as not selected.
                    If sollwert_no = Me.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Aufkohlanteil) Then
                        Return True
                    End If
                Catch ex As Exception
                    Se.Monitor.Msg(Se.Monitor.Type.Err, ex.ToString)
                    Debug.WriteLine("todo: AnwKonfiguration.istSollwertNoAufkohlungsSollwert  alte Rezepte ohne Aufkohlanteil-Konfig")
                End Try

                Return False
            End If
        End If
    End Function

    Public Shared Function istSteuerspurNoAufkohlungsSteuerspur(ByVal p_werteID As AnwKonfiguration.enAufkohlenKonfigMapping) As Boolean
        '     in "istSteuerspurNoDateiSpaltenBeschreibung" ausgelagert.
        '     Beim herausnehmen aus dem TMS-UserControl muss auch diese Funktion
        '     mit übernommen werden (oder in Common verschoben werden). 
        'Vorübergehend sind alle Datenfelder sichtbar,
        'deren Konfigurationswerte_ID = undefiniert ist.
        If p_werteID = AnwKonfiguration.enAufkohlenKonfigMapping.undefiniert Then
            Return False
        Else
            If p_werteID = AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Abschnittszeit_Eingabe Or _
                   p_werteID = AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Auto_Diff Or _
                   p_werteID = AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell Or _
                   p_werteID = AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Rand_C Or _
                   p_werteID = AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Russgrenze Or _
                   p_werteID = AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe Then
                Return True
            Else
                Try
                    If p_werteID = AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil Or _
                       p_werteID = AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf Then
                        Return True
                    End If
                Catch ex As Exception
                    Se.Monitor.Msg(Se.Monitor.Type.Err, ex.ToString)
                    Debug.WriteLine("todo: AnwKonfiguration.istSteuerspurNoAufkohlungsSteuerspur  alte Rezepte ohne Aufkohlanteil-Konfig")
                End Try

                Return False
            End If
        End If
    End Function

    Public Function istSteuerspurNoAufkohlungsSteuerspur(ByVal steuerspur_no As Short) As Boolean
        ' Looks up the track by number and applies the value-ID check to its WerteID.
        Return XMLConfig.istSteuerspurNoAufkohlungsSteuerspur(Me.Steuerspur(steuerspur_no).WerteID)
    End Function

#End Region

    Public Function sindTMSSchritteBezueglichKonfigGueltig(ByVal p_xml_konfig As XMLConfig, _
       Optional ByRef vs_procstep_no_error As Integer = 0, Optional ByVal ecs_sprachkuerzel As String = "ENG", Optional ByRef fehlertext As String = "", Optional ByRef element_no As Short = -1) As AnwVerfahrensschritt.enCheckKonfigGegenVerfahrensschritteFehler

        ' Checks the loaded steps against the configuration passed in, which may differ from this
        ' object. The error step, text and element number come back by reference.
        Return m_verfahrensschritte.istBezueglichKonfigGueltig(p_xml_konfig, vs_procstep_no_error, ecs_sprachkuerzel, fehlertext, element_no)

    End Function

    Public Sub initProgrammabschnittFuerTMSVerfahrensschritt(ByRef prog_abschnitt As HlpProgrammabschnitt, ByRef p_procstep As AnwKonfiguration.ICProcStep)

        '*** Initalisiere Sollwerte
        For Each sollwert_konfig_item As AnwKonfiguration.ICSollwertKonfig In Sollwerte
            ' Sollwerte is a zero-based array, so configuration number No goes to index No - 1,
            ' and set value 1 lands in slot 0. Set values get their configured defaults.
            prog_abschnitt.Sollwerte(sollwert_konfig_item.No - 1) = sollwert_konfig_item.DefaultValue
        Next
        '*** Initalisiere Steuerspuren
        For Each steuerspur_konfig_item As AnwKonfiguration.ICSteuerspurKonfig In Steuerspuren
            ' Tracks are filled from the given procstep's entry for each track number, not from a
            ' default value.
            prog_abschnitt.Steuerspuren(steuerspur_konfig_item.No - 1) = p_procstep(steuerspur_konfig_item.No, steuerspur_konfig_item).Wert
        Next

    End Sub

    Public Sub initProgrammsegmentFuerGeraeteRezept(ByRef prog_abschnitt As AnwRezept.ICRezept.ICSegment, _
                                                    ByVal procstep_no As Short)

        '*** Initalisiere Sollwerte
        For Each sollwert_konfig_item As AnwKonfiguration.ICSollwertKonfig In Sollwerte
            ' The segment indexer takes the 1-based configuration number directly, without the
            ' shift used in the method above.
            prog_abschnitt(sollwert_konfig_item.No) = sollwert_konfig_item.DefaultValue
        Next
        '*** Initalisiere Steuerspuren
        For Each steuerspur_konfig_item As AnwKonfiguration.ICSteuerspurKonfig In Steuerspuren
            ' Track values come from this configuration's procstep with number procstep_no.
            prog_abschnitt.Steuerspur(steuerspur_konfig_item.No) = Me.Proctep(procstep_no)(steuerspur_konfig_item.No, steuerspur_konfig_item).Wert
        Next

    End Sub

End Class
