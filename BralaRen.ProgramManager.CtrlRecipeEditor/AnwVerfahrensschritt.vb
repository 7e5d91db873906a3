Imports Monitor = Se.Monitor
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Xml

''' <summary>
''' CLASS: AnwVerfahrensschritt
''' </summary>
''' <remarks></remarks>
Public Class AnwVerfahrensschritt

    'Private Declarations
    Private m_vschritte As List(Of VVerfahrensschritt)

    'Construction and Initializaion
    ''' <summary>
    ''' Default-Construktor 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' The list starts empty and is shared with callers through Verfahrensschritte.
        ' addVerfahrensschritt appends without checking numbers, so the order in which steps are
        ' added only matters once validation runs: the instance istBezueglichKonfigGueltig passes
        ' this exact list on and expects the ProcstepNo values 1, 2, 3 in list order.
        m_vschritte = New List(Of VVerfahrensschritt)
    End Sub


    'Public Enumerations
    Public Enum enVElementTyp As Byte
        ''' <summary>
        ''' Element types are stored as Byte, and the shared checks test them by value in Select
        ''' Case and equality tests. The enum defines no member for 3, 4, 7, 10 or 14, and any such
        ''' Byte value falls into the Case Else branches of the count helpers and of TypStr.
        ''' </summary>
        undefiniert = 0
        Abschnittszeit = 1
        ''' <summary>
        ''' This alias has the same value 1 as Abschnittszeit, so every Select Case or comparison
        ''' that handles Abschnittszeit also handles it, and ToString on the value may print either
        ''' name.
        ''' </summary>
        Abschnittszeit_Aufkohlen = Abschnittszeit
        Abschnittszeit_mit_Sekunden = 2
        Gradient = 5
        Gradient_oder_Abschnittszeit = 6
        Sollwert = 8
        Sollwerte_Und = 9
        Spur_Und = 11
        Spur_Oder = 12
        Spur_Verriegelung = 13
        ''' <summary>
        ''' Start is 16 and Ende is 15, so the numbering does not follow the order of the members;
        ''' code must compare by member and never rely on ranges such as "below Start".
        ''' </summary>
        Start = 16
        Ende = 15
        Spurzustands_Verzweigung = 17
        'Makros
        AK_Makro_Init = 200
        ''' <summary>
        ''' The macro types run from 200 to 207. The count helpers allow them no setpoints and no
        ''' tracks, and the XML writer sends them to createAKMakroElementAsXML without window texts.
        ''' </summary>
        AK_Makro_Heizen = 201
        AK_Makro_HeizenAufkohlen = 202
        AK_Makro_Aufkohlen = 203
        AK_Makro_KuehlenDiffusion = 204
        AK_Makro_Diffusion = 205
        AK_Makro_Kuehlen = 206
        AK_Makro_Halten = 207
    End Enum

    Public Enum enVSchrittEingabeformat As Byte
        ohne = 0
        Temperatur_C = 1
        Zeit = 2
        Prozent = 3
    End Enum

    Public Enum enVSchrittSollwertfuehrung As Byte
        ohne = 0
        Rampe = 1
        Sprung = 2
    End Enum

    ''' <summary>
    ''' Success is Erfolgreich = 1, while the value 0 means that the step has too few elements.
    ''' Callers must compare the result with Erfolgreich, never with zero, and every other member
    ''' names the first rule that failed.
    ''' </summary>
    Public Enum enCheckKonfigGegenVerfahrensschritteFehler As Byte
        kein_Element_im_Verfahrensschritt_vorhanden = 0
        disableter_Sollwert_darf_eingegeben_werden = 3
        Steuerspur_muss_On_sein = 5
        Procstep_Nos_muessen_Reihenfolge_einhalten = 6
        Elementtyp_ist_ungueltig = 7
        SteuerspurNo_ist_ungueltig = 8
        SollwertNo_ist_ungueltig = 9
        Exception_beim_Pfaddurchlauf = 10
        Spurverriegelung_nicht_eingehalten = 11
        Allgemeine_Exception = 12
        Erfolgreich = 1
        Sollwerteanzahl_fuer_Elementtyp_ungueltig = 13
        Steuerspuranzahl_fuer_Elementtyp_ungueltig = 14
        Diesen_Verfahrensschritt_gibt_es_gar_nicht = 15
        kein_gueltiges_Ziel_definiert = 16
        es_wurde_kein_StartElement_definiert = 17
        es_wurden_zu_viele_StartElemente_definiert = 18
        das_StartElement_darf_nicht_das_Ziel_von_einem_anderen_Element_sein = 19
        Es_kann_nicht_in_jedem_Pfad_das_Ende_Element_erreicht_werden = 20
        Steuerspur_muss_Off_sein = 21
        Der_Verfahrensschritt_existiert_nicht = 22
        Ziel_Element_No_nicht_vorhanden = 23
    End Enum

    ''' <summary>
    ''' Zeigertyp
    ''' </summary>
    ''' <remarks></remarks>
#Region "VZeiger"
    ''' <summary>
    ''' CLASS: VZeiger
    ''' </summary>
    ''' <remarks></remarks>
    Public Class VZeiger
        ''' <summary>
        ''' The pointer type is only stored and handed to the XML writers with the pointer. Error
        ''' output in appendAsXMLElement always falls back to Direkt with an empty point list.
        ''' </summary>
        Public Enum enZeigerTyp As Byte
            Direkt = 0
            Orthogonal = 1
            PolyLine = 2
        End Enum

        'Construction and Initializaion
        ''' <summary>
        ''' Default-Konstruktor 
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New(ByVal id_no As Short, _
                       ByVal zielelement_no As Short, _
                       Optional ByVal type As enZeigerTyp = enZeigerTyp.Orthogonal, _
                       Optional ByVal flipped As Boolean = False, _
                       Optional ByVal label_distance_in_Percent As Byte = 17, _
                       Optional ByVal polypoints As List(Of Drawing.Point) = Nothing)
            ' The id and the target are stored as given. The label distance is limited to 0..100,
            ' and the polypoints are copied into the pointer's own list, so the caller may go on
            ' changing its list without affecting this pointer. Passing Nothing leaves the list
            ' empty.
            m_id_no = id_no
            m_ziel_element_no = zielelement_no
            If label_distance_in_Percent < 0 Then
                label_distance_in_Percent = 0
            End If
            ' For example, an argument of 150 is stored as 100. Values from 0 to 100 are kept
            ' unchanged.
            If label_distance_in_Percent > 100 Then
                label_distance_in_Percent = 100
            End If
            m_label_distance_in_percent = label_distance_in_Percent
            m_typ = type
            m_flipped = flipped
            ' The list is created by its field initializer before the constructor body runs, so
            ' Clear here acts on a new, empty list and the pointer ends up with no intermediate
            ' points.
            If polypoints Is Nothing Then
                m_punkte_ohne_start_und_ende.Clear()
            Else
                For Each p As Point In polypoints
                    m_punkte_ohne_start_und_ende.Add(New Point(p.X, p.Y))
                Next
            End If
        End Sub


        'Private Declarations
        Private m_id_no As Short
        Private m_ziel_element_no As Short
        Private m_typ As enZeigerTyp = enZeigerTyp.Orthogonal
        Private m_flipped As Boolean = False
        ''' <summary>
        ''' The pointer owns this list. PunkteOhneStartUndEnde returns it by reference, so callers
        ''' that edit the returned list change the pointer directly.
        ''' </summary>
        Private m_punkte_ohne_start_und_ende As New List(Of Drawing.Point)
        ''' <summary>
        ''' The constructor always overwrites this initial value with the clamped argument, so it
        ''' never shows through.
        ''' </summary>
        Private m_label_distance_in_percent As Byte = 11


        'Public Methoden
        Public Sub setDiagramInfos(ByVal typ As enZeigerTyp, _
                                   ByVal flipped As Boolean, _
                                   ByVal punkte_ohne_start_und_ende As List(Of Point), _
                                   ByVal label_distance_in_Percent As Byte)
            ' Replaces all diagram data in one call. The label distance is stored as given,
            ' without the 0..100 clamp that the constructor and the LabelDistanceInPercent setter
            ' apply. The point list is rebuilt from copies, and a Nothing list throws in the For
            ' Each loop.
            m_typ = typ
            m_flipped = flipped
            m_label_distance_in_percent = label_distance_in_Percent
            m_punkte_ohne_start_und_ende.Clear()
            For Each p As Point In punkte_ohne_start_und_ende
                m_punkte_ohne_start_und_ende.Add(New Point(p.X, p.Y))
            Next
        End Sub

        ''' <summary>
        ''' The id is fixed at construction. addElement numbers pointers 1, 2, 3 in the order of
        ''' their exits, Zeiger(id_no) looks pointers up by this value, and
        ''' getZeigerInfoTextByZielElementNo subtracts 1 from it to get a list index.
        ''' </summary>
        Public ReadOnly Property IdNo() As Short
            Get
                Return m_id_no
            End Get
        End Property

        ''' <summary>
        ''' Number of the target element within the same step. ElementFehlerIndex (-1) marks a
        ''' missing target, which validation rejects and the XML writer emits when it writes faulty
        ''' elements.
        ''' </summary>
        Public Property Ziel_No() As Short
            Get
                Return m_ziel_element_no
            End Get
            Set(ByVal value As Short)
                m_ziel_element_no = value
            End Set
        End Property

        ''' <summary>
        ''' Returns 25. The constructor uses its own default for the optional parameter and does not
        ''' call this function.
        ''' </summary>
        Public Shared Function DefaultLabelDistanceInPercent() As Byte
            Return 25
        End Function

        Public Property LabelDistanceInPercent() As Byte
            Get
                Return m_label_distance_in_percent
            End Get
            Set(ByVal value As Byte)
                If value < 0 Then
                    value = 0
                End If
                ' For example, setting 120 stores 100.
                If value > 100 Then
                    value = 100
                End If
                m_label_distance_in_percent = value
            End Set
        End Property

        Public Property Zeigertyp() As enZeigerTyp
            Get
                Return m_typ
            End Get
            Set(ByVal value As enZeigerTyp)
                m_typ = value
            End Set
        End Property

        Public Property IsFlipped() As Boolean
            Get
                Return m_flipped
            End Get
            Set(ByVal value As Boolean)
                m_flipped = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the live list, not a copy. VElement.clone and the XML writer copy its points
        ''' before passing them on.
        ''' </summary>
        Public ReadOnly Property PunkteOhneStartUndEnde() As List(Of Drawing.Point)
            Get
                Return m_punkte_ohne_start_und_ende
            End Get
        End Property

    End Class 'VZeiger
#End Region

    ''' <summary>
    ''' Prüft die Angabe gegen die XML-Konfiguration.
    ''' 
    ''' </summary>
    ''' <param name="p_xml_konfig"></param>
    ''' <param name="vs"></param>
    ''' <param name="ecs_sprachkuerzel"></param>
    ''' <param name="fehlertext"></param>
    ''' <param name="element_no">Falls Rückgabewert ungleich Erfolgreich, dann hier die No 
    ''' durch die die Rückgabe bestimmt wurde</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function istEinzelnerVerfahrensschrittBezueglichKonfigGueltigOPT(ByVal p_xml_konfig As XMLConfig, _
                                            ByVal vs As VVerfahrensschritt, _
                                            Optional ByVal ecs_sprachkuerzel As String = "ENG", _
                                            Optional ByRef fehlertext As String = "", _
                                            Optional ByRef element_no As Short = -1) As enCheckKonfigGegenVerfahrensschritteFehler

        ' Upper bound for the number of element visits during the recursive interlock walk. When
        ' the walk reaches it, the result is reported as "the end cannot be reached on every path"
        ' rather than as an interlock failure.
        Const max_counter As Integer = 350
        ' The translation access is fetched once and reused for every error text in this call.
        Dim sl As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

        Try
            Dim start_found As Boolean = False
            Dim duplicate_start_found As Boolean = False

            ' Receives the No of the Start element found in the element loop. That number is the
            ' root of the interlock walk and the value no pointer may target.
            Dim ziel_no_start_element As Integer = -1

            ' Step numbers are 1-based positions in the configured Procteps. For example, with 5
            ' configured steps the numbers 0 and 6 fail here, and fehlertext then holds only the
            ' number, converted from Short to String.
            If vs.ProcstepNo < 1 Or vs.ProcstepNo > p_xml_konfig.Procteps.Count Then
                Debug.WriteLine("### TODO -> istEinzelnerVerfahrensschrittBezueglichKonfigGueltig -> übersetzen")
                fehlertext = vs.ProcstepNo
                Monitor.Msg(Monitor.Type.ERR, "P-No: " & vs.ProcstepNo, "Der_Verfahrensschritt_existiert_nicht")
                Return enCheckKonfigGegenVerfahrensschritteFehler.Der_Verfahrensschritt_existiert_nicht
            End If

            ' Collects every configured track that must be on in this step. An element that lists
            ' one of these tracks is rejected further down with Steuerspur_muss_On_sein.
            Dim muessen_on As New List(Of Short)
            For Each s As AnwKonfiguration.ICSteuerspurKonfig In p_xml_konfig.Steuerspuren
                If p_xml_konfig.Proctep(vs.ProcstepNo).SteurspurMustOn(s.No) = True Then
                    muessen_on.Add(s.No)
                End If
            Next

            ' A step needs at least a Start and an Ende element, so 0 or 1 element fails before
            ' any per-element check runs.
            If vs.Elements.Count <= 1 Then
                Debug.WriteLine("kein_Element_im_Verfahrensschritt_vorhanden -> Kein Element bei ps_no: " & vs.ProcstepNo)
                fehlertext = sl.translateText(3778, ecs_sprachkuerzel, "Kein Element vorhanden") & ". " & _
                                sl.translateText(3779, ecs_sprachkuerzel, "Fügen Sie mindestens ein 'Start' und ein 'Ende'-Element ein") & "."
                Return enCheckKonfigGegenVerfahrensschritteFehler.kein_Element_im_Verfahrensschritt_vorhanden
            End If

            ' element_no is set before the element's checks, so any early return tells the caller
            ' which element failed. Only the missing-target case below replaces it with the target
            ' number.
            For Each e As VElement In vs.Elements
                element_no = e.No
                'Prüfen Ende-Element aus
                If e.Typ <> enVElementTyp.Ende Then
                    ' Every element other than Ende needs at least one pointer. Ende elements skip
                    ' all target checks here and are also not followed during the walk.
                    If e.Zeigers.Count <= 0 Then
                        'Zeiger auf anderes Element vergessen
                        Debug.WriteLine("kein_gueltiges_Ziel_definiert(1) -> ps_no: " & vs.ProcstepNo & ", e.No: " & e.No)
                        fehlertext = sl.translateText(3750, ecs_sprachkuerzel, "Element-Nr.") & " " & e.No & ". " & _
                                     sl.translateText(3777, ecs_sprachkuerzel, "Es wurde kein gültiges Ziel für dieses Element definiert") & "."
                        Return enCheckKonfigGegenVerfahrensschritteFehler.kein_gueltiges_Ziel_definiert
                    End If

                    For Each z As VZeiger In e.Zeigers
                        ' A target of -1 is the marker for a pointer that was never connected.
                        If z.Ziel_No = VElement.ElementFehlerIndex Then
                            'Zeigerzielangabe fehlt
                            Debug.WriteLine("kein_gueltiges_Ziel_definiert(2) -> ps_no: " & vs.ProcstepNo & ", e.No: " & e.No)
                            fehlertext = sl.translateText(3750, ecs_sprachkuerzel, "Element-Nr.") & " " & e.No & ". " & _
                                         sl.translateText(3777, ecs_sprachkuerzel, "Es wurde kein gültiges Ziel für dieses Element definiert") & "."
                            Return enCheckKonfigGegenVerfahrensschritteFehler.kein_gueltiges_Ziel_definiert
                        End If

                        'Prüfen ob Ziel auch existiert
                        Dim ziel_gefunden As Boolean = False
                        ' The target must be an element of the same step. The search is linear and
                        ' stops at the first match.
                        For Each ve As VElement In vs.Elements
                            If z.Ziel_No = ve.No Then
                                ziel_gefunden = True
                                Exit For
                            End If
                        Next
                        If ziel_gefunden = False Then
                            ' In this case element_no reports the number that was not found, not
                            ' the element that points to it, while fehlertext still names the
                            ' pointing element.
                            element_no = z.Ziel_No
                            fehlertext = sl.translateText(3750, ecs_sprachkuerzel, "Element-Nr.") & " " & e.No & ". " & _
                                         sl.translateText(3777, ecs_sprachkuerzel, "Es wurde kein gültiges Ziel für dieses Element definiert") & "."
                            Return enCheckKonfigGegenVerfahrensschritteFehler.Ziel_Element_No_nicht_vorhanden
                        End If
                    Next

                End If

                'Prüfen Sollwertanzahl
                If checkMindestSollwerteAnzahlUndMaximalSollwerteAnzahl(e.Typ, e.SollwertNo.Count) = False Then
                    ' Counts are checked before the numbers in the lists, so an element with the
                    ' wrong count and also out-of-range numbers is reported as a count error.
                    ' Unknown types fail here too, because the helpers return False in their Case
                    ' Else.
                    Debug.WriteLine( _
                            "Sollwerteanzahl_fuer_Elementtyp_ungueltig -> ps_no: " & vs.ProcstepNo & _
                            ", e_no: " & e.No & _
                            ", typ: " & e.Typ.ToString() & _
                            ", sw_count: " & e.SollwertNo.Count)
                    fehlertext = sl.translateText(3750, ecs_sprachkuerzel, "Element-Nr.") & " " & e.No & ". " & _
                                 sl.translateText(3776, ecs_sprachkuerzel, "Die Sollwertanzahl ist für diesen Elementtyp ungültig") & "."
                    Return enCheckKonfigGegenVerfahrensschritteFehler.Sollwerteanzahl_fuer_Elementtyp_ungueltig
                End If

                'Prüfen Steuerspuranzahl
                If checkMindestSteuerspurenAnzahlUndMaximalSteuerspurenAnzahl(e.Typ, e.SteuerspurenNo.Count) = False Then
                    Debug.WriteLine( _
                                "Steuerspuranzahl_fuer_Elementtyp_ungueltig -> ps_no: " & vs.ProcstepNo & _
                                ", e_no: " & e.No & _
                                ", typ: " & e.Typ.ToString() & _
                                ", st_count: " & e.SteuerspurenNo.Count)
                    fehlertext = sl.translateText(3750, ecs_sprachkuerzel, "Element-Nr.") & " " & e.No & ". " & _
                                 sl.translateText(3775, ecs_sprachkuerzel, "Die Anzahl der Steuerspuren ist für diesen Elementtyp nicht zulässig") & "."
                    Return enCheckKonfigGegenVerfahrensschritteFehler.Steuerspuranzahl_fuer_Elementtyp_ungueltig
                End If

                'Prüfen ob Sollwerte eingabetechnisch disabled sind 
                'und Wichtig: Elementtyp gültig und implementiert
                For Each sw As Short In e.SollwertNo
                    ' Setpoint numbers are 1-based positions in the configured setpoints. With 12
                    ' configured setpoints, 0 and 13 fail here, before SollwertFree is asked about
                    ' them.
                    If sw < 1 Or sw > p_xml_konfig.Sollwerte.Count Then
                        Debug.WriteLine("SollwertNo_ist_ungueltig -> ps_no: " & vs.ProcstepNo & _
                                      ", e_no: " & e.No & _
                                      ", sw: " & sw)
                        fehlertext = sl.translateText(3750, ecs_sprachkuerzel, "Element-Nr.") & " " & e.No & ".  : " & _
                                    sl.translateText(3774, ecs_sprachkuerzel, "Dieser Sollwert ist in der Konfig nicht vorhanden") & ": " & _
                                    sl.translateText(700, ecs_sprachkuerzel, "Nr.") & " " & sw
                        Return enCheckKonfigGegenVerfahrensschritteFehler.SollwertNo_ist_ungueltig
                    End If
                    ' A setpoint that the configuration does not mark as free for this step may
                    ' not appear in any of its elements.
                    If (p_xml_konfig.Proctep(vs.ProcstepNo).SollwertFree(sw) = False) Then
                        Debug.WriteLine("disableter_Sollwert_darf_eingegeben_werden -> ps_no: " & vs.ProcstepNo & _
                                      ", e_no: " & e.No & _
                                      ", sw: " & sw)
                        fehlertext = sl.translateText(3750, ecs_sprachkuerzel, "Element-Nr.") & " " & e.No & ". " & _
                                    sl.translateText(3751, ecs_sprachkuerzel, "Dieser Sollwert darf in diesem Verfahrensschritt nicht eingebbar sein") & ": " & _
                                    sl.translateText(700, ecs_sprachkuerzel, "Nr.") & " " & sw
                        Return enCheckKonfigGegenVerfahrensschritteFehler.disableter_Sollwert_darf_eingegeben_werden
                    End If
                Next

                'Prüfen ob Steuerpuren eingabetechnisch disabled sind 
                'und Wichtig: Elementtyp gültig und implementiert
                For Each st As Short In e.SteuerspurenNo
                    ' Track numbers are 1-based positions in the configured tracks. They are
                    ' range-checked before the on and off rules below look them up.
                    If st < 1 Or st > p_xml_konfig.Steuerspuren.Count Then
                        Debug.WriteLine("SteuerspurNo_ist_ungueltig -> ps_no: " & vs.ProcstepNo & _
                                      ", e_no: " & e.No & _
                                      ", st: " & st)
                        fehlertext = sl.translateText(3750, ecs_sprachkuerzel, "Element-Nr.") & " " & e.No & ". " & _
                                    sl.translateText(3773, ecs_sprachkuerzel, "Diese Steuerspur ist in der Konfiguration nicht vorhanden") & ": " & _
                                    sl.translateText(700, ecs_sprachkuerzel, "Nr.") & " " & st
                        Return enCheckKonfigGegenVerfahrensschritteFehler.SteuerspurNo_ist_ungueltig
                    End If
                    ' A track that the configuration forces on for this step must not be switched
                    ' by any element, because an element's selection would change its state.
                    If (muessen_on.Contains(st)) Then
                        'Steuerspur ist in einem Elmenet dabei, welches auf on bleiben soll
                        Debug.WriteLine("Steuerspur_muss_On_sein -> ps_no: " & vs.ProcstepNo & _
                                        ", e_no: " & e.No & _
                                        ", st: " & st)
                        fehlertext = sl.translateText(3750, ecs_sprachkuerzel, "Element-Nr.") & " " & e.No & ". " & _
                                    sl.translateText(3772, ecs_sprachkuerzel, "Diese Steuerspur darf in diesem Verfahrensschritt nicht eingebbar sein") & ": " & _
                                    sl.translateText(700, ecs_sprachkuerzel, "Nr.") & " " & st
                        Return enCheckKonfigGegenVerfahrensschritteFehler.Steuerspur_muss_On_sein
                    End If
                    ' A track that is neither free nor forced on counts as forced off for this
                    ' step, and using it in an element is reported as Steuerspur_muss_Off_sein.
                    ' Forced-on tracks have already been rejected by the test above.
                    If (p_xml_konfig.Proctep(vs.ProcstepNo).SteuerspurFree(st) = False) And _
                       (p_xml_konfig.Proctep(vs.ProcstepNo).SteurspurMustOn(st) = False) Then
                        'Steuerspur muss aus sein, darf aber nicht eingegeben werden
                        fehlertext = sl.translateText(3750, ecs_sprachkuerzel, "Element-Nr.") & " " & e.No & ". " & _
                                    sl.translateText(3772, ecs_sprachkuerzel, "Diese Steuerspur darf in diesem Verfahrensschritt nicht eingebbar sein") & ": " & _
                                    sl.translateText(700, ecs_sprachkuerzel, "Nr.") & " " & st
                        Debug.WriteLine("*** Steuerspur " & st & " muss aus sein *** " & fehlertext)
                        Return enCheckKonfigGegenVerfahrensschritteFehler.Steuerspur_muss_Off_sein
                    End If
                Next

                ' A second Start only sets the duplicate flag; the loop goes on, and the last
                ' Start found becomes the walk root. The missing and duplicate cases are reported
                ' only after all elements have passed their own checks.
                If e.Typ = enVElementTyp.Start Then
                    If start_found Then
                        duplicate_start_found = True
                    End If
                    start_found = True
                    ziel_no_start_element = e.No
                End If

                ' The type test runs last for each element. Gradient and
                ' Abschnittszeit_mit_Sekunden pass both count helpers but are not in
                ' istTypGueltigUndImplementiert, so they are rejected here as
                ' Elementtyp_ist_ungueltig.
                If VElement.istTypGueltigUndImplementiert(e.Typ) = False Then
                    Debug.WriteLine("Elementtyp_ist_ungueltig -> ps_no: " & vs.ProcstepNo & _
                                  ", e_no: " & e.No & ", Typ: " & e.TypStr)
                    fehlertext = sl.translateText(3750, ecs_sprachkuerzel, "Element-Nr.") & " " & e.No & ". " & _
                                sl.translateText(3771, ecs_sprachkuerzel, "Dieser Element-Typ ist ungültig") & "."
                    Return enCheckKonfigGegenVerfahrensschritteFehler.Elementtyp_ist_ungueltig
                End If
            Next

            ' Prüfen ob es genau ein Start-Element gibt
            If start_found = False Then
                ' Reaching this point means every element passed its checks, so the only remaining
                ' problems are the number of Start elements and the paths.
                fehlertext = sl.translateText(3770, ecs_sprachkuerzel, "Es wurde kein Start-Element definiert") & "."
                Return enCheckKonfigGegenVerfahrensschritteFehler.es_wurde_kein_StartElement_definiert
            End If
            If duplicate_start_found Then
                fehlertext = sl.translateText(3769, ecs_sprachkuerzel, "Es wurde mehr als ein Start-Element definiert") & "."
                Return enCheckKonfigGegenVerfahrensschritteFehler.es_wurden_zu_viele_StartElemente_definiert
            End If

            ' The second pass reports the element whose pointer targets Start. element_no starts
            ' at -1 so a later failure is not blamed on an element of this loop.
            element_no = -1
            For Each e As VElement In vs.Elements
                element_no = e.No
                'Prüfen das Start-Element kein Ziel eines anderen Elements ist
                For Each z As VZeiger In e.Zeigers
                    ' A pointer back to Start would form a loop through the root of the walk.
                    ' addZeiger already rejects a Start that points to itself.
                    If z.Ziel_No = ziel_no_start_element Then
                        fehlertext = sl.translateText(3750, ecs_sprachkuerzel, "Element-Nr.") & " " & e.No & ".  : " & _
                                      sl.translateText(3768, ecs_sprachkuerzel, "Das Start-Element darf bei keinem anderen Element als Ziel vorkommen") & "."
                        Return enCheckKonfigGegenVerfahrensschritteFehler.das_StartElement_darf_nicht_das_Ziel_von_einem_anderen_Element_sein
                    End If
                Next
            Next

            'Prüfung Spurverriegelung
            element_no = -1
            ' The inner Try lets failures during the walk be reported as
            ' Exception_beim_Pfaddurchlauf instead of as the general Allgemeine_Exception of the
            ' outer Catch.
            Try
                ' The walk starts with an empty set of tracks that may be on; each branch adds its
                ' tracks and removes them again on the way back.
                Dim alle_moeglichen_akt_spuren As New List(Of Short)
                Dim counter As Integer = 0

                ' counter is passed ByRef, so after the call it holds the number of visits the
                ' walk made, less one for each visit of an Ende element.
                Dim spurverriegelung_check_OK As Boolean = checkElementAufSpurVerriegelung(p_xml_konfig, vs, ziel_no_start_element, alle_moeglichen_akt_spuren, counter, max_counter)
                If spurverriegelung_check_OK = False Then
                    Debug.WriteLine("Spurverriegelung_nicht_eingehalten -> ps_no: " & vs.ProcstepNo & _
                                    ", ist_counter: " & counter & ", max_counter: " & max_counter)
                    ' The counter tells the two failures apart. A cycle such as A to B to A never
                    ' reaches Ende, so visits pile up until 350 and the walk returns False; that
                    ' is reported as unreachable Ende. A False with fewer visits came from a
                    ' locked track.
                    If counter >= max_counter Then
                        fehlertext = sl.translateText(3791, ecs_sprachkuerzel, "Das Ende-Element kann nicht in jedem Pfad erreicht werden") & "."
                        Return enCheckKonfigGegenVerfahrensschritteFehler.Es_kann_nicht_in_jedem_Pfad_das_Ende_Element_erreicht_werden
                    Else
                        fehlertext = sl.translateText(3767, ecs_sprachkuerzel, "Die Spurverriegelungen werden nicht eingehalten") & "."
                        Return enCheckKonfigGegenVerfahrensschritteFehler.Spurverriegelung_nicht_eingehalten
                    End If
                End If

            Catch ex As Exception
                ' Exceptions from the walk call and from inside the walk land here.
                Debug.WriteLine(ex.ToString)
                Monitor.Write(ex)
                Debug.WriteLine("Spurverriegelung_nicht_eingehalten (Exception) -> ps_no: " & vs.ProcstepNo)
                fehlertext = sl.translateText(3767, ecs_sprachkuerzel, "Die Spurverriegelungen werden nicht eingehalten") & " (Excep)."
                Return enCheckKonfigGegenVerfahrensschritteFehler.Exception_beim_Pfaddurchlauf
            End Try

            ' Success still writes a translated text, so callers can always show fehlertext.
            fehlertext = sl.translateText(3765, ecs_sprachkuerzel, "Alles OK") & "." '"Die_Syntax_des_Verfahrensschrittes_ist_gueltig."
            Return enCheckKonfigGegenVerfahrensschritteFehler.Erfolgreich

        Catch ex As Exception
            ' Any other exception, such as a Nothing in the configuration lookups, ends the check
            ' as Allgemeine_Exception after it is logged to Debug and the Monitor.
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
            fehlertext = sl.translateText(1705, ecs_sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!"
            Return enCheckKonfigGegenVerfahrensschritteFehler.Allgemeine_Exception
        End Try

    End Function

    ''' <summary>
    ''' Prüft die Verfahrensschritte gegen Konfiguration
    ''' </summary>
    ''' <param name="vvschritte"></param>
    ''' <param name="p_xml_konfig"></param>
    ''' <param name="p_vs_procstep_no_error"></param>
    ''' <param name="ecs_sprachkuerzel"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function istBezueglichKonfigGueltig(ByVal vvschritte As List(Of VVerfahrensschritt), _
                                               ByVal p_xml_konfig As XMLConfig, _
                                               Optional ByRef p_vs_procstep_no_error As Integer = 0, _
                                               Optional ByVal ecs_sprachkuerzel As String = "ENG", _
                                               Optional ByRef fehlertext As String = "", _
                                               Optional ByRef element_no As Short = -1) As enCheckKonfigGegenVerfahrensschritteFehler
        Dim sl As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        Try
            ' Prüfen das Procstepno mit 1 startet und aufsteigend ist.
            Dim procstep_no_check As Integer = 1
            ' Steps must come in list order 1, 2, 3 and so on. For example, the order 1, 2, 4
            ' fails at the third step with p_vs_procstep_no_error = 4, and an empty list is
            ' reported as Erfolgreich.
            For Each vs As VVerfahrensschritt In vvschritte
                ' The step number is stored before any check, so on failure the caller knows which
                ' step failed, whether the numbering or the content was wrong.
                p_vs_procstep_no_error = vs.ProcstepNo

                If procstep_no_check <> vs.ProcstepNo Then
                    Debug.WriteLine("Procstep_Nos_muessen_Reihenfolge_einhalten -> procstep_no_check: " & procstep_no_check & ", vs.ProcstepNo: " & vs.ProcstepNo)
                    Monitor.Msg(Monitor.Type.ERR, "Die Verfahrensschritte müssen durchgängig nummeriert sein")
                    fehlertext = sl.translateText(3766, ecs_sprachkuerzel, "Die Verfahrensschritte müssen durchgängig nummeriert sein") & "."
                    Return enCheckKonfigGegenVerfahrensschritteFehler.Procstep_Nos_muessen_Reihenfolge_einhalten
                End If

                Dim resultat As enCheckKonfigGegenVerfahrensschritteFehler
                ' fehlertext and element_no are passed on ByRef, so the caller sees the texts and
                ' numbers of the first failing step. The loop stops at the first result that is
                ' not Erfolgreich.
                resultat = istEinzelnerVerfahrensschrittBezueglichKonfigGueltigOPT(p_xml_konfig, vs, ecs_sprachkuerzel, fehlertext, element_no)

                If resultat <> enCheckKonfigGegenVerfahrensschritteFehler.Erfolgreich Then
                    Return resultat
                End If
                procstep_no_check += 1
            Next

            ' Reached only when every step passed, so fehlertext is overwritten with the success
            ' text.
            fehlertext = sl.translateText(3765, ecs_sprachkuerzel, "Alles OK") & "." '"Die_Syntax_des_Verfahrensschrittes_ist_gueltig."
            Return enCheckKonfigGegenVerfahrensschritteFehler.Erfolgreich

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
            fehlertext = sl.translateText(1705, ecs_sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!" '"Es_ist_ein_unerwarteter_Fehler_aufgetreten."
            Return enCheckKonfigGegenVerfahrensschritteFehler.Allgemeine_Exception
        End Try
    End Function

    ''' <summary>
    ''' Prüfen die Gültigkeit des Verfahrensschrittes
    ''' </summary>
    ''' <param name="p_xml_konfig"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function istBezueglichKonfigGueltig(ByVal p_xml_konfig As XMLConfig, _
                                               Optional ByRef vs_procstep_no_error As Integer = 0, _
                                               Optional ByVal ecs_sprachkuerzel As String = "ENG", _
                                               Optional ByRef fehlertext As String = "", _
                                               Optional ByRef element_no As Short = -1) As enCheckKonfigGegenVerfahrensschritteFehler
        ' Runs the shared check over this instance's own list, with the same ByRef outputs.
        Return istBezueglichKonfigGueltig(m_vschritte, p_xml_konfig, vs_procstep_no_error, ecs_sprachkuerzel, fehlertext, element_no)
    End Function

    ''' <summary>
    ''' Über Elementtyp; kein Ziel: Welche Anzahl ist erlaubt?
    ''' Im SpurOder müssen Steuerspur UND Zeiger vorhanden sein. Auch Anzahl prüfen
    ''' </summary>
    ''' <param name="ve_typ"></param>
    ''' <param name="st_count"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function checkMindestSteuerspurenAnzahlUndMaximalSteuerspurenAnzahl(ByVal ve_typ As enVElementTyp, ByVal st_count As Integer) As Boolean
        ' Allowed number of tracks per type. Spur_Oder, Spur_Verriegelung and Spur_Und need at
        ' least one track, Spurzustands_Verzweigung exactly one, and all other known types none.
        ' This helper does not compare the track count with the pointer count.
        Select Case ve_typ
            ' This case also covers Abschnittszeit_Aufkohlen, which has the same value.
            Case enVElementTyp.Abschnittszeit
                'Abschnittszeit
                Return st_count = 0
            Case enVElementTyp.Abschnittszeit_mit_Sekunden
                'Abschnittszeit mit Sekunden
                Return st_count = 0
            Case enVElementTyp.Ende
                'Ende
                Return st_count = 0
            Case enVElementTyp.Gradient
                'Gradient
                Return st_count = 0
            Case enVElementTyp.Gradient_oder_Abschnittszeit
                'Gradient oder Abschnittszeit
                Return st_count = 0
            Case enVElementTyp.Sollwert
                'Sollwert
                Return st_count = 0
            Case enVElementTyp.Sollwerte_Und
                'Sollwert-Und
                Return st_count = 0
            Case enVElementTyp.Spur_Oder
                'Spur-Oder
                Return st_count > 0
            Case enVElementTyp.Spur_Verriegelung
                'Spur-Verriegelung
                Return st_count > 0
            Case enVElementTyp.Spur_Und
                'Spur-UND
                Return st_count > 0
            Case enVElementTyp.Start
                'Start
                Return st_count = 0
            ' Exactly one, because the walk, the dialog, the XML writer and the loading code read
            ' only SteuerspurenNo(0) for this type.
            Case enVElementTyp.Spurzustands_Verzweigung
                'Spurzustands Verzweigung
                Return st_count = 1
            Case enVElementTyp.AK_Makro_Aufkohlen, _
                 enVElementTyp.AK_Makro_Diffusion, _
                 enVElementTyp.AK_Makro_Halten, _
                 enVElementTyp.AK_Makro_Heizen, _
                 enVElementTyp.AK_Makro_HeizenAufkohlen, _
                 enVElementTyp.AK_Makro_Init, _
                 enVElementTyp.AK_Makro_Kuehlen, _
                 enVElementTyp.AK_Makro_KuehlenDiffusion
                Return st_count = 0
            ' undefiniert and every Byte value that the enum does not name end here, so such an
            ' element fails at the first count check in the validation.
            Case Else
                'Unbekanter Elementtyp.
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Über Elementtyp; kein Ziel: Welche Anzahl ist erlaubt?
    ''' </summary>
    ''' <param name="ve_typ"></param>
    ''' <param name="sw_count"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function checkMindestSollwerteAnzahlUndMaximalSollwerteAnzahl(ByVal ve_typ As enVElementTyp, ByVal sw_count As Integer) As Boolean
        ' Allowed number of setpoints per type. Gradient, Gradient_oder_Abschnittszeit and
        ' Sollwert need exactly one, because the dialog and the XML writer read SollwertNo(0);
        ' Sollwerte_Und needs at least one; all other known types need none.
        Select Case ve_typ
            Case enVElementTyp.Abschnittszeit
                'Abschnittszeit
                Return sw_count = 0
            Case enVElementTyp.Abschnittszeit_mit_Sekunden
                'Abschnittszeit mit Sekunden
                Return sw_count = 0
            Case enVElementTyp.Ende
                'Ende
                Return sw_count = 0
            Case enVElementTyp.Gradient
                'Gradient
                Return sw_count = 1
            Case enVElementTyp.Gradient_oder_Abschnittszeit
                'Gradient oder Abschnittszeit
                Return sw_count = 1
            Case enVElementTyp.Sollwert
                'Sollwert
                Return sw_count = 1
            Case enVElementTyp.Sollwerte_Und
                'Sollwert-UND
                Return sw_count > 0
            Case enVElementTyp.Spur_Oder
                'Spur-Oder
                Return sw_count = 0
            Case enVElementTyp.Spur_Verriegelung
                'Spur-Verriegelung
                Return sw_count = 0
            Case enVElementTyp.Spur_Und
                'Spur-Und
                Return sw_count = 0
            Case enVElementTyp.Start
                'Start
                Return sw_count = 0
            Case enVElementTyp.Spurzustands_Verzweigung
                'Spurzustands Verzweigung
                Return sw_count = 0
            Case enVElementTyp.AK_Makro_Aufkohlen, _
                enVElementTyp.AK_Makro_Diffusion, _
                enVElementTyp.AK_Makro_Halten, _
                enVElementTyp.AK_Makro_Heizen, _
                enVElementTyp.AK_Makro_HeizenAufkohlen, _
                enVElementTyp.AK_Makro_Init, _
                enVElementTyp.AK_Makro_Kuehlen, _
                enVElementTyp.AK_Makro_KuehlenDiffusion
                Return sw_count = 0
            Case Else
                'Unbekanter Elementtyp.
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Rekursive Methode.
    ''' Prüft ob die Spurverriegelungen eingehalten werden komnnen
    ''' </summary>
    ''' <param name="vs"></param>
    ''' <param name="alle_moeglichen_akt_spuren"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function checkElementAufSpurVerriegelung(ByVal p_xml_konfig As XMLConfig, _
                                                            ByVal vs As VVerfahrensschritt, _
                                                            ByVal element_no As Short, _
                                                            ByRef alle_moeglichen_akt_spuren As List(Of Short), _
                                                            ByRef ist_counter As Integer, _
                                                            ByVal max_counter As Integer) As Boolean
        ' Walks every path from element_no and keeps in alle_moeglichen_akt_spuren the tracks that
        ' may be on at that point. Returns False when a track interlock fails or when the visit
        ' counter reaches max_counter. The Catch below logs and passes on every exception, the
        ' pointer-count exception included.
        Try

            ' The counter is shared ByRef across the whole recursion, so it counts visits of the
            ' entire walk, not the depth. Elements reached by several paths are counted once per
            ' path.
            ist_counter += 1
            If ist_counter >= max_counter Then
                Return False
            End If

            ' vs(element_no) is the default Element property of VVerfahrensschritt, a linear
            ' search by number that is repeated at every use in this method. For Spur_Und and
            ' Spur_Verriegelung the successor is walked once with each of the element's tracks on,
            ' and then once more with none of them, so with tracks 3 and 4 and an empty set the
            ' successor sees {3}, {4} and {}.
            If vs(element_no).Typ = enVElementTyp.Spur_Und Or vs(element_no).Typ = enVElementTyp.Spur_Verriegelung Then
                For Each st As Short In vs(element_no).SteuerspurenNo
                    ' The two branches differ only in the lock test: with an empty set no track
                    ' can conflict, so the track is added without asking the configuration.
                    If alle_moeglichen_akt_spuren.Count > 0 Then
                        'Es herrscht OR, d.h. ein on reicht
                        'Es ist eine gefundene Spur in der Liste enthalten.
                        Dim ist_st As Short = st
                        ' checkIfSteuerspurLocked is given the track and the current set. When it
                        ' reports True, the whole walk ends with False, which the caller reports
                        ' as Spurverriegelung_nicht_eingehalten.
                        If p_xml_konfig.checkIfSteuerspurLocked(ist_st, alle_moeglichen_akt_spuren) = True Then
                            'Spur bereits aktiv
                            Debug.WriteLine("SpurUnd) ps_no: " & vs.ProcstepNo & ", e_no: " & element_no & _
                                            ", st_no: " & ist_st & ", liste: " & HlpBereichString.erstelleBereichsString(alle_moeglichen_akt_spuren))
                            Return False
                        End If
                        'Spur bisher noch nicht on => on schalten
                        alle_moeglichen_akt_spuren.Add(st)

                        'Weitergehen in den Zeiger
                        If checkElementAufSpurVerriegelung(p_xml_konfig, vs, vs(element_no).Zeiger(1).Ziel_No, alle_moeglichen_akt_spuren, ist_counter, max_counter) = False Then
                            Return False
                        End If

                        ' Restores the set before the next track of the element is tried.
                        alle_moeglichen_akt_spuren.Remove(st)
                    Else
                        'Bisher kommt kein Zustand einer Spur an dieser Stelle.
                        alle_moeglichen_akt_spuren.Add(st)
                        If checkElementAufSpurVerriegelung(p_xml_konfig, vs, vs(element_no).Zeiger(1).Ziel_No, alle_moeglichen_akt_spuren, ist_counter, max_counter) = False Then
                            Return False
                        End If

                        alle_moeglichen_akt_spuren.Remove(st)
                    End If
                Next

                ' This last walk covers the state in which none of the element's tracks was
                ' switched on.
                Return checkElementAufSpurVerriegelung(p_xml_konfig, vs, vs(element_no).Zeiger(1).Ziel_No, alle_moeglichen_akt_spuren, ist_counter, max_counter)

            ElseIf vs(element_no).Typ = enVElementTyp.Spurzustands_Verzweigung Then

                ' The lock test runs once, before the active branch. The inactive branch is walked
                ' without this track, so no test is needed for it.
                If p_xml_konfig.checkIfSteuerspurLocked(vs(element_no).SteuerspurenNo(0), alle_moeglichen_akt_spuren) = True Then
                    'Spur bereits aktiv
                    Debug.WriteLine("SpurZustand) ps_no: " & vs.ProcstepNo & ", e_no: " & _
                                        element_no & ", st_no: " & vs(element_no).SteuerspurenNo(0) & _
                                        ", liste: " & HlpBereichString.erstelleBereichsString(alle_moeglichen_akt_spuren))
                    Return False
                End If
                'Spur bisher noch nicht on => on schalten
                alle_moeglichen_akt_spuren.Add(vs(element_no).SteuerspurenNo(0))

                ' Zeigers(1) is the second pointer by list index, the branch taken when the track
                ' is active. The track is then removed again, and the inactive branch at index 0
                ' is walked with the list as it came in.
                If checkElementAufSpurVerriegelung(p_xml_konfig, vs, vs(element_no).Zeigers(1).Ziel_No, alle_moeglichen_akt_spuren, ist_counter, max_counter) = False Then
                    Return False
                End If
                alle_moeglichen_akt_spuren.Remove(vs(element_no).SteuerspurenNo(0))
                Return checkElementAufSpurVerriegelung(p_xml_konfig, vs, vs(element_no).Zeigers(0).Ziel_No, alle_moeglichen_akt_spuren, ist_counter, max_counter)

            ElseIf vs(element_no).Typ = enVElementTyp.Spur_Oder Then
                'Es herrscht OR, d.h. ein on reicht
                Dim ind As Integer = 0
                ' Pointers and tracks are paired by position: pointer i is walked with track i on.
                ' An element with fewer tracks than pointers throws at SteuerspurenNo(ind), which
                ' ends as Exception_beim_Pfaddurchlauf. Unlike Spur_Und, no path is walked with
                ' none of the tracks on.
                For Each z As VZeiger In vs(element_no).Zeigers
                    If p_xml_konfig.checkIfSteuerspurLocked(vs(element_no).SteuerspurenNo(ind), alle_moeglichen_akt_spuren) = True Then
                        'Spur bereits aktiv
                        Debug.WriteLine("2) ps_no: " & vs.ProcstepNo & ", e_no: " & _
                                        element_no & ", st_no: " & vs(element_no).SteuerspurenNo(ind) & _
                                        ", liste: " & HlpBereichString.erstelleBereichsString(alle_moeglichen_akt_spuren))
                        Return False
                    End If
                    'Spur bisher noch nicht on => on schalten
                    alle_moeglichen_akt_spuren.Add(vs(element_no).SteuerspurenNo(ind))

                    'Weitergehen in den einen Zeiger
                    If checkElementAufSpurVerriegelung(p_xml_konfig, vs, z.Ziel_No, alle_moeglichen_akt_spuren, ist_counter, max_counter) = False Then
                        Return False
                    End If

                    'Aktuelle Steuerspur nicht on (waere nur ein Zufallszustand)
                    alle_moeglichen_akt_spuren.Remove(vs(element_no).SteuerspurenNo(ind))
                    ind += 1
                Next
                ' Every branch passed, so this element does not break the interlocks.
                Return True

            ElseIf vs(element_no).Typ = enVElementTyp.Ende Then
                'Kein Weitergehen bei Ende. Eventuelle Rest-Zeiger sind nicht Gegenstand der Prüfung, da sie 
                'aus Sicherheitsgründen vorhanden sein können.
                ist_counter -= 1
                ' The counter was lowered by one above, so a visit of Ende does not count toward
                ' max_counter while visits of all other elements do.
                Return True

            ElseIf vs(element_no).Zeigers.Count <> 1 Then
                ' Start, the time, gradient and setpoint types and the macros come here, and they
                ' must have exactly one pointer. Any other count throws after the ids and targets
                ' are logged.
                For Each z_id As VZeiger In vs(element_no).Zeigers
                    Debug.WriteLine("ZeigerNo: " & z_id.IdNo & _
                                    ", Ziel: " & z_id.Ziel_No)
                Next
                'exception
                Throw New Exception("Wrong count of pointer! Procstep: " & vs.ProcstepNo & _
                                    ", Element: " & element_no & _
                                    ", Type: " & vs(element_no).Typ & _
                                    ", Count: " & vs(element_no).Zeigers.Count)
            Else
                'Weitergehen in den einen Zeiger
                Return checkElementAufSpurVerriegelung(p_xml_konfig, vs, vs(element_no).Zeiger(1).Ziel_No, alle_moeglichen_akt_spuren, ist_counter, max_counter)
            End If

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            ' Logs only whether vs and the set exist, not their contents, next to the element
            ' number where the failure happened.
            Debug.WriteLine("element_no: " & element_no & ", vs: " & (Not vs Is Nothing).ToString & ", alle_moeglichen_akt_spuren: " & (Not alle_moeglichen_akt_spuren Is Nothing).ToString)
            ' The exception is passed on, so the caller reports it as
            ' Exception_beim_Pfaddurchlauf.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Enthält die Verfahrensschritte
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Verfahrensschritte() As List(Of VVerfahrensschritt)
        Get
            ' Returns the live list; callers that add or reorder steps through it change what the
            ' instance validation checks.
            Return m_vschritte
        End Get
    End Property

    ''' <summary>
    ''' Fügt eine Absatz hinzu
    ''' </summary>
    ''' <param name="no"></param>
    ''' <param name="bezeichnung"></param>
    ''' <remarks></remarks>
    Public Sub addVerfahrensschritt(ByVal no As Short, ByVal bezeichnung As String)
        ' Appends without checking for a duplicate or for order. The validation needs ProcstepNo
        ' values 1, 2, 3 in list order, so steps must be added in ascending order.
        m_vschritte.Add(New VVerfahrensschritt(no, bezeichnung))
    End Sub

    ''' <summary>
    ''' Gibt ein bestimmten Verfahrenschritt zurück
    ''' </summary>
    ''' <param name="no"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public ReadOnly Property Verfahrensschritt(ByVal no As Short) As VVerfahrensschritt
        Get
            ' Linear search that returns the first step with the number, or Nothing when there is
            ' none; with duplicate numbers the later steps are never returned.
            For Each v As VVerfahrensschritt In m_vschritte
                If v.ProcstepNo = no Then
                    Return v
                End If
            Next
            Return Nothing
        End Get
    End Property

#Region "VVerfahrensschritt"
    ''' <summary>
    ''' CLASS: VVerfahrensschritt
    ''' </summary>
    ''' <remarks></remarks>
    Public Class VVerfahrensschritt

        'Construction and Initializaion
        ''' <summary>
        ''' Default-Konstruktor 
        ''' </summary>
        ''' <param name="procstep_no"></param>
        ''' <param name="bezeichnung"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal procstep_no As Short, ByVal bezeichnung As String)
            ' The element list is created by its field initializer, so a new step starts with no
            ' elements.
            m_procstep_no = procstep_no
            m_bezeichnung = bezeichnung
        End Sub


        'Private Declarations
        Private m_procstep_no As Short
        Private m_bezeichnung As String
        Private m_elemente As New List(Of VElement)


        'Public Methods
        Public Overrides Function ToString() As String
            ' The display text of a step is its Bezeichnung, which may also be Nothing.
            Return m_bezeichnung
        End Function

        ''' <summary>
        ''' Enhält die Elemente des Verfahrensschrittes
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Elements() As List(Of VElement)
            Get
                Return m_elemente
            End Get
        End Property

        ''' <summary>
        ''' Gibt das erste Element zurück
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property FirstElement() As VElement
            Get
                ' Returns the element that the first Start element points to through its first
                ' pointer by list position, not the Start itself. It returns Nothing when there
                ' are no elements, no Start, or no element with that target number. A Start
                ' without pointers throws at Zeigers(0).
                If m_elemente.Count > 0 Then
                    For Each e As VElement In m_elemente
                        If e.Typ = enVElementTyp.Start Then
                            For Each e_ As VElement In m_elemente
                                If e_.No = e.Zeigers(0).Ziel_No Then
                                    Return e_
                                End If
                            Next
                            Return Nothing
                        End If
                    Next
                    Return Nothing
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Private Shared Function getNextFreeElementNoInitalValue() As Short
            ' New element numbers start at 30000 and above, apart from the numbers already in use.
            Return 30000
        End Function

        ''' <summary>
        ''' Returns the larger of 30000 and the highest element number plus one. For example,
        ''' elements 5, 30000 and 30007 give 30008, while elements 1 to 20 give 30000. An element
        ''' numbered 32767 makes the sum too large for Short, and the assignment throws.
        ''' </summary>
        Public Function getNextFreeElementNo() As Short
            Dim max_gefunden As Short = getNextFreeElementNoInitalValue()
            For Each s As VElement In Elements
                If s.No >= max_gefunden Then
                    max_gefunden = s.No + 1
                End If

            Next

            Return max_gefunden
        End Function

        ''' <summary>
        ''' Gibt ein bestimmten Verfahrenschritt-Element zurück
        ''' </summary>
        ''' <param name="no"></param>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Default Public ReadOnly Property Element(ByVal no As Short) As VElement
            Get
                Dim index As Integer = 0
                ' Linear search that returns the first element with the number, or Nothing. The
                ' walk, the validation and addElement all rely on this lookup, so with duplicate
                ' numbers later elements are never found.
                For Each el As VElement In m_elemente
                    If el.No = no Then
                        Return el
                    End If
                    index += 1
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Enthält die Nr.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property ProcstepNo() As Short
            Get
                ' The number can only be set by the constructor, which keeps it in step with the
                ' numbering that validation checks.
                Return m_procstep_no
            End Get
        End Property

        ''' <summary>
        ''' Enhält die Bezeichnung
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Bezeichnung() As String
            Get
                Return m_bezeichnung
            End Get
            Set(ByVal value As String)
                m_bezeichnung = value
            End Set
        End Property

        ''' <summary>
        ''' Fügt ein Element mittels Parameter hinzu, gibt die Elementliste zurück
        ''' </summary>
        ''' <param name="p_no"></param>
        ''' <param name="p_typ"></param>
        ''' <param name="p_sw_nos"></param>
        ''' <param name="p_tr_nos"></param>
        ''' <param name="p_tr_exit_nos"></param>
        ''' <param name="p_zeigertypen"></param>
        ''' <param name="p_isFlippeds"></param>
        ''' <param name="p_poly_punkte_ohne_start_und_endes"></param>
        ''' <param name="p_tr_label_distances"></param>
        ''' <remarks></remarks>
        Public Sub addElement(ByVal p_no As Short, _
                          ByVal p_typ As enVElementTyp, _
                          ByVal p_sprachen As XMLLanguages, _
                          ByVal p_sw_nos() As Short, _
                          ByVal p_tr_nos() As Short, _
                          ByVal p_tr_exit_nos() As Short, _
                          ByVal p_zeigertypen() As VZeiger.enZeigerTyp, _
                          ByVal p_isFlippeds() As Boolean, _
                          ByVal p_poly_punkte_ohne_start_und_endes() As List(Of Point), _
                          ByVal p_tr_label_distances() As Byte, _
                          ByVal p_texte As HlpSprachkuerzelStringInfoListe, _
                          ByVal p_posx As UInteger, _
                          ByVal p_posy As UInteger, _
                          ByVal p_epam_text_no As Byte, _
                          ByVal p_procstep_no As Integer)

            ' The element is added first and then looked up again with Me(p_no). If an element
            ' with the same number already exists, pointers, tracks and setpoints are attached to
            ' that earlier element instead.
            m_elemente.Add(New VElement(p_no, p_typ, p_posx, p_posy, p_sprachen, p_epam_text_no))

            'Zeiger
            Dim p_zeiger_no As Short = 1
            ' Exits become pointers with ids 1, 2, 3. The k-th exit uses index k-1 of each
            ' parallel array, so those arrays need at least as many entries as there are exits.
            ' Unlike the track and setpoint arrays, the exit array is not tested for Nothing.
            For Each tr As Short In p_tr_exit_nos
                ' addZeiger throws when an exit targets the element itself, and then the element
                ' stays in the list without the remaining pointers, tracks or setpoints.
                Me(p_no).addZeiger(p_zeiger_no, tr, p_zeigertypen(p_zeiger_no - 1), p_isFlippeds(p_zeiger_no - 1), p_tr_label_distances(p_zeiger_no - 1), p_poly_punkte_ohne_start_und_endes(p_zeiger_no - 1), p_procstep_no)
                p_zeiger_no += 1
            Next

            'Steuerspuren
            If Not p_tr_nos Is Nothing Then
                ' Tracks keep their array order. For Spur_Oder that order pairs them with the
                ' pointers, which the walk, the dialog and getNextElementNoBeiLadevorgang all use.
                For Each st As Short In p_tr_nos
                    Me(p_no).addSteuerspurNo(st)
                Next
            End If

            'Sollwerte
            If Not p_sw_nos Is Nothing Then
                For Each sw As Short In p_sw_nos
                    Me(p_no).addSollwertNo(sw)
                Next
            End If

        End Sub

        ''' <summary>
        ''' Fügt ein Element mittels Parameter hinzu, gibt die Elementliste zurück
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub addElement(ByVal p_no As Short, _
                          ByVal p_typ As enVElementTyp, _
                          ByVal p_sprachen As XMLLanguages, _
                          ByVal p_tr_exit_no As Short, _
                          ByVal p_zeigertyp As VZeiger.enZeigerTyp, _
                          ByVal p_isFlipped As Boolean, _
                          ByVal p_poly_punkte_ohne_start_und_endes As List(Of Point), _
                          ByVal p_tr_label_distance As Byte, _
                          ByVal p_texte As HlpSprachkuerzelStringInfoListe, _
                          ByVal p_posx As UInteger, _
                          ByVal p_posy As UInteger, _
                          ByVal p_epam_text_no As Byte, _
                          ByVal p_procstep_no As Integer)

            ' Single-exit form: one pointer with id 1 and no tracks or setpoints, enough for
            ' Start, the time types and the macros.
            m_elemente.Add(New VElement(p_no, p_typ, p_posx, p_posy, p_sprachen, p_epam_text_no))
            Me(p_no).addZeiger(1, p_tr_exit_no, p_zeigertyp, p_isFlipped, p_tr_label_distance, p_poly_punkte_ohne_start_und_endes, p_procstep_no)

        End Sub

        ''' <summary>
        ''' Fügt ein Element mittels Parameter hinzu, gibt die Elementliste zurück
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub addElement(ByVal p_no As Short, _
                          ByVal p_typ As enVElementTyp, _
                          ByVal p_sprachen As XMLLanguages, _
                          ByVal p_sw_no As Short, _
                          ByVal p_tr_exit_no As Short, _
                          ByVal p_zeigertyp As VZeiger.enZeigerTyp, _
                          ByVal p_isFlipped As Boolean, _
                          ByVal p_poly_punkte_ohne_start_und_endes As List(Of Point), _
                          ByVal p_tr_label_distance As Byte, _
                          ByVal p_texte As HlpSprachkuerzelStringInfoListe, _
                          ByVal p_posx As UInteger, _
                          ByVal p_posy As UInteger, _
                          ByVal p_epam_text_no As Byte, _
                          ByVal p_procstep_no As Integer)
            ' Same as the single-exit form with one setpoint added, matching types that need
            ' exactly one setpoint, such as Sollwert and Gradient.
            m_elemente.Add(New VElement(p_no, p_typ, p_posx, p_posy, p_sprachen, p_epam_text_no))
            Me(p_no).addZeiger(1, p_tr_exit_no, p_zeigertyp, p_isFlipped, p_tr_label_distance, p_poly_punkte_ohne_start_und_endes, p_procstep_no)
            Me(p_no).addSollwertNo(p_sw_no)
        End Sub

        Public Sub addElement(ByVal no As Short, _
                                ByVal typ As enVElementTyp, _
                                ByVal posx As UInteger, _
                                ByVal posy As UInteger, _
                                ByVal p_sprachen As XMLLanguages, _
                                ByVal p_epam_text_no As Byte)
            ' Adds an element without pointers, tracks or setpoints. Validation rejects it unless
            ' it is an Ende or gets pointers later.
            m_elemente.Add(New VElement(no, typ, posx, posy, p_sprachen, p_epam_text_no))
        End Sub

    End Class 'VVerfahrensschritt
#End Region

#Region "VElement"
    Public Class VElement
        '
        'Construction and Initializaion
        '
        Public Sub New(ByVal no As Short, _
                       ByVal typ As enVElementTyp, _
                       ByVal posx As UInteger, _
                       ByVal posy As UInteger, _
                       ByVal p_sprachen As XMLLanguages, _
                       ByVal p_epam_text_no As Byte)
            m_no = no
            m_typ = typ
            m_fenstertexte.clearList()
            ' The window texts are replaced with default texts for every configured language,
            ' chosen by the type.
            m_fenstertexte = erzeugeDefaultFenstertexteInAllenSprachen(typ, False, p_sprachen)
            m_pos_x = posx
            m_pos_y = posy
            m_EPAM_Text_No = p_epam_text_no
        End Sub


        '
        'Private Declarations
        '
        Private m_no As Short
        Private m_typ As enVElementTyp
        Private m_fenstertexte As New HlpSprachkuerzelStringInfoListe
        ''' <summary>
        ''' Setpoint numbers are 1-based positions in the configured setpoints, which the validation
        ''' checks against the configuration.
        ''' </summary>
        Private m_sollwerte_no As New List(Of Short)
        ''' <summary>
        ''' Track numbers are 1-based positions in the configured tracks. For Spur_Oder, position i
        ''' belongs to pointer i.
        ''' </summary>
        Private m_steuerspuren_no As New List(Of Short)
        ''' <summary>
        ''' Pointers in list order. Several methods read them by position (Zeigers(0), Zeigers(1)),
        ''' others by id (Zeiger(1)).
        ''' </summary>
        Private m_zeiger As New List(Of VZeiger)
        Private m_pos_x As UInteger = 0
        Private m_pos_y As UInteger = 0
        Private m_EPAM_Text_No As Byte = 0

        '
        'Public Methods
        '
        Public Sub clone(ByVal e As VElement)
            ' Copies all state of e into this instance, the number included. The lists are rebuilt
            ' and the pointers are created as new VZeiger objects, so later changes to e's lists
            ' or pointers do not reach this element.
            m_no = e.m_no
            m_typ = e.m_typ
            m_fenstertexte.clone(e.Fenstertexte.Texte)
            m_pos_x = e.m_pos_x
            m_pos_y = e.m_pos_y
            m_EPAM_Text_No = e.m_EPAM_Text_No

            'Sollwerte
            m_sollwerte_no.Clear()
            For Each s As Short In e.m_sollwerte_no
                m_sollwerte_no.Add(s)
            Next

            'Steuerspuren
            m_steuerspuren_no.Clear()
            For Each st As Short In e.m_steuerspuren_no
                m_steuerspuren_no.Add(st)
            Next

            'Zeiger
            m_zeiger.Clear()
            For Each z As VZeiger In e.m_zeiger
                ' Copying through the constructor clamps the label distance to 0..100 and copies
                ' the point list again.
                m_zeiger.Add(New VZeiger(z.IdNo, z.Ziel_No, z.Zeigertyp, z.IsFlipped, z.LabelDistanceInPercent, z.PunkteOhneStartUndEnde))
            Next
        End Sub

        Public Sub replaceFenstertexteListe(ByVal liste As HlpSprachkuerzelStringInfoListe)
            ' The texts are replaced through the list's clone, which is given the source's Texte.
            m_fenstertexte.clone(liste.Texte)
        End Sub

        Public Property EPAM_Text_No() As Byte
            Get
                Return m_EPAM_Text_No
            End Get
            Set(ByVal value As Byte)
                ' Values above 100 throw, for example 101; 0 to 100 are stored.
                If value < 0 Or value > 100 Then
                    Throw New Exception("Illegal value: " & value)
                End If
                m_EPAM_Text_No = value
            End Set
        End Property

        Public ReadOnly Property Fenstertexte() As HlpSprachkuerzelStringInfoListe
            Get
                Return m_fenstertexte
            End Get
        End Property

        ''' <summary>
        ''' Reads and writes the window text of one language through the language-keyed list.
        ''' </summary>
        Default Public Property Fenstertext(ByVal ecs_sprachkuerzel As String) As String
            Get
                Return m_fenstertexte.Text(ecs_sprachkuerzel)
            End Get
            Set(ByVal value As String)
                m_fenstertexte.Text(ecs_sprachkuerzel) = value
            End Set

        End Property

        Public Sub ersetzteFenstertexte(ByVal texte As HlpSprachkuerzelStringInfoListe)
            ' Like replaceFenstertexteListe, but passes the list itself to clone instead of its
            ' Texte.
            m_fenstertexte.clone(texte)
        End Sub

        ''' <summary>
        ''' Builds one entry per configured language, keyed by the lower-case language code. Start,
        ''' Ende and the time and gradient types get their translated type name, Sollwert and
        ''' Sollwerte_Und a setpoint prompt, and the three track types a track prompt. With as_empty
        ''' every entry is empty.
        ''' </summary>
        Public Shared Function erzeugeDefaultFenstertexteInAllenSprachen(ByVal typ As enVElementTyp, _
                                                                         ByVal as_empty As Boolean, _
                                                                         ByVal p_sprachen As XMLLanguages) As HlpSprachkuerzelStringInfoListe
            Dim sl As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
            Dim liste As New HlpSprachkuerzelStringInfoListe
            For Each s As XMLLanguages.ICSprache In p_sprachen.Sprachen
                If as_empty = False Then
                    Select Case typ
                        Case enVElementTyp.Abschnittszeit, _
                             enVElementTyp.Abschnittszeit_mit_Sekunden, _
                             enVElementTyp.Gradient, _
                             enVElementTyp.Gradient_oder_Abschnittszeit, _
                             enVElementTyp.Start, _
                             enVElementTyp.Ende

                            liste.addSprachString(s.ECSKuerzel.ToLower, TypStr(typ, s.ECSKuerzel.ToLower))
                        Case enVElementTyp.Sollwert
                            liste.addSprachString(s.ECSKuerzel.ToLower, sl.translateText(2300, s.ECSKuerzel.ToLower, "Sollwert eingeben"))
                        Case enVElementTyp.Sollwerte_Und
                            liste.addSprachString(s.ECSKuerzel.ToLower, sl.translateText(3833, s.ECSKuerzel.ToLower, "Sollwerte eingeben"))
                        Case enVElementTyp.Spur_Oder, _
                             enVElementTyp.Spur_Verriegelung, _
                             enVElementTyp.Spur_Und
                            liste.addSprachString(s.ECSKuerzel.ToLower, sl.translateText(2908, s.ECSKuerzel.ToLower, "Steuerspur wählen"))
                        ' Spurzustands_Verzweigung, undefiniert and the macro types get an empty
                        ' text.
                        Case Else
                            liste.addSprachString(s.ECSKuerzel.ToLower, "")
                    End Select
                Else
                    liste.addSprachString(s.ECSKuerzel.ToLower, "")
                End If
            Next
            Return liste
        End Function

        ''' <summary>
        ''' -1 marks a missing target or setpoint: validation tests pointer targets against it, and
        ''' the XML writer emits it in place of missing data.
        ''' </summary>
        Public Shared Function ElementFehlerIndex() As Short
            Return -1
        End Function

        Public Overrides Function ToString() As String
            ' For example, element 30004 of type Sollwert gives "[30004] - " followed by the type
            ' name in the registry language.
            Return "[" & No & "] - " & TypStr()
        End Function

        ''' <summary>
        ''' Adds an entry only for configured languages that are missing, using the same defaults as
        ''' erzeugeDefaultFenstertexteInAllenSprachen, and leaves existing texts unchanged. The
        ''' result is always True.
        ''' </summary>
        Public Shared Function fuegeFehlendeSprachenInFenstertexteEin(ByVal typ As enVElementTyp, _
                                                           ByVal as_empty As Boolean, _
                                                           ByVal texte As HlpSprachkuerzelStringInfoListe, _
                                                           ByVal p_sprachen As XMLLanguages) As Boolean

            For Each s As XMLLanguages.ICSprache In p_sprachen.Sprachen
                If texte.istSpracheVorhanden(s.ECSKuerzel) <> True Then
                    Dim sl As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
                    If as_empty = True Then
                        texte.addSprachString(s.ECSKuerzel.ToLower, "")
                    Else
                        Select Case typ
                            Case enVElementTyp.Abschnittszeit, _
                            enVElementTyp.Abschnittszeit_mit_Sekunden, _
                            enVElementTyp.Ende, _
                            enVElementTyp.Gradient, _
                            enVElementTyp.Gradient_oder_Abschnittszeit, _
                            enVElementTyp.Start
                                texte.addSprachString(s.ECSKuerzel.ToLower, TypStr(typ, s.ECSKuerzel.ToLower))
                            Case enVElementTyp.Sollwert
                                texte.addSprachString(s.ECSKuerzel.ToLower, sl.translateText(2300, s.ECSKuerzel.ToLower, "Sollwert eingeben"))
                            Case enVElementTyp.Sollwerte_Und
                                texte.addSprachString(s.ECSKuerzel.ToLower, sl.translateText(3833, s.ECSKuerzel.ToLower, "Sollwerte eingeben"))
                            Case enVElementTyp.Spur_Oder, _
                                 enVElementTyp.Spur_Verriegelung, _
                                 enVElementTyp.Spur_Und
                                texte.addSprachString(s.ECSKuerzel.ToLower, sl.translateText(2908, s.ECSKuerzel.ToLower, "Steuerspur wählen"))
                            Case Else
                                texte.addSprachString(s.ECSKuerzel.ToLower, "")
                        End Select
                    End If
                End If
            Next

            Return True
        End Function

        ''' <summary>
        ''' The macro types are not listed, so they get the translated "Unbekannt" text, as do byte
        ''' values that the enum does not name.
        ''' </summary>
        Public Shared Function TypStr(ByVal typ As enVElementTyp, _
                                       ByVal ecs_sprachkuerzel As String) As String
            Dim sl As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
            Select Case typ
                Case enVElementTyp.undefiniert
                    Return sl.translateText(3827, ecs_sprachkuerzel, "undefiniert") '"undefiniert"
                Case enVElementTyp.Abschnittszeit
                    Return sl.translateText(1308, ecs_sprachkuerzel, "Abschnittszeit") '"Abschnittszeit"
                Case enVElementTyp.Abschnittszeit_mit_Sekunden
                    Return sl.translateText(3828, ecs_sprachkuerzel, "Abschnittszeit mit Sekunden") '"Abschnittszeit mit Sekunden"
                Case enVElementTyp.Gradient
                    Return sl.translateText(400, ecs_sprachkuerzel, "Gradient")
                Case enVElementTyp.Gradient_oder_Abschnittszeit
                    Return sl.translateText(3829, ecs_sprachkuerzel, "Gradient oder Abschnittszeit") '"Gradient oder Abschnittszeit"
                Case enVElementTyp.Sollwert
                    Return sl.translateText(3100, ecs_sprachkuerzel, "Sollwert") '"Sollwert"
                Case enVElementTyp.Sollwerte_Und
                    Return sl.translateText(3830, ecs_sprachkuerzel, "Sollwert-Und") '"Sollwert-Und"
                Case enVElementTyp.Spur_Und
                    Return sl.translateText(3831, ecs_sprachkuerzel, "Spur-Und") '"Spur-Und"
                Case enVElementTyp.Spur_Oder
                    Return sl.translateText(3832, ecs_sprachkuerzel, "Spur-Oder") '"Spur-Oder"
                Case enVElementTyp.Spur_Verriegelung
                    Return sl.translateText(4016, ecs_sprachkuerzel, "Spur-Verriegelung") '"Spur-Verriegelung"
                Case enVElementTyp.Spurzustands_Verzweigung
                    Return sl.translateText(4813, ecs_sprachkuerzel, "Spurzustandsverzweigung") '"Spurzustandsverzweigung"
                Case enVElementTyp.Ende
                    Return sl.translateText(2903, ecs_sprachkuerzel, "Ende") '"Ende"
                Case enVElementTyp.Start
                    Return sl.translateText(1905, ecs_sprachkuerzel, "Start") '"Start"
                Case Else
                    Return sl.translateText(1722, ecs_sprachkuerzel, "Unbekannt") '"Unbekannt"
            End Select
        End Function

        Public Shared Function TypStr(ByVal typ As enVElementTyp) As String
            ' Uses the language code currently held by AnwECSRegistry.
            Return TypStr(typ, AnwECSRegistry.Sprachkuerzel)
        End Function

        Public Function TypStr() As String
            ' Shortcut for this element's own type in the registry language.
            Return TypStr(m_typ)
        End Function

        ''' <summary>
        ''' Stellt den Funktionsaufruf zum schreiben dieses Elementes in die XML-Datei bereit. 
        ''' In abhängigkeit von m_typ wird die jeweilige Ausprägung erstellt.
        ''' </summary>
        ''' <param name="doc"></param>
        ''' <param name="ps"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function appendAsXMLElement(ByRef doc As XmlDocument, ByRef ps As XmlElement, ByVal ignoriereFehlerhafteElemente As Boolean) As Boolean
            'Unterschiedliche Aufrufe je nach typ von VElement
            'Zur Zeit gibt es mehr als ein Zeiger nur im Spur-Oder-Element
            Select Case m_typ
                ' Every case follows the same rule: when the pointer, setpoint and track counts
                ' fit the type, the real data is written; otherwise, with
                ' ignoriereFehlerhafteElemente, the element is still written with -1 or Nothing
                ' for the missing parts and a Direkt pointer without points, and without that flag
                ' the method returns False so the caller can stop.
                Case enVElementTyp.Start
                    If m_zeiger.Count = 1 Then
                        XMLProcstep.createAKProcstepStartElementAsXML(doc, ps, No, Zeigers(0).Ziel_No, New Point(m_pos_x, m_pos_y), Zeigers(0).Zeigertyp, Zeigers(0).IsFlipped, Zeigers(0).PunkteOhneStartUndEnde, m_fenstertexte)
                        Return True
                    Else
                        'Fehlerbehandlung
                        If ignoriereFehlerhafteElemente = True Then
                            ' The Start is written with target -1 so the diagram keeps its
                            ' position and texts even though its pointers are unusable.
                            XMLProcstep.createAKProcstepStartElementAsXML(doc, ps, No, ElementFehlerIndex, New Point(m_pos_x, m_pos_y), VZeiger.enZeigerTyp.Direkt, False, New List(Of Drawing.Point), m_fenstertexte)
                            Return True
                        Else
                            Return False
                        End If
                    End If
                Case enVElementTyp.Abschnittszeit, enVElementTyp.Abschnittszeit_mit_Sekunden
                    If m_zeiger.Count = 1 Then
                        XMLProcstep.createAKProcstepAbschnittszeitElementAsXML(doc, ps, No, Zeigers(0).Ziel_No, New Point(m_pos_x, m_pos_y), Zeigers(0).Zeigertyp, Zeigers(0).IsFlipped, Zeigers(0).PunkteOhneStartUndEnde, m_fenstertexte, m_EPAM_Text_No)
                        Return True
                    Else
                        'Fehlerbehandlung
                        If ignoriereFehlerhafteElemente = True Then
                            XMLProcstep.createAKProcstepAbschnittszeitElementAsXML(doc, ps, No, ElementFehlerIndex, New Point(m_pos_x, m_pos_y), VZeiger.enZeigerTyp.Direkt, False, New List(Of Drawing.Point), m_fenstertexte, m_EPAM_Text_No)
                            Return True
                        Else
                            Return False
                        End If
                    End If
                Case enVElementTyp.Ende
                    ' Ende is written when it has no pointers, or always in the lenient mode; its
                    ' pointers are never written.
                    If m_zeiger.Count = 0 Or ignoriereFehlerhafteElemente = True Then
                        XMLProcstep.createAKProcstepEndeElementAsXML(doc, ps, No, New Point(m_pos_x, m_pos_y), m_fenstertexte)
                        Return True
                    Else
                        Return False
                    End If
                Case enVElementTyp.Gradient
                    ' Gradient needs one pointer and one setpoint. Its writer takes the target
                    ' before the setpoint, while the Sollwert writer below takes the setpoint
                    ' first, so the arguments must not be copied between the two cases.
                    If m_zeiger.Count = 1 And m_sollwerte_no.Count = 1 Then
                        XMLProcstep.createAKProcstepGradientElementAsXML(doc, ps, No, Zeigers(0).Ziel_No, SollwertNo(0), New Point(m_pos_x, m_pos_y), Zeigers(0).Zeigertyp, Zeigers(0).IsFlipped, Zeigers(0).PunkteOhneStartUndEnde, m_fenstertexte, m_EPAM_Text_No)
                        Return True
                    Else
                        'Fehlerbehandlung
                        If ignoriereFehlerhafteElemente = True Then
                            ' In the lenient mode the valid part is kept: the real pointer with -1
                            ' for the setpoint, the real setpoint with a -1 target, or -1 for
                            ' both.
                            If m_zeiger.Count = 1 Then
                                XMLProcstep.createAKProcstepGradientElementAsXML(doc, ps, No, Zeigers(0).Ziel_No, ElementFehlerIndex, New Point(m_pos_x, m_pos_y), Zeigers(0).Zeigertyp, Zeigers(0).IsFlipped, Zeigers(0).PunkteOhneStartUndEnde, m_fenstertexte, m_EPAM_Text_No)
                                Return True
                            Else
                                If m_sollwerte_no.Count = 1 Then
                                    XMLProcstep.createAKProcstepGradientElementAsXML(doc, ps, No, ElementFehlerIndex, SollwertNo(0), New Point(m_pos_x, m_pos_y), VZeiger.enZeigerTyp.Direkt, False, New List(Of Drawing.Point), m_fenstertexte, m_EPAM_Text_No)
                                    Return True
                                Else
                                    XMLProcstep.createAKProcstepGradientElementAsXML(doc, ps, No, ElementFehlerIndex, ElementFehlerIndex, New Point(m_pos_x, m_pos_y), VZeiger.enZeigerTyp.Direkt, False, New List(Of Drawing.Point), m_fenstertexte, m_EPAM_Text_No)
                                    Return True
                                End If
                            End If
                        Else
                            Return False
                        End If
                    End If
                Case enVElementTyp.Gradient_oder_Abschnittszeit
                    If m_zeiger.Count = 1 And m_sollwerte_no.Count = 1 Then
                        ' Same rule and argument order as Gradient, through the writer for the
                        ' combined type.
                        XMLProcstep.createAKProcstepGradientUndAbschnittszeitElementAsXML(doc, ps, No, Zeigers(0).Ziel_No, SollwertNo(0), New Point(m_pos_x, m_pos_y), Zeigers(0).Zeigertyp, Zeigers(0).IsFlipped, Zeigers(0).PunkteOhneStartUndEnde, m_fenstertexte, m_EPAM_Text_No)
                        Return True
                    Else
                        'Fehlerbehandlung
                        If ignoriereFehlerhafteElemente = True Then
                            If m_zeiger.Count = 1 Then
                                XMLProcstep.createAKProcstepGradientUndAbschnittszeitElementAsXML(doc, ps, No, Zeigers(0).Ziel_No, ElementFehlerIndex, New Point(m_pos_x, m_pos_y), Zeigers(0).Zeigertyp, Zeigers(0).IsFlipped, Zeigers(0).PunkteOhneStartUndEnde, m_fenstertexte, m_EPAM_Text_No)
                                Return True
                            Else
                                If m_sollwerte_no.Count = 1 Then
                                    XMLProcstep.createAKProcstepGradientUndAbschnittszeitElementAsXML(doc, ps, No, ElementFehlerIndex, SollwertNo(0), New Point(m_pos_x, m_pos_y), VZeiger.enZeigerTyp.Direkt, False, New List(Of Drawing.Point), m_fenstertexte, m_EPAM_Text_No)
                                    Return True
                                Else
                                    XMLProcstep.createAKProcstepGradientUndAbschnittszeitElementAsXML(doc, ps, No, ElementFehlerIndex, ElementFehlerIndex, New Point(m_pos_x, m_pos_y), VZeiger.enZeigerTyp.Direkt, False, New List(Of Drawing.Point), m_fenstertexte, m_EPAM_Text_No)
                                    Return True
                                End If
                            End If
                        Else
                            Return False
                        End If
                    End If
                Case enVElementTyp.Sollwert
                    If m_zeiger.Count = 1 And m_sollwerte_no.Count = 1 Then
                        ' Here the setpoint comes before the target, the reverse of the Gradient
                        ' writers.
                        XMLProcstep.createAKProcstepEinzelSollwertEingabeElementAsXML(doc, ps, No, SollwertNo(0), Zeigers(0).Ziel_No, New Point(m_pos_x, m_pos_y), Zeigers(0).Zeigertyp, Zeigers(0).IsFlipped, Zeigers(0).PunkteOhneStartUndEnde, m_fenstertexte, m_EPAM_Text_No)
                        Return True
                    Else
                        'Fehlerbehandlung
                        If ignoriereFehlerhafteElemente = True Then
                            If m_zeiger.Count = 1 Then
                                XMLProcstep.createAKProcstepEinzelSollwertEingabeElementAsXML(doc, ps, No, ElementFehlerIndex, Zeigers(0).Ziel_No, New Point(m_pos_x, m_pos_y), Zeigers(0).Zeigertyp, Zeigers(0).IsFlipped, Zeigers(0).PunkteOhneStartUndEnde, m_fenstertexte, m_EPAM_Text_No)
                                Return True
                            Else
                                If m_sollwerte_no.Count = 1 Then
                                    XMLProcstep.createAKProcstepEinzelSollwertEingabeElementAsXML(doc, ps, No, SollwertNo(0), ElementFehlerIndex, New Point(m_pos_x, m_pos_y), VZeiger.enZeigerTyp.Direkt, False, New List(Of Drawing.Point), m_fenstertexte, m_EPAM_Text_No)
                                    Return True
                                Else
                                    XMLProcstep.createAKProcstepEinzelSollwertEingabeElementAsXML(doc, ps, No, ElementFehlerIndex, ElementFehlerIndex, New Point(m_pos_x, m_pos_y), VZeiger.enZeigerTyp.Direkt, False, New List(Of Drawing.Point), m_fenstertexte, m_EPAM_Text_No)
                                    Return True
                                End If
                            End If
                        Else
                            Return False
                        End If
                    End If
                Case enVElementTyp.Sollwerte_Und
                    ' Sollwerte_Und writes all its setpoints as an array; in the lenient mode a
                    ' missing list is passed as Nothing rather than as an empty array.
                    If m_zeiger.Count = 1 And m_sollwerte_no.Count > 0 Then
                        XMLProcstep.createAKProcstepMehrfachSollwertEingabeElementAsXML(doc, ps, No, SollwertNo.ToArray, Zeigers(0).Ziel_No, New Point(m_pos_x, m_pos_y), Zeigers(0).Zeigertyp, Zeigers(0).IsFlipped, Zeigers(0).PunkteOhneStartUndEnde, m_fenstertexte, m_EPAM_Text_No)
                        Return True
                    Else
                        'Fehlerbehandlung
                        If ignoriereFehlerhafteElemente = True Then
                            If m_zeiger.Count = 1 Then
                                XMLProcstep.createAKProcstepMehrfachSollwertEingabeElementAsXML(doc, ps, No, Nothing, Zeigers(0).Ziel_No, New Point(m_pos_x, m_pos_y), Zeigers(0).Zeigertyp, Zeigers(0).IsFlipped, Zeigers(0).PunkteOhneStartUndEnde, m_fenstertexte, m_EPAM_Text_No)
                                Return True
                            Else
                                If m_sollwerte_no.Count > 0 Then
                                    XMLProcstep.createAKProcstepMehrfachSollwertEingabeElementAsXML(doc, ps, No, SollwertNo.ToArray, ElementFehlerIndex, New Point(m_pos_x, m_pos_y), VZeiger.enZeigerTyp.Direkt, False, New List(Of Drawing.Point), m_fenstertexte, m_EPAM_Text_No)
                                    Return True
                                Else
                                    XMLProcstep.createAKProcstepMehrfachSollwertEingabeElementAsXML(doc, ps, No, Nothing, ElementFehlerIndex, New Point(m_pos_x, m_pos_y), VZeiger.enZeigerTyp.Direkt, False, New List(Of Drawing.Point), m_fenstertexte, m_EPAM_Text_No)
                                    Return True
                                End If
                            End If
                        Else
                            Return False
                        End If
                    End If
                Case enVElementTyp.Spur_Oder
                    ' Spur_Oder is written only when it has as many pointers as tracks, at least
                    ' one of each, because the writer pairs them by position.
                    If m_zeiger.Count > 0 And m_steuerspuren_no.Count > 0 And m_zeiger.Count = m_steuerspuren_no.Count Then

                        Dim ziel_ids(Zeigers.Count) As Short
                        Dim zeiger_types(Zeigers.Count) As VZeiger.enZeigerTyp
                        Dim zeiger_flippeds(Zeigers.Count) As Boolean
                        Dim zeiger_punktelisten(Zeigers.Count) As List(Of Point)
                        Dim label_distances(Zeigers.Count) As Byte

                        Dim index As Integer = 0
                        ' The parallel arrays are filled in pointer order, and each point list is
                        ' copied so the writer never holds the pointer's own list.
                        For Each z As VZeiger In Zeigers
                            Debug.WriteLine("Spur.Oder.Zeifer für xml initen -> " & _
                                            " zielno: " & z.Ziel_No & _
                                            ", typ: " & z.Zeigertyp.ToString & _
                                            ", flipped: " & z.IsFlipped.ToString)
                            ziel_ids(index) = z.Ziel_No
                            zeiger_types(index) = z.Zeigertyp
                            zeiger_flippeds(index) = z.IsFlipped
                            zeiger_punktelisten(index) = New List(Of Point)
                            label_distances(index) = z.LabelDistanceInPercent
                            For Each p As Point In z.PunkteOhneStartUndEnde
                                zeiger_punktelisten(index).Add(New Point(p.X, p.Y))
                            Next
                            index += 1
                        Next

                        XMLProcstep.createAKProcstepSpurOderEingabeElementAsXML(doc, ps, No, SteuerspurenNo.ToArray, ziel_ids, New Point(m_pos_x, m_pos_y), zeiger_types, zeiger_flippeds, zeiger_punktelisten, label_distances, m_fenstertexte, m_EPAM_Text_No)
                        Return True
                    Else
                        'Fehlerbehandlung
                        If ignoriereFehlerhafteElemente = True Then
                            ' In the lenient mode tracks, targets and pointer data are all passed
                            ' as Nothing, with a point-list array of one empty slot.
                            Dim zeiger_punktelisten(0) As List(Of Point)
                            XMLProcstep.createAKProcstepSpurOderEingabeElementAsXML(doc, ps, No, Nothing, Nothing, New Point(m_pos_x, m_pos_y), Nothing, Nothing, zeiger_punktelisten, Nothing, m_fenstertexte, m_EPAM_Text_No)
                            Return True
                        Else
                            Return False
                        End If
                    End If
                Case enVElementTyp.Spurzustands_Verzweigung
                    'dieser Typ kann zur Zeit 2 ausgehende Zeiger haben
                    Dim ziel_ids(Zeigers.Count - 1) As Short
                    Dim zeiger_types(Zeigers.Count - 1) As VZeiger.enZeigerTyp
                    Dim zeiger_flippeds(Zeigers.Count - 1) As Boolean
                    Dim zeiger_punktelisten(Zeigers.Count - 1) As List(Of Point)
                    Dim label_distances(Zeigers.Count - 1) As Byte

                    ' Exactly one track and two pointers: position 0 is the branch for the track
                    ' off and position 1 for the track on, as in the walk and in
                    ' getNextElementNoBeiLadevorgang.
                    If (m_steuerspuren_no.Count = 1 And m_zeiger.Count = 2) Then


                        Dim index As Integer = 0
                        For Each z As VZeiger In Zeigers
                            Debug.WriteLine("Spurzustands_Verzweigung für xml initen -> " & _
                                            "index: " & index & _
                                            ", zielno: " & z.Ziel_No & _
                                            ", typ: " & z.Zeigertyp.ToString & _
                                            ", flipped: " & z.IsFlipped.ToString & _
                                            ", count: " & m_zeiger.Count)
                            ziel_ids(index) = z.Ziel_No
                            zeiger_types(index) = z.Zeigertyp
                            zeiger_flippeds(index) = z.IsFlipped
                            zeiger_punktelisten(index) = New List(Of Point)
                            label_distances(index) = z.LabelDistanceInPercent
                            For Each p As Point In z.PunkteOhneStartUndEnde
                                zeiger_punktelisten(index).Add(New Point(p.X, p.Y))
                            Next
                            index += 1
                        Next

                        XMLProcstep.createAKProcstepSpurzustandsverzweigungEingabeElementAsXML(doc, ps, No, SteuerspurenNo(0), ziel_ids, New Point(m_pos_x, m_pos_y), zeiger_types, zeiger_flippeds, zeiger_punktelisten, label_distances, m_fenstertexte, m_EPAM_Text_No)
                        Return True
                    Else
                        'Fehlerbehandlung
                        If ignoriereFehlerhafteElemente = True Then
                            ' In the lenient mode the track is written as -1 and targets and
                            ' pointer data as Nothing.
                            XMLProcstep.createAKProcstepSpurzustandsverzweigungEingabeElementAsXML(doc, ps, No, ElementFehlerIndex, Nothing, New Point(m_pos_x, m_pos_y), Nothing, Nothing, zeiger_punktelisten, Nothing, m_fenstertexte, m_EPAM_Text_No)
                            Return True
                        Else
                            Return False
                        End If
                    End If
                Case enVElementTyp.Spur_Verriegelung
                    ' In the lenient mode the tracks are dropped, even when they exist and only
                    ' the pointer count is wrong.
                    If m_steuerspuren_no.Count > 0 And m_zeiger.Count = 1 Then
                        XMLProcstep.createAKProcstepSpurVerriegelungEingabeElementAsXML(doc, ps, No, SteuerspurenNo.ToArray, Zeigers(0).Ziel_No, New Point(m_pos_x, m_pos_y), Zeigers(0).Zeigertyp, Zeigers(0).IsFlipped, Zeigers(0).PunkteOhneStartUndEnde, m_fenstertexte, m_EPAM_Text_No)
                        Return True
                    Else
                        'Fehlerbehandlung
                        If ignoriereFehlerhafteElemente = True Then
                            XMLProcstep.createAKProcstepSpurVerriegelungEingabeElementAsXML(doc, ps, No, Nothing, ElementFehlerIndex, New Point(m_pos_x, m_pos_y), VZeiger.enZeigerTyp.Direkt, False, New List(Of Drawing.Point), m_fenstertexte, m_EPAM_Text_No)
                            Return True
                        Else
                            Return False
                        End If
                    End If
                Case enVElementTyp.Spur_Und
                    ' In the lenient mode the valid part is kept, either the real pointer or the
                    ' real tracks, the same way as for the setpoint types.
                    If m_zeiger.Count = 1 And m_steuerspuren_no.Count > 0 Then
                        XMLProcstep.createAKProcstepSpurUndEingabeElementAsXML(doc, ps, No, SteuerspurenNo.ToArray, Zeigers(0).Ziel_No, New Point(m_pos_x, m_pos_y), Zeigers(0).Zeigertyp, Zeigers(0).IsFlipped, Zeigers(0).PunkteOhneStartUndEnde, m_fenstertexte, m_EPAM_Text_No)
                        Return True
                    Else
                        'Fehlerbehandlung
                        If ignoriereFehlerhafteElemente = True Then
                            If m_zeiger.Count = 1 Then
                                XMLProcstep.createAKProcstepSpurUndEingabeElementAsXML(doc, ps, No, Nothing, Zeigers(0).Ziel_No, New Point(m_pos_x, m_pos_y), Zeigers(0).Zeigertyp, Zeigers(0).IsFlipped, Zeigers(0).PunkteOhneStartUndEnde, m_fenstertexte, m_EPAM_Text_No)
                                Return True
                            Else
                                If m_steuerspuren_no.Count > 0 Then
                                    XMLProcstep.createAKProcstepSpurUndEingabeElementAsXML(doc, ps, No, SteuerspurenNo.ToArray, ElementFehlerIndex, New Point(m_pos_x, m_pos_y), VZeiger.enZeigerTyp.Direkt, False, New List(Of Drawing.Point), m_fenstertexte, m_EPAM_Text_No)
                                    Return True
                                Else
                                    XMLProcstep.createAKProcstepSpurUndEingabeElementAsXML(doc, ps, No, Nothing, ElementFehlerIndex, New Point(m_pos_x, m_pos_y), VZeiger.enZeigerTyp.Direkt, False, New List(Of Drawing.Point), m_fenstertexte, m_EPAM_Text_No)
                                    Return True
                                End If
                            End If
                        Else
                            Return False
                        End If
                    End If
                ' Macros pass their Typ so the writer knows which macro to write, and they take no
                ' window texts. undefiniert and types that the enum does not name match no case
                ' and return False even in the lenient mode.
                Case enVElementTyp.AK_Makro_Aufkohlen, enVElementTyp.AK_Makro_Diffusion, enVElementTyp.AK_Makro_Halten, enVElementTyp.AK_Makro_Heizen, enVElementTyp.AK_Makro_HeizenAufkohlen, enVElementTyp.AK_Makro_Init, enVElementTyp.AK_Makro_Kuehlen, enVElementTyp.AK_Makro_KuehlenDiffusion
                    If m_zeiger.Count = 1 Then
                        XMLProcstep.createAKMakroElementAsXML(doc, ps, No, Typ, Zeigers(0).Ziel_No, New Point(m_pos_x, m_pos_y), Zeigers(0).Zeigertyp, Zeigers(0).IsFlipped, Zeigers(0).PunkteOhneStartUndEnde, m_EPAM_Text_No)
                        Return True
                    Else
                        'Fehlerbehandlung
                        If ignoriereFehlerhafteElemente = True Then
                            XMLProcstep.createAKMakroElementAsXML(doc, ps, No, Typ, ElementFehlerIndex, New Point(m_pos_x, m_pos_y), VZeiger.enZeigerTyp.Direkt, False, New List(Of Drawing.Point), m_EPAM_Text_No)
                            Return True
                        Else
                            Return False
                        End If
                    End If
            End Select

            'Default, Standart
            Return False
        End Function

        ''' <summary>
        ''' Position des Elementsymboles (obere linke Ecke)
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>x-Position</remarks>
        Public Property PositionX() As UInteger
            Get
                Return m_pos_x
            End Get
            Set(ByVal value As UInteger)
                m_pos_x = value
            End Set
        End Property

        ''' <summary>
        ''' Position des Elementsymbols (obere linke Ecke)
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>y-Position</remarks>
        Public Property PositionY() As UInteger
            Get
                Return m_pos_y
            End Get
            Set(ByVal value As UInteger)
                m_pos_y = value
            End Set
        End Property

        ''' <summary>
        ''' Gibt den Zeigerinfotext zu dem Zeiger zurück, der auf das angegebene Zielelement zeigt.
        ''' Die Id des Zeigers beginnt bei 1, der Index für den Infotext bei 0.
        ''' </summary>
        ''' <param name="ziel_element_no"></param>
        ''' <param name="p_konfig"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getZeigerInfoTextByZielElementNo(ByVal ziel_element_no As Integer, ByVal p_konfig As AnwKonfiguration) As String
            ' Takes the first pointer that targets the element and turns its id into a list index
            ' for getZeigerInfoText. For example, a pointer with id 2 gives index 1, the second
            ' setpoint or track. When no pointer targets the element, the result is Nothing.
            For Each z As VZeiger In m_zeiger
                If z.Ziel_No = ziel_element_no Then
                    'to Zeiger.No muss hier die SW.No gemapt werden 
                    Return getZeigerInfoText(z.IdNo - 1, p_konfig)
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' sucht den Zeigertext aus Sicht des ziel_index
        ''' </summary>
        ''' <param name="ziel_index"></param>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getZeigerInfoTextByZielIndex(ByVal ziel_index As Integer, ByVal p_konfig As AnwKonfiguration) As String
            ' index ends at the position of ziel_index among the setpoint numbers, or at the
            ' setpoint count when it is not among them. A position that is not below the pointer
            ' count sends the search on to the tracks. For example, setpoints {4, 7} with one
            ' pointer and ziel_index 7 give index 1, so the tracks are searched next. The result
            ' is "" when neither list gives a usable position.
            Dim index As Integer = 0
            'Suche in den Sollwerten
            For Each sw As Short In SollwertNo
                If sw = ziel_index Then
                    Exit For
                End If
                index += 1
            Next

            If index >= Zeigers.Count Then
                'Steuerspur suchen
                index = 0
                For Each st As Short In SteuerspurenNo
                    If st = ziel_index Then
                        Exit For
                    End If
                    index += 1
                Next
                If index >= Zeigers.Count Then
                    Debug.WriteLine("getZeigerInfoTextByZielNo -> ziel_no: " & ziel_index & " nicht gefunden bei element: " & m_no & " !")
                    Return ""
                Else
                    Return getZeigerInfoText(index, p_konfig)
                End If
            Else
                Return getZeigerInfoText(index, p_konfig)
            End If
        End Function

        Public Sub passeLabelDistanceFuerAlleZeigerMitGleichemZielAn(ByVal ziel_no As Short, ByVal distance As Byte)
            ' Goes through the LabelDistanceInPercent setter, so the distance is clamped to 0..100
            ' for every pointer with that target.
            For Each z As VZeiger In m_zeiger
                If z.Ziel_No = ziel_no Then
                    z.LabelDistanceInPercent = distance
                End If
            Next
        End Sub

        ''' <summary>
        ''' True when at least two pointers share the target, as with a Spur_Oder whose tracks 2 and
        ''' 5 both lead to the same element.
        ''' </summary>
        Public Function gibtsMehrereZeigerMitGleichemZielElement(ByVal ziel_no As Short) As Boolean
            Dim count As Integer = 0
            For Each z As VZeiger In m_zeiger
                If z.Ziel_No = ziel_no Then
                    count += 1
                End If
            Next
            Return count > 1
        End Function

        ''' <summary>
        ''' Liefert für Spur-Oder die Namen der Steuerspuren, deren Zeiger auf das angegebene Ziel zeigen,
        ''' für die Spurzustandsverzweigung die beiden Zustandstexte der Steuerspur.
        ''' </summary>
        ''' <param name="ziel_no"></param>
        ''' <param name="p_konfig"></param>
        ''' <param name="ecs_sprachkuerzel"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getZeigerInfoTextFuerSpurOder(ByVal ziel_no As Short, ByVal p_konfig As AnwKonfiguration, Optional ByVal ecs_sprachkuerzel As String = "") As String
            Dim ret As String = ""
            ' For Spur_Oder the names of all tracks whose paired pointer (same position) targets
            ' ziel_no are joined with " / ". For example, tracks 2 and 5 that both lead to element
            ' 30003 give "name 2 / name 5". Numbers beyond the configured count are shown as the
            ' translated word with the number.
            If m_typ = enVElementTyp.Spur_Oder Then
                Dim sl As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
                ' Both Nothing and "" fall back to the language code held by the registry.
                If ecs_sprachkuerzel Is Nothing Then
                    ecs_sprachkuerzel = AnwECSRegistry.Sprachkuerzel
                Else
                    If ecs_sprachkuerzel.Equals("") Then
                        ecs_sprachkuerzel = AnwECSRegistry.Sprachkuerzel
                    End If
                End If

                Dim first As Boolean = True
                Dim index As Integer = 0
                For Each sn As Short In m_steuerspuren_no
                    ' Tracks index the pointer list by position, so an element with more tracks
                    ' than pointers throws here.
                    If m_zeiger(index).Ziel_No = ziel_no Then
                        If first Then
                            If sn > p_konfig.getSteuerspurAnzahl() Then
                                ret = sl.translateText(3200, ecs_sprachkuerzel, "Steuerspur") & " " & sn
                            Else
                                ret = p_konfig.Steuerspur(sn).Name.TrimEnd(" "c)
                            End If
                            first = False
                        Else
                            If sn > p_konfig.getSteuerspurAnzahl() Then
                                ret = ret & " / " & sl.translateText(3200, ecs_sprachkuerzel, "Steuerspur") & " " & sn
                            Else
                                ret = ret & " / " & p_konfig.Steuerspur(sn).Name.TrimEnd(" "c)
                            End If
                        End If
                    End If
                    index += 1
                Next
            End If

            ' For a state branch both texts are returned regardless of ziel_no: the text for off
            ' first, then the text for on. Types other than these two return "".
            If m_typ = enVElementTyp.Spurzustands_Verzweigung Then
                Return p_konfig.Steuerspur(m_steuerspuren_no(0)).DeactivText & " / " & _
                       p_konfig.Steuerspur(m_steuerspuren_no(0)).ActivText
            Else
                Debug.WriteLine("getZeigerInfoTextFuerSpurOder -> zielNo: " & ziel_no & _
                                ", text: " & ret)
                Return ret
            End If

        End Function

        ''' <summary>
        ''' Liefert zur Anzeige im Kopf des Dialogs beim Rezeptedit (infoLabel) einen Text. Teilt dem Nutzer mit, 
        ''' bei welcher Konfigteileinstellung der Benutzer im Rezeptedit gerade landet.
        ''' </summary>
        ''' <param name="z_index"></param>
        ''' <param name="p_konfig"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getZeigerInfoText(ByVal z_index As Integer, ByVal p_konfig As AnwKonfiguration, Optional ByVal ecs_sprachkuerzel As String = "") As String
            ' Out-of-range indexes return Nothing rather than throwing. The index must still fit
            ' the setpoint or track list of the type.
            If z_index < 0 Or z_index >= Zeigers.Count Then
                Return Nothing
            End If

            Dim sl As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
            ' An empty language code falls back to the registry language.
            If ecs_sprachkuerzel.Equals("") Then
                ecs_sprachkuerzel = AnwECSRegistry.Sprachkuerzel
            End If

            Select Case m_typ
                Case enVElementTyp.undefiniert, _
                     enVElementTyp.Start, _
                     enVElementTyp.Abschnittszeit, _
                     enVElementTyp.Abschnittszeit_mit_Sekunden, _
                     enVElementTyp.Ende
                    Return ""
                Case enVElementTyp.Gradient, _
                     enVElementTyp.Gradient_oder_Abschnittszeit, _
                     enVElementTyp.Sollwert, _
                     enVElementTyp.Sollwerte_Und
                    ' z_index selects the setpoint at the same position as the pointer. Numbers
                    ' beyond the configured count are shown as the translated word plus the number
                    ' instead of a configured name.
                    If m_sollwerte_no(z_index) > p_konfig.getSollwerteAnzahl() Then
                        Return sl.translateText(3100, ecs_sprachkuerzel, "Sollwert") & " " & m_sollwerte_no(z_index)
                    Else
                        Return p_konfig.Sollwert(m_sollwerte_no(z_index)).Name
                    End If
                Case enVElementTyp.Spur_Oder, _
                     enVElementTyp.Spur_Verriegelung, _
                     enVElementTyp.Spur_Und
                    ' Tracks follow the same rule as setpoints, selected by position, with a
                    ' generic text for numbers beyond the configuration.
                    If m_steuerspuren_no(z_index) > p_konfig.getSteuerspurAnzahl() Then
                        Return sl.translateText(3200, ecs_sprachkuerzel, "Steuerspur") & " " & m_steuerspuren_no(z_index)
                    Else
                        Return p_konfig.Steuerspur(m_steuerspuren_no(z_index)).Name
                    End If
                Case enVElementTyp.Spurzustands_Verzweigung
                    ' Pointer 0 is the branch for the track off and pointer 1 for the track on, so
                    ' they get the off text and the on text.
                    If z_index = 0 Then
                        Return p_konfig.Steuerspur(m_steuerspuren_no(0)).DeactivText
                    Else
                        Return p_konfig.Steuerspur(m_steuerspuren_no(0)).ActivText
                    End If
                Case Else
                    Return ""

            End Select
        End Function

        ''' <summary>
        ''' der Elementtyp ist bekannt und wird implementiert. Kann als Test benutzt werden, 
        ''' ob alle Dialoge und Funktonalitäten benötigt werden, wenn man einen unbekennten
        ''' Elementtyp haben sollte.
        ''' </summary>
        ''' <param name="typ"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function istTypGueltigUndImplementiert(ByVal typ As Byte) As Boolean
            ' Compares a Byte against the listed types. Gradient, Abschnittszeit_mit_Sekunden and
            ' undefiniert are not among them and return False, so validation rejects elements of
            ' those types.
            Return typ = enVElementTyp.Abschnittszeit Or _
                   typ = enVElementTyp.Ende Or _
                   typ = enVElementTyp.Gradient_oder_Abschnittszeit Or _
                   typ = enVElementTyp.Sollwert Or _
                   typ = enVElementTyp.Sollwerte_Und Or _
                   typ = enVElementTyp.Spur_Oder Or _
                   typ = enVElementTyp.Spur_Und Or _
                   typ = enVElementTyp.Start Or _
                   typ = enVElementTyp.Spur_Verriegelung Or _
                   typ = enVElementTyp.AK_Makro_KuehlenDiffusion Or _
                   typ = enVElementTyp.AK_Makro_Kuehlen Or _
                   typ = enVElementTyp.AK_Makro_Init Or _
                   typ = enVElementTyp.AK_Makro_HeizenAufkohlen Or _
                   typ = enVElementTyp.AK_Makro_Heizen Or _
                   typ = enVElementTyp.AK_Makro_Halten Or _
                   typ = enVElementTyp.AK_Makro_Diffusion Or _
                   typ = enVElementTyp.AK_Makro_Aufkohlen Or _
                   typ = enVElementTyp.Spurzustands_Verzweigung
        End Function

        ''' <summary>
        ''' Gibt beim Laden eines Programmabschnitts die Nummer des nächsten Elementes zurück.
        ''' Bei Spur-Oder und Spurzustandsverzweigung entscheiden die Steuerspuren des Abschnitts,
        ''' welchem Zeiger gefolgt wird.
        ''' </summary>
        ''' <param name="p_konfig"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getNextElementNoBeiLadevorgang(ByRef abschnitt As HlpProgrammabschnitt, _
                               ByRef p_konfig As XMLConfig, _
                               ByRef korrigiere_Auto_Diff As Boolean) As Short
            Select Case m_typ
                ' Types with a single successor return their only pointer's target and throw for
                ' any other count. Start, Ende and the macro types have no case and end in the
                ' exception after the Select.
                Case enVElementTyp.Abschnittszeit, enVElementTyp.Abschnittszeit_mit_Sekunden, enVElementTyp.Gradient, enVElementTyp.Gradient_oder_Abschnittszeit, enVElementTyp.Sollwert, enVElementTyp.Sollwerte_Und, enVElementTyp.Spur_Und, enVElementTyp.Spur_Verriegelung
                    If Zeigers.Count <> 1 Then
                        'Fehler
                        Throw New Exception("AnwVerfahrensschritt.getNextElementNoBeiLadevorgang wrong pointer-count: " & Zeigers.Count)
                    End If
                    Return Zeigers(0).Ziel_No
                Case enVElementTyp.Spurzustands_Verzweigung
                    If Zeigers.Count <> 2 Then
                        'Fehler
                        Throw New Exception("AnwVerfahrensschritt.getNextElementNoBeiLadevorgang wrong pointer-count: " & Zeigers.Count)
                    End If
                    ' The segment's track states are indexed from 0, so track N is read at N-1.
                    ' Track off gives pointer 0, track on gives pointer 1; for example, track 3
                    ' off leads to the target of Zeigers(0).
                    If abschnitt.Steuerspur(m_steuerspuren_no(0) - 1) = False Then
                        Return Zeigers(0).Ziel_No
                    End If
                    Return Zeigers(1).Ziel_No
                Case enVElementTyp.Spur_Oder
                    Dim index As Integer = 0
                    ' The first track, in element order, that is on in the segment decides the
                    ' successor: the pointer at the same position. For example, tracks {2, 5} with
                    ' only track 5 on lead to Zeigers(1).
                    For Each sn As Short In m_steuerspuren_no
                        If abschnitt.Steuerspur(sn - 1) = True Then
                            Return Zeigers(index).Ziel_No
                        End If
                        index += 1
                    Next
                    'Weder Sollsignal noch zufälliges Signal => Sonderloginc

                    'Auto-Diffusion berücksichtigen, wenn Aufklimmen gewählt

                    If p_konfig.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil) <> -1 Then
                        ' When no track of the element is on, the configuration's
                        ' Steuerspur_Aufkohlanteil mapping is consulted. If it exists and is on in
                        ' the segment and the element contains the Steuerspur_Auto_Diff track,
                        ' that track's pointer is taken and korrigiere_Auto_Diff is set to True
                        ' for the caller. Otherwise the code falls through to the exception.
                        If abschnitt.Steuerspur(p_konfig.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil) - 1) = True Then
                            Dim index2 As Integer = 0
                            For Each sn As Short In m_steuerspuren_no
                                If sn = p_konfig.SteuerspurNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Auto_Diff) Then
                                    korrigiere_Auto_Diff = True
                                    Return Zeigers(index2).Ziel_No
                                End If
                                index2 += 1
                            Next
                        End If
                    End If

            End Select

            ' Reached for types with no case and for a Spur_Oder for which no pointer could be
            ' chosen. The message carries the type, step, element and segment numbers.
            Throw New Exception("AnwVerfahrensschritt.getNextElementNoBeiLadevorgang wrong type: " & _
                                m_typ & ", ProcstepNo: " & abschnitt.ProcstepNo & ", e_no: " & _
                                m_no & ", segment: " & abschnitt.AbschnittsNo)

        End Function

        ''' <summary>
        ''' Ergänzt bei einem Aufkohlprogramm den Ladevorgang 
        ''' </summary>
        ''' <param name="abschnitt"></param>
        ''' <param name="p_konfig"></param>
        ''' <remarks></remarks>
        Public Sub addAufkohlSollwerteBeiLadevorgang(ByRef abschnitt As HlpProgrammabschnitt, _
                               ByRef p_konfig As XMLConfig, _
                               ByVal ist_AK_Rezept As Boolean)
            ' Registers the element's setpoints as entered in the segment. For AK recipes a
            ' Gradient or Gradient_oder_Abschnittszeit segment first gets the configured
            ' temperature setpoint, and then only setpoints that are visible in the AK editor are
            ' added; other recipes get all of them.
            Select Case m_typ
                Case enVElementTyp.Gradient, enVElementTyp.Gradient_oder_Abschnittszeit
                    If ist_AK_Rezept Then
                        'Wegen Leistungseinstellung Temperatur als fester Sollwert, wird die Temperatur in jedem Abschnitt 
                        'eingegeben, wenn es sich um einen Gradient- oder Gradient-oder-Abschnittszeit-Abschnitt handelt
                        abschnitt.addSollwertNoEingabe(p_konfig.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur))
                    End If
                    For Each sw As Short In m_sollwerte_no
                        If Not ist_AK_Rezept Then
                            abschnitt.addSollwertNoEingabe(sw)
                        Else
                            'für AK-Rezepte nur die im AK-Editor sichtbaren Sollwerte
                            If p_konfig.istSollwertNoSollwertDerImAKEditorSichtbarSeinSoll(sw) Then
                                abschnitt.addSollwertNoEingabe(sw)
                            End If
                        End If
                    Next
                Case enVElementTyp.Sollwert, enVElementTyp.Sollwerte_Und
                    For Each sw As Short In m_sollwerte_no
                        If Not ist_AK_Rezept Then
                            abschnitt.addSollwertNoEingabe(sw)
                        Else
                            'für AK-Rezepte nur die im AK-Editor sichtbaren Sollwerte
                            If p_konfig.istSollwertNoSollwertDerImAKEditorSichtbarSeinSoll(sw) Then
                                abschnitt.addSollwertNoEingabe(sw)
                            End If
                        End If
                    Next
            End Select
        End Sub

        ''' <summary>
        ''' Returns the value of the first entry whose Index equals the setpoint number and throws
        ''' when there is none. ShowDialog calls it for every setpoint of the element, so the before
        ''' list must cover all of them.
        ''' </summary>
        Public Function getBeforeSetpvalFromList(ByVal p_sw_no As Integer, ByVal setpvals As List(Of HlpDoubleInfo)) As Double
            For Each sinfo As HlpDoubleInfo In setpvals
                If sinfo.Index = p_sw_no Then
                    Return sinfo.Wert
                End If
            Next
            Throw New Exception("SW.No not found: " & p_sw_no)
        End Function

        ''' <summary>
        ''' Öffnet (ganz generell) den Dialog, der dem akt. Elementtyp entspricht
        ''' </summary>
        ''' <param name="before_elementNo">Liefert entweder -1 bei AnwerDialogs.Abort oder das 
        ''' Element, welches nach dieser Dialogabfrage zu ziehen ist</param>
        ''' <param name="prog_abschnitt"></param>
        ''' <param name="p_recipe"></param>
        ''' <param name="ecs_sprachkuerzel"></param>
        ''' <param name="ist_AufkohlProgramm"></param>
        ''' <param name="ist_Initabschnitt"></param>
        ''' <param name="before_segment_or_default_steuerspur"></param>
        ''' <param name="before_segment_or_default_sollwerte"></param>
        ''' <returns>Nimmt immer einen Index an beginnend bei 1.
        ''' Startindex für Findfunktion muß nicht mehr angegeben werden, default to 0</returns>
        ''' <remarks></remarks>
        Public Function ShowDialog(ByVal before_elementNo As Short, _
                                   ByRef prog_abschnitt As HlpProgrammabschnitt, _
                                   ByRef p_recipe As AnwRezept, _
                                   ByVal ecs_sprachkuerzel As String, _
                                   ByVal ist_AufkohlProgramm As Boolean, _
                                   ByVal ist_Initabschnitt As Boolean, _
                                   ByVal before_segment_or_default_sollwerte As List(Of HlpDoubleInfo), _
                                   ByVal before_segment_or_default_steuerspur As List(Of HlpIntBooleanInfo), _
                                   ByVal before_segment_abschnittszeit As Long _
                                   ) As Short

            ' Ende and elements without pointers open no dialog and return 0.
            Dim dlg As Form = Nothing
            If m_zeiger.Count <= 0 Or m_typ = enVElementTyp.Ende Then
                'kein Dialog und kein Abtausch
                Return 0
            End If

            Select Case m_typ
                Case enVElementTyp.Abschnittszeit, _
                     enVElementTyp.Abschnittszeit_mit_Sekunden
                    ' The time dialog gets the bounds 1*60 and 99*60*60, that is 60 and 356400,
                    ' along with the previous segment's time.
                    dlg = New DlgVfsAbschnittszeit(m_zeiger(0).Ziel_No, 1 * 60, 99 * 60 * 60, Fenstertext(ecs_sprachkuerzel), prog_abschnitt, p_recipe, ecs_sprachkuerzel, before_segment_abschnittszeit)
                Case enVElementTyp.Gradient
                    ' Each setpoint dialog starts from the previous segment's value or the
                    ' default, which getBeforeSetpvalFromList must find or throw.
                    Dim before_setpval As Double = getBeforeSetpvalFromList(m_sollwerte_no(0), before_segment_or_default_sollwerte)
                    dlg = New DlgVfsGradient(m_zeiger(0).Ziel_No, Fenstertext(ecs_sprachkuerzel), prog_abschnitt, p_recipe, ecs_sprachkuerzel, m_sollwerte_no(0), before_setpval)
                Case enVElementTyp.Gradient_oder_Abschnittszeit
                    Dim before_setpval As Double = getBeforeSetpvalFromList(m_sollwerte_no(0), before_segment_or_default_sollwerte)
                    dlg = New DlgVfsGradientenOderTemperatur(m_zeiger(0).Ziel_No, Fenstertext(ecs_sprachkuerzel), prog_abschnitt, p_recipe, ecs_sprachkuerzel, ist_AufkohlProgramm, m_sollwerte_no(0), before_setpval, before_segment_abschnittszeit)
                Case enVElementTyp.Sollwert
                    If m_sollwerte_no.Count <> 1 Then
                        Throw New Exception("AnwVerfahrensschritt.ShowDialog Sollwerte-Anzahl<>1 (a)")
                    End If
                    Dim before_setpval As Double = getBeforeSetpvalFromList(m_sollwerte_no(0), before_segment_or_default_sollwerte)
                    ' The setpoint is registered as entered before the dialog opens; for AK
                    ' programs only when it is visible in the AK editor. The undo code after the
                    ' dialog mirrors this rule.
                    dlg = New DlgVfsSollwert(m_zeiger(0).Ziel_No, Fenstertext(ecs_sprachkuerzel), m_sollwerte_no(0), p_recipe, p_recipe.KonfigDeprecatedDontUseIt(m_sollwerte_no(0)).Format, prog_abschnitt, ecs_sprachkuerzel, ist_AufkohlProgramm, ist_Initabschnitt, before_setpval)
                    If ist_AufkohlProgramm Then
                        If p_recipe.KonfigDeprecatedDontUseIt.istSollwertNoSollwertDerImAKEditorSichtbarSeinSoll(m_sollwerte_no(0)) Then
                            prog_abschnitt.addSollwertNoEingabe(m_sollwerte_no(0))
                        End If
                    Else
                        prog_abschnitt.addSollwertNoEingabe(m_sollwerte_no(0))
                    End If
                Case enVElementTyp.Sollwerte_Und

                    'Vorwerte bestimmen
                    Dim before_values As New List(Of HlpDoubleInfo)
                    For Each w_no As Short In m_sollwerte_no
                        before_values.Add(New HlpDoubleInfo(w_no, getBeforeSetpvalFromList(w_no, before_segment_or_default_sollwerte)))
                    Next
                    ' The dialog gets the full before list. Each setpoint is then registered with
                    ' the same AK visibility rule as for Sollwert.
                    dlg = New DlgVfsSollwertUnd(m_zeiger(0).Ziel_No, Fenstertext(ecs_sprachkuerzel), m_sollwerte_no, p_recipe, prog_abschnitt, ecs_sprachkuerzel, ist_AufkohlProgramm, before_segment_or_default_sollwerte)
                    If ist_AufkohlProgramm Then
                        For Each sw As Short In m_sollwerte_no
                            If p_recipe.KonfigDeprecatedDontUseIt.istSollwertNoSollwertDerImAKEditorSichtbarSeinSoll(sw) Then
                                prog_abschnitt.addSollwertNoEingabe(sw)
                            End If
                        Next
                    Else
                        For Each sw As Short In m_sollwerte_no
                            prog_abschnitt.addSollwertNoEingabe(sw)
                        Next
                    End If
                Case enVElementTyp.Spur_Oder
                    ' Spur_Oder and Spurzustands_Verzweigung get the whole pointer list, because
                    ' the choice of pointer belongs to the dialog; the other track types get only
                    ' the single target.
                    dlg = New DlgVfsSpurOder(Fenstertext(ecs_sprachkuerzel), SteuerspurenNo, p_recipe, m_zeiger, prog_abschnitt, ecs_sprachkuerzel, before_segment_or_default_steuerspur)
                Case enVElementTyp.Spur_Und
                    dlg = New DlgVfsSpurUnd(m_zeiger(0).Ziel_No, Fenstertext(ecs_sprachkuerzel), SteuerspurenNo, p_recipe, prog_abschnitt, ecs_sprachkuerzel, before_segment_or_default_steuerspur)
                Case enVElementTyp.Spur_Verriegelung
                    dlg = New DlgVfsSpurVerriegelung(m_zeiger(0).Ziel_No, Fenstertext(ecs_sprachkuerzel), SteuerspurenNo, p_recipe, prog_abschnitt, ecs_sprachkuerzel, before_segment_or_default_steuerspur)
                Case enVElementTyp.Spurzustands_Verzweigung
                    dlg = New DlgVfsSpurzustandsVerzweigung(SteuerspurenNo(0), p_recipe, Zeigers, prog_abschnitt, ecs_sprachkuerzel, before_segment_or_default_steuerspur, Fenstertext(ecs_sprachkuerzel))
                Case Else
                    Throw New Exception("VElement.ShowDialog() -> ungültiger Typ: " & m_typ)
            End Select

            ' The dialog is modal, and its Tag is read before Dispose.
            Dim ret As DialogResult = dlg.ShowDialog()
            Dim dlg_tag As Object = dlg.Tag
            dlg.Dispose()

            If ret = DialogResult.OK Then
                ' On OK the dialog's Tag is returned, converted to Short; on Abort -1 is returned.
                ' Any other result goes on to the undo code.
                Return dlg_tag
            ElseIf ret = DialogResult.Abort Then
                Return -1
            End If

            'Abträege normalerweise löschen
            If Typ = enVElementTyp.Spur_Oder Or Typ = enVElementTyp.Spur_Verriegelung Or Typ = enVElementTyp.Spur_Und Then
                ' Restores every track of the element to its before value. Both lists are
                ' indexed from 0, in track order.
                For Each s As Integer In SteuerspurenNo
                    ' Both lists are indexed from 0, so track N is read and written at N-1. Only
                    ' the element's own tracks are restored.
                    prog_abschnitt.Steuerspur(s - 1) = before_segment_or_default_steuerspur(s - 1).Wert
                Next
            End If
            ' Gradient and Gradient_oder_Abschnittszeit did not register a setpoint before their
            ' dialogs, so this removes the setpoint that addAufkohlSollwerteBeiLadevorgang
            ' registers: the temperature for AK programs, otherwise the element's own setpoint.
            If Typ = enVElementTyp.Gradient Or _
               Typ = enVElementTyp.Gradient_oder_Abschnittszeit Then
                'Setzen des Sollwertes
                If ist_AufkohlProgramm Then
                    prog_abschnitt.removeSollwertNoEingabe(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur))
                Else
                    prog_abschnitt.removeSollwertNoEingabe(m_sollwerte_no(0))
                End If
            End If
            ' Mirrors the registration made before the Sollwert dialog, including the AK
            ' visibility test.
            If Typ = enVElementTyp.Sollwert Then
                'Setzen des Sollwertes
                If m_sollwerte_no.Count <> 1 Then
                    Throw New Exception("AnwVerfahrensschritt.ShowDialog Sollwerte-Anzahl<>1 (b)")
                End If
                If ist_AufkohlProgramm Then
                    If p_recipe.KonfigDeprecatedDontUseIt.istSollwertNoSollwertDerImAKEditorSichtbarSeinSoll(m_sollwerte_no(0)) Then
                        prog_abschnitt.removeSollwertNoEingabe(m_sollwerte_no(0))
                    End If
                Else
                    prog_abschnitt.removeSollwertNoEingabe(m_sollwerte_no(0))
                End If
            End If

            If Typ = enVElementTyp.Sollwerte_Und Then
                For Each sw As Short In m_sollwerte_no
                    ' OrElse skips the visibility lookup for non-AK programs, so there every
                    ' setpoint is removed; in AK programs only the visible ones, the same ones
                    ' that were registered.
                    If Not ist_AufkohlProgramm OrElse p_recipe.KonfigDeprecatedDontUseIt.istSollwertNoSollwertDerImAKEditorSichtbarSeinSoll(sw) Then
                        prog_abschnitt.removeSollwertNoEingabe(sw)
                    End If
                Next
            End If

            ' Cancel and any result other than OK and Abort give back the element that was current
            ' before the dialog.
            Return before_elementNo
        End Function


        ''' <summary>
        ''' Gibt die Liste "SteuerspurenNo" zurück
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property SteuerspurenNo() As List(Of Short)
            Get
                ' Returns the live list. removeZeigerAndAssociatedValue removes entries from it by
                ' pointer position.
                Return m_steuerspuren_no
            End Get
        End Property

        ''' <summary>
        ''' Gibt die Liste "SollwertNo" zurück
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property SollwertNo() As List(Of Short)
            Get
                ' Returns the live list; the XML writer and the dialogs read its first entry by
                ' position.
                Return m_sollwerte_no
            End Get
        End Property

        ''' <summary>
        ''' The type is fixed at construction; clone is the only other place that sets it.
        ''' </summary>
        Public ReadOnly Property Typ() As enVElementTyp
            Get
                Return m_typ
            End Get
        End Property

        ''' <summary>
        ''' Fügt einen Zeiger hinzu
        ''' </summary>
        ''' <param name="id_no"></param>
        ''' <param name="zielelement_no"></param>
        ''' <param name="type"></param>
        ''' <param name="polypoints"></param>
        ''' <remarks></remarks>
        Public Sub addZeiger(ByVal id_no As Short, _
                             ByVal zielelement_no As Short, _
                             ByVal type As VZeiger.enZeigerTyp, _
                             ByVal flipped As Boolean, _
                             ByVal distance_in_Percent As Byte, _
                             ByVal polypoints As List(Of Point), _
                             ByVal p_procstep_no As Integer)
            ' A pointer to the element's own number is logged and rejected with an exception.
            ' Duplicate ids and duplicate targets are accepted.
            If zielelement_no <> m_no Then
                m_zeiger.Add(New VZeiger(id_no, zielelement_no, type, flipped, distance_in_Percent, polypoints))
            Else
                'Zeiger von Element auf sich selbst?
                Debug.WriteLine("addZeiger -> Element zeigt auf sich selbst, ID: " & id_no & ", Target: " & zielelement_no, "ProcstepNo: " & p_procstep_no)
                Monitor.Msg(Monitor.Type.INFO, "Element-Info", "Element-No: " & id_no, "Target-Element-No: " & zielelement_no, "ProcstepNo: " & p_procstep_no)
                Throw New Exception("addZeiger -> Element zeigt auf sich selbst")
            End If
        End Sub

        ''' <summary>
        ''' Removes every pointer that targets the element and, for each one, the track at the same
        ''' position. The scan starts again after each removal, because changing the list inside For
        ''' Each would throw. For example, targets [A, B, A] with tracks [1, 2, 3] become [B, A]
        ''' with [2, 3], then [B] with [2]. Setpoints are left unchanged.
        ''' </summary>
        Public Sub removeZeigerAndAssociatedValue(ByVal zielelement_no As Short)
            'bei bekanntem Zeiger und bekanntem Zeigerziel...
            Dim exit_loop As Boolean = False
            While True
                exit_loop = True
                Dim counter As Integer = 0
                For Each z As VZeiger In m_zeiger
                    If z.Ziel_No = zielelement_no Then
                        'letzten Zeiger löschen
                        Debug.WriteLine("lösche Zeiger von E " & m_no & " auf E " & z.Ziel_No)
                        m_zeiger.Remove(z)
                        'Steuerspur löschen => Indexieren wie über Zeiger
                        If m_steuerspuren_no.Count - 1 >= counter Then
                            Debug.WriteLine("lösche Steuerspur von E " & m_no & " SW " & m_steuerspuren_no(counter))
                            m_steuerspuren_no.RemoveAt(counter)
                        End If
                        exit_loop = False
                        Exit For
                    End If
                    counter += 1
                Next
                If exit_loop Then
                    Exit While
                End If
            End While
        End Sub

        Public ReadOnly Property Zeigers() As List(Of VZeiger)
            Get
                Return m_zeiger
            End Get
        End Property

        ''' <summary>
        ''' gibt alle Elementnos als Array zurück
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>endet mit [Elementfehlerindex] (sehe Zeiger.count=1)</remarks>
        Public ReadOnly Property ZeigerExistNosAsArray() As Short()
            Get
                ' Returns Nothing when the element has no pointers; otherwise the targets are
                ' written in list order.
                If Zeigers.Count <= 0 Then
                    Return Nothing
                End If

                Dim ret(Zeigers.Count) As Short
                For i As Integer = 0 To Zeigers.Count - 1
                    ret(i) = Zeigers(i).Ziel_No
                Next

                Return ret
            End Get
        End Property

        Public ReadOnly Property Zeiger(ByVal id_no As Short) As VZeiger
            Get
                ' Looks a pointer up by IdNo, not by list position, and returns Nothing when no
                ' pointer has that id. The walk follows single-pointer elements through Zeiger(1).
                For Each z As VZeiger In m_zeiger
                    If z.IdNo = id_no Then
                        Return z
                    End If
                Next
                Return Nothing
            End Get
        End Property

        Public Sub addSollwertNo(ByVal sollwert_no As Short)
            ' Appends without a range or duplicate check; validation tests the range against the
            ' configuration.
            m_sollwerte_no.Add(sollwert_no)
        End Sub

        ''' <summary>
        ''' Liefert bzw. ermöglicht das Setzen der Elementnummer
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Beim Speichern wird der Wert vorgegeben, der in BDE hinterlegt
        ''' war.</remarks>
        Public Property No() As Short
            Get
                Return m_no
            End Get
            Set(ByVal value As Short)
                ' Changing the number does not change the targets of other elements' pointers that
                ' still hold the old number.
                m_no = value
            End Set
        End Property

        Public Sub addSteuerspurNo(ByVal steuerspur_no As Short)
            ' Appends without a check; the position matters for Spur_Oder, where it pairs the
            ' track with the pointer at the same index.
            m_steuerspuren_no.Add(steuerspur_no)
        End Sub
    End Class 'VElement
#End Region
End Class 'AnwVerfahrensschritt
