' Turns a set of units, keyed by integer, into XML documents with fixed header data, and checks
' XML files against an XSD schema. CreateCompleteXML puts every unit into one document, and
' CreateSingleXML builds one document per unit. Both write the header, then call the private
' builders in a fixed order for each unit: unit data, actual values, set values, tracks,
' programmer and alarms. Each builder hands back a new element that the caller appends under the
' Unit element, and _FormatXML finishes every document. Validation is separate: it runs on a file
' path through a nested validator class.
Imports Se.Monitor
Imports Se.Exception
Imports System.IO
Imports System.Xml
Imports System.Xml.Schema
Imports MdbAccess.Ecs2000Data

''' <summary>
''' Builds XML from the unit dictionary handed to the constructor; the only state shared by its
''' methods is that dictionary.
''' </summary>
Public Class XmlCreator
    ''' <summary>
    ''' Unit data keyed by an integer; CreateSingleXML reuses these keys for the documents it
    ''' returns.
    ''' </summary>
    Private _unitlist As Dictionary(Of Integer, Unit)

    ''' <summary>
    ''' Keeps a reference to the caller's dictionary, so any change the caller makes before a Create
    ''' call shows up in the output; Nothing or an empty dictionary is only rejected when a Create
    ''' method runs.
    ''' </summary>
    Public Sub New(ByVal units As Dictionary(Of Integer, Unit))
        _unitlist = units
    End Sub

    ''' <summary>
    ''' Creates an element from the given document, because a node can only be appended inside the
    ''' XmlDocument that created it; for a null or empty value the element gets no text and
    ''' serializes as an empty element.
    ''' </summary>
    Private Function _SetData(ByVal xmlDoc As XmlDocument, _
                              ByVal NodeName As String, _
                              ByVal value As String) As XmlNode
        Dim xmlNode As XmlNode

        xmlNode = xmlDoc.CreateNode(XmlNodeType.Element, NodeName, Nothing)
        If Not (String.IsNullOrEmpty(value)) Then
            xmlNode.InnerText = value
        End If

        Return xmlNode
    End Function

    ''' <summary>
    ''' Writes a Boolean as a word instead of True/False: IsJump True gives "Jump" and False gives
    ''' "Ramp".
    ''' </summary>
    Private Function _SetRamp(ByVal xmlDoc As XmlDocument, _
                              ByVal NodeName As String, _
                              ByVal IsJump As Boolean) As XmlNode
        Dim xmlNode As XmlNode
        Dim rampJump As String
        xmlNode = xmlDoc.CreateNode(XmlNodeType.Element, NodeName, Nothing)

        If (IsJump = True) Then
            rampJump = "Jump"
        Else
            rampJump = "Ramp"
        End If
        xmlNode.InnerText = rampJump
        Return xmlNode
    End Function

    ''' <summary>
    ''' Creates a standalone attribute with a value; the caller must still append it to an element's
    ''' Attributes.
    ''' </summary>
    Private Function _SetAttribute(ByVal xmlDoc As XmlDocument, _
                                   ByVal AttributeName As String, _
                                   ByVal value As String) As XmlAttribute
        Dim xmlAttribute As XmlAttribute
        xmlAttribute = xmlDoc.CreateAttribute(AttributeName)
        xmlAttribute.Value = value
        Return xmlAttribute
    End Function

    ''' <summary>
    ''' Fills the ByRef UnitNode with a new Unit element that has a No attribute and one child per
    ''' count or limit, in the fixed order below; the caller later appends the section elements
    ''' after these children.
    ''' </summary>
    Private Sub _Units(ByVal xmlDoc As XmlDocument, _
                           ByVal Unit As Unit, _
                           ByRef UnitNode As XmlNode)
        UnitNode = xmlDoc.CreateNode(XmlNodeType.Element, "Unit", Nothing)

        Dim xmlAttribute As XmlAttribute
        ' create first attribute
        xmlAttribute = xmlDoc.CreateAttribute("No")
        xmlAttribute.Value = Unit.No.ToString()
        UnitNode.Attributes.Append(xmlAttribute)
        ' Append Values

        UnitNode.AppendChild(_SetData(xmlDoc, "MD5Sum", Unit.MD5Sum.ToString()))
        UnitNode.AppendChild(_SetData(xmlDoc, "Label", Unit.Label.ToString()))
        UnitNode.AppendChild(_SetData(xmlDoc, "MaxActvalues", Unit.MaxActvalues.ToString()))
        UnitNode.AppendChild(_SetData(xmlDoc, "NumActvalues", Unit.NumActvalues.ToString()))
        UnitNode.AppendChild(_SetData(xmlDoc, "MaxSetvalues", Unit.MaxSetvalues.ToString()))
        UnitNode.AppendChild(_SetData(xmlDoc, "NumSetvalues", Unit.NumSetvalues.ToString()))
        UnitNode.AppendChild(_SetData(xmlDoc, "MaxTracks", Unit.MaxTracks.ToString()))
        UnitNode.AppendChild(_SetData(xmlDoc, "NumTracks", Unit.NumTracks.ToString()))
        UnitNode.AppendChild(_SetData(xmlDoc, "Register", Unit.Register.ToString()))
        UnitNode.AppendChild(_SetData(xmlDoc, "MaxProgrammers", Unit.MaxProgrammers.ToString()))
        UnitNode.AppendChild(_SetData(xmlDoc, "NumProgrammers", Unit.NumProgrammers.ToString()))
        UnitNode.AppendChild(_SetData(xmlDoc, "MaxCtrlZones", Unit.MaxCtrlZones.ToString()))
        UnitNode.AppendChild(_SetData(xmlDoc, "NumCtrlZones", Unit.NumCtrlZones.ToString()))
        UnitNode.AppendChild(_SetData(xmlDoc, "MaxLimits", Unit.MaxLimits.ToString()))
        UnitNode.AppendChild(_SetData(xmlDoc, "NumLimits", Unit.NumLimits.ToString()))
        UnitNode.AppendChild(_SetData(xmlDoc, "MaxTolerances", Unit.MaxTolerances.ToString()))
        UnitNode.AppendChild(_SetData(xmlDoc, "NumTolerances", Unit.NumTolerances.ToString()))
        UnitNode.AppendChild(_SetData(xmlDoc, "MaxAnalogOut", Unit.MaxAnalogOut.ToString()))
        UnitNode.AppendChild(_SetData(xmlDoc, "NumAnalogOut", Unit.NumAnalogOut.ToString()))
        UnitNode.AppendChild(_SetData(xmlDoc, "MaxAlarms", Unit.MaxAlarms.ToString()))
        UnitNode.AppendChild(_SetData(xmlDoc, "NumAlarms", Unit.NumAlarms.ToString()))

    End Sub

    ''' <summary>
    ''' Always assigns a new Actvalues element before the empty check, so the caller's AppendChild
    ''' receives a node even for a missing or empty list.
    ''' </summary>
    Private Sub _ActualValues(ByVal xmlDoc As XmlDocument, _
                          ByVal ActualValues As List(Of ActualValue), _
                          ByRef ActualValuesNode As XmlNode)
        ActualValuesNode = xmlDoc.CreateNode(XmlNodeType.Element, "Actvalues", Nothing)

        If ActualValues Is Nothing OrElse ActualValues.Count <= 0 Then Return

        Dim xmlNode As XmlNode
        Dim xmlAttribute As XmlAttribute
        ' Writes one Actvalue per list entry in list order, with its No as an attribute and the
        ' descriptive fields as child elements.
        For Each actualValue In ActualValues
            xmlNode = xmlDoc.CreateNode(XmlNodeType.Element, "Actvalue", Nothing)
            xmlAttribute = xmlDoc.CreateAttribute("No")
            xmlAttribute.Value = actualValue.No.ToString()
            xmlNode.Attributes.Append(xmlAttribute)

            xmlNode.AppendChild(_SetData(xmlDoc, "Name", actualValue.Name))
            xmlNode.AppendChild(_SetData(xmlDoc, "Dimension", actualValue.Dimension))
            xmlNode.AppendChild(_SetData(xmlDoc, "Format", actualValue.Format))
            xmlNode.AppendChild(_SetData(xmlDoc, "LowRange", actualValue.LowRange.ToString()))
            xmlNode.AppendChild(_SetData(xmlDoc, "HighRange", actualValue.HighRange.ToString()))
            ActualValuesNode.AppendChild(xmlNode)
        Next
        Return

    End Sub

    ''' <summary>
    ''' Works like _ActualValues but builds Setvalues; an empty or missing list still yields an
    ''' empty Setvalues element.
    ''' </summary>
    Private Sub _SetValues(ByVal xmlDoc As XmlDocument, _
                          ByVal SetValues As List(Of SetValue), _
                          ByRef SetValuesNode As XmlNode)
        SetValuesNode = xmlDoc.CreateNode(XmlNodeType.Element, "Setvalues", Nothing)

        If SetValues Is Nothing OrElse SetValues.Count <= 0 Then Return

        Dim xmlNode As XmlNode
        Dim xmlAttribute As XmlAttribute
        For Each setValue In SetValues
            xmlNode = xmlDoc.CreateNode(XmlNodeType.Element, "Setvalue", Nothing)
            xmlAttribute = xmlDoc.CreateAttribute("No")
            xmlAttribute.Value = setValue.No.ToString()
            xmlNode.Attributes.Append(xmlAttribute)

            xmlNode.AppendChild(_SetData(xmlDoc, "Name", setValue.Name))
            xmlNode.AppendChild(_SetData(xmlDoc, "Dimension", setValue.Dimension))
            xmlNode.AppendChild(_SetData(xmlDoc, "Format", setValue.Format))
            xmlNode.AppendChild(_SetData(xmlDoc, "LowRange", setValue.LowRange.ToString()))
            xmlNode.AppendChild(_SetData(xmlDoc, "HighRange", setValue.HighRange.ToString()))
            ' Besides the fields shared with actual values, each set value carries its time axis,
            ' its ramp or jump function and its value type.
            xmlNode.AppendChild(_SetData(xmlDoc, "TimeAxis", setValue.TimeAxis.ToString()))
            xmlNode.AppendChild(_SetRamp(xmlDoc, "Function", setValue.IsJump))
            xmlNode.AppendChild(_SetData(xmlDoc, "ValueTypeId", setValue.ValueTypeId.ToString()))
            SetValuesNode.AppendChild(xmlNode)
        Next
        Return

    End Sub

    ''' <summary>
    ''' Builds the Tracks element; a missing or empty list still yields an empty Tracks element.
    ''' </summary>
    Private Sub _Tracks(ByVal xmlDoc As XmlDocument, _
                        ByVal Tracks As List(Of Track), _
                        ByRef TrackssNode As XmlNode)

        TrackssNode = xmlDoc.CreateNode(XmlNodeType.Element, "Tracks", Nothing)

        If Tracks Is Nothing OrElse Tracks.Count <= 0 Then Return

        Dim xmlAttribute As XmlAttribute
        Dim xmlNodeTrack As XmlNode
        Dim xmlNodeInterlocks As XmlNode

        For Each track In Tracks

            xmlNodeTrack = xmlDoc.CreateNode(XmlNodeType.Element, "Track", Nothing)

            xmlAttribute = xmlDoc.CreateAttribute("No")
            xmlAttribute.Value = track.No.ToString()
            xmlNodeTrack.Attributes.Append(xmlAttribute)

            xmlNodeTrack.AppendChild(_SetData(xmlDoc, "Name", track.Name))
            xmlNodeTrack.AppendChild(_SetData(xmlDoc, "ValueTypeId", track.ValueTypeId.ToString()))
            xmlNodeTrack.AppendChild(_SetData(xmlDoc, "TimeAxis", track.TimeAxis.ToString()))
            ' NumInterlocks and the loop below both use InterLockCount, so the count written
            ' always equals the number of Interlock children.
            xmlNodeTrack.AppendChild(_SetData(xmlDoc, "NumInterlocks", track.InterLockCount.ToString()))
            xmlNodeInterlocks = xmlDoc.CreateNode(XmlNodeType.Element, "Interlocks", Nothing)
            Dim xmlNodeInterlock As XmlNode
            Dim xmlNodeTrackNo As XmlNode

            ' InterLock is indexed from 1, e.g. a count of 2 gives Interlock No=1 and No=2 holding
            ' InterLock(1) and InterLock(2); a count of 0 leaves Interlocks empty but still
            ' appended.
            For index As Integer = 1 To track.InterLockCount
                xmlAttribute = _SetAttribute(xmlDoc, "No", index.ToString())
                xmlNodeInterlock = xmlDoc.CreateNode(XmlNodeType.Element, "Interlock", Nothing)
                xmlNodeInterlock.Attributes.Append(xmlAttribute)
                xmlNodeTrackNo = xmlDoc.CreateNode(XmlNodeType.Element, "TrackNo", Nothing)
                xmlNodeTrackNo.InnerText = track.InterLock(index).ToString()
                xmlNodeInterlock.AppendChild(xmlNodeTrackNo)
                xmlNodeInterlocks.AppendChild(xmlNodeInterlock)
            Next
            xmlNodeTrack.AppendChild(xmlNodeInterlocks)

            TrackssNode.AppendChild(xmlNodeTrack)
        Next

    End Sub

    ''' <summary>
    ''' Builds Programmers holding at most one Programmer, which has exactly one TimeAxis; a
    ''' Programmer of Nothing returns the empty Programmers element.
    ''' </summary>
    Private Sub _Programmers(ByVal xmlDoc As XmlDocument, _
                          ByVal Programmer As Programmer, _
                          ByRef ProgrammersNode As XmlNode)
        ProgrammersNode = xmlDoc.CreateNode(XmlNodeType.Element, "Programmers", Nothing)

        Dim xmlAttribute As XmlAttribute
        Dim xmlNodeProgrammer As XmlNode
        Dim xmlNodeTimeAxies As XmlNode
        Dim xmlNodeTimeAxis As XmlNode

        If Programmer Is Nothing Then Return

        xmlNodeProgrammer = xmlDoc.CreateNode(XmlNodeType.Element, "Programmer", Nothing)
        xmlAttribute = xmlDoc.CreateAttribute("No")
        xmlAttribute.Value = Programmer.ProgrammerNo.ToString()
        xmlNodeProgrammer.Attributes.Append(xmlAttribute)
        xmlNodeProgrammer.AppendChild(_SetData(xmlDoc, "MaxTimeAxes", Programmer.MaxTimeAxes.ToString()))
        xmlNodeProgrammer.AppendChild(_SetData(xmlDoc, "NumTimeAxes", Programmer.NumTimeAxes.ToString()))

        xmlNodeTimeAxies = xmlDoc.CreateNode(XmlNodeType.Element, "TimeAxes", Nothing)

        ' The single TimeAxis is numbered by TimeAxisNo and takes the start, max and count values
        ' for set values, tracks, steps, segments and loops straight from the Programmer.
        xmlNodeTimeAxis = xmlDoc.CreateNode(XmlNodeType.Element, "TimeAxis", Nothing)
        xmlAttribute = xmlDoc.CreateAttribute("No")
        xmlAttribute.Value = Programmer.TimeAxisNo.ToString()
        xmlNodeTimeAxis.Attributes.Append(xmlAttribute)
        xmlNodeTimeAxis.AppendChild(_SetData(xmlDoc, "StartSetvalue", Programmer.StartSetvalue.ToString()))
        xmlNodeTimeAxis.AppendChild(_SetData(xmlDoc, "MaxSetvalues", Programmer.MaxSetvalues.ToString()))
        xmlNodeTimeAxis.AppendChild(_SetData(xmlDoc, "NumSetvalues", Programmer.NumSetvalues.ToString()))
        xmlNodeTimeAxis.AppendChild(_SetData(xmlDoc, "StartTrack", Programmer.StartTrack.ToString()))
        xmlNodeTimeAxis.AppendChild(_SetData(xmlDoc, "MaxTracks", Programmer.MaxTracks.ToString()))
        xmlNodeTimeAxis.AppendChild(_SetData(xmlDoc, "NumTracks", Programmer.NumTracks.ToString()))
        xmlNodeTimeAxis.AppendChild(_SetData(xmlDoc, "MaxProcSteps", Programmer.MaxProcSteps.ToString()))
        xmlNodeTimeAxis.AppendChild(_SetData(xmlDoc, "NumProcSteps", Programmer.NumProcSteps.ToString()))
        xmlNodeTimeAxis.AppendChild(_SetData(xmlDoc, "MaxProgSegm", Programmer.MaxProgSegm.ToString()))
        xmlNodeTimeAxis.AppendChild(_SetData(xmlDoc, "MaxProgLoops", Programmer.MaxProgLoops.ToString()))
        xmlNodeTimeAxis.AppendChild(_SetData(xmlDoc, "MaxProgLoopReps", Programmer.MaxProgLoopReps.ToString()))
        xmlNodeTimeAxis.AppendChild(_SetData(xmlDoc, "EnableProgLoops", Programmer.EnableProgLoops.ToString()))

        'Setzen der ProcStep Knotenelemente
        Dim xmlNodeProcSteps As XmlNode
        xmlNodeProcSteps = xmlDoc.CreateNode(XmlNodeType.Element, "ProcSteps", Nothing)
        Dim XmlNodeProcStep As XmlNode
        ' Each process step gets its own Setvalues and Tracks lists; these only hold enable and
        ' state flags, while the full definitions sit in the unit-level sections.
        For Each processStep In Programmer.ProcessSteps
            XmlNodeProcStep = xmlDoc.CreateNode(XmlNodeType.Element, "ProcStep", Nothing)
            xmlAttribute = xmlDoc.CreateAttribute("No")
            xmlAttribute.Value = processStep.No.ToString()
            XmlNodeProcStep.Attributes.Append(xmlAttribute)
            XmlNodeProcStep.AppendChild(_SetData(xmlDoc, "Name", processStep.Name.ToString()))
            XmlNodeProcStep.AppendChild(_SetData(xmlDoc, "ValueTypeID", processStep.ValueTypeId.ToString()))

            Dim xmlNodeSetvalues As XmlNode
            xmlNodeSetvalues = xmlDoc.CreateNode(XmlNodeType.Element, "Setvalues", Nothing)

            Dim xmlNodeSetvalue As XmlNode
            For Each setvalue In processStep.SetValues
                xmlNodeSetvalue = xmlDoc.CreateNode(XmlNodeType.Element, "Setvalue", Nothing)
                xmlAttribute = xmlDoc.CreateAttribute("No")
                xmlAttribute.Value = setvalue.No.ToString()
                xmlNodeSetvalue.Attributes.Append(xmlAttribute)
                ' Enable is the inverse of Locked, and Boolean.ToString writes it as "True" or
                ' "False".
                xmlNodeSetvalue.AppendChild(_SetData(xmlDoc, "Enable", (Not setvalue.Locked).ToString()))
                xmlNodeSetvalues.AppendChild(xmlNodeSetvalue)
            Next
            XmlNodeProcStep.AppendChild(xmlNodeSetvalues)

            Dim xmlNodeTracks As XmlNode
            xmlNodeTracks = xmlDoc.CreateNode(XmlNodeType.Element, "Tracks", Nothing)

            Dim xmlNodeTrack As XmlNode
            For Each track In processStep.Tracks
                xmlNodeTrack = xmlDoc.CreateNode(XmlNodeType.Element, "Track", Nothing)
                xmlAttribute = xmlDoc.CreateAttribute("No")
                xmlAttribute.Value = track.No.ToString()
                xmlNodeTrack.Attributes.Append(xmlAttribute)
                xmlNodeTrack.AppendChild(_SetData(xmlDoc, "Enable", track.Enabled.ToString()))
                xmlNodeTrack.AppendChild(_SetData(xmlDoc, "State", track.State.ToString()))
                xmlNodeTracks.AppendChild(xmlNodeTrack)
            Next
            XmlNodeProcStep.AppendChild(xmlNodeTracks)
            xmlNodeProcSteps.AppendChild(XmlNodeProcStep)
        Next
        ' Assembles the tree from the inside out: ProcSteps into TimeAxis, TimeAxis into TimeAxes,
        ' TimeAxes into Programmer, Programmer into Programmers.
        xmlNodeTimeAxis.AppendChild(xmlNodeProcSteps)
        xmlNodeTimeAxies.AppendChild(xmlNodeTimeAxis)
        xmlNodeProgrammer.AppendChild(xmlNodeTimeAxies)
        ProgrammersNode.AppendChild(xmlNodeProgrammer)

    End Sub


    ''' <summary>
    ''' Builds Alarms with one Alarm per entry; the alarm text is written to an element named Name.
    ''' </summary>
    Private Sub _Alarms(ByVal xmlDoc As XmlDocument, _
                        ByVal alarms As List(Of Alarm), _
                        ByRef alarmsNode As XmlNode)

        alarmsNode = xmlDoc.CreateNode(XmlNodeType.Element, "Alarms", Nothing)

        Dim xmlAttribute As XmlAttribute
        Dim xmlNode As XmlNode
        For Each alarm In alarms
            xmlNode = xmlDoc.CreateNode(XmlNodeType.Element, "Alarm", Nothing)

            xmlAttribute = xmlDoc.CreateAttribute("No")
            xmlAttribute.Value = alarm.No.ToString()
            xmlNode.Attributes.Append(xmlAttribute)

            xmlNode.AppendChild(_SetData(xmlDoc, "Name", alarm.Text))
            xmlNode.AppendChild(_SetData(xmlDoc, "Priority", alarm.Priority.ToString()))

            alarmsNode.AppendChild(xmlNode)
        Next

    End Sub


    ''' <summary>
    ''' Builds one document holding every unit; throws Argument.Nothing when the dictionary is
    ''' Nothing or empty.
    ''' </summary>
    Public Function CreateCompleteXML() As XmlDocument
        If _unitlist Is Nothing OrElse _unitlist.Count <= 0 Then Throw New Argument.[Nothing]("Units!", 0, 0, 0)

        Dim xmlDoc As XmlDocument
        Dim rootNode As XmlNode
        Dim unitsNode As XmlNode

        xmlDoc = New XmlDocument
        xmlDoc.AppendChild(xmlDoc.CreateXmlDeclaration("1.0", "ISO-8859-1", Nothing))

        rootNode = xmlDoc.CreateNode(XmlNodeType.Element, "Root", Nothing)
        xmlDoc.AppendChild(rootNode)
        ' The header must be appended before the next line, because Item("NumUnits") finds the
        ' first NumUnits child of Root; the header's default "1" is replaced by the unit count,
        ' e.g. three units give "3".
        _CreateXMLHeader(xmlDoc, rootNode)
        rootNode.Item("NumUnits").InnerText = _unitlist.Count.ToString()
        unitsNode = xmlDoc.CreateNode(XmlNodeType.Element, "Units", Nothing)
        rootNode.AppendChild(unitsNode)

        ' Kopfdaten anfügen
        ' UNits anfügen
        ' ActualValues anfügen
        ' SetValues anfügen
        ' Tracks anfügen
        ' Alarms anfügen
        Dim actualValuesNode As XmlNode
        Dim setValuesNode As XmlNode
        Dim tracksNode As XmlNode
        Dim programmerNode As XmlNode
        Dim alarmsNode As XmlNode
        Dim unitNode As XmlNode
        ' Units are appended in the dictionary's enumeration order; the helpers return new nodes
        ' on every call, so reusing the same variables across iterations does not share nodes
        ' between units.
        For Each item In _unitlist
            _Units(xmlDoc, item.Value, unitNode)
            _ActualValues(xmlDoc, item.Value.ActualValues, actualValuesNode)
            unitNode.AppendChild(actualValuesNode)
            _SetValues(xmlDoc, item.Value.SetValues, setValuesNode)
            unitNode.AppendChild(setValuesNode)
            _Tracks(xmlDoc, item.Value.Tracks, tracksNode)
            unitNode.AppendChild(tracksNode)
            _Programmers(xmlDoc, item.Value.Programmer, programmerNode)
            unitNode.AppendChild(programmerNode)
            _Alarms(xmlDoc, item.Value.Alarms, alarmsNode)
            unitNode.AppendChild(alarmsNode)
            unitsNode.AppendChild(unitNode)
        Next
        ' Formatting runs last; it reloads the document, so nodes created before this call are not
        ' part of the returned tree.
        _FormatXML(xmlDoc)
        Return xmlDoc
    End Function

    ''' <summary>
    ''' Builds one independent document per unit and keys each by the unit's dictionary key; throws
    ''' Argument.Nothing when the dictionary is Nothing or empty.
    ''' </summary>
    Public Function CreateSingleXML() As Dictionary(Of Integer, XmlDocument)
        If _unitlist Is Nothing OrElse _unitlist.Count <= 0 Then Throw New Argument.[Nothing]("Units!", 0, 0, 0)

        Dim result As Dictionary(Of Integer, XmlDocument)
        result = New Dictionary(Of Integer, XmlDocument)

        Dim rootNode As XmlNode
        Dim unitsNode As XmlNode

        For Each item In _unitlist
            Dim xmlDoc As XmlDocument
            ' A new XmlDocument for each unit is required because the helpers create nodes from
            ' the document they are given, and nodes cannot move between documents.
            xmlDoc = New XmlDocument
            xmlDoc.AppendChild(xmlDoc.CreateXmlDeclaration("1.0", "ISO-8859-1", Nothing))

            rootNode = xmlDoc.CreateNode(XmlNodeType.Element, "Root", Nothing)
            xmlDoc.AppendChild(rootNode)
            ' NumUnits keeps the header's value "1" here, which matches the single unit in each
            ' document.
            _CreateXMLHeader(xmlDoc, rootNode)
            unitsNode = xmlDoc.CreateNode(XmlNodeType.Element, "Units", Nothing)
            rootNode.AppendChild(unitsNode)

            ' Kopfdaten anfügen
            ' UNits anfügen
            ' ActualValues anfügen
            ' SetValues anfügen
            ' Tracks anfügen
            ' Alarms anfügen
            Dim actualValuesNode As XmlNode
            Dim setValuesNode As XmlNode
            Dim tracksNode As XmlNode
            Dim programmerNode As XmlNode
            Dim alarmsNode As XmlNode
            Dim unitNode As XmlNode
            _Units(xmlDoc, item.Value, unitNode)
            _ActualValues(xmlDoc, item.Value.ActualValues, actualValuesNode)
            unitNode.AppendChild(actualValuesNode)
            _SetValues(xmlDoc, item.Value.SetValues, setValuesNode)
            unitNode.AppendChild(setValuesNode)
            _Tracks(xmlDoc, item.Value.Tracks, tracksNode)
            unitNode.AppendChild(tracksNode)
            _Programmers(xmlDoc, item.Value.Programmer, programmerNode)
            unitNode.AppendChild(programmerNode)
            _Alarms(xmlDoc, item.Value.Alarms, alarmsNode)
            unitNode.AppendChild(alarmsNode)
            unitsNode.AppendChild(unitNode)
            ' Each document is formatted on its own before it is stored, so every entry in the
            ' result is complete when added.
            _FormatXML(xmlDoc)
            result.Add(item.Key, xmlDoc)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Writes fixed header values that are not taken from the units. The same header goes into
    ''' every document; CreateCompleteXML then sets NumUnits to the number of units.
    ''' </summary>
    Private Sub _CreateXMLHeader(ByVal xmlDoc As XmlDocument, ByVal rootNode As XmlNode)
        ' Header elements are appended directly under Root ahead of Units, because both Create
        ' methods call this before appending the Units element.
        Dim xmlNode, licenseNode As XmlNode
        ' header
        xmlNode = xmlDoc.CreateElement("Instrument")
        xmlNode.InnerText = "000000"
        rootNode.AppendChild(xmlNode)

        xmlNode = xmlDoc.CreateElement("SystemID")
        xmlNode.InnerText = Guid.Empty.ToString()
        rootNode.AppendChild(xmlNode)

        xmlNode = xmlDoc.CreateElement("Firmware")
        xmlNode.InnerText = "V 5.5.1000t"
        rootNode.AppendChild(xmlNode)

        licenseNode = xmlDoc.CreateElement("License")

        xmlNode = xmlDoc.CreateElement("Basic")
        xmlNode.InnerText = "true"
        licenseNode.AppendChild(xmlNode)

        xmlNode = xmlDoc.CreateElement("Logger")
        xmlNode.InnerText = "true"
        licenseNode.AppendChild(xmlNode)

        xmlNode = xmlDoc.CreateElement("C_Level")
        xmlNode.InnerText = "true"
        licenseNode.AppendChild(xmlNode)

        xmlNode = xmlDoc.CreateElement("Nitriding")
        xmlNode.InnerText = "true"
        licenseNode.AppendChild(xmlNode)

        xmlNode = xmlDoc.CreateElement("Diffusion")
        xmlNode.InnerText = "true"
        licenseNode.AppendChild(xmlNode)

        rootNode.AppendChild(licenseNode)
        ' Written as "1" by default; only CreateCompleteXML overwrites it afterwards.
        xmlNode = xmlDoc.CreateElement("NumUnits")
        xmlNode.InnerText = "1"
        rootNode.AppendChild(xmlNode)
    End Sub

    ''' <summary>
    ''' Writes the document through an indented XmlTextWriter into a string and loads that string
    ''' back into the same instance, so LoadXml replaces all of its child nodes.
    ''' </summary>
    Private Shared Sub _FormatXML(ByRef xmldoc As XmlDocument)
        Dim sw As StringWriter
        Dim xwriter As XmlTextWriter

        sw = New StringWriter()
        xwriter = New XmlTextWriter(sw)
        xwriter.Formatting = Formatting.Indented
        xmldoc.WriteTo(xwriter)
        xwriter.Flush()
        xmldoc.LoadXml(sw.ToString())

    End Sub

    ''' <summary>
    ''' Creates a new validator on each call, so the failure flag never carries over between
    ''' validations; returns True only when reading the whole file raised no validation event and no
    ''' exception.
    ''' </summary>
    Public Shared Function ValidateXML(ByVal SourceFilePath As String, ByVal SchemaPath As String) As Boolean
        Dim xmlvalidator As XmlValidator
        xmlvalidator = New XmlValidator()
        Return xmlvalidator.ValidateXML(SourceFilePath, SchemaPath)
    End Function

	''' <summary>
	''' Validates a file against one schema by reading it to the end through a schema-validating
	''' reader; failures are collected in _failed.
	''' </summary>
	Public Class XmlValidator

		''' <summary>
		''' Shared between ValidateXML and the event handler: reset before reading, set by any
		''' validation event or by an exception while reading.
		''' </summary>
		Private _failed As Boolean

	''' <summary>
	''' sourceXML is passed to XmlTextReader as a file path or URI, not as XML text; schemaPath is
	''' added with a Nothing namespace, so the schema's own target namespace is used.
	''' </summary>
	Public Function ValidateXML(ByVal sourceXML As String, ByVal schemaPath As String) As Boolean
		Try
			Dim sourceReader As XmlTextReader
			Dim xmlValidator As XmlValidatingReader
            Dim schema As XmlSchema
            Dim schemaCollection As XmlSchemaCollection

			sourceReader = New XmlTextReader(sourceXML)
			xmlValidator = New XmlValidatingReader(sourceReader)
			xmlValidator.ValidationType = ValidationType.Schema
			schema = New XmlSchema()
			schemaCollection = New XmlSchemaCollection()
			schemaCollection.Add(Nothing, schemaPath)
			xmlValidator.Schemas.Add(schemaCollection)
			' With a handler attached, validation problems are raised as events instead of
			' exceptions, so reading continues and _failed collects them.
			AddHandler xmlValidator.ValidationEventHandler, AddressOf ValidatorEventHandler
			_failed = False
			Try
				' The loop body is empty because reading every node is what drives validation.
				While xmlValidator.Read()
				End While
			Catch ex As Exception
				_failed = True
				Write(ex)
			End Try
			xmlValidator.Close()
			Return Not (_failed)
		Catch ex As Exception
			Write(ex)
		End Try
	End Function

	''' <summary>
	''' Marks the run as failed for every event, without checking severity, so warnings fail
	''' validation just like errors; the message goes to Debug output, which only appears in debug
	''' builds.
	''' </summary>
	Private Sub ValidatorEventHandler(ByVal sender As Object, ByVal args As System.Xml.Schema.ValidationEventArgs)
		Debug.WriteLine(String.Format("{0} - {1}", args.Message, args.Severity))
		_failed = True
	End Sub

End Class
End Class
