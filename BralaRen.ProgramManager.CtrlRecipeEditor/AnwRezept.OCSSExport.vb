' Builds an XML recipe document with a "Programmer" root from the current recipe, for export
' against an OCSS configuration. exportiereOCSSXMLDoc first checks that the recipe's own
' configuration fits the current configuration, and that the current configuration matches the
' OCSS configuration in setpoint, control track and process step counts. It then writes a header,
' several placeholder sections and one Prog_Segments element per recipe segment.
' initOCSSSegmentXMLElement and the two addOCSSSegmentParameterValueXMLElement overloads fill each
' segment. Failures in the export are reported through the ByRef error code with a Nothing result
' rather than thrown, while the two small members at the end log and rethrow.
Imports BralaRen.ProgramManager.GlobalConst
Imports BralaRen.ProgramManager.GlobalObjects
Imports BralaRen.ProgramManager.DiffusionProgramm
Imports BralaRen.ProgramManager.AufkohlCommon
Imports BralaRen.ProgramManager.AufkohlProgramm
Imports ECS2000.Config
Imports BralaRen.ProgramManager.ProgramManagerCommon

Imports HistoryTable=BralaRen.ProgramManager.CtrlHistoryTable.XMLHistoryTable
Imports BralaRen.ProgramManager.CtrlHistoryTable
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports BralaRen.ProgramManager.CtrlRecipeEditor.RecipeEditor
Imports Se.Monitor

Partial Public Class AnwRezept


     ''' <summary>
     ''' Returns the finished document and sets fehler to OK, or returns Nothing with fehler naming
     ''' the failed check; callers must test the result for Nothing. The error code starts as
     ''' Unbekannter_Fehler, so it holds a meaningful value on every path.
     ''' </summary>
     Public Function exportiereOCSSXMLDoc(ByVal aktuelle_konfig As AnwKonfiguration, ByVal ocss_konfig As AnwOCSSKonfiguration, _
                                           Optional ByRef fehler As enOCSSProgrammExport = enOCSSProgrammExport.Unbekannter_Fehler) As System.Xml.XmlDocument

        Try
            ' The recipe may come from a smaller configuration but not a larger one. For example,
            ' a recipe saved with 8 setpoints can be exported under a current configuration of 10,
            ' because the missing setpoints are padded per segment below; a recipe with 12 cannot.
            If _konfig.getSollwerteAnzahl > aktuelle_konfig.getSollwerteAnzahl Or _
               _konfig.getSteuerspurAnzahl > aktuelle_konfig.getSteuerspurAnzahl Or _
               _konfig.getProcStepAnzahl > aktuelle_konfig.getProcStepAnzahl Then

                'Rezeptkonfiguration lässt sich nicht auf die aktuelle Konfig umrechnen!
                fehler = enOCSSProgrammExport.AlteKonfig_Laesst_sich_nicht_zur_aktuellen_konvertieren
                Return Nothing
            End If

            ' Exact equality is required because the segment loop looks up ocss_konfig.Sollwert,
            ' Steuerspur and Verfahrensschritt by the numbers taken from the current
            ' configuration.
            If aktuelle_konfig.getSollwerteAnzahl <> ocss_konfig.SollwerteAnzahl Then
                fehler = enOCSSProgrammExport.Sollwerteanzahl_AktuelleECSKonfig_OCSSKonfig_ungleich
                Return Nothing
            End If

            If aktuelle_konfig.getSteuerspurAnzahl <> ocss_konfig.SteuerspurenAnzahl Then
                fehler = enOCSSProgrammExport.Steuerspurenanzahl_AktuelleECSKonfig_OCSSKonfig_ungleich
                Return Nothing
            End If

            If aktuelle_konfig.getProcStepAnzahl <> ocss_konfig.VerfahrensschritteAnzahl Then
                fehler = enOCSSProgrammExport.Verfahrensschritteanzahl_AktuelleECSKonfig_OCSSKonfig_ungleich
                Return Nothing
            End If

            Dim rez_doc As New XmlDocument
            Dim tmpNode As XmlElement
            Dim prog_root_node As XmlElement

            Dim prog_header As XmlElement
            Dim prog_equlist_elem, prog_equlist_equipment_elem, prog_equlist_equipmentdef_elem As XmlElement
            Dim prog_general, prog_general_genvals, prog_general_scripts As XmlElement
            Dim prog_segments As XmlElement
            Dim prog_header_PS, prog_header_duration, prog_header_duration2, prog_header_version, prog_header_name, prog_header_date, prog_header_ppsID As XmlElement
            Dim prog_general_ID, prog_general_text, prog_general_script_parameter As XmlElement
            Dim prog_general_genvals_ParamID, prog_general_genvals_value As XmlElement
            Dim prog_paramtext, prog_paramtext_ID, prog_paramtext_value, prog_paramtext_unit As XmlElement

            ' The root is built detached and only appended to rez_doc after all its children, so
            ' the document stays empty until the export succeeds.
            prog_root_node = rez_doc.CreateElement("Programmer")

            'Prog_Header erzeugen
            prog_header = rez_doc.CreateElement("Prog_Header")
            ' The order of AppendChild calls fixes the element order in the exported XML.
            tmpNode = rez_doc.CreateElement("HD_ProgNumber")
            tmpNode.InnerText = _rezept.ProgrammNr
            prog_header.AppendChild(tmpNode)

            tmpNode = rez_doc.CreateElement("HD_ProgName")
            tmpNode.InnerText = _rezept.Programmname
            prog_header.AppendChild(tmpNode)

            prog_header_PS = rez_doc.CreateElement("HD_ProcessStep")
            prog_header.AppendChild(prog_header_PS)

            prog_header_duration = rez_doc.CreateElement("HD_Duration")
            ' The total recipe time in seconds is converted implicitly to text.
            prog_header_duration.InnerText = _rezept.getGesamtzeitInSekunden
            prog_header.AppendChild(prog_header_duration)

            prog_header_version = rez_doc.CreateElement("HD_Version")
            ' The version is always written as the fixed value 1.
            prog_header_version.InnerText = "1"
            prog_header.AppendChild(prog_header_version)

            prog_header_name = rez_doc.CreateElement("HD_Name")
            prog_header.AppendChild(prog_header_name)

            prog_header_date = rez_doc.CreateElement("HD_Date")
            ' In a custom format string the ":" is the culture's time separator and "." is
            ' literal. A creation time of 3 March 2024 14:05:09 therefore becomes 03.03.2024
            ' 14:05:09 under a culture using ":".
            prog_header_date.InnerText = _rezept.Created.ToString("dd.MM.yyyy HH:mm:ss")
            prog_header.AppendChild(prog_header_date)

            prog_header_duration2 = rez_doc.CreateElement("HD_Duration2")
            prog_header.AppendChild(prog_header_duration2)

            prog_header_ppsID = rez_doc.CreateElement("HD_PpsID")
            prog_header.AppendChild(prog_header_ppsID)

            prog_root_node.AppendChild(prog_header)

            '*************************
            ': Prog_EquipList erzeugen
            '*************************
            prog_equlist_elem = rez_doc.CreateElement("Prog_EquipList")

            ' The equipment list, like the general values, scripts and parameter texts further
            ' down, is written only as empty elements to give the expected structure.
            tmpNode = rez_doc.CreateElement("EL_No")
            prog_equlist_elem.AppendChild(tmpNode)
            prog_equlist_equipment_elem = rez_doc.CreateElement("EL_Equipment")
            prog_equlist_elem.AppendChild(prog_equlist_equipment_elem)

            prog_equlist_equipmentdef_elem = rez_doc.CreateElement("EL_EquipmentDefinition")
            prog_equlist_elem.AppendChild(prog_equlist_equipmentdef_elem)
            prog_root_node.AppendChild(prog_equlist_elem)

            '******************
            ': Prog_General erzeugen
            '******************
            prog_general = rez_doc.CreateElement("Prog_General")

            'General values
            prog_general_genvals = rez_doc.CreateElement("PG_GenValues")

            prog_general_genvals_ParamID = rez_doc.CreateElement("PG_ParamID")
            prog_general_genvals.AppendChild(prog_general_genvals_ParamID)

            prog_general_genvals_value = rez_doc.CreateElement("PG_Value")
            prog_general_genvals.AppendChild(prog_general_genvals_value)

            prog_general.AppendChild(prog_general_genvals)

            'General scripts
            prog_general_scripts = rez_doc.CreateElement("PG_Scripts")

            prog_general_ID = rez_doc.CreateElement("ID")
            prog_general_scripts.AppendChild(prog_general_ID)

            prog_general_text = rez_doc.CreateElement("Text")
            prog_general_scripts.AppendChild(prog_general_text)

            prog_general_script_parameter = rez_doc.CreateElement("ScriptParameter")
            prog_general_scripts.AppendChild(prog_general_script_parameter)

            prog_general.AppendChild(prog_general_scripts)
            prog_root_node.AppendChild(prog_general)


            '*********************** DEBUG **************************
#If DEBUG Then
            Try
                ' Me(1, 1) is read only for debug output in debug builds; the inner Try keeps a
                ' failing read from aborting the export.
                Debug.WriteLine("********** SW exportiereOCSSXMLDoc: " & Me(1, 1))
            Catch ex As Exception

            End Try
#End If
            '********************************************************

            '*************************
            ': Prog_Segments erzeugen
            '*************************
            Dim ps_nummer As Integer = 1

            ' Segments are numbered 1, 2, 3, and so on in enumeration order. A recipe with no
            ' segments produces no Prog_Segments element at all.
            For Each seg As ICRezept.ICSegment In _rezept.Segmente

                prog_segments = rez_doc.CreateElement("Prog_Segments")

                ' The process step ID comes from the OCSS entry whose number equals the segment's
                ' process step number.
                initOCSSSegmentXMLElement(prog_segments, rez_doc, ps_nummer, ocss_konfig.ZoneID, ocss_konfig.Verfahrensschritt(CUInt(seg.VerfahrensschrittNo)).ProcessStepID)

                ' One parameter value is written for every setpoint of the current configuration,
                ' not of the segment. Setpoints beyond the segment's own count (for example,
                ' numbers 9 and 10 when the segment holds 8) get an element whose ParamID and
                ' value are both left empty.
                For Each sw As AnwKonfiguration.ICSollwertKonfig In aktuelle_konfig.Sollwerte
                    If (sw.No > seg.Sollwerte.Count) Then
                        ' The literal 0 widens to Double and so binds to the Double overload; its
                        ' value is ignored because the empty flag is set.
                        addOCSSSegmentParameterValueXMLElement(prog_segments, rez_doc, ocss_konfig.Sollwert(CUInt(sw.No)).ParamID, 0, True)
                    Else
                        addOCSSSegmentParameterValueXMLElement(prog_segments, rez_doc, ocss_konfig.Sollwert(CUInt(sw.No)).ParamID, seg.Sollwert(sw.No))
                    End If

                Next

                ' Control tracks follow the same padding rule and go through the Boolean overload,
                ' so present tracks are exported as 1 or 0.
                For Each sp As AnwKonfiguration.ICSteuerspurKonfig In aktuelle_konfig.Steuerspuren
                    If (sp.No > seg.Steuerpuren.Count) Then
                        addOCSSSegmentParameterValueXMLElement(prog_segments, rez_doc, ocss_konfig.Steuerspur(CUInt(sp.No)).ParamID, False, True)
                    Else
                        addOCSSSegmentParameterValueXMLElement(prog_segments, rez_doc, ocss_konfig.Steuerspur(CUInt(sp.No)).ParamID, seg.Steuerspur(sp.No))
                    End If

                Next

                prog_root_node.AppendChild(prog_segments)

                ps_nummer += 1
            Next



            '**************************************
            ': Prog_Paramtext für alle Sollwerte und Programmparameter
            '**************************************
            prog_paramtext = rez_doc.CreateElement("Prog_Paramtext")

            ' A single Prog_Paramtext element is written with empty children, regardless of how
            ' many setpoints or parameters exist.
            prog_paramtext_ID = rez_doc.CreateElement("PT_ParamID")
            prog_paramtext.AppendChild(prog_paramtext_ID)

            prog_paramtext_value = rez_doc.CreateElement("PT_Text")
            prog_paramtext.AppendChild(prog_paramtext_value)

            prog_paramtext_unit = rez_doc.CreateElement("PT_Unit")
            prog_paramtext.AppendChild(prog_paramtext_unit)

            prog_root_node.AppendChild(prog_paramtext)

            '**************************************
            ' Abschließende Operationen für <Programmer>-ROOT
            '**************************************
            rez_doc.AppendChild(prog_root_node)

            '**************************************
            ' Erfolgsmeldung melden. Aufrufer kann die Info weiter verwenden
            '**************************************
            fehler = enOCSSProgrammExport.OK

            ' fehler is set to OK only after the whole document has been built, so any earlier
            ' exception leaves the failure code in place.
            Return rez_doc
        Catch ex As Exception
            ' Any exception during the build is logged to the monitor and turned into a Nothing
            ' result with Unbekannter_Fehler instead of propagating.
            Se.Monitor.Write(ex)
#If DEBUG Then
            Debug.WriteLine(ex.ToString)
#End If
            fehler = enOCSSProgrammExport.Unbekannter_Fehler
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Writes the fixed leading children of one segment: number, zone ID, process step ID, then
    ''' empty script and next-segment-requirement blocks. It must be called before the parameter
    ''' values are added, because appending order decides that these children come first.
    ''' </summary>
    Private Sub initOCSSSegmentXMLElement(ByVal n_prog_segments As XmlElement, ByVal rez_doc As XmlDocument, ByVal ps_nummer As Integer, ByVal zoneID As String, ByVal processStepID As String)
        'Verschachtelte Elemente
        Dim prog_nsr, prog_seg_scripts As XmlElement

        ' Attribute und Elemente der ersten Ebene
        Dim tmpNode2 As XmlElement = rez_doc.CreateElement("PS_Number")
        ' ps_nummer is written as plain text, so the first segment reads 1.
        tmpNode2.InnerText = CStr(ps_nummer)
        n_prog_segments.AppendChild(tmpNode2)

        tmpNode2 = rez_doc.CreateElement("PS_ZoneID")
        tmpNode2.InnerText = zoneID
        n_prog_segments.AppendChild(tmpNode2)

        tmpNode2 = rez_doc.CreateElement("PS_ProcessStepID")
        tmpNode2.InnerText = processStepID
        n_prog_segments.AppendChild(tmpNode2)

        '**** Segmentskripte füllen
        prog_seg_scripts = rez_doc.CreateElement("PS_SegmentScripts")

        Dim achildElement As XmlElement = rez_doc.CreateElement("SS_ScriptID")
        prog_seg_scripts.AppendChild(achildElement)

        achildElement = rez_doc.CreateElement("SS_ScriptText")
        prog_seg_scripts.AppendChild(achildElement)

        achildElement = rez_doc.CreateElement("SS_ScriptParameter")
        prog_seg_scripts.AppendChild(achildElement)

        n_prog_segments.AppendChild(prog_seg_scripts)

        '**** Prog_NextSegmentRequirement 
        prog_nsr = rez_doc.CreateElement("PS_NextSegmentRequirement")

        achildElement = rez_doc.CreateElement("NSR_ParamID")
        prog_nsr.AppendChild(achildElement)

        achildElement = rez_doc.CreateElement("NSR_Value")
        prog_nsr.AppendChild(achildElement)

        n_prog_segments.AppendChild(prog_nsr)
    End Sub

    ''' <summary>
    ''' Maps a control track state to a number, True to 1.0 and False to 0.0, and forwards it with
    ''' the same empty flag to the Double overload, so both kinds of parameter share one element
    ''' layout.
    ''' </summary>
    Private Sub addOCSSSegmentParameterValueXMLElement(ByVal n_prog_segments As XmlElement, ByVal rez_doc As XmlDocument, ByVal paramID As String, ByVal value As Boolean, Optional ByVal parameter_is_empty As Boolean = False)
        If value Then
            addOCSSSegmentParameterValueXMLElement(n_prog_segments, rez_doc, paramID, 1.0R, parameter_is_empty)
        Else
            addOCSSSegmentParameterValueXMLElement(n_prog_segments, rez_doc, paramID, 0.0R, parameter_is_empty)
        End If
    End Sub

    ''' <summary>
    ''' Appends one PS_ParameterValues element holding PV_ParamID, PV_Value and an empty monitoring
    ''' band. When parameter_is_empty is True, both ID and value stay empty, but the element is
    ''' still written so every segment lists the same number of parameter entries.
    ''' </summary>
    Private Sub addOCSSSegmentParameterValueXMLElement(ByVal n_prog_segments As XmlElement, ByVal rez_doc As XmlDocument, ByVal paramID As String, ByVal value As Double, Optional ByVal parameter_is_empty As Boolean = False)
        Dim prog_ParamValue As XmlElement = rez_doc.CreateElement("PS_ParameterValues")

        Dim tmpNode2 As XmlElement = rez_doc.CreateElement("PV_ParamID")
        If Not parameter_is_empty Then tmpNode2.InnerText = paramID
        prog_ParamValue.AppendChild(tmpNode2)

        Dim prog_paramvalue_value As XmlElement = rez_doc.CreateElement("PV_Value")
        If Not parameter_is_empty Then
            ' Invariant culture keeps the decimal point independent of the machine's culture. For
            ' example, 920.5 is written as 920.5, whereas a German culture would produce 920,5.
            prog_paramvalue_value.InnerText = CStr(value.ToString(Globalization.CultureInfo.InvariantCulture))
        End If
        prog_ParamValue.AppendChild(prog_paramvalue_value)

        '**** Monitoringband erzeugen
        Dim prog_MonitoringBand As XmlElement = rez_doc.CreateElement("PV_MonitoringBand")

        ' The monitoring band type, limits and delay time are always written empty.
        Dim prog_monitoringband_Type As XmlElement = rez_doc.CreateElement("MB_Type")
        prog_MonitoringBand.AppendChild(prog_monitoringband_Type)

        Dim prog_monitoringband_limitup As XmlElement = rez_doc.CreateElement("MB_UpperLimit")
        prog_MonitoringBand.AppendChild(prog_monitoringband_limitup)

        Dim prog_monitoringband_limitdown As XmlElement = rez_doc.CreateElement("MB_LowerLimit")
        prog_MonitoringBand.AppendChild(prog_monitoringband_limitdown)

        Dim prog_monitoringband_delaytime As XmlElement = rez_doc.CreateElement("MB_DelayTime")
        prog_MonitoringBand.AppendChild(prog_monitoringband_delaytime)

        prog_ParamValue.AppendChild(prog_MonitoringBand)
        '**** Monitoringband

        n_prog_segments.AppendChild(prog_ParamValue)
    End Sub

    ''' <summary>
    ''' Delegates the decision to _konfig.istAufkohlRezept for the current recipe and writes the
    ''' answer to debug output. Any exception is logged to the monitor and rethrown to the caller.
    ''' </summary>
    Public Function istAufkohlProgramm() As Boolean
        Try
            Dim aufkohlRez As Boolean = False
            aufkohlRez = _konfig.istAufkohlRezept(_rezept)
            Debug.WriteLine("AnwRezept.istAufkohlProgramm -> Rezept: " & aufkohlRez.ToString)
            Return aufkohlRez
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            Throw ex
        End Try
    End Function

    Public Function exportiereXMLString() As String
        Try
            ' A missing recipe or configuration yields Nothing instead of an exception, so callers
            ' must treat Nothing as "no export".
            If _rezept Is Nothing Or _konfig Is Nothing Then Return Nothing
            Return getCompleteRecipeAsXMLString()
        Catch ex As Exception
            ' Callers see a generic exception that carries the original one as inner exception.
            Se.Monitor.Write(ex)
            Throw New Exception("unexpected state", ex)
        End Try
    End Function

End Class
