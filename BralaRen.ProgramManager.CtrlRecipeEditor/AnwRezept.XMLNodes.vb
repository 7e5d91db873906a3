' Converts a recipe between XML and the in-memory ICRezept model, and also fills that model from
' an AnwECSRecipeAndConfig object. readXMLRecipe first clears the recipe and verifies the first
' Executable element with XMLCrc. It then walks each Executable's children to fill the header,
' material, segments, data fields, user data sets and loops, and readSegments builds each segment
' on top of the one before it. The Shared append methods each write one section back out. They
' write setpoints and control tracks only where these differ from the previous segment or from the
' configured defaults, which is the rule readSegments relies on when it inherits values.
Imports System.Xml
Imports BralaRen.ProgramManager.ProgramManagerCommon

Partial Public Class AnwRezept
    Partial Public Class ICRezept

        ''' <summary>
        ''' Fills this recipe from an XML document. crc_check is ByRef, so the caller learns whether
        ''' the document passed the check. The recipe is only filled when the check passes.
        ''' </summary>
        Public Sub readXMLRecipe(ByRef xml_rezept_input As XmlDocument, _
                                 ByVal p_konfig_from_xml As XMLConfig, _
                                 ByRef crc_check As Boolean, _
                                 ByVal nurRezeptAendungenInSegmentenSpeichern As Boolean)
            Dim last_seg As ICSegment
            Dim seg_first As Boolean
            Dim rezeptuebernahme_abbrechen As Boolean

            ' resetAll runs before the check, so whatever state it leaves is what remains when the
            ' check fails and the method exits early.
            resetAll()
            rezeptuebernahme_abbrechen = False
            seg_first = True
            ' Only the first Executable element goes through the CRC check, while the loop below
            ' reads every Executable element in the document.
            crc_check = XMLCrc.Crc(xml_rezept_input.GetElementsByTagName("Executable")(0))
            If Not crc_check Then Exit Sub

            For Each lesenodes As XmlNode In xml_rezept_input.GetElementsByTagName("Executable")
                ' last_seg is cleared for each Executable, so a segment never inherits setpoints
                ' or tracks from a segment in a different Executable element.
                last_seg = Nothing
                For Each sub_node As XmlNode In lesenodes.ChildNodes
                    If sub_node.Name = "Pgm" Then
                        For Each attribute As XmlAttribute In sub_node.Attributes
                            ' CType, New Guid, CInt and CBool throw on malformed attribute text,
                            ' which ends the read with the recipe only partly filled. Only the two
                            ' dates use TryParse, so a bad date leaves Date.MinValue instead of
                            ' raising. Attributes not present keep their value from resetAll.
                            If attribute.Name.Equals("No") Then Me.ProgrammNr = CType(attribute.Value, UInt32)
                            If attribute.Name.Equals("Name") Then Me.Programmname = attribute.Value
                            If attribute.Name.Equals("Group") Then Me.Anlagengruppe = attribute.Value
                            If attribute.Name.Equals("Created") Then Date.TryParse(attribute.Value, Me.Created)
                            If attribute.Name.Equals("Modified") Then Date.TryParse(attribute.Value, Me.Modified)
                            If attribute.Name.Equals("ID") Then Me.ID = New Guid(attribute.Value)
                            If attribute.Name.Equals("ReferenceID") Then Me.ReferenzOfenID = CInt(attribute.Value)
                            If attribute.Name.Equals("CPA_ID") Then Me.CPA_ID = New Guid(attribute.Value)
                            If attribute.Name.Equals("Experimental") Then Me.Versuchsrezept = CBool(attribute.Value)
                        Next
                        ' InnerText of the Pgm element, including text from any child elements,
                        ' becomes the remark.
                        Me.Bemerkung = sub_node.InnerText
                    End If

                    If sub_node.Name = "Material" Then
                        For Each attribute As XmlAttribute In sub_node.Attributes
                            If attribute.Name.Equals("Norm") Then Me.MaterialNorm = attribute.Value
                            If attribute.Name.Equals("Name") Then Me.MaterialName = attribute.Value
                            If attribute.Name.Equals("Internal") Then Me.MaterialInternal = attribute.Value
                        Next

                    End If

                    'Parameter-Infos:
                    If sub_node.Name = "Segment" Then
                        Dim new_seg As ICSegment
                        new_seg = New ICSegment
                        ' Passing the previous segment lets readSegments start from its values,
                        ' because the XML only lists setpoints and tracks that changed.
                        readSegments(sub_node, new_seg, p_konfig_from_xml, last_seg, nurRezeptAendungenInSegmentenSpeichern)
                        addSegment(new_seg)
                        ' Must follow addSegment, so that the next Segment element in document
                        ' order inherits from this one.
                        last_seg = new_seg
                    End If

                    'User-Data
                    If sub_node.Name = "DatafieldValues" Then
                        For Each datafield_value As XmlNode In sub_node.ChildNodes
                            If datafield_value.Name = "DatafieldValue" Then
                                ' A null result means the entry could not be read, and it is
                                ' skipped.
                                Dim dfv As HlpIntInfo = readDatafieldValue(datafield_value)
                                If Not dfv Is Nothing Then addDatafieldValue(dfv)
                            End If
                        Next
                    End If
                    'User-Data Set
                    If sub_node.Name = "UserDataSetValues" Then
                        'Tabelle: mit spezieller Bezeichnung des Subnodes wird erkannt, ob es ein Userdatensatz ist
                        For Each datafield_value As XmlNode In sub_node.ChildNodes
                            If datafield_value.Name = "UserDataSetValue" Then
                                Dim udsv As BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRecipeAndConfig.ICUserdataSetValues = _
                                    readUserDataSetValue(datafield_value, p_konfig_from_xml)
                                ' The user data configuration is looked up by the same No that was
                                ' read, so the value is stored together with its configuration
                                ' entry.
                                If Not udsv Is Nothing Then addUserdataValue(udsv.No, udsv.StrValue, p_konfig_from_xml.UserdataKonfigByNo(udsv.No))
                            End If
                        Next
                    End If
                    'Loops
                    If sub_node.Name = "Loops" Then
                        For Each loop_node As XmlNode In sub_node.ChildNodes
                            If loop_node.Name = "Loop" Then
                                ' Loops are added in document order; their No attribute is not
                                ' used to place them.
                                Dim new_loop As ICLoop = readLoop(loop_node)
                                If Not new_loop Is Nothing Then addLoop(new_loop)
                            End If
                        Next
                    End If
                Next
                last_seg = Nothing
            Next lesenodes
        End Sub

        ''' <summary>
        ''' Builds one segment from a Segment element. The segment first gets its number, process
        ''' step and configured step setup. Unless the flag is set, it then inherits the previous
        ''' segment's setpoints and tracks. Finally the explicit SetpVal, TracksOn and TracksOff
        ''' entries override the inherited values.
        ''' </summary>
        Public Shared Sub readSegments(ByRef subarticle As XmlNode, ByRef seg As ICSegment, ByVal p_konfig_from_xml As XMLConfig, ByRef before_seg As ICSegment, ByVal nurRezeptAendungenInSegmentenSpeichern As Boolean)
            Dim vsch_no As Short = 0
            Dim time As Long = 0

            Dim tracks_on_descrip As String = ""
            Dim tracks_off_descrip As String = ""

            Dim steuerspur_listeEin As List(Of Short)
            Dim steuerspur_listeAus As List(Of Short)

            ' A missing No or Step attribute gives Nothing from the attribute indexer, so reading
            ' .Value throws. The Step number must also exist in the configuration's Proctep
            ' lookup.
            seg.SegmentNo = CInt(subarticle.Attributes("No").Value)
            vsch_no = CShort(subarticle.Attributes("Step").Value)
            seg.Verfahrensschritt = p_konfig_from_xml.Proctep(vsch_no).Name
            seg.VerfahrensschrittNo = vsch_no
            p_konfig_from_xml.initProgrammsegmentFuerGeraeteRezept(seg, vsch_no)

            ' Time is parsed with the invariant culture, so "3600" yields 3600 seconds regardless
            ' of the machine's locale. If parsing fails, TryParse leaves time at 0.
            Long.TryParse(subarticle.Attributes("Time").Value, Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, time)
            seg.AbschnittszeitSekunden = time

            ' With a predecessor and the flag False, the segment copies the predecessor's values.
            ' For the first segment, or when the flag is True, it keeps what
            ' initProgrammsegmentFuerGeraeteRezept set for its step.
            If Not before_seg Is Nothing And Not nurRezeptAendungenInSegmentenSpeichern Then  'Standard oder nur änderungen speichern
                '##################################
                'Vorsegment?
                '##################################
                seg.initSollwerteUndSteuerspuren(before_seg)
            End If
            ' Child elements with other names are ignored. A later TracksOn or TracksOff element
            ' replaces the text of an earlier one.
            For Each subs As XmlNode In subarticle.ChildNodes
                If subs.Name = "SetpVal" Then
                    '####################################################################
                    'nur Wert wird geladen, in der einlesenden CLASS
                    '####################################################################
                    Dim sw As Double = 0
                    Double.TryParse(subs.Attributes("Value").Value, Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, sw)
                    ' A setpoint whose Value fails to parse is stored as 0. The No attribute
                    ' chooses which setpoint is overwritten.
                    seg.Sollwert(CShort(subs.Attributes("No").Value)) = sw
                End If
                If subs.Name = "TracksOn" Then
                    tracks_on_descrip = subs.InnerText
                End If
                If subs.Name = "TracksOff" Then
                    tracks_off_descrip = subs.InnerText
                End If
            Next
            'Jetzt Steuerspur von Pgm setzen
            steuerspur_listeEin = New List(Of Short)
            steuerspur_listeAus = New List(Of Short)
            HlpBereichString.verarbeiteBereichStringZuListe(tracks_on_descrip, steuerspur_listeEin)
            HlpBereichString.verarbeiteBereichStringZuListe(tracks_off_descrip, steuerspur_listeAus)
            ' On tracks are applied before Off tracks, so a track named in both range strings ends
            ' up False. Tracks named in neither keep their inherited or step value.
            For Each spur As Int16 In steuerspur_listeEin
                seg.Steuerspur(spur) = True
            Next
            For Each spur As Int16 In steuerspur_listeAus
                seg.Steuerspur(spur) = False
            Next

        End Sub

        ''' <summary>
        ''' Writes a UserDataSetValues element with one child per value. Each Value attribute is
        ''' formatted by datatype and encrypted with EncryptKey when the matching configuration
        ''' entry asks for it. A datatype outside the four handled cases gets an element with only
        ''' its No attribute.
        ''' </summary>
        Private Shared Sub appendUserdataValues(ByRef xml_rezept_basenode As XmlElement, ByVal p_ud_values As List(Of AnwECSRecipeAndConfig.ICUserdataSetValues), ByRef baseDoc As XmlDocument, ByVal p_konfig As XMLConfig)
            Dim xml_udvalues As XmlElement
            Dim udkonfig As AnwECSRecipeAndConfig.ICUserdataSetKonfig
            Dim ud_base As XmlElement

            ' With no values, no UserDataSetValues element is written at all.
            If p_ud_values.Count <= 0 Then Exit Sub

            xml_udvalues = baseDoc.CreateElement("UserDataSetValues")
            For Each userdata_set_value As AnwECSRecipeAndConfig.ICUserdataSetValues In p_ud_values
                udkonfig = p_konfig.UserdataKonfigByNo(userdata_set_value.No)
                ud_base = baseDoc.CreateElement("UserDataSetValue")
                ud_base.SetAttribute("No", CStr(userdata_set_value.No))
                If userdata_set_value.Datatype = AnwECSRecipeAndConfig.ICUserdataSetKonfig.enDataType.enFreierText Then
                    If udkonfig.DataAttributeEncrypted Then
                        ud_base.SetAttribute("Value", HlpEncrypt.Encrypt(userdata_set_value.StrValue, EncryptKey(), Nothing))
                    Else
                        ud_base.SetAttribute("Value", userdata_set_value.StrValue)
                    End If
                End If
                ' Both the plain and the calculated floating-point types are written with the
                ' invariant culture, so the decimal separator is always a point.
                If userdata_set_value.Datatype = AnwECSRecipeAndConfig.ICUserdataSetKonfig.enDataType.enFließkommazahl Or userdata_set_value.Datatype = AnwECSRecipeAndConfig.ICUserdataSetKonfig.enDataType.enFließkommazahlBerechnet Then
                    If udkonfig.DataAttributeEncrypted Then
                        ud_base.SetAttribute("Value", HlpEncrypt.Encrypt(userdata_set_value.DblValue.ToString(System.Globalization.CultureInfo.InvariantCulture), EncryptKey(), Nothing))
                    Else
                        ud_base.SetAttribute("Value", userdata_set_value.DblValue.ToString(System.Globalization.CultureInfo.InvariantCulture))
                    End If
                End If
                If userdata_set_value.Datatype = AnwECSRecipeAndConfig.ICUserdataSetKonfig.enDataType.enBoolean Then
                    If udkonfig.DataAttributeEncrypted Then
                        ud_base.SetAttribute("Value", HlpEncrypt.Encrypt(CStr(userdata_set_value.BoolValue), EncryptKey(), Nothing))
                    Else
                        ud_base.SetAttribute("Value", CStr(userdata_set_value.BoolValue))
                    End If
                End If
                If userdata_set_value.Datatype = AnwECSRecipeAndConfig.ICUserdataSetKonfig.enDataType.enIntegerZahl Then
                    If udkonfig.DataAttributeEncrypted Then
                        ' CInt uses banker's rounding on the Double, so 7.6 becomes "8" and 2.5
                        ' becomes "2".
                        ud_base.SetAttribute("Value", HlpEncrypt.Encrypt(CInt(userdata_set_value.DblValue).ToString(System.Globalization.CultureInfo.InvariantCulture), EncryptKey(), Nothing))
                    Else
                        ud_base.SetAttribute("Value", CInt(userdata_set_value.DblValue).ToString(System.Globalization.CultureInfo.InvariantCulture))
                    End If
                End If

                xml_udvalues.AppendChild(ud_base)
            Next

            ' The container is attached only after all children are built, so it lands after
            ' whatever the caller has already appended.
            xml_rezept_basenode.AppendChild(xml_udvalues)
        End Sub

        ''' <summary>
        ''' Writes a DatafieldValues element. Each value's type comes from the configuration entry
        ''' with the same index. Numeric and text types are written, and an unknown type throws,
        ''' stopping the whole write.
        ''' </summary>
        Private Shared Sub appendDatafieldValues(ByRef xml_rezept_basenode As XmlElement, ByVal dfs As List(Of HlpIntInfo), ByRef baseDoc As XmlDocument, ByVal p_konfig As XMLConfig)
            Dim xml_datafieldvalue As XmlElement
            Dim xml_datafields As XmlElement
            Dim datenfeldkonfig As AnwECSRecipeAndConfig.ICDatafield


            ' An empty list writes nothing. A list whose entries are all skipped still writes an
            ' empty DatafieldValues element.
            If dfs.Count <= 0 Then Exit Sub

            xml_datafields = baseDoc.CreateElement("DatafieldValues")
            For Each datafield As HlpIntInfo In dfs
                datenfeldkonfig = p_konfig.DatafieldKonfigByNo(datafield.Index)
                If Not datenfeldkonfig Is Nothing Then
                    If datenfeldkonfig.Type = AnwECSRecipeAndConfig.ICDatafield.enType.enNumeric Then
                        'wichtig da an der Ecs eine Konvertierung von STring auf Integer voorgenommen wird.
                        xml_datafieldvalue = baseDoc.CreateElement("DatafieldValue")
                        xml_datafieldvalue.SetAttribute("No", CStr(datafield.Index))
                        ' The stored text is converted to a Double and written back out with CStr,
                        ' so the element carries a number rather than the original text.
                        xml_datafieldvalue.InnerText = CStr(AdoTools.DoubleValueFromString(datafield.Bezeichnung, 0))
                        xml_datafields.AppendChild(xml_datafieldvalue)
                    ElseIf datenfeldkonfig.Type = AnwECSRecipeAndConfig.ICDatafield.enType.enText Then
                        xml_datafieldvalue = baseDoc.CreateElement("DatafieldValue")
                        xml_datafieldvalue.SetAttribute("No", CStr(datafield.Index))
                        xml_datafieldvalue.InnerText = datafield.Bezeichnung
                        xml_datafields.AppendChild(xml_datafieldvalue)
                    Else
                        Throw New Exception("Unknown Datafield-Type: " & datenfeldkonfig.Type.ToString())
                    End If
                Else
                    ' A value with no matching configuration is left out of the output instead of
                    ' failing the write.
                    Debug.WriteLine("### Datenfeld kann nicht geschrieben werden weil Konfig nicht verfügbar -> No: " & CStr(datafield.Index))
                End If
            Next
            xml_rezept_basenode.AppendChild(xml_datafields)
        End Sub

        ''' <summary>
        ''' Writes one Segment element with its No, Step and Time. It then writes only the setpoints
        ''' and tracks that differ from p_before_segment, or from the configured defaults when no
        ''' predecessor is given. This keeps the file small and matches the inheritance in
        ''' readSegments.
        ''' </summary>
        Public Shared Sub appendSegment(ByRef xml_rezept As XmlElement, ByRef p_segment As ICSegment, ByVal p_before_segment As ICSegment, ByRef baseDoc As XmlDocument, ByVal p_konfig As XMLConfig)
            Dim xml_segment As XmlElement
            Dim xml_sollwert As XmlElement
            Dim xml_steuerspur_aus As XmlElement
            Dim xml_steuerspur_ein As XmlElement

            xml_segment = baseDoc.CreateElement("Segment")
            xml_segment.SetAttribute("No", CStr(p_segment.SegmentNo))
            xml_segment.SetAttribute("Step", CStr(p_segment.VerfahrensschrittNo))
            xml_segment.SetAttribute("Time", CStr(p_segment.AbschnittszeitSekunden))
            'Sollwerte:
            Dim anzahl_sw_gefuellt As Integer = 0

            For Each sw_info As HlpDoubleInfo In p_segment.Sollwerte

                xml_sollwert = baseDoc.CreateElement("SetpVal")
                xml_sollwert.SetAttribute("No", CStr(sw_info.Index))

                ' The setpoint is passed through its configured display format and parsed back, so
                ' the written Value has the format's precision. If the result fails to parse, 0 is
                ' written.
                Dim formatiertes_sw As String = AnwKonfiguration.korrigiereDisplayFormat(p_konfig(sw_info.Index).Format, sw_info.Wert.ToString())

                Dim swert As Double = 0
                Double.TryParse(formatiertes_sw, swert)
                xml_sollwert.SetAttribute("Value", swert.ToString(System.Globalization.CultureInfo.InvariantCulture))
                '##################################
                'Vorsegment?
                '##################################
                If Not p_before_segment Is Nothing Then
                    ' The comparison uses the unformatted value. For example, if the predecessor
                    ' has 850 and this segment has 850, the setpoint is omitted; if this segment
                    ' has 900, the setpoint is written.
                    If p_before_segment.Sollwert(CShort(sw_info.Index)) <> sw_info.Wert Then
                        'nur wenn ein Sollwert ungleich zum Wert des Vorsegments ist: speichern
                        xml_segment.AppendChild(xml_sollwert)
                    End If
                Else
                    ' For a first segment the reference is the configured DefaultValue, which the
                    ' reader assumes when nothing is listed.
                    If sw_info.Wert <> p_konfig(sw_info.Index).DefaultValue Then
                        'nur wenn ein Sollwert ungleich zum Standard-Wert ist: speichern
                        xml_segment.AppendChild(xml_sollwert)
                    End If
                End If


                anzahl_sw_gefuellt = anzahl_sw_gefuellt + 1
            Next

            Dim keySteuerspuremitWerten As List(Of Int16) = New List(Of Short)
            Dim keySteuerspureOhneWerten As List(Of Int16) = New List(Of Short)

            For Each st_spur_info As HlpIntBooleanInfo In p_segment.Steuerpuren

                '##################################
                'Vorsegment?
                '##################################
                If Not p_before_segment Is Nothing Then
                    ' Tracks are compared the same way as setpoints. Changed tracks are sorted
                    ' into an on list and an off list, matching the TracksOn and TracksOff
                    ' elements that readSegments applies.
                    If st_spur_info.Wert <> p_before_segment.Steuerspur(CShort(st_spur_info.Index)) Then  'nur wenn Wert anders als vorher, ansonsten nicht speichern
                        If st_spur_info.Wert Then
                            keySteuerspuremitWerten.Add(CShort(st_spur_info.Index))
                        Else
                            keySteuerspureOhneWerten.Add(CShort(st_spur_info.Index))
                        End If
                    End If

                Else
                    ' Without a predecessor, the reference is the track's default for this
                    ' segment's process step in the configuration.
                    If st_spur_info.Wert <> p_konfig.Proctep(p_segment.VerfahrensschrittNo)(CShort(st_spur_info.Index)) Then  'nur wenn Wert anders als vorher, ansonsten nicht speichern
                        If st_spur_info.Wert Then
                            keySteuerspuremitWerten.Add(CShort(st_spur_info.Index))
                        Else
                            keySteuerspureOhneWerten.Add(CShort(st_spur_info.Index))
                        End If
                    End If

                End If

            Next

            ' Each list is written as a range string by erstelleBereichsString, and an element is
            ' written only if its list is non-empty. readSegments expands the same format with
            ' verarbeiteBereichStringZuListe.
            If keySteuerspuremitWerten.Count > 0 Then
                xml_steuerspur_ein = baseDoc.CreateElement("TracksOn")

                xml_steuerspur_ein.InnerText = HlpBereichString.erstelleBereichsString(keySteuerspuremitWerten)

                xml_segment.AppendChild(xml_steuerspur_ein)
            End If
            If keySteuerspureOhneWerten.Count > 0 Then
                xml_steuerspur_aus = baseDoc.CreateElement("TracksOff")
                xml_steuerspur_aus.InnerText = HlpBereichString.erstelleBereichsString(keySteuerspureOhneWerten)
                xml_segment.AppendChild(xml_steuerspur_aus)
            End If

            xml_rezept.AppendChild(xml_segment)
        End Sub

        ''' <summary>
        ''' Writes the loops in list order and numbers them 1, 2, 3 and so on from their position,
        ''' not from any number stored on the loop. From and To hold segment numbers.
        ''' </summary>
        Public Shared Sub appendLoops(ByRef xml_rezept_basenode As XmlElement, ByVal loops_list As List(Of ICLoop), ByRef baseDoc As XmlDocument)
            Dim xml_loop_list As XmlElement
            Dim loops_zaehler As Int32
            Dim xml_loop As XmlElement

            If loops_list.Count <= 0 Then Exit Sub

            xml_loop_list = baseDoc.CreateElement("Loops")
            loops_zaehler = 1
            For Each rloop As ICLoop In loops_list
                xml_loop = baseDoc.CreateElement("Loop")
                xml_loop.SetAttribute("No", CStr(loops_zaehler))
                xml_loop.SetAttribute("From", CStr(rloop.VonSegment))
                xml_loop.SetAttribute("To", CStr(rloop.BisSegment))
                xml_loop.SetAttribute("Repeats", CStr(rloop.Wiederholungen))
                xml_loop_list.AppendChild(xml_loop)
                loops_zaehler = loops_zaehler + 1
            Next rloop
            xml_rezept_basenode.AppendChild(xml_loop_list)
        End Sub
        ''' <summary>
        ''' Builds the recipe from an AnwECSRecipeAndConfig object instead of XML. It returns False
        ''' if the header data is rejected or if anything throws; in that case the recipe keeps
        ''' whatever had been added before the failure.
        ''' </summary>
        Public Function createRecipeFromOldREZFormatFromImportOrUpload(ByVal p_ecs_recipe As AnwECSRecipeAndConfig, ByVal p_konfig As XMLConfig) As Boolean
            Try
                resetAll()

                ' Fields that the source object does not provide are filled with fixed values: the
                ' no-reference-oven ID, not experimental, an empty Guid and blank strings.
                If Not setAllgemeineProgrammDaten(CUShort(p_ecs_recipe.ProgrammNo), p_ecs_recipe.ProgrammName, p_ecs_recipe.Bemerkung, _
                                                  p_ecs_recipe.DatumErstellt, p_ecs_recipe.DatumVeraendert, p_ecs_recipe.Ofengruppe, _
                                                  CShort(AnwECSExport.ohneReferenzofenID), _
                                                  False, Guid.Empty, "", _
                                                  "", "") Then Return False


                Dim new_seg As ICSegment
                ' Unlike readSegments, this loop calls neither
                ' initProgrammsegmentFuerGeraeteRezept nor initSollwerteUndSteuerspuren. Each
                ' segment therefore holds only what a new ICSegment contains plus the values
                ' copied here.
                For Each ecs_segment As AnwECSRecipeAndConfig.ICSegment In p_ecs_recipe.Abschnitte
                    new_seg = New ICSegment
                    new_seg.SegmentNo = ecs_segment.No
                    new_seg.VerfahrensschrittNo = ecs_segment.ProcstepNo
                    new_seg.Verfahrensschritt = p_konfig.Proctep(ecs_segment.ProcstepNo).Name
                    new_seg.AbschnittszeitSekunden = ecs_segment.Time

                    For Each ecs_sw As AnwECSRecipeAndConfig.ICSegment.ICSollwert In ecs_segment.SetpValListe
                        new_seg(ecs_sw.No) = ecs_sw.Value
                    Next

                    For Each ecs_spur As HlpIntBooleanInfo In ecs_segment.Tracks
                        new_seg.Steuerspur(CShort(ecs_spur.Index)) = ecs_spur.Wert
                    Next
                    addSegment(new_seg)
                Next

                ' The converted loops go straight into m_loops rather than through addLoop.
                m_loops.AddRange(convertOldLoopListInNewLoopListDepreceated(p_ecs_recipe.LoopList))

                For Each datenfeld_value As HlpIntInfo In p_ecs_recipe.DatenfelderValues
                    ' Each data field value is copied into a new HlpIntInfo, so the recipe does
                    ' not share the source object's instances.
                    addDatafieldValue(New HlpIntInfo(datenfeld_value.Index, datenfeld_value.Bezeichnung, False))
                Next
                For Each userdata_set_value As AnwECSRecipeAndConfig.ICUserdataSetValues In p_ecs_recipe.UserdataValues
                    addUserdataValue(userdata_set_value.No, userdata_set_value.StrValue, p_konfig.UserdataKonfigByNo(userdata_set_value.No))
                Next

                Return True
            Catch ex As Exception
                Debug.WriteLine(ex.ToString())
                Se.Monitor.Write(ex)
                Return False
            End Try
        End Function


        Partial Public Class ICSegment
            ''' <summary>
            ''' Storage for one segment. The setpoint and control-track lists are created together
            ''' with each instance.
            ''' </summary>
            Private m_no As Integer
            Private m_sollwerte As New List(Of HlpDoubleInfo)
            Private m_steuerspuren As New List(Of HlpIntBooleanInfo)
            Private m_verfahrensschritt_no As Int16
            Private m_verfahrensschritt As String = ""
            Private m_abschnittszeit As Long
        End Class
    End Class

End Class
