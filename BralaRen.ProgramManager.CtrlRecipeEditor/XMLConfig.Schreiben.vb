Partial Public Class XMLConfig
#Region "Config-Writer"
    ''' <summary>
    ''' Builds the XML configuration of a unit, as read by readXMLConfig, from its ECS
    ''' configuration (ECS_CONFIG.MDB or an imported .REZ file). Value type IDs that are not
    ''' carburising IDs become undefiniert or None, as the reader would make them.
    ''' </summary>
    Public Shared Function createXMLKonfig(ByVal p_konfig As AnwECSRecipeAndConfig) As String
        ' Fills an empty XMLConfig through its add methods and then serialises it with
        ' getXMLConfigOnlyString, so the XML reflects only what is added here and the field
        ' defaults. CShort throws an OverflowException for counts above 32767.
        Dim k As New XMLConfig
        k.m_NumOfSegMax = CShort(p_konfig.MaxSegmente)
        ' The editor and the recipe MDB hold 8 loops.
        k.m_NumOfLoopsMax = 8
        k.m_NumOfSetpValMax = CShort(p_konfig.Sollwerte.Count)
        k.m_NumOfTracksMax = CShort(p_konfig.Steuerspuren.Count)
        k.m_NumOfUserdataSetsMax = CShort(p_konfig.UserdataKonfig.Count)
        ' m_NumOfPrograms is an Integer, so the program count is taken over without a Short
        ' conversion.
        k.m_NumOfPrograms = p_konfig.MaxProgramms

        For Each sw In p_konfig.Sollwerte
            ' A Nothing Dimension becomes "". IsJump picks Sprung, otherwise Rampe. A ValueTypeId
            ' that is not a carburising setpoint or track ID is stored as 0.
            k.addSollwert(CShort(sw.No), sw.Name, If(sw.Dimension, ""), formatAusECSFormat(sw.Format), sw.LowRange, sw.HighRange, _
                If(sw.IsJump, AnwKonfiguration.ICSollwertKonfig.enSollwertFunktion.Sprung, AnwKonfiguration.ICSollwertKonfig.enSollwertFunktion.Rampe), _
                If(AnwKonfiguration.istAufkohlungsSollwertOderSpurValueTypeID(sw.ValueTypeId), sw.ValueTypeId, 0))
        Next

        For Each sp In p_konfig.Steuerspuren
            ' On and off texts are not in the ECS configuration: the reader's defaults "1" and "0".
            k.addSteuerspur(CShort(sp.No), sp.Name, "1", "0", If(AnwKonfiguration.istAufkohlungsSollwertOderSpurValueTypeID(sp.ValueTypeId), sp.ValueTypeId, 0))
            Dim locks As New List(Of Short)
            ' InterLock is read from index 1 to InterLockCount. With a count of 0 the list stays
            ' empty, but it is still registered below.
            For i As Integer = 1 To sp.InterLockCount
                locks.Add(CShort(sp.InterLock(i)))
            Next
            k.addSteuerspurLock(CShort(sp.No), locks)
        Next

        For Each ps In p_konfig.Procsteps
            ' Each step gets three number lists: unlocked set values, enabled tracks, and tracks
            ' whose State is set. A track can be in both track lists.
            Dim sw_frei As New List(Of Short), spur_frei As New List(Of Short), spur_ein As New List(Of Short)
            ' A step with no SetValues or Tracks collection keeps the matching lists empty, which
            ' gives empty range strings.
            If ps.SetValues IsNot Nothing Then
                For Each sv In ps.SetValues
                    If Not sv.Locked Then sw_frei.Add(CShort(sv.No))
                Next
            End If
            If ps.Tracks IsNot Nothing Then
                For Each t In ps.Tracks
                    If t.Enabled Then spur_frei.Add(CShort(t.No))
                    If t.State Then spur_ein.Add(CShort(t.No))
                Next
            End If
            ' Without followers every step may follow, as the reader does for a Step without Follower.
            Dim folger As AnwECSRecipeAndConfig.ICProcstepFollower = Nothing
            ' When there is no follower entry for ps.No, folger stays Nothing.
            p_konfig.ProcstepFollowers.TryGetValue(ps.No, folger)
            ' Without a follower, the step is added with an empty follower list and type
            ' Undefined.
            k.addProcstep(CShort(ps.No), ps.Name, HlpBereichString.erstelleBereichsString(spur_frei), HlpBereichString.erstelleBereichsString(spur_ein), _
                HlpBereichString.erstelleBereichsString(sw_frei), If(AnwKonfiguration.istAufkohlungsProcstepValueTypeID(ps.ValueTypeId), ps.ValueTypeId, 0), _
                If(folger Is Nothing, New List(Of UInteger), folger.ProcstepNos), _
                If(folger Is Nothing, AnwECSRecipeAndConfig.ICProcstepFollower.enRecipeProcstepType.Undefined, folger.ProcstepType))
            ' This must run after addProcstep, because Proctep looks the step up by its number. It
            ' passes the total step count, e.g. 12 for twelve steps.
            If folger Is Nothing Then k.Proctep(CShort(ps.No)).initFollower(CUInt(p_konfig.Procsteps.Count), AnwECSRecipeAndConfig.ICProcstepFollower.enRecipeProcstepType.Undefined)
        Next

        ' The data field and userdata entries are added as they come; nothing here checks them.
        k.m_datafield_konfig.AddRange(p_konfig.DatenfelderKonfig)
        k.m_userdata_konfig.AddRange(p_konfig.UserdataKonfig)

        Return k.getXMLConfigOnlyString()
    End Function

    ''' <summary>
    ''' Display format of an ECS set value: the format number itself, or a pattern such as "0.00"
    ''' that gives the places after the point.
    ''' </summary>
    Private Shared Function formatAusECSFormat(ByVal p_format As String) As AnwECSRecipeAndConfig.enDisplayFormate
        Dim b As Byte
        ' A plain number such as "3" is returned directly if the enum defines it. Nothing, "256"
        ' and "0.00" fail the parse and go on to the pattern checks.
        If Byte.TryParse(p_format, b) AndAlso [Enum].IsDefined(GetType(AnwECSRecipeAndConfig.enDisplayFormate), b) Then Return b
        ' Any pattern not starting with "0", e.g. "#.##", gives real.
        If p_format Is Nothing OrElse Not p_format.StartsWith("0") Then Return AnwECSRecipeAndConfig.enDisplayFormate.real
        ' A pattern such as "00" has no point and gives Ganz.
        If Not p_format.Contains(".") Then Return AnwECSRecipeAndConfig.enDisplayFormate.Ganz
        ' The places after the point are Length - IndexOf(".") - 1. For "0.00": 4 - 1 - 1 = 2, so
        ' Ganz + 2. For "0.0000000", the 7 places are capped at Fuenf_nach_Komma.
        Return Math.Min(AnwECSRecipeAndConfig.enDisplayFormate.Ganz + p_format.Length - p_format.IndexOf(".") - 1, AnwECSRecipeAndConfig.enDisplayFormate.Fuenf_nach_Komma)
    End Function

    ''' <summary>
    ''' This configuration as a Recipe element with checksum and version, the configuration part
    ''' of a complete recipe.
    ''' </summary>
    Public Function getXMLConfigOnlyString() As String
        Dim doc As New Xml.XmlDocument
        Dim rezept As Xml.XmlElement = doc.CreateElement("Recipe")
        ' The Crc attribute is created empty first. XMLCrc.Crc runs on the finished element near
        ' the end.
        rezept.SetAttribute("Crc", "")
        doc.AppendChild(rezept)

        ' Each neuesElement call appends at the end, so the order of these calls fixes the element
        ' order in the output.
        neuesElement(rezept, "NumOfSeg").SetAttribute("Max", CStr(m_NumOfSegMax))
        neuesElement(rezept, "NumOfLoops").SetAttribute("Max", CStr(m_NumOfLoopsMax))
        neuesElement(rezept, "NumOfSetpVal").SetAttribute("Max", CStr(m_NumOfSetpValMax))
        neuesElement(rezept, "NumOfTracks").SetAttribute("Max", CStr(m_NumOfTracksMax))
        neuesElement(rezept, "NumOfUserdataSets").SetAttribute("Max", CStr(m_NumOfUserdataSetsMax))
        neuesElement(rezept, "NumOfPrograms").SetAttribute("Max", CStr(m_NumOfPrograms))
        Dim zeichen As Xml.XmlElement = neuesElement(rezept, "Characters")
        zeichen.SetAttribute("NameLength", CStr(m_ProgNameLength))
        ' If no character set is given, an empty Set attribute is written.
        zeichen.SetAttribute("Set", If(m_CharacterSet, ""))

        Dim knoten As Xml.XmlElement = neuesElement(rezept, "Datafields")
        For Each df As AnwECSRecipeAndConfig.ICDatafield In m_datafield_konfig
            Dim e As Xml.XmlElement = neuesElement(knoten, "Datafield")
            e.SetAttribute("No", CStr(df.No))
            e.SetAttribute("Name", df.Name)
            ' Enum fields are written as their numeric byte value. XmlConvert writes Min and Max
            ' independent of the current culture, e.g. "1.5" and not "1,5".
            e.SetAttribute("Type", CStr(CByte(df.Type)))
            e.SetAttribute("Min", Xml.XmlConvert.ToString(df.Min))
            e.SetAttribute("Max", Xml.XmlConvert.ToString(df.Max))
            e.SetAttribute("Dimension", If(df.Dimension, ""))
            e.SetAttribute("Format", CStr(CByte(df.Format)))
            e.SetAttribute("Alignment", CStr(CByte(df.Alignment)))
            e.SetAttribute("Length", CStr(df.Length))
        Next

        knoten = neuesElement(rezept, "SetValues")
        ' Set values are written in list order, not sorted by No.
        For Each sw As AnwKonfiguration.ICSollwertKonfig In m_sollwert_konfig
            Dim e As Xml.XmlElement = neuesElement(knoten, "SetValue")
            e.SetAttribute("No", CStr(sw.No))
            e.SetAttribute("Name", sw.Name)
            e.SetAttribute("Dimension", If(sw.Dimension, ""))
            e.SetAttribute("Min", Xml.XmlConvert.ToString(sw.LowRange))
            e.SetAttribute("Max", Xml.XmlConvert.ToString(sw.HighRange))
            e.SetAttribute("Format", CStr(CByte(sw.Format)))
            e.SetAttribute("Jump", CStr(CByte(sw.Funktion)))
            e.SetAttribute("SetvalueID", CStr(CInt(sw.WerteID)))
        Next

        knoten = neuesElement(rezept, "Tracks")
        For Each sp As AnwKonfiguration.ICSteuerspurKonfig In m_steuerspur_konfig
            Dim e As Xml.XmlElement = neuesElement(knoten, "Track")
            e.SetAttribute("No", CStr(sp.No))
            e.SetAttribute("Name", sp.Name)
            e.SetAttribute("On", sp.ActivText)
            e.SetAttribute("Off", sp.DeactivText)
            e.SetAttribute("TrackID", CStr(CInt(sp.WerteID)))
            ' The locks are looked up by track number and written as one range string. They are
            ' copied into a List(Of Short) for erstelleBereichsString.
            e.SetAttribute("Locks", HlpBereichString.erstelleBereichsString(New List(Of Short)(getSteuerspurLocks(sp.No))))
        Next

        knoten = neuesElement(rezept, "UserDataSets")
        For Each ud As AnwECSRecipeAndConfig.ICUserdataSetKonfig In m_userdata_konfig
            Dim e As Xml.XmlElement = neuesElement(knoten, "UserDataSet")
            e.SetAttribute("No", CStr(ud.No))
            e.SetAttribute("Name", ud.Name)
            e.SetAttribute("Min", Xml.XmlConvert.ToString(ud.LowRange))
            e.SetAttribute("Max", Xml.XmlConvert.ToString(ud.HighRange))
            e.SetAttribute("Format", CStr(CByte(ud.Format)))
            e.SetAttribute("Dimension", If(ud.Dimension, ""))
            e.SetAttribute("ValueTypeID", CStr(ud.ValueTypeID))
            ' DataType is written by its enum name, unlike the numeric enum fields above. The
            ' three flags below become "true" or "false".
            e.SetAttribute("DataType", ud.DataType.ToString)
            e.SetAttribute("Elements", CStr(ud.Elements))
            e.SetAttribute("ElementSize", CStr(ud.ElementSize))
            e.SetAttribute("DataAttribute_Readonly", Xml.XmlConvert.ToString(ud.DataAttributeReadonly))
            e.SetAttribute("DataAttribute_Hidden", Xml.XmlConvert.ToString(ud.DataAttributeHidden))
            e.SetAttribute("DataAttribute_Encrypted", Xml.XmlConvert.ToString(ud.DataAttributeEncrypted))
        Next

        knoten = neuesElement(rezept, "Steps")
        For Each ps As AnwKonfiguration.ICProcStep In m_procstep_konfig
            Dim e As Xml.XmlElement = neuesElement(knoten, "Step")
            e.SetAttribute("No", CStr(ps.No))
            e.SetAttribute("Name", ps.Name)
            e.SetAttribute("ProcessStepID", CStr(CInt(ps.WerteID)))
            ' These three lists are written as child text elements. An empty list writes no
            ' element at all.
            neuesTextElement(e, "SetValueOn", ps.SollwertFreeString())
            neuesTextElement(e, "EnableOn", ps.SteuerspurFreeString())
            neuesTextElement(e, "StateOn", ps.SteuerspurMustOnString())
            Dim folger As Xml.XmlElement = neuesElement(e, "Follower")
            folger.SetAttribute("ProcStepType", CStr(CByte(ps.Followers.ProcstepType)))
            ' Follower numbers are written as a range string in the element text, and the type as
            ' a byte attribute.
            folger.InnerText = HlpBereichString.erstelleBereichsString(ps.Followers.ProcstepNos)
        Next

        ' XML-Crc, danach die Version
        XMLCrc.Crc(rezept)
        rezept.SetAttribute("Version", m_konfig_version)
        ' The document has no XML declaration node, so the string begins directly with the Recipe
        ' element.
        Return doc.OuterXml
    End Function

    ''' <summary>
    ''' The TMS process steps read with this configuration, as a Procsteps element; empty when
    ''' none were read.
    ''' </summary>
    Public Function getTMSProcstepsXMLString() As String
        ' The work is handed to the XMLProcstep instance held in m_tms_procsteps_XML.
        Return m_tms_procsteps_XML.getXMLString()
    End Function

    Private Shared Function neuesElement(ByVal p_parent As Xml.XmlElement, ByVal p_name As String) As Xml.XmlElement
        ' The element is created in the parent's owner document, so this works at any depth.
        ' AppendChild returns the appended node, which is cast back to XmlElement.
        Return CType(p_parent.AppendChild(p_parent.OwnerDocument.CreateElement(p_name)), Xml.XmlElement)
    End Function

    ''' <summary>
    ''' An empty list is left out; the reader takes a missing element as empty.
    ''' </summary>
    Private Shared Sub neuesTextElement(ByVal p_parent As Xml.XmlElement, ByVal p_name As String, ByVal p_text As String)
        ' In VB, Nothing compared with "" counts as equal, so a Nothing text is also left out.
        If p_text <> "" Then neuesElement(p_parent, p_name).InnerText = p_text
    End Sub
#End Region
End Class
