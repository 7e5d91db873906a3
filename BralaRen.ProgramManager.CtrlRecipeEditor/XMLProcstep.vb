' Builds and reads the XML form of a set of process steps: a Procsteps root holding Procstep
' nodes, each a numbered graph of Element nodes linked through Pointer exits. The
' complete-document builders finish with XMLCrc.Crc on the root and then add a Version attribute.
' For carburizing configurations each step is laid out as Start 1, macro 2 and End 3, or the macro
' is expanded by addElementsForAKMakro into a temporary VVerfahrensschritt whose elements are
' written back one by one. The instance keeps one document in m_xml_procstep, which
' readXMLProcstepsOPT2 loads, CRC-checks and turns into an AnwVerfahrensschritt through
' readProcstep and readElement, expanding macro elements the same way.
Imports System.Text

Imports System.Xml
Imports System.Globalization

Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.CtrlRecipeEditor.AnwVerfahrensschritt

''' <summary>
''' Shared members build new documents and strings without touching instance state, while the
''' stateful instance members work on the single document in m_xml_procstep, so one XMLProcstep
''' object holds at most one loaded Procsteps set at a time.
''' </summary>
Public Class XMLProcstep
    ''' <summary>
    ''' Starts as an empty XmlDocument with no root. readXMLProcstepsOPT2 replaces its content with
    ''' the chosen Procsteps node, resetProcstepDoc reloads an empty root, and replaceSingleProcstep
    ''' edits it in place and reloads a saved copy when it fails.
    ''' </summary>
    Private m_xml_procstep As XmlDocument

    Public Sub New()
        ' Until a load or a reset gives the document a root, getXMLString returns an empty string,
        ' because an XmlDocument without nodes serializes to nothing.
        m_xml_procstep = New XmlDocument
    End Sub

    ''' <summary>
    ''' Joins a registry folder, a backslash and the fixed file name; ist_DiffSim = False picks
    ''' PfadRezeptverwaltung and True picks PfadDiffSiumulation, so both variants share the same
    ''' file name.
    ''' </summary>
    Private Shared ReadOnly Property StandardPfadUndDateiname(ByVal ist_DiffSim As Boolean) As String
        Get
            If ((ist_DiffSim = False)) Then
                Return ((AnwECSRegistry.PfadRezeptverwaltung + ("\" + XMLProcstep.StandardProcstepsDateiname)))
            Else
                Return ((AnwECSRegistry.PfadDiffSiumulation + ("\" + XMLProcstep.StandardProcstepsDateiname)))

            End If
        End Get
    End Property

#Region "Constants"
    Public Shared ReadOnly Property AktuelleVersion() As String
        Get
            ' Written as the Version attribute of generated roots after XMLCrc.Crc has already run
            ' on them. The reading code here does not compare it, so changing the value does not
            ' by itself make readXMLProcstepsOPT2 reject documents that carry an older one.
            Return ("1.3")
        End Get
    End Property

    Public Shared ReadOnly Property XMLProcstepElementBezeichnung() As String
        Get
            ' Serves both to create roots and to find them again in readXMLProcstepsOPT2 and
            ' resetProcstepDoc, so renaming it would stop documents written under the old name
            ' from being found.
            Return ("Procsteps")
        End Get
    End Property

    Private Shared ReadOnly Property StandardProcstepsDateiname() As String
        Get
            ' Consumed by StandardPfadUndDateiname, which puts it behind one of two registry
            ' folders.
            Return ("procsteps.xml")
        End Get
    End Property
#End Region

#Region "Public Functions"

    ''' <summary>
    ''' Creates a skeleton document with one Procstep per configured process step, each holding just
    ''' a Start element (No 1) whose pointer leads to an End element (No 100). Steps are read
    ''' through the 1-based Procstep(i) accessor, and their No and Name are copied unchanged.
    ''' Returns Nothing when no XMLLanguages instance exists, because the default window texts of
    ''' Start and End cannot be produced without it; in that case the root already created is simply
    ''' dropped.
    ''' </summary>
    Public Shared Function createEmptyProcstepFromKonfig(ByVal xml_konfig As AnwECSRecipeAndConfig) As XmlDocument

        Dim doc As XmlDocument = New XmlDocument()
        Dim pss As XmlElement = doc.CreateElement(XMLProcstep.XMLProcstepElementBezeichnung)
        ' The empty Crc attribute is the marker readXMLProcstepsOPT2 searches for: a Procsteps
        ' node without it is skipped when reading, so removing this line would make the generated
        ' document unreadable there.
        pss.SetAttribute("Crc", "")
        doc.AppendChild(pss)

        ' Fetched after the root exists but before any step is built; a Nothing here discards the
        ' half-built document and returns Nothing.
        Dim sprachen As XMLLanguages = XMLLanguages.getInstance

        If ((sprachen Is Nothing)) Then
            Return Nothing
        End If

        Debug.WriteLine("createEmptyProcstepFromKonfig mit " & xml_konfig.Procsteps.Count & " Procsteps")
        ' With Count = 0 the loop body never runs and the result is a root carrying only its Crc
        ' and Version attributes. A count above Short.MaxValue would make CShort throw
        ' OverflowException before the first step is built.
        For i_ps As Short = 1 To CShort(xml_konfig.Procsteps.Count)
            ' The step number comes from the configuration, not from the loop index, so gaps or an
            ' unusual order in the configured numbers are carried into the XML as they are.
            Dim temp_ps As XmlElement = createProcstep(doc, xml_konfig.Procstep(i_ps).No, xml_konfig.Procstep(i_ps).Name)

            ' The Start pointer's exit 100 is the number given to the End element on the next
            ' line; changing one without the other leaves the Start pointer without a target. The
            ' positions 250/25 and 250/315 put the two elements one above the other.
            createAKProcstepStartElementAsXML(doc, temp_ps, 1, 100, New Point(250, 25), VZeiger.enZeigerTyp.Orthogonal, False, New List(Of Point), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Start, False, sprachen))
            createAKProcstepEndeElementAsXML(doc, temp_ps, 100, New Point(250, 315), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Ende, False, sprachen))
            ' Appended only after both elements are inside it, so the step's child order is Start
            ' first, End second.
            pss.AppendChild(temp_ps)
        Next

        ' XML-Crc
        XMLCrc.Crc(doc.FirstChild)

        ' XML-Version
        pss.SetAttribute("Version", XMLProcstep.AktuelleVersion)

        ' At this point the root holds its step children, the Crc attribute filled by XMLCrc.Crc
        ' and the Version attribute set afterwards.
        Return (doc)
    End Function

    ''' <summary>
    ''' Wraps already serialized Procstep fragments, such as those from
    ''' createSingleProcstepXMLString, in a Procsteps root by plain string concatenation, then
    ''' re-parses the text to get a real document for XMLCrc.Crc. A parse error, for example a
    ''' fragment that is not well-formed or carries its own XML declaration, lands in the Catch and
    ''' yields Nothing, as does a Nothing list. An empty list gives a root without children.
    ''' </summary>
    Public Shared Function createProcstepsXMLOutOfSingleProcstepsXMLStrings(ByVal ps_xml_list As List(Of String)) As String
        Try
            Dim bigStr As New StringBuilder
            ' The opening tag is written by hand with an empty Crc attribute, so the parsed root
            ' matches the one createEmptyProcstepFromKonfig builds and is accepted by the Crc
            ' search in readXMLProcstepsOPT2.
            bigStr.Append("<" + XMLProcstep.XMLProcstepElementBezeichnung + " " + "Crc" + "="""">")
            For Each one_single_procstep As String In ps_xml_list
                ' Fragments are inserted verbatim and in list order; the resulting step order in
                ' the document is exactly the list order.
                bigStr.Append(one_single_procstep)
            Next
            bigStr.Append("</" + XMLProcstep.XMLProcstepElementBezeichnung + ">")

            Dim doc As XmlDocument = New XmlDocument()
            ' Parsing is the step that validates the concatenated text; nothing before this point
            ' checks the fragments, so a broken fragment surfaces here as an exception.
            doc.LoadXml(bigStr.ToString())

            ' XML-Crc
            XMLCrc.Crc(doc.FirstChild)

            ' XML-Version
            doc.DocumentElement.SetAttribute("Version", XMLProcstep.AktuelleVersion)

            ' Assigning to the function name sets the return value: the serialized root with the
            ' freshly computed Crc and the Version attribute.
            createProcstepsXMLOutOfSingleProcstepsXMLStrings = doc.OuterXml
        Catch ex As Exception
            ' The exception is written to Debug output and passed to Se.Monitor.Write, and Nothing
            ' is returned, so callers must test the result for Nothing instead of catching an
            ' exception.
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Serializes one step to a standalone Procstep string: each VElement appends its own XML below
    ''' the step node through appendAsXMLElement. The first element that reports False aborts the
    ''' step and Nothing is returned, so a partly written step is not handed out. No Crc or Version
    ''' is written here; createProcstepsXMLOutOfSingleProcstepsXMLStrings adds them when such
    ''' fragments are combined.
    ''' </summary>
    Public Shared Function createSingleProcstepXMLString(ByVal procstep_no As Integer, ByVal procstep_name As String, ByVal e_list As List(Of VElement), ByVal ignoriereFehlerhafteElemente As Boolean) As String
        ' XML-Dokument erzeugen
        Dim doc As XmlDocument = New XmlDocument

        ' Einfügestelle
        Dim pss As XmlElement = createProcstep(doc, procstep_no, procstep_name)

        ' ignoriereFehlerhafteElemente is passed through unchanged; whether a faulty element is
        ' left out or reported as False is decided inside appendAsXMLElement.
        For Each elem As VElement In e_list
            If (elem.appendAsXMLElement(doc, pss, ignoriereFehlerhafteElemente) = False) Then
                Return Nothing
            End If
        Next

        ' The step node becomes the document root only once its children are complete; OuterXml
        ' then serializes it without an XML declaration, since none was created, which lets the
        ' string be concatenated into a Procsteps root.
        doc.AppendChild(pss)
        Return doc.OuterXml
    End Function

#End Region

#Region "Funktions- und Klassen-Variablen"

    ''' <summary>
    ''' Expands one carburizing macro type into concrete elements inside p_verfahrensschritt, or
    ''' returns False for a type not handled. The first generated element takes the macro's own
    ''' number p_ak_makro_element_no, so pointers that led to the macro now lead into the expansion;
    ''' further numbers start at getNextFreeElementNo (called N in the notes below). Exits leaving
    ''' the expansion go to p_own_ende_element_no: used as given when
    ''' p_use_ende_no_as_last_element_no is True, otherwise overwritten with the number right after
    ''' the last generated element so callers can append more elements there.
    ''' </summary>
    Private Shared Function addElementsForAKMakro(ByVal p_type As enVElementTyp, _
                                    ByVal p_standard_ak_config As XMLConfig, _
                                    ByRef p_verfahrensschritt As VVerfahrensschritt, _
                                    ByVal p_ecs_sprachkuerzel As String, _
                                    ByVal p_sprachen As XMLLanguages, _
                                    ByVal p_read_configurator_relevant_things As Boolean, _
                                    ByVal p_own_ende_element_no As Short, _
                                    ByVal p_ak_makro_element_no As Short, _
                                    ByRef p_last_element_no As Short, _
                                    ByVal p_use_ende_no_as_last_element_no As Boolean) As Boolean

        ' Statische Liste für Element-Aneinanderreihung
        Dim static_poly_punkte_ohne_start_und_ende As New List(Of Point)
        ' N is read once, before anything is added; every later number in the expansion is
        ' computed from it by counting or by fixed offsets rather than by asking
        ' p_verfahrensschritt again.
        Dim next_element_no As Short = p_verfahrensschritt.getNextFreeElementNo
        ' Base for the fixed offsets (+1, +3, ...) used as pointer targets further down. The
        ' Aufkohlen, HeizenAufkohlen and Diffusion cases raise it by one when they insert the
        ' optional CO/H2 element, so every later target moves with the elements.
        Dim ak_makro_end_element_no As Short = next_element_no

        ' Number of the element that receives the entry into the main part of the macro: the macro
        ' number itself, or N+1 when an optional CO/H2 element is put in front and takes the macro
        ' number.
        Dim last_element_no_without_ende_element As Short

        Select Case p_type
            ' Init: a Sollwerte_Und element at the macro number points to N+1, where a Spur_Und
            ' element follows that points to p_own_ende_element_no. CO and H2 are in the set-value
            ' list in every branch; the temperature and C_Pegel set values are added when they are
            ' free in the CDiff_Init step.
            Case enVElementTyp.AK_Makro_Init

                '1. Sollwerte:
                If (p_standard_ak_config.ProcstepByWerteID(AnwKonfiguration.enProcessStepWerteID.CDiff_Init).SollwertFree(p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur)) = False) Then
                    ' Reached when the temperature set value is not free in CDiff_Init; this test
                    ' on the C_Pegel set value chooses between {CO, H2} (not free) and {C_Pegel,
                    ' CO, H2} (free).
                    If (p_standard_ak_config.ProcstepByWerteID(AnwKonfiguration.enProcessStepWerteID.CDiff_Init).SollwertFree(p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_C_Pegel)) = False) Then
                        ' The single pointer targets ak_makro_end_element_no + 1, which is N+1
                        ' here because Init never raises that base; the Spur_Und created below
                        ' receives that number unless it is dropped.
                        p_verfahrensschritt.addElement( _
                            p_ak_makro_element_no, _
                            enVElementTyp.Sollwerte_Und, _
                            p_sprachen, _
                            New Short() {p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_CO), _
                                         p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_H2)}, _
                            Nothing, _
                            New Short() {ak_makro_end_element_no + 1}, _
                            New VZeiger.enZeigerTyp() {VZeiger.enZeigerTyp.Orthogonal}, _
                            New Boolean() {False}, _
                            New List(Of Point)() {static_poly_punkte_ohne_start_und_ende}, _
                            New Byte() {30}, _
                            VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwerte_Und, False, p_sprachen), _
                            0, 0, 1, p_verfahrensschritt.ProcstepNo)

                    Else

                        p_verfahrensschritt.addElement( _
                            p_ak_makro_element_no, _
                            enVElementTyp.Sollwerte_Und, _
                            p_sprachen, _
                            New Short() {p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_C_Pegel), _
                                         p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_CO), _
                                         p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_H2)}, _
                            Nothing, _
                            New Short() {ak_makro_end_element_no + 1}, _
                            New VZeiger.enZeigerTyp() {VZeiger.enZeigerTyp.Orthogonal}, _
                            New Boolean() {False}, _
                            New List(Of Point)() {static_poly_punkte_ohne_start_und_ende}, _
                            New Byte() {30}, _
                            VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwerte_Und, False, p_sprachen), _
                            0, 0, 1, p_verfahrensschritt.ProcstepNo)
                    End If
                Else
                    ' Temperature free: the same C_Pegel test chooses between {Temperatur, CO, H2}
                    ' and all four set values {Temperatur, C_Pegel, CO, H2}.
                    If (p_standard_ak_config.ProcstepByWerteID(AnwKonfiguration.enProcessStepWerteID.CDiff_Init).SollwertFree(p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_C_Pegel)) = False) Then

                        p_verfahrensschritt.addElement( _
                            p_ak_makro_element_no, _
                            enVElementTyp.Sollwerte_Und, _
                            p_sprachen, _
                            New Short() {p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur), _
                                         p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_CO), _
                                         p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_H2)}, _
                            Nothing, _
                            New Short() {ak_makro_end_element_no + 1}, _
                            New VZeiger.enZeigerTyp() {VZeiger.enZeigerTyp.Orthogonal}, _
                            New Boolean() {False}, _
                            New List(Of Point)() {static_poly_punkte_ohne_start_und_ende}, _
                            New Byte() {30}, _
                            VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwerte_Und, False, p_sprachen), _
                            0, 0, 1, p_verfahrensschritt.ProcstepNo)

                    Else

                        p_verfahrensschritt.addElement( _
                            p_ak_makro_element_no, _
                            enVElementTyp.Sollwerte_Und, _
                            p_sprachen, _
                            New Short() {p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur), _
                                         p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_C_Pegel), _
                                         p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_CO), _
                                         p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_H2)}, _
                            Nothing, _
                            New Short() {ak_makro_end_element_no + 1}, _
                            New VZeiger.enZeigerTyp() {VZeiger.enZeigerTyp.Orthogonal}, _
                            New Boolean() {False}, _
                            New List(Of Point)() {static_poly_punkte_ohne_start_und_ende}, _
                            New Byte() {30}, _
                            VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwerte_Und, False, p_sprachen), _
                            0, 0, 1, p_verfahrensschritt.ProcstepNo)
                    End If
                End If

                ' N+1 is now the candidate number of the track element, and unless the caller
                ' fixed the end number, the end moves to N+2 right behind it.
                next_element_no += 1
                If (Not p_use_ende_no_as_last_element_no) Then p_own_ende_element_no = next_element_no + 1

                '2. Steuerspuren:
                If (p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Online_Diff) = -1) Then
                    ' When SteuerspurNoByWerteID returns -1 for Online_Diff, a Spur_Und is built
                    ' only if the C_Pegel_Manuell track is free in CDiff_Init; otherwise no track
                    ' element is created at all.
                    If (p_standard_ak_config.ProcstepByWerteID(AnwKonfiguration.enProcessStepWerteID.CDiff_Init).SteuerspurFree(p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell))) Then

                        ' Single-track Spur_Und at N+1 with C_Pegel_Manuell, leading to the end
                        ' number.
                        p_verfahrensschritt.addElement(next_element_no, _
                              enVElementTyp.Spur_Und, _
                              p_sprachen, _
                              Nothing, _
                              New Short() {p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell)}, _
                              New Short() {p_own_ende_element_no}, _
                              New VZeiger.enZeigerTyp() {VZeiger.enZeigerTyp.Orthogonal}, _
                              New Boolean() {False}, _
                              New List(Of Point)() {static_poly_punkte_ohne_start_und_ende}, _
                              New Byte() {30}, _
                              VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Spur_Und, False, p_sprachen), _
                              0, 0, 2, p_verfahrensschritt.ProcstepNo)

                    Else

                        'Doppelte Vergabe verhindern!!!

                        next_element_no -= 1
                        ' With the track element dropped the counter goes back to N and a
                        ' non-fixed end moves to N+1, the very number the Sollwerte_Und already
                        ' points to, so the set-value element then leads straight to the end.
                        ' Example with N = 5: the Sollwerte_Und points to 6, no element 6 is
                        ' created, and 6 becomes the end number.
                        If (Not p_use_ende_no_as_last_element_no) Then p_own_ende_element_no = next_element_no + 1
                    End If
                Else
                    ' With Online_Diff configured a Spur_Und is built in both sub-branches;
                    ' C_Pegel_Manuell is added as a second track only when it is free in
                    ' CDiff_Init.
                    If p_standard_ak_config.ProcstepByWerteID(AnwKonfiguration.enProcessStepWerteID.CDiff_Init).SteuerspurFree(p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell)) Then

                        ' Two tracks on one element: Online_Diff first, then C_Pegel_Manuell, both
                        ' sharing the single exit to the end.
                        p_verfahrensschritt.addElement(next_element_no, _
                            enVElementTyp.Spur_Und, _
                            p_sprachen, _
                            Nothing, _
                            New Short() {p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Online_Diff), _
                                         p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell)}, _
                            New Short() {p_own_ende_element_no}, _
                            New VZeiger.enZeigerTyp() {VZeiger.enZeigerTyp.Orthogonal}, _
                            New Boolean() {False}, _
                            New List(Of Point)() {static_poly_punkte_ohne_start_und_ende}, _
                            New Byte() {30}, _
                            VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Spur_Und, False, p_sprachen), _
                            0, 0, 2, p_verfahrensschritt.ProcstepNo)

                    Else

                        ' C_Pegel_Manuell is not free here, so the Spur_Und carries Online_Diff
                        ' alone.
                        p_verfahrensschritt.addElement(next_element_no, _
                            enVElementTyp.Spur_Und, _
                            p_sprachen, _
                            Nothing, _
                            New Short() {p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Online_Diff)}, _
                            New Short() {p_own_ende_element_no}, _
                            New VZeiger.enZeigerTyp() {VZeiger.enZeigerTyp.Orthogonal}, _
                            New Boolean() {False}, _
                            New List(Of Point)() {static_poly_punkte_ohne_start_und_ende}, _
                            New Byte() {30}, _
                            VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Spur_Und, False, p_sprachen), _
                            0, 0, 2, p_verfahrensschritt.ProcstepNo)
                    End If
                End If

                ' Reports N+1 as last number, or N when the track element was dropped.
                p_last_element_no = next_element_no
                Return True

            ' Heizen: a Gradient_oder_Abschnittszeit element with the temperature set value at the
            ' macro number, followed by a CO/H2 Sollwerte_Und only when CO and H2 can be entered
            ' in CDiff_Heating.
            Case enVElementTyp.AK_Makro_Heizen
                ' Nur wenn gesamtes Element verschwinden soll (sinngemäße h'acktisch):
                If (Not p_use_ende_no_as_last_element_no) Then p_own_ende_element_no = next_element_no + 1

                ' With CO/H2: the gradient at the macro number points to N+1, the Sollwerte_Und
                ' {CO, H2} sits at N+1 and points to the end, which becomes N+2 unless fixed;
                ' p_last_element_no is N+1.
                If p_standard_ak_config.istCOundH2Eingebbar(AnwKonfiguration.enProcessStepWerteID.CDiff_Heating) Then
                    ' 1. Gradient-Element
                    p_verfahrensschritt.addElement(p_ak_makro_element_no, _
                        enVElementTyp.Gradient_oder_Abschnittszeit, _
                        p_sprachen, _
                        p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur), _
                        next_element_no + 1, _
                        VZeiger.enZeigerTyp.Orthogonal, _
                        False, New List(Of Point), _
                        30, _
                        VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Gradient_oder_Abschnittszeit, False, p_sprachen), _
                        0, 0, 6, p_verfahrensschritt.ProcstepNo)
                    ' N+1 is now taken by the set-value element, so the non-fixed end, computed as
                    ' N+1 before the test, has to move to N+2 on the next lines.
                    next_element_no += 1
                    ' Nur wenn gesamtes Element verschwinden soll (sinngemäße h'acktisch):
                    If (Not p_use_ende_no_as_last_element_no) Then p_own_ende_element_no = next_element_no + 1

                    ' 1. Sollwert-Element
                    p_verfahrensschritt.addElement(next_element_no, _
                        enVElementTyp.Sollwerte_Und, _
                        p_sprachen, _
                        New Short() {p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_CO), _
                                     p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_H2)}, _
                        Nothing, _
                        New Short() {p_own_ende_element_no}, _
                        New VZeiger.enZeigerTyp() {VZeiger.enZeigerTyp.Orthogonal}, _
                        New Boolean() {False}, _
                        New List(Of Point)() {static_poly_punkte_ohne_start_und_ende}, _
                        New Byte() {30}, _
                        VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwerte_Und, False, p_sprachen), _
                        0, 0, 1, p_verfahrensschritt.ProcstepNo)
                    p_last_element_no = next_element_no

                Else
                    ' 1. Gradient-Element
                    p_verfahrensschritt.addElement(p_ak_makro_element_no, _
                        enVElementTyp.Gradient_oder_Abschnittszeit, _
                         p_sprachen, _
                         p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur), _
                         p_own_ende_element_no, _
                         VZeiger.enZeigerTyp.Orthogonal, _
                         False, New List(Of Point), _
                         30, _
                         VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Gradient_oder_Abschnittszeit, False, p_sprachen), _
                         0, 0, 6, p_verfahrensschritt.ProcstepNo)
                    ' Without CO/H2 the gradient alone forms the expansion and points to the end
                    ' (N+1 when not fixed); p_last_element_no stays N because no further number
                    ' was consumed.
                    p_last_element_no = next_element_no
                End If

                Return True

            ' HeizenAufkohlen: gradient, optional CO/H2 set values, then a four-way Spur_Oder
            ' leading to three single Sollwert elements. Without CO/H2: gradient at the macro
            ' number → N+1; Spur_Oder at N+1 with exits N+2 for C_Pegel_Manuell, N+3 for
            ' Russgrenze, N+4 for Rand_C and N+3 again for Auto_Diff; Sollwert elements C_Pegel,
            ' Russgrenze and Rand_C at N+2, N+3 and N+4, each leading to the end, which is N+5
            ' unless fixed by the caller.
            Case enVElementTyp.AK_Makro_HeizenAufkohlen
                ' 1. Gradient-Element
                p_verfahrensschritt.addElement(p_ak_makro_element_no, _
                    enVElementTyp.Gradient_oder_Abschnittszeit, _
                    p_sprachen, _
                    p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur), _
                    ak_makro_end_element_no + 1, _
                    VZeiger.enZeigerTyp.Orthogonal, _
                    False, New List(Of Point), _
                    30, _
                    VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Gradient_oder_Abschnittszeit, False, p_sprachen), _
                    0, 0, 11, p_verfahrensschritt.ProcstepNo)
                ' The counter is now N+1, the slot of either the CO/H2 element or, without it, the
                ' Spur_Oder.
                next_element_no += 1

                ' With CO/H2 the Sollwerte_Und takes N+1 and points to N+2, and every number of
                ' the trace above moves up by one: Spur_Oder at N+2 with exits N+3, N+4, N+5 and
                ' N+4, Sollwert elements at N+3 to N+5, non-fixed end N+6.
                If p_standard_ak_config.istCOundH2Eingebbar(AnwKonfiguration.enProcessStepWerteID.CDiff_HeatingCarburizing) Then
                    ' 1. Sollwert-Element
                    p_verfahrensschritt.addElement(ak_makro_end_element_no + 1, _
                         enVElementTyp.Sollwerte_Und, _
                         p_sprachen, _
                         New Short() {p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_CO), _
                                      p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_H2)}, _
                         Nothing, _
                         New Short() {next_element_no + 1}, _
                         New VZeiger.enZeigerTyp() {VZeiger.enZeigerTyp.Orthogonal}, _
                         New Boolean() {False}, _
                         New List(Of Point)() {static_poly_punkte_ohne_start_und_ende}, _
                         New Byte() {30}, _
                         VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwerte_Und, False, p_sprachen), _
                        0, 0, 1, p_verfahrensschritt.ProcstepNo)
                    ' In the Spur_Oder element below, only the first exit follows
                    ' next_element_no. The other three are fixed offsets from
                    ' ak_makro_end_element_no, which moves up by one with the CO/H2 element
                    ' above.
                    next_element_no += 1
                    ak_makro_end_element_no += 1
                End If

                ' 2. Steuerspur-Element
                p_verfahrensschritt.addElement(next_element_no, _
                     enVElementTyp.Spur_Oder, _
                     p_sprachen, _
                     Nothing, _
                     New Short() {p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell), _
                               p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Russgrenze), _
                               p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Rand_C), _
                               p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Auto_Diff)}, _
                     New Short() {next_element_no + 1, ak_makro_end_element_no + 3, ak_makro_end_element_no + 4, _
                               ak_makro_end_element_no + 3}, _
                     New VZeiger.enZeigerTyp() {VZeiger.enZeigerTyp.Orthogonal, VZeiger.enZeigerTyp.Orthogonal, VZeiger.enZeigerTyp.Orthogonal, VZeiger.enZeigerTyp.Orthogonal}, _
                     New Boolean() {False, False, False, False}, _
                     New List(Of Point)() {static_poly_punkte_ohne_start_und_ende, static_poly_punkte_ohne_start_und_ende, static_poly_punkte_ohne_start_und_ende, static_poly_punkte_ohne_start_und_ende}, _
                     New Byte() {30, 30, 30, 30}, _
                     VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Spur_Oder, False, p_sprachen), _
                     0, 0, 12, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1
                ' Three Sollwert elements follow at next_element_no, +1 and +2, so the first free
                ' number behind them is next_element_no + 3.
                If (Not p_use_ende_no_as_last_element_no) Then p_own_ende_element_no = next_element_no + 3

                ' 2. Sollwert-Element C-Pegel
                p_verfahrensschritt.addElement(next_element_no, _
                    enVElementTyp.Sollwert, _
                     p_sprachen, _
                     p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_C_Pegel), _
                     p_own_ende_element_no, _
                     VZeiger.enZeigerTyp.Orthogonal, _
                     False, New List(Of Point), _
                     30, _
                     VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwert, False, p_sprachen), _
                     0, 0, 0, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1

                ' 3. Sollwert-Element Russgrenze
                p_verfahrensschritt.addElement(next_element_no, enVElementTyp.Sollwert, _
                    p_sprachen, _
                    p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Russgrenze), _
                    p_own_ende_element_no, VZeiger.enZeigerTyp.Orthogonal, _
                    False, New List(Of Point), _
                    30, _
                    VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwert, False, p_sprachen), _
                    0, 0, 0, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1

                ' 4. Sollwert-Element Randkohlenstoff
                p_verfahrensschritt.addElement(next_element_no, _
                    enVElementTyp.Sollwert, _
                    p_sprachen, _
                    p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Rand_C), _
                    p_own_ende_element_no, VZeiger.enZeigerTyp.Orthogonal, _
                    False, New List(Of Point), _
                    30, _
                    VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwert, False, p_sprachen), _
                    0, 0, 0, p_verfahrensschritt.ProcstepNo)

                ' Letzte Id abspeichern
                p_last_element_no = next_element_no
                Return True

            ' Aufkohlen, traced without CO/H2: Spur_Oder at the macro number with exits N+1 to
            ' N+4; Sollwert elements at N+1 to N+4 point to N+5 to N+8; Spur_Oder elements at N+5
            ' to N+8 each send three exits to the next three of N+9 to N+20 and their fourth, for
            ' Haerteverlauf, to p_own_ende_element_no; N+9 to N+20 hold Sollwert Prozent_von_At,
            ' Abschnittszeit and Sollwert Aufkohlanteil repeated four times, each pointing to the
            ' end, which is N+21 unless fixed.
            Case enVElementTyp.AK_Makro_Aufkohlen
                last_element_no_without_ende_element = p_ak_makro_element_no

                ' Tested against CDiff_Carburizing. With CO/H2 the Sollwerte_Und keeps the macro
                ' number, the first Spur_Oder moves to N+1 and the offset base moves to N+1, so
                ' every number in the trace above shifts up by one.
                If p_standard_ak_config.istCOundH2Eingebbar(AnwKonfiguration.enProcessStepWerteID.CDiff_Carburizing) Then

                    next_element_no += 1
                    ' The Spur_Oder created below takes this number, and the CO/H2 element's
                    ' single pointer is aimed at it.
                    last_element_no_without_ende_element = next_element_no
                    ak_makro_end_element_no += 1

                    ' 1. Sollwert-Element CO und H2
                    p_verfahrensschritt.addElement(p_ak_makro_element_no, _
                        enVElementTyp.Sollwerte_Und, _
                         p_sprachen, _
                         New Short() {p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_CO), _
                                      p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_H2)}, _
                         Nothing, _
                         New Short() {last_element_no_without_ende_element}, _
                         New VZeiger.enZeigerTyp() {VZeiger.enZeigerTyp.Orthogonal}, _
                         New Boolean() {False}, _
                         New List(Of Point)() {static_poly_punkte_ohne_start_und_ende}, _
                         New Byte() {30}, _
                         VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwerte_Und, False, p_sprachen), _
                         0, 0, 1, p_verfahrensschritt.ProcstepNo)

                End If

                ' 1. Steuerspur-Element
                p_verfahrensschritt.addElement(last_element_no_without_ende_element, _
                    enVElementTyp.Spur_Oder, _
                    p_sprachen, _
                    Nothing, New Short() {p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell), _
                              p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Russgrenze), _
                              p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Rand_C), _
                              p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Auto_Diff)}, _
                    New Short() {ak_makro_end_element_no + 1, ak_makro_end_element_no + 2, ak_makro_end_element_no + 3, ak_makro_end_element_no + 4}, _
                    New VZeiger.enZeigerTyp() {VZeiger.enZeigerTyp.Orthogonal, VZeiger.enZeigerTyp.Orthogonal, VZeiger.enZeigerTyp.Orthogonal, VZeiger.enZeigerTyp.Orthogonal}, _
                    New Boolean() {False, False, False, False}, _
                    New List(Of Point)() {static_poly_punkte_ohne_start_und_ende, static_poly_punkte_ohne_start_und_ende, static_poly_punkte_ohne_start_und_ende, static_poly_punkte_ohne_start_und_ende}, _
                    New Byte() {30, 30, 30, 30}, _
                    VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Spur_Oder, False, p_sprachen), _
                    0, 0, 16, p_verfahrensschritt.ProcstepNo)
                ' From here on elements are numbered by counting, and their targets by offsets
                ' from ak_makro_end_element_no; both advance in step, which keeps the Spur_Oder
                ' exits and the element numbers aligned.
                next_element_no += 1

                ' 2. Sollwert-Element C-Pegel
                p_verfahrensschritt.addElement(next_element_no, enVElementTyp.Sollwert, p_sprachen, p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_C_Pegel), ak_makro_end_element_no + 5, VZeiger.enZeigerTyp.Orthogonal, _
                        False, New List(Of Point), 30, VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwert, False, p_sprachen), 0, 0, 0, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1

                ' 3. Sollwert-Element Russgrenze
                p_verfahrensschritt.addElement(next_element_no, enVElementTyp.Sollwert, p_sprachen, p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Russgrenze), ak_makro_end_element_no + 6, VZeiger.enZeigerTyp.Orthogonal, _
                    False, New List(Of Point), 30, VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwert, False, p_sprachen), 0, 0, 0, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1

                ' 4. Sollwert-Element Randkohlenstoff
                p_verfahrensschritt.addElement(next_element_no, enVElementTyp.Sollwert, p_sprachen, p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Rand_C), ak_makro_end_element_no + 7, VZeiger.enZeigerTyp.Orthogonal, _
                    False, New List(Of Point), 30, VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwert, False, p_sprachen), 0, 0, 0, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1

                ' 5. Sollwert-Element Russgrenze
                p_verfahrensschritt.addElement(next_element_no, enVElementTyp.Sollwert, p_sprachen, p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Russgrenze), ak_makro_end_element_no + 8, VZeiger.enZeigerTyp.Orthogonal, _
                    False, New List(Of Point), 30, VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwert, False, p_sprachen), 0, 0, 0, p_verfahrensschritt.ProcstepNo)
                ' Second-level branch: the three input tracks select one of three following
                ' elements, and Haerteverlauf leaves the expansion directly.
                next_element_no += 1

                ' 6. Steuerspur-Element
                p_verfahrensschritt.addElement(next_element_no, _
                    enVElementTyp.Spur_Oder, _
                    p_sprachen, _
                    Nothing, New Short() {p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe), _
                              p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Abschnittszeit_Eingabe), _
                              p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil), _
                              p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf)}, _
                    New Short() {ak_makro_end_element_no + 9, ak_makro_end_element_no + 10, ak_makro_end_element_no + 11, p_own_ende_element_no}, _
                    New VZeiger.enZeigerTyp() {VZeiger.enZeigerTyp.Orthogonal, VZeiger.enZeigerTyp.Orthogonal, VZeiger.enZeigerTyp.Orthogonal, VZeiger.enZeigerTyp.Orthogonal}, _
                    New Boolean() {False, False, False, False}, _
                    New List(Of Point)() {static_poly_punkte_ohne_start_und_ende, static_poly_punkte_ohne_start_und_ende, static_poly_punkte_ohne_start_und_ende, static_poly_punkte_ohne_start_und_ende}, _
                    New Byte() {30, 30, 30, 30}, _
                    VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Spur_Oder, False, p_sprachen), _
                    0, 0, 17, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1

                ' 7. Steuerspur-Element
                p_verfahrensschritt.addElement(next_element_no, _
                    enVElementTyp.Spur_Oder, _
                    p_sprachen, _
                    Nothing, New Short() {p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe), _
                              p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Abschnittszeit_Eingabe), _
                              p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil), _
                              p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf)}, _
                    New Short() {ak_makro_end_element_no + 12, ak_makro_end_element_no + 13, ak_makro_end_element_no + 14, p_own_ende_element_no}, _
                    New VZeiger.enZeigerTyp() {VZeiger.enZeigerTyp.Orthogonal, VZeiger.enZeigerTyp.Orthogonal, VZeiger.enZeigerTyp.Orthogonal, VZeiger.enZeigerTyp.Orthogonal}, _
                    New Boolean() {False, False, False, False}, _
                    New List(Of Point)() {static_poly_punkte_ohne_start_und_ende, static_poly_punkte_ohne_start_und_ende, static_poly_punkte_ohne_start_und_ende, static_poly_punkte_ohne_start_und_ende}, _
                    New Byte() {30, 30, 30, 30}, _
                    VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Spur_Oder, False, p_sprachen), _
                    0, 0, 17, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1

                ' 8. Steuerspur-Element
                p_verfahrensschritt.addElement(next_element_no, _
                    enVElementTyp.Spur_Oder, _
                    p_sprachen, _
                    Nothing, New Short() {p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe), _
                              p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Abschnittszeit_Eingabe), _
                              p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil), _
                              p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf)}, _
                    New Short() {ak_makro_end_element_no + 15, ak_makro_end_element_no + 16, ak_makro_end_element_no + 17, p_own_ende_element_no}, _
                    New VZeiger.enZeigerTyp() {VZeiger.enZeigerTyp.Orthogonal, VZeiger.enZeigerTyp.Orthogonal, VZeiger.enZeigerTyp.Orthogonal, VZeiger.enZeigerTyp.Orthogonal}, _
                    New Boolean() {False, False, False, False}, _
                    New List(Of Point)() {static_poly_punkte_ohne_start_und_ende, static_poly_punkte_ohne_start_und_ende, static_poly_punkte_ohne_start_und_ende, static_poly_punkte_ohne_start_und_ende}, _
                    New Byte() {30, 30, 30, 30}, _
                    VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Spur_Oder, False, p_sprachen), _
                    0, 0, 17, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1

                ' 9. Steuerspur-Element
                p_verfahrensschritt.addElement(next_element_no, _
                    enVElementTyp.Spur_Oder, _
                    p_sprachen, _
                    Nothing, New Short() {p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe), _
                              p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Abschnittszeit_Eingabe), _
                              p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil), _
                              p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf)}, _
                    New Short() {ak_makro_end_element_no + 18, ak_makro_end_element_no + 19, ak_makro_end_element_no + 20, p_own_ende_element_no}, _
                    New VZeiger.enZeigerTyp() {VZeiger.enZeigerTyp.Orthogonal, VZeiger.enZeigerTyp.Orthogonal, VZeiger.enZeigerTyp.Orthogonal, VZeiger.enZeigerTyp.Orthogonal}, _
                    New Boolean() {False, False, False, False}, _
                    New List(Of Point)() {static_poly_punkte_ohne_start_und_ende, static_poly_punkte_ohne_start_und_ende, static_poly_punkte_ohne_start_und_ende, static_poly_punkte_ohne_start_und_ende}, _
                    New Byte() {30, 30, 30, 30}, _
                    VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Spur_Oder, False, p_sprachen), _
                    0, 0, 17, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1
                ' Twelve elements follow at next_element_no through next_element_no + 11, so the
                ' first number behind them is next_element_no + 12.
                If (Not p_use_ende_no_as_last_element_no) Then p_own_ende_element_no = next_element_no + 12

                ' Sollwert-Element Prozent von At
                p_verfahrensschritt.addElement(next_element_no, enVElementTyp.Sollwert, p_sprachen, p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At), _
                             p_own_ende_element_no, VZeiger.enZeigerTyp.Orthogonal, _
                             False, New List(Of Point), 30, VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwert, False, p_sprachen), _
                             0, 0, 0, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1

                ' Abschnittszeit-Element
                p_verfahrensschritt.addElement(next_element_no, enVElementTyp.Abschnittszeit, p_sprachen, p_own_ende_element_no, VZeiger.enZeigerTyp.Orthogonal, _
                    False, New List(Of Point), 30, VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Abschnittszeit, False, p_sprachen), _
                    0, 0, 0, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1

                ' Sollwert-Element Aufkohlanteil
                p_verfahrensschritt.addElement(next_element_no, enVElementTyp.Sollwert, p_sprachen, p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Aufkohlanteil), _
                             p_own_ende_element_no, VZeiger.enZeigerTyp.Orthogonal, _
                             False, New List(Of Point), 30, VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwert, False, p_sprachen), _
                             0, 0, 0, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1

                ' Sollwert-Element Prozent von At
                p_verfahrensschritt.addElement(next_element_no, enVElementTyp.Sollwert, p_sprachen, p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At), _
                             p_own_ende_element_no, VZeiger.enZeigerTyp.Orthogonal, _
                             False, New List(Of Point), 30, VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwert, False, p_sprachen), _
                             0, 0, 0, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1

                ' Abschnittszeit-Element
                p_verfahrensschritt.addElement(next_element_no, enVElementTyp.Abschnittszeit, p_sprachen, p_own_ende_element_no, VZeiger.enZeigerTyp.Orthogonal, _
                    False, New List(Of Point), 30, VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Abschnittszeit, False, p_sprachen), _
                    0, 0, 0, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1

                ' Sollwert-Element Aufkohlanteil
                p_verfahrensschritt.addElement(next_element_no, enVElementTyp.Sollwert, p_sprachen, p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Aufkohlanteil), _
                             p_own_ende_element_no, VZeiger.enZeigerTyp.Orthogonal, _
                             False, New List(Of Point), 30, VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwert, False, p_sprachen), _
                             0, 0, 0, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1

                ' Sollwert-Element Prozent von At
                p_verfahrensschritt.addElement(next_element_no, enVElementTyp.Sollwert, p_sprachen, p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At), _
                             p_own_ende_element_no, VZeiger.enZeigerTyp.Orthogonal, _
                             False, New List(Of Point), 30, VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwert, False, p_sprachen), _
                             0, 0, 0, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1

                ' Abschnittszeit-Element
                p_verfahrensschritt.addElement(next_element_no, enVElementTyp.Abschnittszeit, p_sprachen, p_own_ende_element_no, VZeiger.enZeigerTyp.Orthogonal, _
                    False, New List(Of Point), 30, VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Abschnittszeit, False, p_sprachen), _
                    0, 0, 0, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1

                ' Sollwert-Element Aufkohlanteil
                p_verfahrensschritt.addElement(next_element_no, enVElementTyp.Sollwert, p_sprachen, p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Aufkohlanteil), _
                             p_own_ende_element_no, VZeiger.enZeigerTyp.Orthogonal, _
                             False, New List(Of Point), 30, VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwert, False, p_sprachen), _
                             0, 0, 0, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1

                ' Sollwert-Element Prozent von At
                p_verfahrensschritt.addElement(next_element_no, enVElementTyp.Sollwert, p_sprachen, p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At), _
                             p_own_ende_element_no, VZeiger.enZeigerTyp.Orthogonal, _
                             False, New List(Of Point), 30, VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwert, False, p_sprachen), _
                             0, 0, 0, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1

                ' Abschnittszeit-Element
                p_verfahrensschritt.addElement(next_element_no, enVElementTyp.Abschnittszeit, p_sprachen, p_own_ende_element_no, VZeiger.enZeigerTyp.Orthogonal, _
                    False, New List(Of Point), 30, VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Abschnittszeit, False, p_sprachen), _
                    0, 0, 0, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1

                ' Sollwert-Element Aufkohlanteil
                p_verfahrensschritt.addElement(next_element_no, enVElementTyp.Sollwert, p_sprachen, p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Aufkohlanteil), _
                             p_own_ende_element_no, VZeiger.enZeigerTyp.Orthogonal, _
                             False, New List(Of Point), 30, VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwert, False, p_sprachen), _
                             0, 0, 0, p_verfahrensschritt.ProcstepNo)

                ' Reports N+20 as last number without CO/H2, or N+21 with it.
                p_last_element_no = next_element_no
                Return True

            ' Kuehlen: gradient at the macro number → N+1, optional CO/H2 Sollwerte_Und at N+1 →
            ' N+2, then a two-way Spur_Oder and two Sollwert elements created at the fixed numbers
            ' N+3 (C_Pegel) and N+4 (Rand_C). ak_makro_end_element_no is not raised for the
            ' optional element in this case, so the Spur_Oder exits and the two Sollwert numbers
            ' are N+3 and N+4 with or without CO/H2.
            Case enVElementTyp.AK_Makro_Kuehlen
                ' 1. Gradient-Element
                p_verfahrensschritt.addElement(p_ak_makro_element_no, _
                    enVElementTyp.Gradient_oder_Abschnittszeit, _
                    p_sprachen, _
                    p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur), _
                    ak_makro_end_element_no + 1, _
                    VZeiger.enZeigerTyp.Orthogonal, _
                    False, New List(Of Point), _
                    30, _
                    VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Gradient_oder_Abschnittszeit, False, p_sprachen), _
                    0, 0, 21, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1

                ' CO/H2 is tested against CDiff_CoolingDiffusion, the step that
                ' createAufkohlProcstepsXMLNode expands as AK_Makro_Kuehlen.
                If p_standard_ak_config.istCOundH2Eingebbar(AnwKonfiguration.enProcessStepWerteID.CDiff_CoolingDiffusion) Then

                    ' 1. Sollwert-Element
                    p_verfahrensschritt.addElement(next_element_no, _
                        enVElementTyp.Sollwerte_Und, _
                        p_sprachen, _
                        New Short() {p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_CO), _
                                     p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_H2)}, _
                        Nothing, _
                        New Short() {next_element_no + 1}, _
                        New VZeiger.enZeigerTyp() {VZeiger.enZeigerTyp.Orthogonal}, _
                        New Boolean() {False}, _
                        New List(Of Point)() {static_poly_punkte_ohne_start_und_ende}, _
                        New Byte() {30}, _
                        VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwerte_Und, False, p_sprachen), _
                        0, 0, 1, p_verfahrensschritt.ProcstepNo)
                    next_element_no += 1

                End If

                ' 2.Steuerspur-Element
                p_verfahrensschritt.addElement(next_element_no, _
                            enVElementTyp.Spur_Oder, _
                            p_sprachen, _
                            Nothing, New Short() {p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell), _
                                                p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Rand_C)}, _
                            New Short() {ak_makro_end_element_no + 3, ak_makro_end_element_no + 4}, _
                            New VZeiger.enZeigerTyp() {VZeiger.enZeigerTyp.Orthogonal, VZeiger.enZeigerTyp.Orthogonal}, _
                            New Boolean() {False, False}, _
                            New List(Of Point)() {static_poly_punkte_ohne_start_und_ende, static_poly_punkte_ohne_start_und_ende}, _
                            New Byte() {30, 30}, _
                            VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Spur_Oder, False, p_sprachen), _
                            0, 0, 22, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1
                ' The non-fixed end is next_element_no + 3: N+5 without CO/H2 and N+6 with it.
                If (Not p_use_ende_no_as_last_element_no) Then p_own_ende_element_no = next_element_no + 3

                ' 2. Sollwert-Element C-Pegel
                p_verfahrensschritt.addElement(ak_makro_end_element_no + 3, _
                        enVElementTyp.Sollwert, _
                       p_sprachen, _
                       p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_C_Pegel), _
                       p_own_ende_element_no, _
                       VZeiger.enZeigerTyp.Orthogonal, _
                       False, New List(Of Point), _
                       30, _
                     VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwert, False, p_sprachen), _
                     0, 0, 0, p_verfahrensschritt.ProcstepNo)
                ' next_element_no is advanced once more, so p_last_element_no ends as N+3 without
                ' CO/H2 and N+4 with it, while the Sollwert elements themselves sit at N+3 and
                ' N+4.
                next_element_no += 1

                ' 3. Sollwert-Element Randkohlenstoff
                p_verfahrensschritt.addElement(ak_makro_end_element_no + 4, _
                     enVElementTyp.Sollwert, _
                     p_sprachen, _
                     p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Rand_C), _
                     p_own_ende_element_no, _
                     VZeiger.enZeigerTyp.Orthogonal, _
                     False, New List(Of Point), _
                     30, _
                     VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwert, False, p_sprachen), _
                     0, 0, 0, p_verfahrensschritt.ProcstepNo)

                ' Letzte Id abspeichern
                p_last_element_no = next_element_no

                Return True

            ' Diffusion, traced without CO/H2: Spur_Oder at the macro number with exits N+1
            ' (C_Pegel_Manuell) and N+2 (Rand_C); the Sollwert elements C_Pegel at N+1 and Rand_C
            ' at N+2 both point to N+3; the Spur_Oder at N+3 has exits N+4 (Prozent_At_Eingabe)
            ' and N+5 (Abschnittszeit_Eingabe), where a Sollwert Prozent_von_At and an
            ' Abschnittszeit element point to the end, N+6 unless fixed. With CO/H2 everything
            ' behind the front element moves up by one.
            Case enVElementTyp.AK_Makro_Diffusion
                last_element_no_without_ende_element = p_ak_makro_element_no

                ' Tested against CDiff_Diffusion.
                If p_standard_ak_config.istCOundH2Eingebbar(AnwKonfiguration.enProcessStepWerteID.CDiff_Diffusion) Then

                    next_element_no += 1
                    last_element_no_without_ende_element = next_element_no
                    ak_makro_end_element_no += 1

                    ' 1. Sollwert-Element CO und H2
                    p_verfahrensschritt.addElement(p_ak_makro_element_no, _
                        enVElementTyp.Sollwerte_Und, _
                         p_sprachen, _
                         New Short() {p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_CO), _
                                      p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_H2)}, _
                         Nothing, _
                         New Short() {last_element_no_without_ende_element}, _
                         New VZeiger.enZeigerTyp() {VZeiger.enZeigerTyp.Orthogonal}, _
                         New Boolean() {False}, _
                         New List(Of Point)() {static_poly_punkte_ohne_start_und_ende}, _
                         New Byte() {30}, _
                         VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwerte_Und, False, p_sprachen), _
                         0, 0, 1, p_verfahrensschritt.ProcstepNo)

                End If

                ' 1. Steuerspur-Element
                p_verfahrensschritt.addElement(last_element_no_without_ende_element, _
                            enVElementTyp.Spur_Oder, _
                            p_sprachen, _
                            Nothing, New Short() {p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell), _
                                                p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Rand_C)}, _
                            New Short() {ak_makro_end_element_no + 1, ak_makro_end_element_no + 2}, _
                            New VZeiger.enZeigerTyp() {VZeiger.enZeigerTyp.Orthogonal, VZeiger.enZeigerTyp.Orthogonal}, _
                            New Boolean() {False, False}, _
                            New List(Of Point)() {static_poly_punkte_ohne_start_und_ende, static_poly_punkte_ohne_start_und_ende}, _
                            New Byte() {30, 30}, _
                            VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Spur_Oder, False, p_sprachen), _
                            0, 0, 26, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1

                ' 2. Sollwert-Element C-Pegel
                p_verfahrensschritt.addElement(next_element_no, enVElementTyp.Sollwert, p_sprachen, p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_C_Pegel), ak_makro_end_element_no + 3, VZeiger.enZeigerTyp.Orthogonal, _
                    False, New List(Of Point), 30, VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwert, False, p_sprachen), 0, 0, 0, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1

                ' 3. Sollwert-Element Randkohlenstoff
                p_verfahrensschritt.addElement(next_element_no, enVElementTyp.Sollwert, p_sprachen, p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Rand_C), ak_makro_end_element_no + 3, VZeiger.enZeigerTyp.Orthogonal, _
                    False, New List(Of Point), 30, VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwert, False, p_sprachen), 0, 0, 0, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1

                ' 4. Steuerspur-Element
                p_verfahrensschritt.addElement(next_element_no, _
                            enVElementTyp.Spur_Oder, _
                            p_sprachen, _
                            Nothing, New Short() {p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe), _
                                                p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Abschnittszeit_Eingabe)}, _
                            New Short() {ak_makro_end_element_no + 4, ak_makro_end_element_no + 5}, _
                            New VZeiger.enZeigerTyp() {VZeiger.enZeigerTyp.Orthogonal, VZeiger.enZeigerTyp.Orthogonal}, _
                            New Boolean() {False, False}, _
                            New List(Of Point)() {static_poly_punkte_ohne_start_und_ende, static_poly_punkte_ohne_start_und_ende}, _
                            New Byte() {30, 30}, _
                            VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Spur_Oder, False, p_sprachen), _
                            0, 0, 27, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1
                ' Two elements follow, so the first free number behind them is next_element_no +
                ' 2.
                If (Not p_use_ende_no_as_last_element_no) Then p_own_ende_element_no = next_element_no + 2

                ' 5. Sollwert-Element Prozent von At
                p_verfahrensschritt.addElement(next_element_no, enVElementTyp.Sollwert, p_sprachen, p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At), _
                             p_own_ende_element_no, VZeiger.enZeigerTyp.Orthogonal, _
                             False, New List(Of Point), 30, VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwert, False, p_sprachen), _
                             0, 0, 0, p_verfahrensschritt.ProcstepNo)
                next_element_no += 1

                ' 6. Abschnittszeit-Element
                p_verfahrensschritt.addElement(next_element_no, enVElementTyp.Abschnittszeit, p_sprachen, p_own_ende_element_no, VZeiger.enZeigerTyp.Orthogonal, _
                    False, New List(Of Point), 30, VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Abschnittszeit, False, p_sprachen), _
                    0, 0, 0, p_verfahrensschritt.ProcstepNo)

                ' Letzte Id abspeichern
                p_last_element_no = next_element_no

                Return True

            ' Halten: at most two elements, an optional CO/H2 Sollwerte_Und at the macro number
            ' and an Abschnittszeit element created through a shorter addElement overload that
            ' receives no pointer target.
            Case enVElementTyp.AK_Makro_Halten
                last_element_no_without_ende_element = p_ak_makro_element_no

                ' Tested against CDiff_Holding; with CO/H2 the Abschnittszeit element moves to N+1
                ' and the front element points to it.
                If p_standard_ak_config.istCOundH2Eingebbar(AnwKonfiguration.enProcessStepWerteID.CDiff_Holding) Then

                    next_element_no += 1
                    last_element_no_without_ende_element = next_element_no
                    ak_makro_end_element_no += 1

                    ' 1. Sollwert-Element CO und H2 soweit eingebbar
                    p_verfahrensschritt.addElement(p_ak_makro_element_no, _
                        enVElementTyp.Sollwerte_Und, _
                         p_sprachen, _
                         New Short() {p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_CO), _
                                      p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_H2)}, _
                         Nothing, _
                         New Short() {last_element_no_without_ende_element}, _
                         New VZeiger.enZeigerTyp() {VZeiger.enZeigerTyp.Orthogonal}, _
                         New Boolean() {False}, _
                         New List(Of Point)() {static_poly_punkte_ohne_start_und_ende}, _
                         New Byte() {30}, _
                         VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwerte_Und, False, p_sprachen), _
                         0, 0, 1, p_verfahrensschritt.ProcstepNo)

                End If

                ' The non-fixed end is the number right after the last one used: N+1 without CO/H2
                ' and N+2 with it.
                If Not p_use_ende_no_as_last_element_no Then p_own_ende_element_no = next_element_no + 1

                ' 1. Abschnittszeit-Element
                p_verfahrensschritt.addElement(last_element_no_without_ende_element, _
                     enVElementTyp.Abschnittszeit, _
                     0, _
                     0, _
                     p_sprachen, _
                     36)

                ' The pointer is attached afterwards as exit 1 of the Abschnittszeit element,
                ' since the overload above received no target; it leads to p_own_ende_element_no
                ' with label distance 30 and no bend points.
                p_verfahrensschritt(last_element_no_without_ende_element).addZeiger(1, p_own_ende_element_no, VZeiger.enZeigerTyp.Orthogonal, False, 30, New List(Of Point), p_verfahrensschritt.ProcstepNo)

                ' Letzte Id abspeichern
                p_last_element_no = next_element_no

                Return True

            ' KuehlenDiffusion: optional CO/H2 Sollwerte_Und at the macro number, then a
            ' Gradient_oder_Abschnittszeit element with the temperature set value at
            ' last_element_no_without_ende_element, pointing to the end. The CO/H2 test uses
            ' CDiff_Cooling, the step that createAufkohlProcstepsXMLNode expands as this macro.
            Case enVElementTyp.AK_Makro_KuehlenDiffusion
                last_element_no_without_ende_element = p_ak_makro_element_no

                If p_standard_ak_config.istCOundH2Eingebbar(AnwKonfiguration.enProcessStepWerteID.CDiff_Cooling) Then

                    next_element_no += 1
                    ' ak_makro_end_element_no is not raised here; no target in this case is
                    ' derived from it.
                    last_element_no_without_ende_element = next_element_no

                    ' 1. Sollwert-Element CO und H2 soweit eingebbar
                    p_verfahrensschritt.addElement(p_ak_makro_element_no, _
                        enVElementTyp.Sollwerte_Und, _
                         p_sprachen, _
                         New Short() {p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_CO), _
                                      p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_H2)}, _
                         Nothing, _
                         New Short() {last_element_no_without_ende_element}, _
                         New VZeiger.enZeigerTyp() {VZeiger.enZeigerTyp.Orthogonal}, _
                         New Boolean() {False}, _
                         New List(Of Point)() {static_poly_punkte_ohne_start_und_ende}, _
                         New Byte() {30}, _
                         VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwerte_Und, False, p_sprachen), _
                         0, 0, 1, p_verfahrensschritt.ProcstepNo)

                End If

                ' Nur wenn gesamtes Element verschwinden soll (sinngemäße h'acktisch):
                If (Not p_use_ende_no_as_last_element_no) Then p_own_ende_element_no = next_element_no + 1

                ' 1. Gradient-Element
                p_verfahrensschritt.addElement(last_element_no_without_ende_element, _
                    enVElementTyp.Gradient_oder_Abschnittszeit, _
                    p_sprachen, _
                    p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur), _
                    p_own_ende_element_no, _
                    VZeiger.enZeigerTyp.Orthogonal, _
                    False, New List(Of Point), _
                    30, _
                    VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Gradient_oder_Abschnittszeit, False, p_sprachen), _
                    0, 0, 31, p_verfahrensschritt.ProcstepNo)

                ' Letzte Id abspeichern
                p_last_element_no = next_element_no

                Return True
            ' Types other than the eight macro cases fall through to Return False without adding
            ' elements or setting p_last_element_no.
            Case Else

        End Select

        Return (False)
    End Function

    ''' <summary>
    ''' Writes one element of an expanded macro with the XML writer matching its type. Layout is
    ''' reset: position (0,0), Orthogonal unflipped pointers and no bend points, and window texts
    ''' are regenerated as the type's defaults instead of being copied; No, targets, set values,
    ''' tracks and EPAM_Text_No come from p_element. Single-exit types read their target from
    ''' Zeiger(1).Ziel_No, multi-exit types pass ZeigerExistNosAsArray. Each type that
    ''' addElementsForAKMakro passes to addElement has a branch here.
    ''' </summary>
    Private Shared Sub addVerfahrensschrittElementToXMLDocWhileExpandingAkMakro(ByVal p_element As VElement, ByRef p_doc As XmlDocument, ByRef p_ps As XmlElement, ByVal p_sprachen As XMLLanguages)
        Dim final_sprachen As HlpSprachkuerzelStringInfoListe = VElement.erzeugeDefaultFenstertexteInAllenSprachen(p_element.Typ, False, p_sprachen)

        Select Case p_element.Typ
            ' Abschnittszeit and Abschnittszeit_Aufkohlen share one writer, so both are written
            ' with the same Type code.
            Case enVElementTyp.Abschnittszeit, enVElementTyp.Abschnittszeit_Aufkohlen
                XMLProcstep.createAKProcstepAbschnittszeitElementAsXML(p_doc, p_ps, _
                                                  p_element.No, p_element.Zeiger(1).Ziel_No, New Point(0, 0), _
                                                  VZeiger.enZeigerTyp.Orthogonal, False, New List(Of Point), final_sprachen, p_element.EPAM_Text_No)

            ' Gradient goes to the Type 5 writer, whereas Gradient_oder_Abschnittszeit below goes
            ' to the Type 6 writer; both take SollwertNo(0) as the temperature set value.
            Case enVElementTyp.Gradient
                XMLProcstep.createAKProcstepGradientElementAsXML(p_doc, p_ps, _
                                  p_element.No, p_element.Zeiger(1).Ziel_No, p_element.SollwertNo(0), New Point(0, 0), _
                                 VZeiger.enZeigerTyp.Orthogonal, False, New List(Of Point), final_sprachen, p_element.EPAM_Text_No)

            Case enVElementTyp.Gradient_oder_Abschnittszeit
                XMLProcstep.createAKProcstepGradientUndAbschnittszeitElementAsXML(p_doc, p_ps, _
                              p_element.No, p_element.Zeiger(1).Ziel_No, p_element.SollwertNo(0), New Point(0, 0), _
                               VZeiger.enZeigerTyp.Orthogonal, False, New List(Of Point), final_sprachen, p_element.EPAM_Text_No)


            Case (enVElementTyp.Sollwert)
                XMLProcstep.createAKProcstepEinzelSollwertEingabeElementAsXML(p_doc, p_ps, _
                    p_element.No, p_element.SollwertNo(0), p_element.Zeiger(1).Ziel_No, New Point(0, 0), _
                    VZeiger.enZeigerTyp.Orthogonal, False, New List(Of Point), final_sprachen, p_element.EPAM_Text_No)


            ' The full set-value list is written, in the element's order, as SetValue children.
            Case (enVElementTyp.Sollwerte_Und)
                XMLProcstep.createAKProcstepMehrfachSollwertEingabeElementAsXML(p_doc, p_ps, _
                            p_element.No, p_element.SollwertNo.ToArray, p_element.Zeiger(1).Ziel_No, New Point(0, 0), _
                            VZeiger.enZeigerTyp.Orthogonal, False, New List(Of Point), final_sprachen, p_element.EPAM_Text_No)

            ' Passing Nothing for the per-exit arrays makes the Spur_Oder writer fall back to
            ' Orthogonal, not flipped and label distance 0 for each track.
            Case (enVElementTyp.Spur_Oder)
                XMLProcstep.createAKProcstepSpurOderEingabeElementAsXML(p_doc, p_ps, _
                            p_element.No, p_element.SteuerspurenNo.ToArray, p_element.ZeigerExistNosAsArray, New Point(0, 0), _
                            Nothing, Nothing, Nothing, Nothing, final_sprachen, p_element.EPAM_Text_No)


            ' Bend points are passed as Nothing here; the Spur_Und writer checks for Nothing
            ' before reading that list.
            Case (enVElementTyp.Spur_Und)
                XMLProcstep.createAKProcstepSpurUndEingabeElementAsXML(p_doc, p_ps, _
                    p_element.No, p_element.SteuerspurenNo.ToArray, p_element.Zeiger(1).Ziel_No, New Point(0, 0), _
                    VZeiger.enZeigerTyp.Orthogonal, False, Nothing, final_sprachen, p_element.EPAM_Text_No)

            Case (enVElementTyp.Spur_Verriegelung)
                XMLProcstep.createAKProcstepSpurVerriegelungEingabeElementAsXML(p_doc, p_ps, _
                    p_element.No, p_element.SteuerspurenNo.ToArray, p_element.Zeiger(1).Ziel_No, New Point(0, 0), _
                    VZeiger.enZeigerTyp.Orthogonal, False, New List(Of Point), final_sprachen, p_element.EPAM_Text_No)

            Case (enVElementTyp.Spurzustands_Verzweigung)
                XMLProcstep.createAKProcstepSpurzustandsverzweigungEingabeElementAsXML(p_doc, p_ps, _
                    p_element.No, p_element.SteuerspurenNo(0), p_element.ZeigerExistNosAsArray, New Point(0, 0), _
                     Nothing, Nothing, Nothing, Nothing, final_sprachen, p_element.EPAM_Text_No)

            Case Else
                ' An unhandled type is reported as a warning and on Debug output before the
                ' exception is raised.
                Se.Monitor.Msg(Se.Monitor.Type.Warning, "Unknown or not implemented element type", p_element.Typ.ToString)
                Debug.WriteLine("Unknown or not implemented element type: " + p_element.Typ.ToString)
                ' doExpandAKMakroAndClientSpecificSetvaluesAndTracks does not catch, so this
                ' exception reaches the caller of createAufkohlProcstepsXMLNode.
                Throw New Exception("Unknown or not implemented element type: " + p_element.Typ.ToString)
        End Select
    End Sub

    ''' <summary>
    ''' Reports whether step p_ps_no has at least one client-specific set value or track, using the
    ''' same filters as getClienspecificSetvaluesAndTracks; the three True branches together amount
    ''' to at least one of the two lists being non-empty.
    ''' </summary>
    Private Shared Function areClienspecificSetvaluesAndTracksToAdd(ByVal p_standard_ak_config As XMLConfig, ByVal p_ps_no As Short) As Boolean
        Dim found_sw_nos As New List(Of Short)
        For Each sw_konfig As AnwKonfiguration.ICSollwertKonfig In p_standard_ak_config.Sollwerte
            ' A set value counts when istValueTypeIDGrundsaetzlichAufkohlrelevanterBerechnungswert
            ' is False for its WerteID, it is not the temperature set value and it is free in step
            ' p_ps_no; VB And evaluates both sides.
            If ((XMLConfig.istValueTypeIDGrundsaetzlichAufkohlrelevanterBerechnungswert(sw_konfig.WerteID) = False) And (sw_konfig.WerteID <> AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur)) Then
                If (p_standard_ak_config.Proctep(p_ps_no).SollwertFree(sw_konfig.No) = True) Then
                    found_sw_nos.Add(sw_konfig.No)
                End If
            End If
        Next

        Dim found_tr_nos As New List(Of Short)
        For Each tr_konfig As AnwKonfiguration.ICSteuerspurKonfig In p_standard_ak_config.Steuerspuren
            ' A track counts when istSteuerspurNoAufkohlungsSteuerspur is False for its WerteID,
            ' it is not Online_Diff and it is free in the step.
            If ((XMLConfig.istSteuerspurNoAufkohlungsSteuerspur(tr_konfig.WerteID) = False) And (tr_konfig.WerteID <> AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Online_Diff)) Then
                If (p_standard_ak_config.Proctep(p_ps_no).SteuerspurFree(tr_konfig.No) = True) Then
                    found_tr_nos.Add(tr_konfig.No)
                End If
            End If
        Next

        ' Example: two free set values and no free track match the third branch; with both lists
        ' empty no branch matches and False results.
        If ((found_sw_nos.Count > 0) And (found_tr_nos.Count > 0)) Then
            Return True
        ElseIf ((found_sw_nos.Count = 0) And (found_tr_nos.Count > 0)) Then
            Return True
        ElseIf ((found_sw_nos.Count > 0) And (found_tr_nos.Count = 0)) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Fills p_sw_nos and p_tr_nos with the numbers that areClienspecificSetvaluesAndTracksToAdd
    ''' counts, in the configuration's order. The lists are appended to, not cleared, so callers
    ''' pass fresh lists. The filters here must stay identical to that function's, otherwise the
    ''' element numbers reserved from its answer and the elements written from these lists no longer
    ''' agree.
    ''' </summary>
    Private Shared Sub getClienspecificSetvaluesAndTracks(ByVal p_standard_ak_config As XMLConfig, _
                                        ByVal p_ps_no As Short, _
                                        ByRef p_sw_nos As List(Of Short), _
                                        ByRef p_tr_nos As List(Of Short))

        For Each sw_konfig As AnwKonfiguration.ICSollwertKonfig In p_standard_ak_config.Sollwerte
            If ((XMLConfig.istValueTypeIDGrundsaetzlichAufkohlrelevanterBerechnungswert(sw_konfig.WerteID) = False) And (sw_konfig.WerteID <> AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur)) Then
                If (p_standard_ak_config.Proctep(p_ps_no).SollwertFree(sw_konfig.No) = True) Then
                    p_sw_nos.Add(sw_konfig.No)
                End If
            End If
        Next

        For Each tr_konfig As AnwKonfiguration.ICSteuerspurKonfig In p_standard_ak_config.Steuerspuren
            If ((XMLConfig.istSteuerspurNoAufkohlungsSteuerspur(tr_konfig.WerteID) = False) And (tr_konfig.WerteID <> AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Online_Diff)) Then
                If (p_standard_ak_config.Proctep(p_ps_no).SteuerspurFree(tr_konfig.No) = True) Then
                    p_tr_nos.Add(tr_konfig.No)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Appends the client-specific elements to step p_ps behind p_last_used_element_no, which is
    ''' advanced ByRef, and routes the last one to p_ende_element_no. Both lists non-empty:
    ''' Sollwerte_Und at last+1 → last+2 and Spur_Und at last+2 → end; one list: a single element at
    ''' last+1 → end; both empty: nothing is written and the number is unchanged. Example: last 3,
    ''' end 3, one set value and one track give elements 4 → 5 and 5 → 3.
    ''' </summary>
    Private Shared Sub addClientspecificSetvaluesAndTracks(ByVal p_standard_ak_config As XMLConfig, _
                                           ByRef p_last_used_element_no As Short, _
                                           ByVal p_ende_element_no As Short, _
                                           ByRef p_doc As XmlDocument, _
                                           ByRef p_ps As XmlElement, _
                                           ByVal p_ps_no As Short, _
                                           ByVal p_sprachen As XMLLanguages)

        Dim found_sw_nos As New List(Of Short)
        Dim found_tr_nos As New List(Of Short)
        XMLProcstep.getClienspecificSetvaluesAndTracks(p_standard_ak_config, p_ps_no, found_sw_nos, found_tr_nos)

        ' EPAM_TextNo of the first client-specific element is five times the step number, e.g.
        ' step 3 gives 15; a step number above 51 pushes the product past 255 and CByte throws
        ' OverflowException.
        Dim AnwenderRezeptAkProcstepNo As Byte = CByte(p_ps_no * 5)


        If ((found_sw_nos.Count > 0) And (found_tr_nos.Count > 0)) Then
            p_last_used_element_no += 1
            XMLProcstep.createAKProcstepMehrfachSollwertEingabeElementAsXML(p_doc, p_ps, p_last_used_element_no, found_sw_nos.ToArray, p_last_used_element_no + 1, New Point(0, 0), _
                                   VZeiger.enZeigerTyp.Orthogonal, False, New List(Of Point), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwerte_Und, False, p_sprachen), AnwenderRezeptAkProcstepNo)
            p_last_used_element_no += 1
            ' In the two-element case the trailing Spur_Und gets EPAM_TextNo 0, so only the first
            ' element carries the step-derived number.
            XMLProcstep.createAKProcstepSpurUndEingabeElementAsXML(p_doc, p_ps, p_last_used_element_no, found_tr_nos.ToArray, p_ende_element_no, New Point(0, 0), _
                                   VZeiger.enZeigerTyp.Orthogonal, False, New List(Of Point), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Spur_Und, False, p_sprachen), 0)
        ElseIf ((found_sw_nos.Count = 0) And (found_tr_nos.Count > 0)) Then
            p_last_used_element_no += 1
            ' A lone Spur_Und takes the step-derived number itself and points directly to the end.
            XMLProcstep.createAKProcstepSpurUndEingabeElementAsXML(p_doc, p_ps, p_last_used_element_no, found_tr_nos.ToArray, p_ende_element_no, New Point(0, 0), _
                                   VZeiger.enZeigerTyp.Orthogonal, False, New List(Of Point), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Spur_Und, False, p_sprachen), AnwenderRezeptAkProcstepNo)
        ElseIf ((found_sw_nos.Count > 0) And (found_tr_nos.Count = 0)) Then
            p_last_used_element_no += 1
            XMLProcstep.createAKProcstepMehrfachSollwertEingabeElementAsXML(p_doc, p_ps, p_last_used_element_no, found_sw_nos.ToArray, p_ende_element_no, New Point(0, 0), _
                                   VZeiger.enZeigerTyp.Orthogonal, False, New List(Of Point), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Sollwerte_Und, False, p_sprachen), AnwenderRezeptAkProcstepNo)
        End If

    End Sub

    ''' <summary>
    ''' Fills the space between the Start element (1, pointing to 2) and the End element (3) that
    ''' createAufkohlProcstepsXMLNode writes around this call. Unexpanded, one macro element No 2 of
    ''' type p_typ is written, pointing to 4 when client-specific elements follow as 4 and possibly
    ''' 5, or straight to 3 otherwise. Expanded, addElementsForAKMakro builds the macro into a
    ''' temporary VVerfahrensschritt with macro number 2 and end 3, and its elements are written in
    ''' Elements order. Returns False when the macro type is not handled.
    ''' </summary>
    Private Shared Function doExpandAKMakroAndClientSpecificSetvaluesAndTracks(ByVal p_typ As enVElementTyp, _
                                                                         ByVal p_ps_no As Short, _
                                                                         ByVal p_ps As XmlElement, _
                                                                         ByVal p_standard_ak_config As XMLConfig, _
                                                                         ByRef p_doc As XmlDocument, _
                                                                         ByVal p_expand_makros As Boolean, _
                                                                         ByVal p_sprachen As XMLLanguages) As Boolean

        Dim last_used_element_no As Short = -1
        ' Asked before any element is written because the answer fixes the numbering: it decides
        ' the macro's exit and whether the expansion may move its end number.
        Dim found_additional_clientspecific_setvalues_and_tracks As Boolean = XMLProcstep.areClienspecificSetvaluesAndTracksToAdd(p_standard_ak_config, p_ps_no)

        last_used_element_no = -1

        If (p_expand_makros = False) Then
            If (found_additional_clientspecific_setvalues_and_tracks = True) Then
                ' With client-specific elements: macro 2 → 4 and last used 3, so
                ' addClientspecificSetvaluesAndTracks writes 4 (and 5) and closes at 3.
                XMLProcstep.createAKMakroElementAsXML(p_doc, p_ps, 2, p_typ, 4, New Point(0, 0), VZeiger.enZeigerTyp.Orthogonal, False, New List(Of Point), 0)
                last_used_element_no = 3
            Else
                ' Without them: macro 2 → 3 and last used 2; the later helper call writes nothing.
                XMLProcstep.createAKMakroElementAsXML(p_doc, p_ps, 2, p_typ, 3, New Point(0, 0), VZeiger.enZeigerTyp.Orthogonal, False, New List(Of Point), 0)
                last_used_element_no = 2
            End If
        Else
            Dim temp_process As New VVerfahrensschritt(p_ps_no, "")
            ' The end flag is the negation of the lookup: with client-specific elements pending,
            ' the expansion computes its own end number just past its last element, and its exits
            ' become the entry to the client-specific elements; without them the expansion uses 3
            ' as p_own_ende_element_no. The last number it reports is overwritten by the loop
            ' below.
            If (Not XMLProcstep.addElementsForAKMakro(p_typ, p_standard_ak_config, temp_process, AnwECSRegistry.Sprachkuerzel, p_sprachen, False, 3, 2, last_used_element_no, Not found_additional_clientspecific_setvalues_and_tracks)) Then
                Return False
            End If

            If (temp_process IsNot Nothing) Then
                For Each temp_element_act As VElement In temp_process.Elements
                    ' After the loop last_used_element_no is the No of the element visited last.
                    ' For an expansion of exactly one element with one pointer the target minus
                    ' one is used instead, so the first client-specific element receives exactly
                    ' that target. Example: Heizen without CO/H2 but with client-specific
                    ' elements: the gradient 2 points to N+1, last used becomes N, and the next
                    ' element written is N+1.
                    If ((temp_process.Elements.Count = 1) And (temp_element_act.Zeigers.Count = 1)) Then
                        ' Lediglich innerer Zeiger eines als AK_Makro-Element einverleibten Elements
                        last_used_element_no = temp_element_act.ZeigerExistNosAsArray(0) - 1
                    Else
                        last_used_element_no = temp_element_act.No
                    End If

                    ' Written in iteration order, so the XML order of these elements follows
                    ' temp_process.Elements rather than their numbers.
                    XMLProcstep.addVerfahrensschrittElementToXMLDocWhileExpandingAkMakro(temp_element_act, p_doc, p_ps, p_sprachen)
                Next
            End If

            ' The temporary step is emptied and released once its elements are serialized; nothing
            ' of it outlives this call.
            temp_process.Elements.Clear()
            temp_process = Nothing
        End If

        ' End number 3 is the target of the last client-specific element, which closes the chain
        ' at the End element the caller writes next.
        XMLProcstep.addClientspecificSetvaluesAndTracks(p_standard_ak_config, last_used_element_no, 3, p_doc, p_ps, p_ps_no, p_sprachen)
        Return True
    End Function

    ''' <summary>
    ''' Builds an unattached Procsteps element for a carburizing configuration, one Procstep per
    ''' configured process step in the configuration's order. Each recognized step is Start 1 → 2,
    ''' the middle part from doExpandAKMakroAndClientSpecificSetvaluesAndTracks, and End 3; steps
    ''' with WerteID None get a plain section instead, and other WerteIDs are skipped. Returns
    ''' Nothing without an XMLLanguages instance; createAufkohlProcstepsXMLString appends the result
    ''' and adds CRC and Version.
    ''' </summary>
    Public Shared Function createAufkohlProcstepsXMLNode(ByVal p_standard_ak_config As XMLConfig, ByVal p_doc As XmlDocument, ByVal p_expand_makros As Boolean) As XmlElement
        Dim pss As XmlElement
        Dim static_poly_punkte_ohne_start_und_ende As New List(Of Point)()
        Dim sprachen As XMLLanguages = XMLLanguages.getInstance
        Dim ps1, ps2, ps3, ps4, ps5, ps6, ps7, ps8, ps9 As XmlElement

        If (sprachen Is Nothing) Then
            Return Nothing
        End If

        ' Created from p_doc so it can later be appended to that same document; it is not attached
        ' here.
        pss = p_doc.CreateElement(XMLProcstep.XMLProcstepElementBezeichnung)

        Debug.WriteLine("Online-Diff vorhanden: " & p_standard_ak_config.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Online_Diff))

        For Each prozessschritt As AnwKonfiguration.ICProcStep In p_standard_ak_config.Procteps
            Select Case prozessschritt.WerteID
                Case AnwKonfiguration.enProcessStepWerteID.CDiff_Init
                    ' The Procstep number attribute is looked up by WerteID, while the expansion
                    ' receives prozessschritt.No for its free-value checks.
                    ps1 = createProcstep(p_doc, p_standard_ak_config.ProcstepNoByWerteID(AnwKonfiguration.enProcessStepWerteID.CDiff_Init), "Init")
                    createAKProcstepStartElementAsXML(p_doc, ps1, 1, 2, New Point(320, 40), VZeiger.enZeigerTyp.Orthogonal, False, New List(Of Point), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Start, False, sprachen))
                    ' Writes elements 2 and onward; its numbering relies on Start pointing to 2
                    ' and End being 3, as set on the neighbouring lines.
                    doExpandAKMakroAndClientSpecificSetvaluesAndTracks(enVElementTyp.AK_Makro_Init, prozessschritt.No, ps1, p_standard_ak_config, p_doc, p_expand_makros, sprachen)
                    ' End is appended after the middle elements, so inside the Procstep the XML
                    ' order is Start, middle part, End.
                    createAKProcstepEndeElementAsXML(p_doc, ps1, 3, New Point(320, 680), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Ende, False, sprachen))
                    pss.AppendChild(ps1)
                ' This and the following steps place Start and End at (0,0); Init and the
                ' Carburizing End element are the ones with explicit positions.
                Case AnwKonfiguration.enProcessStepWerteID.CDiff_Heating
                    ps2 = createProcstep(p_doc, p_standard_ak_config.ProcstepNoByWerteID(AnwKonfiguration.enProcessStepWerteID.CDiff_Heating), "Heizen")
                    createAKProcstepStartElementAsXML(p_doc, ps2, 1, 2, New Point(0, 0), VZeiger.enZeigerTyp.Orthogonal, False, New List(Of Point), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Start, False, sprachen))
                    doExpandAKMakroAndClientSpecificSetvaluesAndTracks(enVElementTyp.AK_Makro_Heizen, prozessschritt.No, ps2, p_standard_ak_config, p_doc, p_expand_makros, sprachen)
                    createAKProcstepEndeElementAsXML(p_doc, ps2, 3, New Point(0, 0), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Ende, False, sprachen))
                    pss.AppendChild(ps2)

                ' CDiff_Cooling is expanded as AK_Makro_KuehlenDiffusion and
                ' CDiff_CoolingDiffusion below as AK_Makro_Kuehlen; addElementsForAKMakro tests
                ' CO/H2 against the same crossed steps, so both places have to change together.
                Case AnwKonfiguration.enProcessStepWerteID.CDiff_Cooling
                    ps3 = createProcstep(p_doc, p_standard_ak_config.ProcstepNoByWerteID(AnwKonfiguration.enProcessStepWerteID.CDiff_Cooling), "Kühlen")
                    createAKProcstepStartElementAsXML(p_doc, ps3, 1, 2, New Point(0, 0), VZeiger.enZeigerTyp.Orthogonal, False, New List(Of Point), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Start, False, sprachen))
                    doExpandAKMakroAndClientSpecificSetvaluesAndTracks(enVElementTyp.AK_Makro_KuehlenDiffusion, prozessschritt.No, ps3, p_standard_ak_config, p_doc, p_expand_makros, sprachen)
                    createAKProcstepEndeElementAsXML(p_doc, ps3, 3, New Point(0, 0), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Ende, False, sprachen))
                    pss.AppendChild(ps3)

                Case AnwKonfiguration.enProcessStepWerteID.CDiff_Holding
                    ps4 = createProcstep(p_doc, p_standard_ak_config.ProcstepNoByWerteID(AnwKonfiguration.enProcessStepWerteID.CDiff_Holding), "Halten")
                    createAKProcstepStartElementAsXML(p_doc, ps4, 1, 2, New Point(0, 0), VZeiger.enZeigerTyp.Orthogonal, False, New List(Of Point), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Start, False, sprachen))
                    doExpandAKMakroAndClientSpecificSetvaluesAndTracks(enVElementTyp.AK_Makro_Halten, prozessschritt.No, ps4, p_standard_ak_config, p_doc, p_expand_makros, sprachen)
                    createAKProcstepEndeElementAsXML(p_doc, ps4, 3, New Point(0, 0), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Ende, False, sprachen))
                    pss.AppendChild(ps4)

                Case AnwKonfiguration.enProcessStepWerteID.CDiff_HeatingCarburizing
                    ps5 = createProcstep(p_doc, p_standard_ak_config.ProcstepNoByWerteID(AnwKonfiguration.enProcessStepWerteID.CDiff_HeatingCarburizing), "Heizen-Aufkohlen")
                    createAKProcstepStartElementAsXML(p_doc, ps5, 1, 2, New Point(0, 0), VZeiger.enZeigerTyp.Orthogonal, False, New List(Of Point), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Start, False, sprachen))
                    doExpandAKMakroAndClientSpecificSetvaluesAndTracks(enVElementTyp.AK_Makro_HeizenAufkohlen, prozessschritt.No, ps5, p_standard_ak_config, p_doc, p_expand_makros, sprachen)
                    createAKProcstepEndeElementAsXML(p_doc, ps5, 3, New Point(0, 0), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Ende, False, sprachen))
                    pss.AppendChild(ps5)

                Case AnwKonfiguration.enProcessStepWerteID.CDiff_CoolingDiffusion
                    ps6 = createProcstep(p_doc, p_standard_ak_config.ProcstepNoByWerteID(AnwKonfiguration.enProcessStepWerteID.CDiff_CoolingDiffusion), "Kühlen-Diffusion")
                    createAKProcstepStartElementAsXML(p_doc, ps6, 1, 2, New Point(0, 0), VZeiger.enZeigerTyp.Orthogonal, False, New List(Of Point), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Ende, False, sprachen))
                    doExpandAKMakroAndClientSpecificSetvaluesAndTracks(enVElementTyp.AK_Makro_Kuehlen, prozessschritt.No, ps6, p_standard_ak_config, p_doc, p_expand_makros, sprachen)
                    createAKProcstepEndeElementAsXML(p_doc, ps6, 3, New Point(0, 0), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Ende, False, sprachen))
                    pss.AppendChild(ps6)

                Case AnwKonfiguration.enProcessStepWerteID.CDiff_Carburizing
                    ps7 = createProcstep(p_doc, p_standard_ak_config.ProcstepNoByWerteID(AnwKonfiguration.enProcessStepWerteID.CDiff_Carburizing), "Aufkohlen")
                    createAKProcstepStartElementAsXML(p_doc, ps7, 1, 2, New Point(0, 0), VZeiger.enZeigerTyp.Orthogonal, False, New List(Of Point), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Start, False, sprachen))
                    doExpandAKMakroAndClientSpecificSetvaluesAndTracks(enVElementTyp.AK_Makro_Aufkohlen, prozessschritt.No, ps7, p_standard_ak_config, p_doc, p_expand_makros, sprachen)
                    createAKProcstepEndeElementAsXML(p_doc, ps7, 3, New Point(450, 600), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Ende, False, sprachen))
                    pss.AppendChild(ps7)

                Case AnwKonfiguration.enProcessStepWerteID.CDiff_Diffusion
                    ps8 = createProcstep(p_doc, p_standard_ak_config.ProcstepNoByWerteID(AnwKonfiguration.enProcessStepWerteID.CDiff_Diffusion), "Diffusion")
                    createAKProcstepStartElementAsXML(p_doc, ps8, 1, 2, New Point(0, 0), VZeiger.enZeigerTyp.Orthogonal, False, New List(Of Point), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Ende, False, sprachen))
                    doExpandAKMakroAndClientSpecificSetvaluesAndTracks(enVElementTyp.AK_Makro_Diffusion, prozessschritt.No, ps8, p_standard_ak_config, p_doc, p_expand_makros, sprachen)
                    createAKProcstepEndeElementAsXML(p_doc, ps8, 3, New Point(0, 0), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Ende, False, sprachen))
                    pss.AppendChild(ps8)

                ' Plain step: Start 1 → 2, element 2 a section (with the temperature set value
                ' when it is free here) → 3, then the client-specific elements and End. Numbers:
                ' both lists non-empty → elements 3 → 4 and 4 → 5, End 5; one list → element 3 →
                ' 4, End 4; none → End 3. Element 2's exit 3 is thus either the first
                ' client-specific element or the End element.
                Case AnwKonfiguration.enProcessStepWerteID.None
                    Dim found_all_sw_nos As New List(Of Short)
                    Dim found_all_tr_nos As New List(Of Short)
                    XMLProcstep.getClienspecificSetvaluesAndTracks(p_standard_ak_config, prozessschritt.No, found_all_sw_nos, found_all_tr_nos)


                    ' Decides between a Gradient_oder_Abschnittszeit element carrying the
                    ' temperature set value and a plain Abschnittszeit element.
                    Dim is_temp_givenvalue_free As Boolean = prozessschritt.SollwertFree(p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur))
                    Dim last_used_element_no As Short = 0
                    Dim first_free_element_no_after_cses As Short = 0
                    ps9 = createProcstep(p_doc, prozessschritt.No, prozessschritt.Name)

                    createAKProcstepStartElementAsXML(p_doc, ps9, 1, 2, New Point(0, 0), VZeiger.enZeigerTyp.Orthogonal, False, New List(Of Point), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Ende, False, sprachen))

                    If (is_temp_givenvalue_free = True) Then
                        ' Pointer type Direkt here, where the macro steps use Orthogonal; both
                        ' branches use the Abschnittszeit default window texts.
                        createAKProcstepGradientUndAbschnittszeitElementAsXML(p_doc, ps9, 2, 3, p_standard_ak_config.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur), New Point(0, 0), _
                                                                              VZeiger.enZeigerTyp.Direkt, False, New List(Of Point), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Abschnittszeit, False, sprachen), 0)
                    Else
                        createAKProcstepAbschnittszeitElementAsXML(p_doc, ps9, 2, 3, New Point(0, 0), VZeiger.enZeigerTyp.Direkt, False, New List(Of Point), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Abschnittszeit, False, sprachen), 0)

                    End If

                    If ((found_all_sw_nos.Count > 0) And (found_all_tr_nos.Count > 0)) Then
                        ' first_free_element_no_after_cses is passed as the last used number (2)
                        ' and last_used_element_no as the end number, so the helper writes 3 and 4
                        ' and the chain closes at End 5.
                        first_free_element_no_after_cses = 2
                        last_used_element_no = 5
                    ElseIf ((found_all_sw_nos.Count = 0) And (found_all_tr_nos.Count = 0)) Then
                        first_free_element_no_after_cses = 3
                        last_used_element_no = 3
                    ElseIf (((found_all_sw_nos.Count > 0) And (found_all_tr_nos.Count = 0)) Or ((found_all_sw_nos.Count = 0) And (found_all_tr_nos.Count > 0))) Then
                        first_free_element_no_after_cses = 2
                        last_used_element_no = 4
                    End If

                    ' Equal values occur in the no-extras case (3 and 3), where no helper call is
                    ' needed and element 2 points straight to End.
                    If (first_free_element_no_after_cses <> last_used_element_no) Then
                        XMLProcstep.addClientspecificSetvaluesAndTracks(p_standard_ak_config, first_free_element_no_after_cses, last_used_element_no, p_doc, ps9, prozessschritt.No, sprachen)
                    End If

                    ' The End element takes the number the last pointer was aimed at.
                    createAKProcstepEndeElementAsXML(p_doc, ps9, last_used_element_no, New Point(0, 0), VElement.erzeugeDefaultFenstertexteInAllenSprachen(enVElementTyp.Ende, False, sprachen))

                    pss.AppendChild(ps9)
                Case Else

            End Select
        Next

        ' Empty Crc attribute as the marker readXMLProcstepsOPT2 looks for; XMLCrc.Crc itself runs
        ' later in createAufkohlProcstepsXMLString.
        pss.SetAttribute("Crc", "")

        createAufkohlProcstepsXMLNode = pss
    End Function
    ''' <summary>
    ''' Returns Nothing when istAufkohlungsKonfig rejects the configuration; otherwise serializes
    ''' the Procsteps root from createAufkohlProcstepsXMLNode after XMLCrc.Crc and the Version
    ''' attribute.
    ''' </summary>
    Public Shared Function createAufkohlProcstepsXMLString(ByVal standard_ak_config As XMLConfig, ByVal p_expand_makros As Boolean) As String
        If (standard_ak_config.istAufkohlungsKonfig(False, 0, "") = False) Then
            Debug.WriteLine("StandardAK-Konfig nicht als AK-Konfig erkannt!!!")
            Return Nothing
        End If

        Dim doc As XmlDocument = New XmlDocument
        Dim pss As XmlElement

        Debug.WriteLine("****  ->  createAufkohlProcstepsXMLString  <-  ****")

        pss = createAufkohlProcstepsXMLNode(standard_ak_config, doc, p_expand_makros)

        doc.AppendChild(pss)

        ' XML-Crc
        XMLCrc.Crc(doc.FirstChild)

        ' XML-Version
        doc.DocumentElement.SetAttribute("Version", XMLProcstep.AktuelleVersion)

        createAufkohlProcstepsXMLString = doc.OuterXml
    End Function

#End Region

#Region "Praivate variablen und Funktionen"

    ''' <summary>
    ''' Creates an unattached Procstep node with No and Name; each caller here fills it and appends
    ''' it itself.
    ''' </summary>
    Private Shared Function createProcstep( _
        ByRef doc As XmlDocument, _
        ByVal no As Integer, _
        ByVal name As String) As XmlElement

        Dim temp As XmlElement = doc.CreateElement("Procstep")

        ' The Integer is converted to text implicitly; readProcstep converts it back with CShort,
        ' so numbers outside the Short range cannot be read back.
        temp.SetAttribute("No", no)
        temp.SetAttribute("Name", name)

        Return (temp)
    End Function

    ''' <summary>
    ''' Adds one WindowTexts child with EPAM_TextNo and a WindowText per language entry. Nothing is
    ''' added for a Nothing or empty list, and readElement then keeps the texts that addElement gave
    ''' the element.
    ''' </summary>
    Private Shared Sub appendWindowTextToElementNode( _
        ByRef doc As XmlDocument, _
        ByRef el As XmlElement, _
        ByVal texte As HlpSprachkuerzelStringInfoListe, _
        ByVal p_epam_text_no As Byte)

        If (texte Is Nothing) Then
            Return
        End If

        If (texte.Count <= 0) Then
            Return
        End If

        Dim window_texts As XmlElement = doc.CreateElement("WindowTexts")
        window_texts.SetAttribute("EPAM_TextNo", CStr(p_epam_text_no))

        For Each fenstertext As HlpSprachkuerzelStringInfoListe.ICHlpSprachkuerzelStringInfo In texte.Texte

            ' WindowText zu WindowTexts hinzufügen
            Dim window_text As XmlElement = doc.CreateElement("WindowText")

            ' Language codes are stored lower-case; readElement passes the attribute value as
            ' stored to addSprachString.
            window_text.SetAttribute("Language", fenstertext.ECS_Sprachkuerzel.ToLower)
            window_text.SetAttribute("Text", fenstertext.Bezeichnung)

            window_texts.AppendChild(window_text)
        Next

        ' WindowTexts zu Element hinzufügen
        el.AppendChild(window_texts)
    End Sub

    ''' <summary>
    ''' Writes a Start element with the fixed Type code 16 at the given position. A Pointer child is
    ''' added only when exit_no differs from VElement.ElementFehlerIndex, and a Points list only for
    ''' a non-empty bend-point list, which must not be Nothing since its Count is read. Window texts
    ''' are written with EPAM_TextNo 0.
    ''' </summary>
    Public Shared Sub createAKProcstepStartElementAsXML( _
         ByRef doc As XmlDocument, _
         ByRef ps As XmlElement, _
         ByVal e_no As Integer, _
         ByVal exit_no As Integer, _
         ByVal punkt As Point, _
         ByVal zeigertyp As VZeiger.enZeigerTyp, _
         ByVal isFlipped As Boolean, _
         ByVal poly_punkte_ohne_start_und_ende As List(Of Point), _
         ByVal texte As HlpSprachkuerzelStringInfoListe)


        Dim e As XmlElement = doc.CreateElement("Element")
        e.SetAttribute("No", e_no)
        e.SetAttribute("Type", CStr(16))
        e.SetAttribute("PosX", punkt.X)
        e.SetAttribute("PosY", punkt.Y)

        ' Passing VElement.ElementFehlerIndex as exit writes an element without a Pointer, i.e.
        ' without a successor.
        If (exit_no <> VElement.ElementFehlerIndex) Then
            Dim ze As XmlElement = doc.CreateElement("Pointer")
            ze.SetAttribute("ExitNo", exit_no)
            ze.SetAttribute("Type", CStr(zeigertyp))
            ze.SetAttribute("Flipped", CStr(isFlipped))

            If (poly_punkte_ohne_start_und_ende.Count > 0) Then
                Dim zps As XmlElement = doc.CreateElement("Points")
                For Each p As System.Drawing.Point In poly_punkte_ohne_start_und_ende
                    Dim zp As XmlElement = doc.CreateElement("Point")

                    ' Invariant culture matches the Double.TryParse with InvariantCulture in
                    ' readElement, so coordinates survive any machine culture.
                    zp.SetAttribute("X", p.X.ToString(CultureInfo.InvariantCulture))
                    zp.SetAttribute("Y", p.Y.ToString(CultureInfo.InvariantCulture))

                    zps.AppendChild(zp)
                Next
                ze.AppendChild(zps)
            End If
            e.AppendChild(ze)
        End If
        appendWindowTextToElementNode(doc, e, texte, 0)
        ps.AppendChild(e)
    End Sub

    ''' <summary>
    ''' Same layout as the Start writer with Type code 1 and a caller-supplied EPAM_TextNo; it has
    ''' no SetValue child.
    ''' </summary>
    Public Shared Sub createAKProcstepAbschnittszeitElementAsXML( _
        ByRef doc As XmlDocument, _
        ByRef ps As XmlElement, _
        ByVal e_no As Integer, _
        ByVal exit_no As Integer, _
        ByVal punkt As Point, _
        ByVal zeigertyp As VZeiger.enZeigerTyp, _
        ByVal isFlipped As Boolean, _
        ByVal poly_punkte_ohne_start_und_ende As List(Of Point), _
        ByVal texte As HlpSprachkuerzelStringInfoListe, _
        ByVal p_epam_text_no As Byte)

        Dim e As XmlElement = doc.CreateElement("Element")
        e.SetAttribute("No", e_no)
        e.SetAttribute("Type", CStr(1))
        e.SetAttribute("PosX", punkt.X)
        e.SetAttribute("PosY", punkt.Y)

        If (exit_no <> VElement.ElementFehlerIndex) Then
            Dim ze As XmlElement = doc.CreateElement("Pointer")
            ze.SetAttribute("ExitNo", exit_no)
            ze.SetAttribute("Type", CStr(zeigertyp))
            ze.SetAttribute("Flipped", CStr(isFlipped))

            If (poly_punkte_ohne_start_und_ende.Count > 0) Then
                Dim zps As XmlElement = doc.CreateElement("Points")
                For Each p As System.Drawing.Point In poly_punkte_ohne_start_und_ende
                    Dim zp As XmlElement = doc.CreateElement("Point")

                    zp.SetAttribute("X", p.X.ToString(CultureInfo.InvariantCulture))
                    zp.SetAttribute("Y", p.Y.ToString(CultureInfo.InvariantCulture))

                    zps.AppendChild(zp)
                Next
                ze.AppendChild(zps)
            End If
            e.AppendChild(ze)
        End If
        appendWindowTextToElementNode(doc, e, texte, p_epam_text_no)
        ps.AppendChild(e)
    End Sub

    ''' <summary>
    ''' Type code 8 with at most one SetValue, omitted when sw_no equals
    ''' VElement.ElementFehlerIndex; the Pointer follows the same rules as in the other single-exit
    ''' writers.
    ''' </summary>
    Public Shared Sub createAKProcstepEinzelSollwertEingabeElementAsXML(ByRef doc As XmlDocument, _
                                                                  ByRef ps As XmlElement, _
                                                                  ByVal e_no As Integer, _
                                                                  ByVal sw_no As Integer, _
                                                                  ByVal exit_no As Integer, _
                                                                  ByVal punkt As Point, _
                                                                  ByVal zeigertyp As VZeiger.enZeigerTyp, _
                                                                  ByVal isFlipped As Boolean, _
                                                                  ByVal poly_punkte_ohne_start_und_ende As List(Of Point), _
                                                                  ByVal texte As HlpSprachkuerzelStringInfoListe, _
                                                                  ByVal p_epam_text_no As Byte)
        Dim e_sw As XmlElement
        Dim e_ze As XmlElement
        Dim e_zps As XmlElement
        Dim e_zp As XmlElement

        Dim e As XmlElement = doc.CreateElement("Element")
        e.SetAttribute("No", e_no)
        e.SetAttribute("Type", CStr(8))
        e.SetAttribute("PosX", punkt.X)
        e.SetAttribute("PosY", punkt.Y)

        If (sw_no <> VElement.ElementFehlerIndex) Then
            e_sw = doc.CreateElement("SetValue")
            e_sw.SetAttribute("No", sw_no)
            e.AppendChild(e_sw)
        End If

        If (exit_no <> VElement.ElementFehlerIndex) Then
            e_ze = doc.CreateElement("Pointer")
            e_ze.SetAttribute("ExitNo", exit_no)
            e_ze.SetAttribute("Type", CStr(zeigertyp))
            e_ze.SetAttribute("Flipped", CStr(isFlipped))

            If (poly_punkte_ohne_start_und_ende.Count > 0) Then
                e_zps = doc.CreateElement("Points")
                For Each p As System.Drawing.Point In poly_punkte_ohne_start_und_ende
                    e_zp = doc.CreateElement("Point")

                    e_zp.SetAttribute("X", p.X.ToString(CultureInfo.InvariantCulture))
                    e_zp.SetAttribute("Y", p.Y.ToString(CultureInfo.InvariantCulture))

                    e_zps.AppendChild(e_zp)
                Next
                e_ze.AppendChild(e_zps)
            End If
            e.AppendChild(e_ze)
        End If
        appendWindowTextToElementNode(doc, e, texte, p_epam_text_no)
        ps.AppendChild(e)
    End Sub

    ''' <summary>
    ''' Type code 9 with one SetValue per entry of sw_nos, in array order; a Nothing array writes
    ''' none, and duplicate numbers are written twice.
    ''' </summary>
    Public Shared Sub createAKProcstepMehrfachSollwertEingabeElementAsXML(ByRef doc As XmlDocument, _
                                                                       ByRef ps As XmlElement, _
                                                                       ByVal e_no As Integer, _
                                                                       ByVal sw_nos() As Short, _
                                                                       ByVal exit_no As Integer, _
                                                                       ByVal punkt As Point, _
                                                                       ByVal zeigertyp As VZeiger.enZeigerTyp, _
                                                                       ByVal isFlipped As Boolean, _
                                                                       ByVal poly_punkte_ohne_start_und_ende As List(Of Point), _
                                                                       ByVal texte As HlpSprachkuerzelStringInfoListe, _
                                                                        ByVal p_epam_text_no As Byte)
        Dim e_sw As XmlElement
        Dim e_ze As XmlElement
        Dim e_zps As XmlElement
        Dim e_zp As XmlElement

        Dim e As XmlElement = doc.CreateElement("Element")
        e.SetAttribute("No", e_no)
        e.SetAttribute("Type", CStr(9))
        e.SetAttribute("PosX", punkt.X)
        e.SetAttribute("PosY", punkt.Y)

        If (sw_nos IsNot Nothing) Then
            For Each sw_no As Integer In sw_nos
                e_sw = doc.CreateElement("SetValue")
                e_sw.SetAttribute("No", sw_no)
                e.AppendChild(e_sw)
            Next
        End If

        If (exit_no <> VElement.ElementFehlerIndex) Then
            e_ze = doc.CreateElement("Pointer")
            e_ze.SetAttribute("ExitNo", exit_no)
            e_ze.SetAttribute("Type", CStr(zeigertyp))
            e_ze.SetAttribute("Flipped", CStr(isFlipped))

            If (poly_punkte_ohne_start_und_ende.Count > 0) Then
                e_zps = doc.CreateElement("Points")
                For Each p As System.Drawing.Point In poly_punkte_ohne_start_und_ende
                    e_zp = doc.CreateElement("Point")

                    e_zp.SetAttribute("X", p.X.ToString(CultureInfo.InvariantCulture))
                    e_zp.SetAttribute("Y", p.Y.ToString(CultureInfo.InvariantCulture))

                    e_zps.AppendChild(e_zp)
                Next
                e_ze.AppendChild(e_zps)
            End If
            e.AppendChild(e_ze)
        End If
        appendWindowTextToElementNode(doc, e, texte, p_epam_text_no)
        ps.AppendChild(e)
    End Sub

    ''' <summary>
    ''' Type code 13: one Track per number in tr_nos (Nothing writes none), followed by a single
    ''' Pointer. readElement reads these Track nodes as plain track numbers without exits.
    ''' </summary>
    Public Shared Sub createAKProcstepSpurVerriegelungEingabeElementAsXML(ByRef doc As XmlDocument, _
                                                                          ByRef ps As XmlElement, _
                                                                          ByVal e_no As Integer, _
                                                                          ByVal tr_nos() As Short, _
                                                                          ByVal exit_no As Short, _
                                                                          ByVal punkt As Point, _
                                                                          ByVal zeigertyp As VZeiger.enZeigerTyp, _
                                                                          ByVal isFlipped As Boolean, _
                                                                          ByVal poly_punkte_ohne_start_und_ende As List(Of Point), _
                                                                          ByVal texte As HlpSprachkuerzelStringInfoListe, _
                                                                          ByVal p_epam_text_no As Byte)
        Dim e_trz As XmlElement
        Dim e_ze As XmlElement
        Dim e_zps As XmlElement
        Dim e_zp As XmlElement

        Dim e As XmlElement = doc.CreateElement("Element")
        e.SetAttribute("No", e_no)
        e.SetAttribute("Type", CStr(13))
        e.SetAttribute("PosX", punkt.X)
        e.SetAttribute("PosY", punkt.Y)

        If (tr_nos IsNot Nothing) Then
            Dim count As Integer = 0
            For Each tr_no As Integer In tr_nos
                e_trz = doc.CreateElement("Track")
                e_trz.SetAttribute("No", tr_no)
                e.AppendChild(e_trz)

                count += 1
            Next
        End If

        If (exit_no <> VElement.ElementFehlerIndex) Then
            e_ze = doc.CreateElement("Pointer")
            e_ze.SetAttribute("ExitNo", CStr(exit_no))
            e_ze.SetAttribute("Type", CStr(zeigertyp))
            e_ze.SetAttribute("Flipped", CStr(isFlipped))

            If (poly_punkte_ohne_start_und_ende.Count > 0) Then
                e_zps = doc.CreateElement("Points")
                For Each p As System.Drawing.Point In poly_punkte_ohne_start_und_ende
                    e_zp = doc.CreateElement("Point")

                    e_zp.SetAttribute("X", p.X.ToString(CultureInfo.InvariantCulture))
                    e_zp.SetAttribute("Y", p.Y.ToString(CultureInfo.InvariantCulture))

                    e_zps.AppendChild(e_zp)
                Next
                e_ze.AppendChild(e_zps)
            End If
            e.AppendChild(e_ze)
        End If
        appendWindowTextToElementNode(doc, e, texte, p_epam_text_no)
        ps.AppendChild(e)
    End Sub

    ''' <summary>
    ''' Type code 17 with exactly one Track, followed by one Pointer per entry of tr_exit_nos. Each
    ''' Pointer carries its 0-based index as No, but readElement numbers exits by their order and
    ''' does not read that attribute. zeigertypen, isFlippeds and tr_label_distances may be Nothing,
    ''' giving Orthogonal, False and 0; when given, they need an entry for every exit index.
    ''' </summary>
    Public Shared Sub createAKProcstepSpurzustandsverzweigungEingabeElementAsXML(ByRef doc As XmlDocument, _
                                                                                        ByRef ps As XmlElement, _
                                                                                        ByVal e_no As Integer, _
                                                                                        ByVal tr_no As Short, _
                                                                                        ByVal tr_exit_nos() As Short, _
                                                                                        ByVal punkt As Point, _
                                                                                        ByVal zeigertypen() As VZeiger.enZeigerTyp, _
                                                                                        ByVal isFlippeds() As Boolean, _
                                                                                        ByVal poly_punkte_ohne_start_und_endes() As List(Of Point), _
                                                                                        ByVal tr_label_distances() As Byte, _
                                                                                        ByVal texte As HlpSprachkuerzelStringInfoListe, _
                                                                                        ByVal p_epam_text_no As Byte)
        Dim e_ze As XmlElement
        Dim e_zps As XmlElement
        Dim e_zp As XmlElement

        Dim e As XmlElement = doc.CreateElement("Element")
        e.SetAttribute("No", e_no)
        e.SetAttribute("Type", CStr(17))
        e.SetAttribute("PosX", punkt.X)
        e.SetAttribute("PosY", punkt.Y)

        Dim tr As XmlElement = doc.CreateElement("Track")
        tr.SetAttribute("No", CStr(tr_no))
        e.AppendChild(tr)

        If (tr_exit_nos IsNot Nothing) Then
            Dim count As Integer = 0
            For Each exit_No As Integer In tr_exit_nos
                e_ze = doc.CreateElement("Pointer")
                e_ze.SetAttribute("No", count)
                e_ze.SetAttribute("ExitNo", CStr(tr_exit_nos(count)))
                If (zeigertypen IsNot Nothing) Then
                    e_ze.SetAttribute("Type", CStr(zeigertypen(count)))
                Else
                    e_ze.SetAttribute("Type", CStr(VZeiger.enZeigerTyp.Orthogonal))
                End If
                If (isFlippeds IsNot Nothing) Then
                    e_ze.SetAttribute("Flipped", CStr(isFlippeds(count)))
                Else
                    e_ze.SetAttribute("Flipped", CStr(False))
                End If
                If (tr_label_distances IsNot Nothing) Then
                    e_ze.SetAttribute("LabelDistanceInPercent", CStr(tr_label_distances(count)))
                Else
                    e_ze.SetAttribute("LabelDistanceInPercent", CStr(0))
                End If

                'Punkte für Zweite Ausfahrt erzeugen:
                If (poly_punkte_ohne_start_und_endes(count) IsNot Nothing) Then
                    If (poly_punkte_ohne_start_und_endes(count).Count > 0) Then
                        e_zps = doc.CreateElement("Points")
                        For Each p As System.Drawing.Point In poly_punkte_ohne_start_und_endes(count)
                            e_zp = doc.CreateElement("Point")

                            e_zp.SetAttribute("X", p.X.ToString(CultureInfo.InvariantCulture))
                            e_zp.SetAttribute("Y", p.Y.ToString(CultureInfo.InvariantCulture))

                            e_zps.AppendChild(e_zp)
                        Next
                        e_ze.AppendChild(e_zps)
                    End If
                End If
                e.AppendChild(e_ze)
                count += 1
            Next

        End If

        appendWindowTextToElementNode(doc, e, texte, p_epam_text_no)
        ps.AppendChild(e)

    End Sub

    ''' <summary>
    ''' Writes a macro element whose Type attribute is the enVElementTyp value itself, with one
    ''' optional Pointer and no window texts. readElement recognizes these types and either expands
    ''' them or keeps them as one element with that single pointer.
    ''' </summary>
    Public Shared Sub createAKMakroElementAsXML(ByRef doc As XmlDocument, _
                                                    ByRef ps As XmlElement, _
                                                    ByVal e_no As Integer, _
                                                    ByVal p_type As enVElementTyp, _
                                                    ByVal exit_no As Short, _
                                                    ByVal punkt As Point, _
                                                    ByVal zeigertyp As VZeiger.enZeigerTyp, _
                                                    ByVal isFlipped As Boolean, _
                                                    ByVal poly_punkte_ohne_start_und_ende As List(Of Point), _
                                                    ByVal p_epam_text_no As Byte)

        Dim e As XmlElement = doc.CreateElement("Element")
        e.SetAttribute("No", e_no)
        e.SetAttribute("Type", CStr(p_type))
        e.SetAttribute("PosX", punkt.X)
        e.SetAttribute("PosY", punkt.Y)

        If (exit_no <> VElement.ElementFehlerIndex) Then
            Dim ze As XmlElement = doc.CreateElement("Pointer")
            ze.SetAttribute("ExitNo", CStr(exit_no))
            ze.SetAttribute("Type", CStr(zeigertyp))
            ze.SetAttribute("Flipped", CStr(isFlipped))

            If (poly_punkte_ohne_start_und_ende.Count > 0) Then
                Dim zps As XmlElement = doc.CreateElement("Points")
                For Each p As System.Drawing.Point In poly_punkte_ohne_start_und_ende
                    Dim zp As XmlElement = doc.CreateElement("Point")

                    zp.SetAttribute("X", p.X.ToString(CultureInfo.InvariantCulture))
                    zp.SetAttribute("Y", p.Y.ToString(CultureInfo.InvariantCulture))

                    zps.AppendChild(zp)
                Next
                ze.AppendChild(zps)
            End If
            e.AppendChild(ze)
        End If
        ps.AppendChild(e)
    End Sub

    ''' <summary>
    ''' Type code 11: one Track per number, then a single Pointer; a Nothing bend-point list is
    ''' accepted here, which addVerfahrensschrittElementToXMLDocWhileExpandingAkMakro relies on.
    ''' </summary>
    Public Shared Sub createAKProcstepSpurUndEingabeElementAsXML(ByRef doc As XmlDocument, _
                                                                ByRef ps As XmlElement, _
                                                                ByVal e_no As Integer, _
                                                                ByVal tr_nos() As Short, _
                                                                ByVal exit_no As Short, _
                                                                ByVal punkt As Point, _
                                                                ByVal zeigertyp As VZeiger.enZeigerTyp, _
                                                                ByVal isFlipped As Boolean, _
                                                                ByVal poly_punkte_ohne_start_und_ende As List(Of Point), _
                                                                ByVal texte As HlpSprachkuerzelStringInfoListe, _
                                                                ByVal p_epam_text_no As Byte)
        Dim e_trz As XmlElement
        Dim e_ze As XmlElement
        Dim e_zps As XmlElement
        Dim e_zp As XmlElement

        Dim e As XmlElement = doc.CreateElement("Element")
        e.SetAttribute("No", e_no)
        e.SetAttribute("Type", CStr(11))
        e.SetAttribute("PosX", punkt.X)
        e.SetAttribute("PosY", punkt.Y)

        If (tr_nos IsNot Nothing) Then
            Dim count As Integer = 0
            For Each tr_no As Integer In tr_nos
                e_trz = doc.CreateElement("Track")
                e_trz.SetAttribute("No", tr_no)
                e.AppendChild(e_trz)

                count += 1
            Next
        End If

        If (exit_no <> VElement.ElementFehlerIndex) Then
            e_ze = doc.CreateElement("Pointer")
            e_ze.SetAttribute("ExitNo", CStr(exit_no))
            e_ze.SetAttribute("Type", CStr(zeigertyp))
            e_ze.SetAttribute("Flipped", CStr(isFlipped))

            If (poly_punkte_ohne_start_und_ende IsNot Nothing) Then
                If (poly_punkte_ohne_start_und_ende.Count > 0) Then
                    e_zps = doc.CreateElement("Points")
                    For Each p As System.Drawing.Point In poly_punkte_ohne_start_und_ende
                        e_zp = doc.CreateElement("Point")

                        e_zp.SetAttribute("X", p.X.ToString(CultureInfo.InvariantCulture))
                        e_zp.SetAttribute("Y", p.Y.ToString(CultureInfo.InvariantCulture))

                        e_zps.AppendChild(e_zp)
                    Next
                    e_ze.AppendChild(e_zps)
                End If
            End If

            e.AppendChild(e_ze)
        End If
        appendWindowTextToElementNode(doc, e, texte, p_epam_text_no)
        ps.AppendChild(e)
    End Sub

    ''' <summary>
    ''' Type code 12. The exits live on the Track nodes themselves: each Track gets No, ExitNo,
    ''' Type, Flipped, LabelDistanceInPercent and optional Points, and no Pointer child is written.
    ''' Both tr_nos and tr_exit_nos must be given or no track is written; the optional arrays are
    ''' indexed by track position. readElement turns each such Track into one track number plus one
    ''' pointer, numbered in Track order.
    ''' </summary>
    Public Shared Sub createAKProcstepSpurOderEingabeElementAsXML(ByRef doc As XmlDocument, _
                                                                ByRef ps As XmlElement, _
                                                                ByVal e_no As Integer, _
                                                                ByVal tr_nos() As Short, _
                                                                ByVal tr_exit_nos() As Short, _
                                                                ByVal punkt As Point, _
                                                                ByVal zeigertypen() As VZeiger.enZeigerTyp, _
                                                                ByVal isFlippeds() As Boolean, _
                                                                ByVal poly_punkte_ohne_start_und_endes() As List(Of Point), _
                                                                ByVal tr_label_distances() As Byte, _
                                                                ByVal texte As HlpSprachkuerzelStringInfoListe, _
                                                                ByVal p_epam_text_no As Byte)
        Dim e_trz As XmlElement
        Dim e_zps As XmlElement
        Dim e_zp As XmlElement


        Dim e As XmlElement = doc.CreateElement("Element")
        e.SetAttribute("No", e_no)
        e.SetAttribute("Type", CStr(12))
        e.SetAttribute("PosX", punkt.X)
        e.SetAttribute("PosY", punkt.Y)

        If ((tr_exit_nos IsNot Nothing) And (tr_nos IsNot Nothing)) Then
            Dim count As Integer = 0
            For Each trzg As Integer In tr_nos
                e_trz = doc.CreateElement("Track")
                e_trz.SetAttribute("No", trzg)
                e_trz.SetAttribute("ExitNo", CStr(tr_exit_nos(count)))
                If (zeigertypen IsNot Nothing) Then
                    e_trz.SetAttribute("Type", CStr(zeigertypen(count)))
                Else
                    e_trz.SetAttribute("Type", CStr(VZeiger.enZeigerTyp.Orthogonal))
                End If
                If (isFlippeds IsNot Nothing) Then
                    ' CInt(True) is -1 in VB, so Flipped is written as -1 or 0 here, where the
                    ' other writers write True or False; CBool in readElement accepts both forms.
                    e_trz.SetAttribute("Flipped", CStr(CInt(isFlippeds(count))))
                Else
                    e_trz.SetAttribute("Flipped", CStr(CInt(False)))
                End If
                If (tr_label_distances IsNot Nothing) Then
                    e_trz.SetAttribute("LabelDistanceInPercent", CStr(tr_label_distances(count)))
                Else
                    e_trz.SetAttribute("LabelDistanceInPercent", CStr(0))
                End If

                If (poly_punkte_ohne_start_und_endes IsNot Nothing) Then
                    If (poly_punkte_ohne_start_und_endes(count).Count > 0) Then
                        e_zps = doc.CreateElement("Points")
                        For Each p As Point In poly_punkte_ohne_start_und_endes(count)
                            e_zp = doc.CreateElement("Point")

                            e_zp.SetAttribute("X", p.X.ToString(CultureInfo.InvariantCulture))
                            e_zp.SetAttribute("Y", p.Y.ToString(CultureInfo.InvariantCulture))

                            e_zps.AppendChild(e_zp)
                        Next
                        e_trz.AppendChild(e_zps)
                    End If
                End If

                e.AppendChild(e_trz)
                count += 1
            Next
        End If
        appendWindowTextToElementNode(doc, e, texte, p_epam_text_no)
        ps.AppendChild(e)
    End Sub

    ''' <summary>
    ''' Type code 5 with an optional temperature SetValue, then the usual optional Pointer.
    ''' </summary>
    Public Shared Sub createAKProcstepGradientElementAsXML(ByRef doc As XmlDocument, _
                                                                    ByRef ps As XmlElement, _
                                                                    ByVal e_no As Integer, _
                                                                    ByVal exit_no As Integer, _
                                                                    ByVal temperatur_sw_no As Integer, _
                                                                    ByVal punkt As Point, _
                                                                    ByVal zeigertyp As VZeiger.enZeigerTyp, _
                                                                    ByVal isFlipped As Boolean, _
                                                                    ByVal poly_punkte_ohne_start_und_ende As List(Of Point), _
                                                                    ByVal texte As HlpSprachkuerzelStringInfoListe, _
                                                                    ByVal p_epam_text_no As Byte)
        Dim e_sw As XmlElement
        Dim e_ze As XmlElement
        Dim e_zps As XmlElement
        Dim e_zp As XmlElement

        Dim e As XmlElement = doc.CreateElement("Element")
        e.SetAttribute("No", e_no)
        e.SetAttribute("Type", CStr(5))
        e.SetAttribute("PosX", punkt.X)
        e.SetAttribute("PosY", punkt.Y)

        If (temperatur_sw_no <> VElement.ElementFehlerIndex) Then
            e_sw = doc.CreateElement("SetValue")
            e_sw.SetAttribute("No", temperatur_sw_no)
            e.AppendChild(e_sw)
        End If

        If (exit_no <> VElement.ElementFehlerIndex) Then
            e_ze = doc.CreateElement("Pointer")
            e_ze.SetAttribute("ExitNo", exit_no)
            e_ze.SetAttribute("Type", CStr(zeigertyp))
            e_ze.SetAttribute("Flipped", CStr(isFlipped))

            If (poly_punkte_ohne_start_und_ende.Count > 0) Then
                e_zps = doc.CreateElement("Points")
                For Each p As System.Drawing.Point In poly_punkte_ohne_start_und_ende
                    e_zp = doc.CreateElement("Point")

                    e_zp.SetAttribute("X", p.X.ToString(CultureInfo.InvariantCulture))
                    e_zp.SetAttribute("Y", p.Y.ToString(CultureInfo.InvariantCulture))

                    e_zps.AppendChild(e_zp)
                Next
                e_ze.AppendChild(e_zps)
            End If
            e.AppendChild(e_ze)
        End If
        appendWindowTextToElementNode(doc, e, texte, p_epam_text_no)
        ps.AppendChild(e)
    End Sub

    ''' <summary>
    ''' Type code 6, same layout as the gradient writer; used for Gradient_oder_Abschnittszeit
    ''' elements and for the temperature section of plain steps.
    ''' </summary>
    Public Shared Sub createAKProcstepGradientUndAbschnittszeitElementAsXML(ByRef doc As XmlDocument, _
                                                                   ByRef ps As XmlElement, _
                                                                   ByVal e_no As Integer, _
                                                                   ByVal exit_no As Integer, _
                                                                   ByVal temperatur_sw_no As Integer, _
                                                                   ByVal punkt As Point, _
                                                                   ByVal zeigertyp As VZeiger.enZeigerTyp, _
                                                                   ByVal isFlipped As Boolean, _
                                                                   ByVal poly_punkte_ohne_start_und_ende As List(Of Point), _
                                                                   ByVal texte As HlpSprachkuerzelStringInfoListe, _
                                                                   ByVal p_epam_text_no As Byte)
        Dim e_sw As XmlElement
        Dim e_ze As XmlElement
        Dim e_zps As XmlElement
        Dim e_zp As XmlElement

        Dim e As XmlElement = doc.CreateElement("Element")
        e.SetAttribute("No", e_no)
        e.SetAttribute("Type", CStr(6))
        e.SetAttribute("PosX", punkt.X)
        e.SetAttribute("PosY", punkt.Y)

        If (temperatur_sw_no <> VElement.ElementFehlerIndex) Then
            e_sw = doc.CreateElement("SetValue")
            e_sw.SetAttribute("No", temperatur_sw_no)
            e.AppendChild(e_sw)
        End If

        If (exit_no <> VElement.ElementFehlerIndex) Then
            e_ze = doc.CreateElement("Pointer")
            e_ze.SetAttribute("ExitNo", exit_no)
            e_ze.SetAttribute("Type", CStr(zeigertyp))
            e_ze.SetAttribute("Flipped", CStr(isFlipped))

            If (poly_punkte_ohne_start_und_ende.Count > 0) Then
                e_zps = doc.CreateElement("Points")
                For Each p As System.Drawing.Point In poly_punkte_ohne_start_und_ende
                    e_zp = doc.CreateElement("Point")
                    e_zp.SetAttribute("X", p.X.ToString(CultureInfo.InvariantCulture))
                    e_zp.SetAttribute("Y", p.Y.ToString(CultureInfo.InvariantCulture))

                    e_zps.AppendChild(e_zp)
                Next
                e_ze.AppendChild(e_zps)
            End If
            e.AppendChild(e_ze)
        End If
        appendWindowTextToElementNode(doc, e, texte, p_epam_text_no)
        ps.AppendChild(e)
    End Sub

    ''' <summary>
    ''' Type code 15 without a Pointer, so the chain of exits ends here; window texts use
    ''' EPAM_TextNo 0.
    ''' </summary>
    Public Shared Sub createAKProcstepEndeElementAsXML(ByRef doc As XmlDocument, _
                                                          ByRef ps As XmlElement, _
                                                          ByVal e_no As Integer, _
                                                          ByVal punkt As Point, _
                                                          ByVal texte As HlpSprachkuerzelStringInfoListe)


        Dim e As XmlElement = doc.CreateElement("Element")
        e.SetAttribute("No", e_no)
        e.SetAttribute("Type", CStr(15))
        e.SetAttribute("PosX", punkt.X)
        e.SetAttribute("PosY", punkt.Y)
        appendWindowTextToElementNode(doc, e, texte, 0)
        ps.AppendChild(e)
    End Sub

    ''' <summary>
    ''' Replaces the content of the first Procstep whose No equals ps_no with the given elements,
    ''' keeping the node's place in the held document. The document text is saved first; if an
    ''' element reports False, an exception occurs or no step matches, the saved text is reloaded so
    ''' the document is as before, and False is returned.
    ''' </summary>
    Public Function replaceSingleProcstep(ByVal ps_no As UInteger, ByVal ps_name As String, ByVal e_list As List(Of VElement), ByVal ignoriereFehlerhafteElemente As Boolean) As Boolean
        Dim sikkerheitsversion As String = m_xml_procstep.OuterXml

        Try
            For Each proc As XmlElement In m_xml_procstep.GetElementsByTagName("Procstep")
                ' A Procstep without a No attribute throws here, which the Catch turns into a
                ' restore and False.
                If (CInt(proc.Attributes("No").Value) = ps_no) Then
                    ' RemoveAll drops attributes as well as children, which is why No and Name are
                    ' set again right after.
                    proc.RemoveAll()
                    proc.SetAttribute("No", ps_no)
                    proc.SetAttribute("Name", ps_name)

                    For Each elem As VElement In e_list
                        If (elem.appendAsXMLElement(m_xml_procstep, proc, ignoriereFehlerhafteElemente) = False) Then
                            m_xml_procstep.LoadXml(sikkerheitsversion)
                            Return False
                        End If
                    Next

                    ' Returns at the first match, so a second Procstep with the same number stays
                    ' untouched.
                    Return True
                End If
            Next
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
        End Try

        m_xml_procstep.LoadXml(sikkerheitsversion)
        Return False
    End Function

    ''' <summary>
    ''' Parses xml_procsteps outside any Try, so malformed text throws out of this method. The first
    ''' Procsteps node carrying a Crc attribute becomes the held document and must pass XMLCrc.Crc.
    ''' With verfahrensschritte Nothing the call ends there, loading and checking only; otherwise
    ''' verfahrensschritte is cleared and rebuilt step by step from the held document.
    ''' </summary>
    Public Function readXMLProcstepsOPT2(ByRef xml_procsteps As String, ByVal ecs_sprachkuerzel As String, ByVal p_konfig As XMLConfig, Optional ByVal p_expand_ak_maktros As Boolean = True, Optional ByVal p_read_configurator_relevant_things As Boolean = True, Optional ByRef verfahrensschritte As AnwVerfahrensschritt = Nothing) As Boolean
        Dim xml_doc As XmlDocument = New XmlDocument()
        xml_doc.LoadXml(xml_procsteps)

        ' With no Procsteps node at all, the held document is reset to an empty root before False
        ' is returned.
        If (xml_doc.GetElementsByTagName(XMLProcstep.XMLProcstepElementBezeichnung).Count <= 0) Then
            resetProcstepDoc()
            Return (False)
        End If

        ' Nur Procsteps lesen, die ein CRC-Attribut haben
        Dim procsteps As XmlNode = Nothing
        ' GetElementsByTagName searches the whole tree in document order, so a nested Procsteps
        ' node with a Crc attribute is chosen when an outer one lacks it.
        For Each procstep_act As XmlNode In xml_doc.GetElementsByTagName(XMLProcstep.XMLProcstepElementBezeichnung)

            If (procstep_act.Attributes.GetNamedItem("Crc") IsNot Nothing) Then
                procsteps = procstep_act
                Exit For
            End If
        Next

        ' False here leaves the held document unchanged, unlike the branch above that resets it.
        If (procsteps Is Nothing) Then
            Return (False)
        End If

        ' The held document is replaced before the CRC check, so after a failed check getXMLString
        ' returns the rejected content.
        m_xml_procstep.LoadXml(procsteps.OuterXml)
        xml_doc.RemoveAll()

        ' Acceptance depends solely on what XMLCrc.Crc returns for the root of the held document.
        Dim crc_check As Boolean = XMLCrc.Crc(m_xml_procstep.GetElementsByTagName(XMLProcstep.XMLProcstepElementBezeichnung).Item(0))
        If (crc_check = False) Then
            Return (False)
        End If

        If (verfahrensschritte Is Nothing) Then
            Return (True)
        Else
            ' Cleared before the languages are fetched, so a Nothing XMLLanguages leaves
            ' verfahrensschritte empty and returns False.
            verfahrensschritte.Verfahrensschritte.Clear()
        End If

        ' Sprachaarry besorgen
        Dim sprachen As XMLLanguages = XMLLanguages.getInstance
        If ((sprachen Is Nothing)) Then Return False

        Debug.WriteLine("readXMLProcstepsOPT2 -> p_read_configurator_relevant_things: " & p_read_configurator_relevant_things.ToString)

        ' Visits the root and any nested Procsteps node; only direct Procstep children of each are
        ' read, in document order.
        For Each procsteps_act As XmlNode In m_xml_procstep.GetElementsByTagName(XMLProcstep.XMLProcstepElementBezeichnung)
            For Each subarticle1 As XmlNode In procsteps_act.ChildNodes
                If (subarticle1.Name = "Procstep") Then
                    readProcstep(subarticle1, verfahrensschritte, ecs_sprachkuerzel, sprachen, p_read_configurator_relevant_things, p_konfig, p_expand_ak_maktros)
                End If
            Next
        Next

        Return (True)
    End Function

    Public Function getXMLString() As String
        Return (m_xml_procstep.OuterXml)
    End Function

    ''' <summary>
    ''' The empty root carries no Crc attribute, so feeding getXMLString back into
    ''' readXMLProcstepsOPT2 after a reset returns False.
    ''' </summary>
    Public Sub resetProcstepDoc()
        m_xml_procstep.LoadXml("<" + XMLProcstep.XMLProcstepElementBezeichnung + "></" + XMLProcstep.XMLProcstepElementBezeichnung + ">")
    End Sub

    ''' <summary>
    ''' Round trip: generates the carburizing XML with the same expand flag that is then used for
    ''' reading, so the document either already holds expanded elements or holds macro elements that
    ''' stay macros when read. crc_check receives the read result, which is also False when
    ''' languages are missing or no Crc-marked root is found.
    ''' </summary>
    Public Sub readAufkohlXMLProcsteps(ByVal p_Konfig As XMLConfig, ByVal ecs_sprachkuerzel As String, ByRef crc_check As Boolean, Optional ByVal p_expand_ak_maktros As Boolean = True, Optional ByRef verfahrensschritte As AnwVerfahrensschritt = Nothing, Optional ByVal p_read_configurator_relevant_things As Boolean = True)
        Dim xml_doc As New XmlDocument
        xml_doc.LoadXml(createAufkohlProcstepsXMLString(p_Konfig, p_expand_ak_maktros))

        ' Aufkohlungsrezept einlesen
        crc_check = Me.readXMLProcstepsOPT2(xml_doc.OuterXml, ecs_sprachkuerzel, p_Konfig, p_expand_ak_maktros, p_read_configurator_relevant_things, verfahrensschritte)
    End Sub




#End Region
    ''' <summary>
    ''' Creates step id in verfahrensschritte and reads its Element children in document order. A
    ''' missing or zero No throws, and a non-numeric or out-of-range No throws from CShort. The step
    ''' has to exist before its elements are read, because readElement receives it as
    ''' verfahrensschritte(id).
    ''' </summary>
    Private Sub readProcstep(ByRef subarticle As XmlNode, _
                                    ByRef verfahrensschritte As AnwVerfahrensschritt, _
                                    ByVal ecs_sprachkuerzel As String, _
                                    ByVal p_sprachen As XMLLanguages, _
                                    ByVal p_read_configurator_relevant_things As Boolean, _
                                    ByVal p_konfig As XMLConfig, _
                                    ByVal p_expand_ak_maktros As Boolean)
        Dim id As Short = 0
        Dim name As String = ""

        For Each item As XmlAttribute In subarticle.Attributes
            If (item.Name = "No") Then
                id = CShort(item.Value)
            End If
            If (item.Name = "Name") Then
                name = item.Value
            End If
        Next
        If id = 0 Then Throw New Exception("XMLProcstep.readProcstep No=0")


        ' Registered before the element loop so that verfahrensschritte(id) below resolves to this
        ' new step.
        verfahrensschritte.addVerfahrensschritt(id, name)

        For Each subsubarticle1 As XmlNode In subarticle.ChildNodes
            If (subsubarticle1.Name = "Element") Then
                readElement(subsubarticle1, verfahrensschritte(id), ecs_sprachkuerzel, p_sprachen, p_read_configurator_relevant_things, p_konfig, p_expand_ak_maktros)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads one Element node into p_verfahrensschritt. No and either Type or Typ are required; Typ
    ''' wins when both exist because it is read second. Macro types are either expanded through
    ''' addElementsForAKMakro or kept as one element with its pointer; other types are added first
    ''' and then filled from their WindowTexts, Track, Pointer and SetValue children in document
    ''' order.
    ''' </summary>
    Private Sub readElement(ByRef subsubarticle As XmlNode, _
                                   ByRef p_verfahrensschritt As VVerfahrensschritt, _
                                   ByVal ecs_sprachkuerzel As String, _
                                   ByVal p_sprachen As XMLLanguages, _
                                   ByVal p_read_configurator_relevant_things As Boolean, _
                                   ByVal p_konfig As XMLConfig, _
                                   ByVal p_expand_ak_maktros As Boolean)
        Dim e_id As Short = 0
        Dim e_typ As enVElementTyp = enVElementTyp.undefiniert
        Dim posx As UInteger = 0
        Dim posy As UInteger = 0
        Dim ecs_sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance


        If ((subsubarticle.Attributes("No") IsNot Nothing) And ((subsubarticle.Attributes("Type") IsNot Nothing) Or (subsubarticle.Attributes("Typ") IsNot Nothing))) Then
            e_id = CShort(subsubarticle.Attributes("No").Value)
            ' The type goes through CByte, so a Type value above 255 or a non-numeric one throws.
            If subsubarticle.Attributes("Type") IsNot Nothing Then e_typ = CByte(subsubarticle.Attributes("Type").Value)
            If subsubarticle.Attributes("Typ") IsNot Nothing Then e_typ = CByte(subsubarticle.Attributes("Typ").Value)
            If subsubarticle.Attributes("Typ") Is Nothing And subsubarticle.Attributes("Type") Is Nothing Then Throw New Exception("No Type found!")

            ' PosX and PosY go through CUInt, so a negative or non-numeric position throws;
            ' missing ones stay 0.
            If (subsubarticle.Attributes("PosX") IsNot Nothing) Then posx = CUInt(subsubarticle.Attributes("PosX").Value)
            If (subsubarticle.Attributes("PosY") IsNot Nothing) Then posy = CUInt(subsubarticle.Attributes("PosY").Value)
        Else
            ' Missing No, or missing both Type and Typ, ends the read with an exception that
            ' propagates out of readXMLProcstepsOPT2.
            Throw New Exception("XMLProcstep.readElement.Element no No or Typ")
        End If

        If ((e_typ = enVElementTyp.AK_Makro_Aufkohlen) _
                    Or (e_typ = enVElementTyp.AK_Makro_Diffusion) _
                    Or (e_typ = enVElementTyp.AK_Makro_Halten) _
                    Or (e_typ = enVElementTyp.AK_Makro_Heizen) _
                    Or (e_typ = enVElementTyp.AK_Makro_HeizenAufkohlen) _
                    Or (e_typ = enVElementTyp.AK_Makro_Init) _
                    Or (e_typ = enVElementTyp.AK_Makro_Kuehlen) _
                    Or (e_typ = enVElementTyp.AK_Makro_Kuehlen) _
                    Or (e_typ = enVElementTyp.AK_Makro_KuehlenDiffusion)) Then

            For Each subsubarticle1 As XmlNode In subsubarticle.ChildNodes

                If (subsubarticle1.Name = "Pointer") Then

                    ' ExitNo is converted implicitly from text to Short; a Pointer without ExitNo
                    ' throws a NullReferenceException here.
                    Dim el_exit_no As Short = subsubarticle1.Attributes("ExitNo").Value
                    Dim el_typ As VZeiger.enZeigerTyp = VZeiger.enZeigerTyp.Orthogonal
                    Dim el_flipped As Boolean = False
                    Dim el_ploys As New List(Of System.Drawing.Point)
                    Dim el_labeldistance As Byte = VZeiger.DefaultLabelDistanceInPercent

                    ' Pointer layout (type, flip, label distance, bend points) is read only when
                    ' p_read_configurator_relevant_things is True; otherwise the defaults above
                    ' remain and only the connection is kept.
                    If (p_read_configurator_relevant_things) Then
                        If (subsubarticle1.Attributes("Type") IsNot Nothing) Then el_typ = CByte(subsubarticle1.Attributes("Type").Value)
                        If (subsubarticle1.Attributes("Flipped") IsNot Nothing) Then el_flipped = CBool(subsubarticle1.Attributes("Flipped").Value)
                        If (subsubarticle1.Attributes("LabelDistanceInPercent") IsNot Nothing) Then el_labeldistance = CByte(subsubarticle1.Attributes("LabelDistanceInPercent").Value)

                        For Each subsubsubarticle0 As XmlNode In subsubarticle1.ChildNodes
                            If (subsubsubarticle0.Name = "Points") Then
                                For Each subsubsubarticle1 As XmlNode In subsubsubarticle0.ChildNodes
                                    If (subsubsubarticle1.Name = "Point") Then
                                        If (Not (subsubsubarticle1.Attributes("X") Is Nothing) And Not (subsubsubarticle1.Attributes("Y") Is Nothing)) Then
                                            Dim pX As Double = 0
                                            Dim pY As Double = 0
                                            ' A value that does not parse leaves 0, and CInt
                                            ' rounds halves to even, so "2.5" becomes 2 and "3.5"
                                            ' becomes 4.
                                            Double.TryParse(subsubsubarticle1.Attributes("X").Value, NumberStyles.Float, CultureInfo.InvariantCulture, pX)
                                            Double.TryParse(subsubsubarticle1.Attributes("Y").Value, NumberStyles.Float, CultureInfo.InvariantCulture, pY)
                                            el_ploys.Add(New System.Drawing.Point(CInt(pX), CInt(pY)))
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    End If

                    If (p_expand_ak_maktros) Then
                        Dim temp_no As Short = 0
                        ' Expansion uses the element's own number as macro number and its ExitNo
                        ' as a fixed end (last argument True), so the expanded elements lead to
                        ' the same target the macro pointed to; the last number used is discarded.
                        addElementsForAKMakro(e_typ, p_konfig, p_verfahrensschritt, ecs_sprachkuerzel, p_sprachen, p_read_configurator_relevant_things, el_exit_no, e_id, temp_no, True)
                    Else
                        ' Kept as one macro element with a single pointer numbered 1.
                        p_verfahrensschritt.addElement(e_id, e_typ, posx, posy, p_sprachen, 0)
                        p_verfahrensschritt(e_id).addZeiger(1, el_exit_no, el_typ, el_flipped, el_labeldistance, el_ploys, p_verfahrensschritt.ProcstepNo)
                    End If
                End If
            Next
        Else
            ' Added before its children are read, since the loop below addresses it as
            ' p_verfahrensschritt(e_id).
            p_verfahrensschritt.addElement(e_id, e_typ, posx, posy, p_sprachen, 0)

            ' Exit counter shared by Track-with-exit and Pointer children, so exits are numbered
            ' 1, 2, ... in the order these children appear, whichever kind they are.
            Dim count_ze As Short = 1
            For Each subsubarticle1 As XmlNode In subsubarticle.ChildNodes

                ' Texts replace the element's list only when configurator data is read; missing
                ' languages are filled in by fuegeFehlendeSprachenInFenstertexteEin before the
                ' swap. A WindowText without a Language attribute throws.
                If ((subsubarticle1.Name = "WindowTexts") And (p_read_configurator_relevant_things)) Then
                    If (subsubarticle1.Attributes("EPAM_TextNo") IsNot Nothing) Then
                        p_verfahrensschritt(e_id).EPAM_Text_No = CByte(subsubarticle1.Attributes("EPAM_TextNo").Value)
                    End If

                    Dim window_texts As New HlpSprachkuerzelStringInfoListe
                    For Each subsubsubarticle1 As XmlNode In subsubarticle1.ChildNodes
                        If (subsubsubarticle1.Name = "WindowText") Then
                            If (subsubsubarticle1.Attributes("Text") IsNot Nothing) Then
                                window_texts.addSprachString(subsubsubarticle1.Attributes("Language").Value, subsubsubarticle1.Attributes("Text").Value)
                            Else
                                ' Text comes from the Text attribute or, when it is absent, from
                                ' the node's inner text; appendWindowTextToElementNode writes the
                                ' attribute form.
                                window_texts.addSprachString(subsubsubarticle1.Attributes("Language").Value, subsubsubarticle1.InnerText)
                            End If
                        End If
                    Next

                    Call VElement.fuegeFehlendeSprachenInFenstertexteEin(p_verfahrensschritt(e_id).Typ, False, window_texts, p_sprachen)
                    p_verfahrensschritt(e_id).replaceFenstertexteListe(window_texts)
                End If

                If (subsubarticle1.Name = "Track") Then

                    ' For these three types a Track carries only a track number; exits come from
                    ' separate Pointer nodes, matching the Spur_Und, Spur_Verriegelung and
                    ' Spurzustands_Verzweigung writers.
                    If ((e_typ = enVElementTyp.Spur_Und) Or (e_typ = enVElementTyp.Spur_Verriegelung) Or (e_typ = enVElementTyp.Spurzustands_Verzweigung)) Then
                        If (subsubarticle1.Attributes("No") IsNot Nothing) Then
                            p_verfahrensschritt(e_id).addSteuerspurNo(CShort(subsubarticle1.Attributes("No").Value))
                        Else
                            Throw New Exception("XMLProcstep.readElement.Track no No or ExitNo")
                        End If
                    Else
                        ' Other types, such as Spur_Oder as written above, keep the exit on the
                        ' Track, so No and ExitNo are both required and each Track yields one
                        ' track number and one pointer.
                        If ((subsubarticle1.Attributes("No") IsNot Nothing) And (subsubarticle1.Attributes("ExitNo") IsNot Nothing)) Then


                            p_verfahrensschritt(e_id).addSteuerspurNo(CShort(subsubarticle1.Attributes("No").Value))

                            Dim el_typ As VZeiger.enZeigerTyp = VZeiger.enZeigerTyp.Orthogonal
                            Dim el_flipped As Boolean = False
                            Dim el_ploys As New List(Of System.Drawing.Point)
                            Dim el_labeldistance As Byte = VZeiger.DefaultLabelDistanceInPercent

                            If (p_read_configurator_relevant_things) Then
                                If (subsubarticle1.Attributes("Type") IsNot Nothing) Then el_typ = CByte(subsubarticle1.Attributes("Type").Value)
                                If (subsubarticle1.Attributes("Flipped") IsNot Nothing) Then el_flipped = CBool(subsubarticle1.Attributes("Flipped").Value)
                                If (subsubarticle1.Attributes("LabelDistanceInPercent") IsNot Nothing) Then el_labeldistance = CByte(subsubarticle1.Attributes("LabelDistanceInPercent").Value)

                                For Each subsubsubarticle0 As XmlNode In subsubarticle1.ChildNodes
                                    If (subsubsubarticle0.Name = "Points") Then
                                        For Each subsubsubarticle1 As XmlNode In subsubsubarticle0.ChildNodes
                                            If (subsubsubarticle1.Name = "Point") Then
                                                If (Not (subsubsubarticle1.Attributes("X") Is Nothing) And Not (subsubsubarticle1.Attributes("Y") Is Nothing)) Then
                                                    Dim pX As Double = 0
                                                    Dim pY As Double = 0
                                                    Double.TryParse(subsubsubarticle1.Attributes("X").Value, NumberStyles.Float, CultureInfo.InvariantCulture, pX)
                                                    Double.TryParse(subsubsubarticle1.Attributes("Y").Value, NumberStyles.Float, CultureInfo.InvariantCulture, pY)
                                                    el_ploys.Add(New System.Drawing.Point(CInt(pX), CInt(pY)))
                                                End If
                                            End If
                                        Next
                                    End If
                                Next
                            End If

                            ' The pointer takes the next exit number from count_ze, tying exit
                            ' order to Track order for Spur_Oder elements.
                            p_verfahrensschritt(e_id).addZeiger(count_ze, CShort(subsubarticle1.Attributes("ExitNo").Value), el_typ, el_flipped, el_labeldistance, el_ploys, p_verfahrensschritt.ProcstepNo)
                            count_ze += 1
                        Else
                            Throw New Exception("XMLProcstep.readElement.Track no No or ExitNo")
                        End If
                    End If
                End If

                If (subsubarticle1.Name = "Pointer") Then

                    ' A Pointer without ExitNo throws; a pointer without a target is not accepted.
                    If Not (subsubarticle1.Attributes("ExitNo") Is Nothing) Then
                        Dim el_typ As VZeiger.enZeigerTyp = VZeiger.enZeigerTyp.Orthogonal
                        Dim el_flipped As Boolean = False
                        Dim el_ploys As New List(Of Point)
                        Dim el_labeldistance As Byte = VZeiger.DefaultLabelDistanceInPercent

                        If (p_read_configurator_relevant_things) Then
                            If (subsubarticle1.Attributes("Type") IsNot Nothing) Then el_typ = CByte(subsubarticle1.Attributes("Type").Value)
                            If (subsubarticle1.Attributes("Flipped") IsNot Nothing) Then el_flipped = CBool(subsubarticle1.Attributes("Flipped").Value)
                            If (subsubarticle1.Attributes("LabelDistanceInPercent") IsNot Nothing) Then el_labeldistance = CByte(subsubarticle1.Attributes("LabelDistanceInPercent").Value)

                            For Each subsubsubarticle1 As XmlNode In subsubarticle1.ChildNodes
                                If (subsubsubarticle1.Name = "Points") Then
                                    For Each subsubsubsubarticle1 As XmlNode In subsubsubarticle1.ChildNodes
                                        If (subsubsubsubarticle1.Name = "Point") Then
                                            If (Not (subsubsubsubarticle1.Attributes("X") Is Nothing) And Not (subsubsubsubarticle1.Attributes("Y") Is Nothing)) Then
                                                Dim pX As Double = 0
                                                Dim pY As Double = 0
                                                Double.TryParse(subsubsubsubarticle1.Attributes("X").Value, NumberStyles.Float, CultureInfo.InvariantCulture, pX)
                                                Double.TryParse(subsubsubsubarticle1.Attributes("Y").Value, NumberStyles.Float, CultureInfo.InvariantCulture, pY)
                                                el_ploys.Add(New System.Drawing.Point(CInt(pX), CInt(pY)))
                                            End If
                                        End If
                                    Next
                                End If
                            Next
                        End If

                        ' Exit numbers continue from count_ze, so a Pointer after Track-with-exit
                        ' children gets the following number.
                        p_verfahrensschritt(e_id).addZeiger(count_ze, CShort(subsubarticle1.Attributes("ExitNo").Value), el_typ, el_flipped, el_labeldistance, el_ploys, p_verfahrensschritt.ProcstepNo)
                        count_ze += 1
                    Else
                        Throw New Exception("XMLProcstep.readElement.Pointer no ExitNo")
                    End If
                End If

                If (subsubarticle1.Name = "SetValue") Then
                    If (subsubarticle1.Attributes("No") IsNot Nothing) Then
                        ' Set-value numbers are added in document order, which is the order the
                        ' writers emitted them in.
                        p_verfahrensschritt(e_id).addSollwertNo(CShort(subsubarticle1.Attributes("No").Value))
                    Else
                        Throw New Exception("XMLProcstep.readElement.SetValue no No")
                    End If
                End If
            Next
        End If
    End Sub
End Class
