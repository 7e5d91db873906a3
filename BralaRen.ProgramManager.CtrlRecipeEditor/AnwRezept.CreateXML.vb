' Builds the text and XML export forms of a recipe from its segment list m_schritte and loop list
' m_loops, and reads loops, data fields and user data back from XML nodes. The value-string
' properties turn one column of all segments into a comma-prefixed list padded to a fixed segment
' count. SegmenteDepriciated and getProgrammSchritte flatten segments into ICDepreciatedSegment
' objects whose track changes are held as TracksOn and TracksOff strings. createXMLRecipe writes
' those flat segments into an "Executable" document, and getCompleteRecipeAsXMLStringOPT wraps
' that document with configuration text inside the "Complete" root. resetAll returns the recipe to
' an empty state with a new ID.
Imports System.Globalization
Imports System.Collections.Generic
Imports System
Imports EvviRio.ShortTermData
Imports System.Drawing
Imports EvviRio.ShortTermData.Value
Imports System.Xml
Imports EvviRio.ECSCommon
Imports System.ComponentModel
Imports System.Resources
Imports EvviRio.ECSCommon.ValueAdaptation
Imports EvviRio.ECSCommon.AnwKonfiguration
Imports System.Net.Mail
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.ProgramManagerCommon.AnwECSExport
Imports BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRecipeAndConfig
Imports BralaRen.ProgramManager.ProgramManagerCommon.HlpAnwECSRecipeSpezExportDaten

Partial Public Class AnwRezept

#Region "Input Recipe Unterklasse"
  Partial Public Class ICRezept

    ''' <summary>
    ''' erstellt den zentral festgelegten Rezeptstring aus allen Verfahrensschritten
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property VerfahrensschritteNoValueString(ByVal max_segment_anzahl As Integer) As String
      Get
        ' Each segment adds ", n", so the result starts with a comma and a space; for example
        ' steps 3 and 5 with max_segment_anzahl 4 give ", 3, 5, 0, 0".
        Dim stepstring As String = ""
        For Each s As ICSegment In m_schritte
          stepstring += ", " & s.VerfahrensschrittNo
        Next
        ' Pads the list to max_segment_anzahl entries. If the recipe already has that many
        ' segments or more, the range is empty, so nothing is added and nothing is cut off.
        For i As Integer = m_schritte.Count To max_segment_anzahl - 1
          stepstring += ", 0"
        Next
        Return stepstring
      End Get
    End Property
    ''' <summary>
    ''' Reads setpoint so_no of every segment and rounds it with Math.Round, which by default rounds
    ''' half to even, so 2.25 with one decimal becomes 2.2. The invariant culture keeps the dot as
    ''' decimal separator whatever the UI culture is.
    ''' </summary>
    Public ReadOnly Property SollwertValueString(ByVal so_no As Integer, ByVal nachkommastellen As Integer, ByVal max_segment_anzahl As Integer) As String
      Get
        'Siehe FrmProgrammbearbeitungNeu.vb -> updatePreview
        Dim sollstring As String = ""
        For Each s As ICSegment In m_schritte
          Dim soll As Double = s.Sollwert(so_no)
          soll = Math.Round(soll, nachkommastellen)
          sollstring += ", " + soll.ToString(System.Globalization.CultureInfo.InvariantCulture)
        Next
        For i As Integer = m_schritte.Count To max_segment_anzahl - 1
          sollstring += ", 0"
        Next
        Return sollstring
      End Get
    End Property
    Public ReadOnly Property SteuerspurValueString(ByVal st_no As Integer, ByVal max_segment_anzahl As Integer) As String
      Get
        Dim steuerspurstring As String = ""
        For Each s As ICSegment In m_schritte
          ' A set track is written as -1, which is the numeric value of True in VB, and a cleared
          ' track as 0. Padding entries count as cleared tracks.
          If s.Steuerspur(st_no) Then
            steuerspurstring += ", -1"
          Else
            steuerspurstring += ", 0"
          End If
        Next
        For i As Integer = m_schritte.Count To max_segment_anzahl - 1
          steuerspurstring += ", 0"
        Next
        Return steuerspurstring
      End Get
    End Property

    Public ReadOnly Property ActNumOfSegments() As Integer
      Get
        Return m_schritte.Count
      End Get
    End Property
    ''' <summary>
    ''' Appends the segment as given, without renumbering, so the caller must supply a consistent
    ''' SegmentNo.
    ''' </summary>
    Public Sub addSegment(ByVal seg As ICSegment)
      m_schritte.Add(seg)
    End Sub

#Region "Loops"
    Public Sub addLoop(ByVal lp As ICLoop)
      m_loops.Add(lp)
    End Sub

    ''' <summary>
    ''' Returns the list object itself, so changes made by callers act on the recipe directly.
    ''' </summary>
    Public ReadOnly Property Loops() As List(Of ICLoop)
      Get
        Return m_loops
      End Get
    End Property
#End Region


  ''' <summary>
  ''' Returns m_schritte itself, the same collection that Segment(index) indexes into.
  ''' </summary>
  Public ReadOnly Property Segmente() As List(Of ICSegment)
    Get
      Return m_schritte
    End Get
  End Property

#Region "clientSpecificMethods"
    Private ReadOnly Property SegmenteDepriciated() As List(Of ICDepreciatedSegment)
      Get
        ' The first segment lists every track, on or off, since the reader starts it from the process
        ' step's track states. Later segments list only tracks that changed against the previous
        ' segment. Segment numbers keep ps.SegmentNo.
        Dim vorigesSegment As ICSegment = Nothing
        Dim ProgSchritte As New List(Of ICDepreciatedSegment)
        For Each ps As ICSegment In m_schritte
          Dim newSegment As New ICDepreciatedSegment(ps.SegmentNo, ps.VerfahrensschrittNo, ps.AbschnittszeitSekunden, "", "")
          'Sollwerte und Ventile neu aufbauen
          Dim tracksOn, tracksOff As New List(Of Short)

          For Each vt As HlpIntBooleanInfo In ps.Steuerpuren
            ' OrElse stops the comparison on the first pass, while vorigesSegment is still
            ' Nothing. On that pass every track is therefore listed as on or off.
            If vorigesSegment Is Nothing OrElse vt.Wert <> vorigesSegment.Steuerspur(vt.Index) Then
              If vt.Wert Then
                tracksOn.Add(vt.Index)
              Else
                tracksOff.Add(vt.Index)
              End If
            End If
          Next
          newSegment.TracksOn = HlpBereichString.erstelleBereichsString(tracksOn)
          newSegment.TracksOff = HlpBereichString.erstelleBereichsString(tracksOff)

          ' Every setpoint is copied into every flat segment, changed or not. appendSegment later
          ' drops the values that did not change.
          For Each xw As HlpDoubleInfo In ps.Sollwerte
            newSegment.addSollwert(xw.Index, xw.Wert)
          Next
          'Setzen des vorigen Segments zur Therapie von nicht explizit gesetzten Ventilen
          vorigesSegment = ps
          'neu aufgebaute Segmente in die Liste speichern
          ProgSchritte.Add(newSegment)
        Next
        Return ProgSchritte
      End Get
    End Property
    'Diese Funktion liefert eine Liste der Programmschritte die von einem Ofen ausgeführt werden können
    Public Function getProgrammSchritte(ByRef p_konfig As XMLConfig) As List(Of ICDepreciatedSegment)
      ' Unlike SegmenteDepriciated, this function numbers the segments 0, 1, 2 … through
      ' laufIndex. For the first segment it lists only the tracks that differ from the configured
      ' start values of its process step, not all of them.
      Dim first As Boolean
      Dim laufIndex As Short = 0
      Dim ProgSchritte As New List(Of ICDepreciatedSegment)

      Dim tracksOn, tracksOff As New List(Of Short)
      first = True
      'Sollwerte und Ventile neu aufbauen
      For Each ps As ICSegment In Segmente
        ' The two lists are shared by all iterations, so they must be cleared before each segment.
        ' Otherwise the previous segment's changes would appear again.
        tracksOff.Clear()
        tracksOn.Clear()
        Dim currentSegment As New ICDepreciatedSegment(laufIndex, ps.VerfahrensschrittNo, ps.AbschnittszeitSekunden, "", "")
        For Each xw As HlpDoubleInfo In ps.Sollwerte
          currentSegment.addSollwert(xw.Index, xw.Wert)
        Next

        For Each vt As HlpIntBooleanInfo In ps.Steuerpuren
          If first Then  'Spurenwerte die sich von den Initialwerten Unterscheiden werden übernommen
            ' p_konfig.Proctep gives the initial track states of the segment's process step. A
            ' track that equals that state is left out of both lists.
            If p_konfig.Proctep(ps.VerfahrensschrittNo)(vt.Index) <> ps.Steuerspur(vt.Index) Then
              If ps.Steuerspur(vt.Index) Then
                tracksOn.Add(vt.Index)
              Else
                tracksOff.Add(vt.Index)
              End If
            End If
          ElseIf Me.Segment(laufIndex - 1).Steuerspur(vt.Index) <> ps.Steuerspur(vt.Index) Then
            If ps.Steuerspur(vt.Index) Then
              tracksOn.Add(vt.Index)
            Else
              tracksOff.Add(vt.Index)
            End If
          End If
        Next

        currentSegment.TracksOn = HlpBereichString.erstelleBereichsString(tracksOn)
        currentSegment.TracksOff = HlpBereichString.erstelleBereichsString(tracksOff)

        ProgSchritte.Add(currentSegment)
        laufIndex += 1
        first = False
      Next
      Return ProgSchritte
    End Function

    ''' <summary>
    ''' Returns Nothing for an index outside the list instead of throwing, so callers must check the
    ''' result.
    ''' </summary>
    Public ReadOnly Property Segment(ByVal index As Integer) As ICSegment
      Get
        If index >= 0 And index < m_schritte.Count Then
          Return m_schritte(index)
        Else
          Return Nothing
        End If
      End Get
    End Property
#End Region


    Public ReadOnly Property ActNumOfLoops() As Integer
      Get
        Return m_loops.Count
      End Get
    End Property


    'Neu: 30.01.09 => Benötigt werden die Info's Aufkohler und Standard
    'Eingeführte Änderung: 01.02.08 Siehe schlüssige Dokumentation in HlpAnwECSRezept o.a.
    Public Function getCompleteRecipeAsXMLStringOPT(ByVal no As Short, ByVal rezeptname As String, ByRef p_segmente As List(Of ICDepreciatedSegment), ByRef xml_konfig As XMLConfig, ByVal fuer_aufkohlung As Boolean, ByRef bemerkung As String, ByVal p_modified As Date, ByVal p_created As Date, ByVal ofengruppe As String, ByVal referenzOfenID As Integer, ByVal rez_guid As System.Guid, ByVal loops_list As List(Of ICLoop), ByVal datafieldValues As List(Of HlpIntInfo), ByVal p_versuchsrezept As Boolean, ByVal p_cpa_id As System.Guid, Optional ByVal material_norm As String = "", Optional ByVal material_name As String = "", Optional ByVal material_internal As String = "") As String
      Dim completeXMLRecipe As String = ""
      ' A carburizing recipe always gets the TMS process steps and the Aufkohlen type, which adds
      ' the Material element. Otherwise the process steps are inserted only when the configuration
      ' has TMS process steps. In each case the result is joined as text around createXMLRecipe's
      ' OuterXml, not built as one XML DOM.
      If fuer_aufkohlung Then
        completeXMLRecipe = "<" + XMLRezeptStammelementBezeichnung + " " + "Crc=" + Chr(34) & Chr(34) & ">" + _
                            xml_konfig.getXMLConfigOnlyString + _
                            xml_konfig.getTMSProcstepsXMLString + _
                            createXMLRecipe(enRezeptTyp.Aufkohlen, xml_konfig).OuterXml + _
                            "</" + XMLRezeptStammelementBezeichnung + ">"
      ElseIf xml_konfig.TMSVerfahrensschritte.Count > 0 Then
        completeXMLRecipe = "<" + XMLRezeptStammelementBezeichnung + " " + "Crc=" + Chr(34) & Chr(34) & ">" + _
                            xml_konfig.getXMLConfigOnlyString + _
                            xml_konfig.getTMSProcstepsXMLString + _
                            createXMLRecipe(enRezeptTyp.Standard, xml_konfig).OuterXml + _
                            "</" + XMLRezeptStammelementBezeichnung + ">"
      Else
        completeXMLRecipe = "<" + XMLRezeptStammelementBezeichnung + " " + "Crc=" + Chr(34) & Chr(34) & ">" + _
                            xml_konfig.getXMLConfigOnlyString + _
                            createXMLRecipe(enRezeptTyp.Standard, xml_konfig).OuterXml + _
                            "</" + XMLRezeptStammelementBezeichnung + ">"
      End If
      Return completeXMLRecipe
    End Function


    'Kopiert aus ECSRezept => Bitte auch Kopieren => Vorhandene Funktionen löschen bzw. Übertragen
    Public Shared ReadOnly Property AktuelleCompleteVersion() As String
      Get
        Return "1.4"
      End Get
    End Property
    Public Shared ReadOnly Property AktuelleExecutebaleVersion() As String
      Get
        ' Written as the Version attribute of the Executable element at the end of
        ' createXMLRecipe.
        Return "1.4"
      End Get
    End Property


    ''' <summary>
    ''' Name of the outer root element built as text in getCompleteRecipeAsXMLStringOPT.
    ''' </summary>
    Public Shared ReadOnly Property XMLRezeptStammelementBezeichnung() As String
      Get
        Return "Complete"
      End Get
    End Property

    ''' <summary>
    ''' Name of the program header element that createXMLRecipe places first under Executable.
    ''' </summary>
    Public Shared ReadOnly Property XMLRezeptProgrammElementBezeichnung() As String
      Get
        Return "Pgm"
      End Get
    End Property

    Public Shared Function DateTime2String(ByVal datum As DateTime) As String
      ' The ":" in the pattern is the invariant culture's time separator, and zzz writes the offset
      ' as e.g. "+01:00".
      Return datum.ToString("yyyy-MM-ddTHH:mm:sszzz", CultureInfo.InvariantCulture) 'yyyy-MM-ddThh:mm:ss.sTZD
    End Function

    'Erstellt den zentral festgelegten XMLString aus diesem ECSRezept
    Public Function createXMLRecipe(p_type As AnwKonfiguration.enRezeptTyp, p_konfig As XMLConfig) As XmlDocument

      ' The flat segments are built first. The loop below feeds each one together with its
      ' predecessor to appendSegment.
      Dim xml_segments As List(Of ICDepreciatedSegment) = SegmenteDepriciated

      Dim xml_rezeptDoc As New XmlDocument
      Dim exec_xml_rezept As XmlElement = xml_rezeptDoc.CreateElement("Executable")
      xml_rezeptDoc.AppendChild(exec_xml_rezept)
      Dim programm As XmlElement = xml_rezeptDoc.CreateElement(XMLRezeptProgrammElementBezeichnung)
      programm.SetAttribute("No", ProgrammNr)
      programm.SetAttribute("Name", Programmname)
      programm.SetAttribute("Group", Anlagengruppe)
      ' CByte writes the numeric value of the recipe type, not its name.
      programm.SetAttribute("Type", CByte(p_type))
      programm.SetAttribute("ReferenceID", ReferenzOfenID)
      programm.SetAttribute("Created", DateTime2String(m_created))
      programm.SetAttribute("Modified", DateTime2String(m_modified))
      programm.SetAttribute("ID", m_id.ToString)
      ' CPA_ID and Experimental are written only when the CPA ID is not Guid.Empty. The Boolean is
      ' converted implicitly, to "True" or "False".
      If Not _cpa_id.Equals(Guid.Empty) Then
        programm.SetAttribute("CPA_ID", _cpa_id.ToString)
        programm.SetAttribute("Experimental", _versuchsrezept)
      End If
      programm.InnerText = Bemerkung
      exec_xml_rezept.AppendChild(programm)

      ' The Material element exists only for carburizing recipes, so readers of standard recipes
      ' must not expect it.
      If p_type = enRezeptTyp.Aufkohlen Then
        'Elemente speichern, welche nicht zwingend zu ändern sind
        Dim materialDescription As XmlElement = xml_rezeptDoc.CreateElement("Material")
        materialDescription.SetAttribute("Norm", m_material_norm)
        materialDescription.SetAttribute("Name", m_material_name)
        materialDescription.SetAttribute("Internal", m_material_internal)
        exec_xml_rezept.AppendChild(materialDescription)
      End If

      ' The order of these calls sets the child order under Executable: Pgm, the optional
      ' Material, user data, segments, loops, then data fields.
      Call appendUserdataValues(exec_xml_rezept, UserdataValues, xml_rezeptDoc, p_konfig)

      Dim last_Seg As ICDepreciatedSegment = Nothing

      ' last_Seg holds the previously written flat segment. It starts as Nothing, which makes
      ' appendSegment compare the first segment with the configuration defaults.
      For Each seg As ICDepreciatedSegment In xml_segments
        Call appendSegment(exec_xml_rezept, seg, last_Seg, xml_rezeptDoc, p_konfig)
        last_Seg = seg
      Next
      last_Seg = Nothing

      Call appendLoops(exec_xml_rezept, m_loops, xml_rezeptDoc)

      Call appendDatafieldValues(exec_xml_rezept, DatafieldValues, xml_rezeptDoc, p_konfig)

      'CRC wird erst ganz zum Schluss beim kompletten Dokument erzeugt
      exec_xml_rezept.SetAttribute("Crc", "")
      XMLCrc.Crc(xml_rezeptDoc.FirstChild)


      'Version hinzufügen AKTUELLESCHE Version von ECSREZEPT
      exec_xml_rezept.SetAttribute("Version", AktuelleExecutebaleVersion)

      Return xml_rezeptDoc
    End Function

    ''' <summary>
    ''' Builds one Segment element with No, Step and Time, then the setpoints that changed and the
    ''' TracksOn and TracksOff strings. It appends the element to xml_rezept.
    ''' </summary>
    Private Shared Sub appendSegment(ByRef xml_rezept As XmlElement, ByRef p_segment As ICDepreciatedSegment, ByVal p_before_segment As ICDepreciatedSegment, ByRef baseDoc As XmlDocument, p_konfig As XMLConfig)
      Dim xml_segment As XmlElement = baseDoc.CreateElement("Segment")
      xml_segment.SetAttribute("No", p_segment.No)
      xml_segment.SetAttribute("Step", p_segment.ProcstepNo)
      xml_segment.SetAttribute("Time", p_segment.Time)
      Dim setposval_cnt As Integer = 0
      For Each sollw As ICDepreciatedSegment.ICSollwert In p_segment.SollwertListe
        Dim xml_sollwert As XmlElement = baseDoc.CreateElement("SetpVal")
        xml_sollwert.SetAttribute("No", sollw.No)

        ' Formats the value with the display format configured for its setpoint number. A Nothing
        ' result throws, which stops the whole createXMLRecipe call.
        Dim d_val_txt As String = AnwKonfiguration.korrigiereDisplayFormat(p_konfig(sollw.No).Format, sollw.Value)
        If d_val_txt Is Nothing Then
          Throw New Exception("Illegal value conversion!")
        End If

        Dim d_val As Double = 0
        ' This TryParse overload uses the current culture. On failure d_val becomes 0, and 0 is
        ' what gets written.
        Double.TryParse(d_val_txt, d_val)

        xml_sollwert.SetAttribute("Value", d_val.ToString(System.Globalization.CultureInfo.InvariantCulture))
        ' The check uses the raw values, not the formatted text. If the previous segment had 850
        ' and this one has 850, no SetpVal is written. With 860 it is written, with the formatted
        ' value.
        If p_before_segment IsNot Nothing Then
          If p_before_segment.getSollwert(sollw.No).Value <> sollw.Value Then
            xml_segment.AppendChild(xml_sollwert)
          End If
        Else  'erstes Segment => Nur wenn sich der Wert von der Default Konfiguration unterscheidet
          If sollw.Value <> p_konfig(sollw.No).DefaultValue Then
            xml_segment.AppendChild(xml_sollwert)
          End If
        End If
        setposval_cnt += 1
      Next

      ' Empty track strings are left out instead of being written as empty elements.
      If p_segment.hasTracksOn Then
        Dim setplineon As XmlElement = baseDoc.CreateElement("TracksOn")
        setplineon.InnerText = p_segment.TracksOn
        xml_segment.AppendChild(setplineon)
      End If

      If p_segment.hasTracksOff Then
        Dim setplineoff As XmlElement = baseDoc.CreateElement("TracksOff")
        setplineoff.InnerText = p_segment.TracksOff
        xml_segment.AppendChild(setplineoff)
      End If
      xml_rezept.AppendChild(xml_segment)
    End Sub


    'angepasst:08.01.10

    'Neue Funktion zur Konvertierung der Loops (temporäre alte Loops in "ICRezept"-LoopsListe
    'Hintergrund: Alte und neue LoopInfo Klassendeklaration unterschiedlich => Lösung für eine Übergangszeit
    Private Shared Function convertOldLoopListInNewLoopListDepreceated(ByVal old_ll As List(Of AnwECSRecipeAndConfig.ICLoop)) As List(Of AnwRezept.ICRezept.ICLoop)
      ' Copies number, from segment, to segment and repeat count one by one into the new loop
      ' class. The order of the list is kept.
      Dim new_loop_list As New List(Of AnwRezept.ICRezept.ICLoop)
      For Each lp As AnwECSRecipeAndConfig.ICLoop In old_ll
        new_loop_list.Add(New AnwRezept.ICRezept.ICLoop(lp.No, lp.VonSegment, lp.BisSegment, lp.Wiederholungen))
      Next
      Return new_loop_list
    End Function

    Public Shared Function EncryptKey() As Guid
      Return New Guid("00000000-0000-0000-0000-000000000000")
    End Function


    Shared Function readDatafieldValue(ByRef subloop As XmlNode) As HlpIntInfo
      ' Takes the number from the "No" attribute and the value from the inner text, both by
      ' implicit conversion. A missing "No" attribute makes Attributes("No") Nothing and throws.
      Dim item As New HlpIntInfo(subloop.Attributes("No").Value, subloop.InnerText, False)
      Return item
    End Function

    Shared Function readUserDataSetValue(ByRef subloop As XmlNode, ByVal p_konfig As XMLConfig) As ICUserdataSetValues
      ' The attribute text is converted implicitly to UInt32. A negative or non-numeric value
      ' throws.
      Dim no As UInt32 = subloop.Attributes("No").Value
      Dim conf As AnwECSRecipeAndConfig.ICUserdataSetKonfig = p_konfig.UserdataKonfigByNo(no)
      Dim str_value As String = subloop.Attributes("Value").Value
      ' Only values whose configuration marks them as encrypted pass through HlpEncrypt.Decrypt
      ' with EncryptKey. All others are used exactly as stored.
      If conf.DataAttributeEncrypted Then
        str_value = HlpEncrypt.Decrypt(subloop.Attributes("Value").Value, EncryptKey)
      End If
      Return New ICUserdataSetValues(no, str_value, p_konfig.UserdataKonfigByNo(no))
    End Function


    Private Shared Function readLoop(ByRef subloop As XmlNode) As ICLoop
      Dim tmp_no As Short
      Dim tmp_bis As Short
      Dim tmp_rep As Short
      Dim tmp_von As Short
      ' Attributes are matched by name, so their order does not matter and unknown ones are
      ' ignored. Each value is converted implicitly to Short, and non-numeric text throws.
      For Each attr As XmlAttribute In subloop.Attributes
        If attr.Name = "No" Then
          tmp_no = attr.Value
        End If
        If attr.Name = "From" Then
          tmp_von = attr.Value
        End If
        If attr.Name = "To" Then
          tmp_bis = attr.Value
        End If
        If attr.Name = "Repeats" Then
          tmp_rep = attr.Value
        End If
      Next
      ' A missing attribute leaves its variable at 0, so the loop is rejected. For example No=1,
      ' From=2, To=4, Repeats=3 gives a loop, but without Repeats the function returns Nothing,
      ' which callers must handle.
      If tmp_no <= 0 Or tmp_von <= 0 Or tmp_bis <= 0 Or tmp_rep <= 0 Then
        Debug.WriteLine("readLoop -> ungültigen Loop gelesen -> von: " + CStr(tmp_von) + ", bis: " + CStr(tmp_bis) + ", repeat: " + CStr(tmp_rep) + ", no: " + CStr(tmp_no))
        Return Nothing
      Else
        Return (New ICLoop(tmp_no, tmp_von, tmp_bis, tmp_rep))
      End If
    End Function


    Public Sub resetAll()
      ' Sets Created and Modified to the same current time, with no reference furnace and
      ' Guid.Empty as CPA ID. createXMLRecipe therefore writes neither CPA_ID nor Experimental for
      ' a reset recipe.
      setAllgemeineProgrammDaten(0, "", "", Date.Now, Date.Now, "", AnwECSExport.ohneReferenzofenID, False, Guid.Empty, "", "", "")

      ' A reset recipe gets a new identity, so it will not be written under the ID of the recipe
      ' it replaced.
      m_id = Guid.NewGuid


      ' Clears loops, segments, data fields and user data after the header data, leaving an empty
      ' recipe.
      resetLoops()
      resetProgrammSegmente()
      resetDatafieldValues()
      resetUserdataValues()


    End Sub
  End Class
#End Region

End Class
