' Extends nested recipe classes with segment data and declares byte-sized result codes. ICSegment
' keeps setpoints and control tracks in two lists keyed by index: it can rebuild both lists from
' another segment, and its indexed properties update an existing entry in place or append a new
' one. ICLoop stores a repeat count over a range of segment numbers. ICDepreciatedSegment holds a
' segment number, a process step, a time, track strings and an append-only setpoint list. The
' enums give the outcomes of building a combined recipe, importing recipe files, saving an ECS
' recipe and exporting an OCSS program.
Imports BralaRen.Diffusion
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.CtrlRecipe

Partial Public Class AnwRezept
    Partial Class ICRezept

        Partial Class ICSegment

            ''' <summary>
            ''' Replaces this segment's setpoints and control tracks with copies of those in seg. It
            ''' builds new entries from each source entry's values instead of adding seg's entry
            ''' objects. Passing the segment itself leaves both lists empty, because seg's lists are
            ''' then the same lists and are cleared before they are read.
            ''' </summary>
            Public Sub initSollwerteUndSteuerspuren(ByVal seg As ICSegment)
                ' Clearing first means an index present here but absent in seg is dropped, not
                ' kept.
                m_sollwerte.Clear()
                m_steuerspuren.Clear()

                ' Neue Sollwerte hinzufügen
                For Each sw As HlpDoubleInfo In seg.Sollwerte
                    m_sollwerte.Add(New HlpDoubleInfo(sw.Index, sw.Wert))
                Next

                'Neue Steuerpuren hinzufügen
                For Each st As HlpIntBooleanInfo In seg.Steuerpuren
                    ' The constructor takes the value first, then the index, then the label. This
                    ' is the same order the Steuerspur setter uses when it appends.
                    m_steuerspuren.Add(New HlpIntBooleanInfo(st.Wert, st.Index, st.Bezeichnung))
                Next
            End Sub

#Region "Eigenschaften"

            ''' <summary>
            ''' Nummer des Segments
            ''' </summary>
            Public Property SegmentNo() As Integer
                Get
                    Return m_no
                End Get
                Set(ByVal value As Integer)
                    m_no = value
                End Set
            End Property

            ''' <summary>
            ''' Abschnittszeit als Zeichenkette
            ''' </summary>
            Public ReadOnly Property AbschnittszeitSekundenStr() As String
                Get
                    ' Zero or negative times are not formatted and fall back to the fixed string.
                    ' For example, 0 or -5 both yield "00:00:00", while 90 is passed on to
                    ' ProgrammFlexGrid.getSekundenToTimeString.
                    If m_abschnittszeit > 0 Then
                        Return ProgrammFlexGrid.getSekundenToTimeString(m_abschnittszeit, False)
                    End If
                    Return "00:00:00"
                End Get
            End Property


            ''' <summary>
            ''' Abschnittszeit als ganzzahliger Wert in Sekunden
            ''' </summary>
            Public Property AbschnittszeitSekunden() As Long
                Get
                    Return m_abschnittszeit
                End Get
                Set(ByVal value As Long)
                    m_abschnittszeit = value
                End Set
            End Property

            ''' <summary>
            ''' Verfahrensschritt Nummer
            ''' </summary>
            Public Property VerfahrensschrittNo() As Short
                Get
                    Return m_verfahrensschritt_no
                End Get
                Set(ByVal value As Short)
                    m_verfahrensschritt_no = value
                End Set
            End Property

            ''' <summary>
            ''' Verfahrensschritt Text
            ''' </summary>
            Public Property Verfahrensschritt() As String
                Get
                    Return m_verfahrensschritt
                End Get
                Set(ByVal value As String)
                    m_verfahrensschritt = value
                End Set
            End Property


            ''' <summary>
            ''' Liste der Sollwerte
            ''' </summary>
            Public ReadOnly Property Sollwerte() As List(Of HlpDoubleInfo)
                Get
                    ' Returns the live list, not a copy, so callers that add or remove entries
                    ' change the segment directly.
                    Return m_sollwerte
                End Get
            End Property

            ''' <summary>
            ''' Liste der Steuerspuren
            ''' </summary>
            Public ReadOnly Property Steuerpuren() As List(Of HlpIntBooleanInfo)
                Get
                    ' Returns the live list, the same one that the Steuerspur property searches
                    ' and appends to.
                    Return m_steuerspuren
                End Get
            End Property

            ''' <summary>
            ''' Liefert bzw. setzt einzelnen Sollwert
            ''' </summary>
            Default Public Property Sollwert(ByVal sollwert_no As Short) As Double
                Get
                    ' Linear search by Index. If an index occurs twice, the first entry in list
                    ' order wins.
                    For Each sw As HlpDoubleInfo In m_sollwerte
                        If sw.Index = sollwert_no Then
                            Return sw.Wert
                        End If
                    Next

                    ' A missing index is only written to debug output, and 0 is returned. Callers
                    ' therefore cannot tell a missing setpoint from a stored 0.
                    Debug.WriteLine("!!! Fehler -> ICSegment.Sollwert: " & sollwert_no & ", Count: " & m_sollwerte.Count)
                    Return 0
                End Get
                Set(ByVal value As Double)
                    ' Updates the first entry with a matching index and stops. If none matches, a
                    ' new entry is appended. For example, setting index 7 on a segment that holds
                    ' indexes 1 and 2 grows the list to three entries, in insertion order rather
                    ' than index order.
                    For Each sw As HlpDoubleInfo In m_sollwerte
                        If sw.Index = sollwert_no Then
                            sw.Wert = value
                            Return
                        End If
                    Next
                    'Neuen Sollwert hinzufügen
                    m_sollwerte.Add(New HlpDoubleInfo(sollwert_no, value))
                End Set
            End Property

            ''' <summary>
            ''' Liefert bzw setzt einzelne Steuerspur
            ''' </summary>
            Public Property Steuerspur(ByVal steuerspur_no As Short) As Boolean
                Get
                    ' An unknown track index reads as False. Unlike Sollwert, nothing is logged,
                    ' so a missing track looks the same as one that is switched off.
                    For Each st As HlpIntBooleanInfo In m_steuerspuren
                        If st.Index = steuerspur_no Then
                            Return st.Wert
                        End If
                    Next
                    Return False
                End Get
                Set(ByVal value As Boolean)
                    ' Same update-or-append rule as the Sollwert setter. A track appended here
                    ' gets an empty label.
                    For Each st As HlpIntBooleanInfo In m_steuerspuren
                        If st.Index = steuerspur_no Then
                            st.Wert = value
                            Return
                        End If
                    Next

                    'Neue Steurspur hinzufügen
                    m_steuerspuren.Add(New HlpIntBooleanInfo(value, steuerspur_no, ""))
                End Set
            End Property

#End Region

        End Class

        ''' <summary>
        ''' Pairs a loop number with a VonSegment and BisSegment value and a repeat count. The range
        ''' is fixed at construction, while the number and the repeat count stay writable. Nothing
        ''' here checks how the two segment numbers relate to each other.
        ''' </summary>
        Class ICLoop
            Dim m_no As UShort = 0
            Dim m_von_segment As UShort = 0
            Dim m_bis_segment As UShort = 0
            Dim m_wiederholungen As UShort = 0

            ''' <summary>
            ''' UShort parameters rule out negative numbers and counts at the call site.
            ''' </summary>
            Sub New(ByVal no As UShort, ByVal von_segment As UShort, ByVal bis_segment As UShort, ByVal repeats As UShort)
                m_no = no
                m_von_segment = von_segment
                m_bis_segment = bis_segment
                m_wiederholungen = repeats
            End Sub

            Public Property No() As UShort
                Get
                    Return m_no
                End Get
                Set(ByVal value As UShort)
                    m_no = value
                End Set
            End Property

            Public ReadOnly Property VonSegment() As UShort
                Get
                    Return m_von_segment
                End Get
            End Property

            Public ReadOnly Property BisSegment() As UShort
                Get
                    Return m_bis_segment
                End Get
            End Property

            Public Property Wiederholungen() As UShort
                Get
                    Return m_wiederholungen
                End Get
                Set(ByVal value As UShort)
                    m_wiederholungen = value
                End Set
            End Property

        End Class

        ''' <summary>
        ''' Holds segment data in a different layout from ICSegment: the process step is only a
        ''' number, the time is named Time, setpoints are ICSollwert objects, and the tracks are two
        ''' strings. Number, step and time can only be set through the constructor.
        ''' </summary>
        Class ICDepreciatedSegment
            Private m_no As Short
            Private m_procstep As Short
            Private m_time As Long
            Private m_SetpVal As New List(Of ICSollwert)
            Private m_TracksOn As String = ""
            Private m_TracksOff As String = ""

            ''' <summary>
            ''' Both track strings default to empty, which the hasTracks functions read as "no
            ''' tracks".
            ''' </summary>
            Public Sub New(ByVal no As Short, ByVal procstep_no As Short, _
                           ByVal segment_time As Long, Optional ByVal tracksOn As String = "", Optional ByVal tracksOff As String = "")
                m_no = no
                m_procstep = procstep_no
                m_time = segment_time
                m_TracksOn = tracksOn
                m_TracksOff = tracksOff
            End Sub
            ''' <summary>
            ''' VB string equality treats Nothing like an empty string. So a Nothing assigned
            ''' through TracksOn also makes this return False.
            ''' </summary>
            Public Function hasTracksOn() As Boolean
                Return Not m_TracksOn = ""
            End Function

            Public Function hasTracksOff() As Boolean
                Return Not m_TracksOff = ""
            End Function
            Public Property TracksOn() As String
                Get
                    Return m_TracksOn
                End Get
                Set(ByVal value As String)
                    m_TracksOn = value
                End Set
            End Property

            Public Property TracksOff() As String
                Get
                    Return m_TracksOff
                End Get
                Set(ByVal value As String)
                    m_TracksOff = value
                End Set
            End Property
            Public ReadOnly Property No() As Short
                Get
                    Return m_no
                End Get
            End Property

            Public ReadOnly Property ProcstepNo() As Short
                Get
                    Return m_procstep
                End Get
            End Property

            Public ReadOnly Property Time() As Long
                Get
                    Return m_time
                End Get
            End Property

            ''' <summary>
            ''' Appends without checking for an existing number. A repeated number leaves two
            ''' entries, and getSollwert then finds only the first.
            ''' </summary>
            Public Sub addSollwert(ByVal no As Short, ByVal value As Double)
                m_SetpVal.Add(New ICSollwert(no, value))
            End Sub

            ''' <summary>
            ''' The Integer argument is compared with the Short number, and the first match is
            ''' returned. Nothing comes back when no entry matches, so callers must check the result
            ''' before use.
            ''' </summary>
            Public Function getSollwert(ByVal sw_no As Integer) As ICSollwert
                For Each iSw As ICSollwert In m_SetpVal
                    If iSw.No = sw_no Then
                        Return iSw
                    End If
                Next
                Return Nothing
            End Function

            ''' <summary>
            ''' Exposes the live list, so entries can also be added through it without going through
            ''' addSollwert.
            ''' </summary>
            Public ReadOnly Property SollwertListe() As List(Of ICSollwert)
                Get
                    Return m_SetpVal
                End Get
            End Property

            ''' <summary>
            ''' Immutable number/value pair. A value is changed by adding a new entry, not by
            ''' editing one.
            ''' </summary>
            Public Class ICSollwert
                Dim m_no As Short
                Dim m_value As Double

                Public Sub New(ByVal no As Short, ByVal value As Double)
                    m_no = no
                    m_value = value
                End Sub
                Public ReadOnly Property No() As Short
                    Get
                        Return m_no
                    End Get
                End Property

                Public ReadOnly Property Value() As Double
                    Get
                        Return m_value
                    End Get
                End Property
            End Class
        End Class

    End Class

    ''' <summary>
    ''' Diese Aufzählung beinhaltet Rückgabewerte des Baue XML Gesamtrezept Befehl der internen DLL
    ''' </summary>
    Public Enum enBaueGesamtRezept As Byte
        ''' <summary>
        ''' Byte codes returned by the command that builds the combined XML recipe. 0 marks an
        ''' unexpected error and 1 success, and the higher values name the specific check that
        ''' failed.
        ''' </summary>
        Unerwarteter_Fehler = 0
        OK = 1
        AK_Rezept_aber_mehr_als_ein_Teilrezept = 2
        Init_Rezept_Index_falsch = 3
        Keine_Rezepte = 4
        Konfigs_unterschiedlich = 5
        SegmentAnzahl_Falsch = 6
        Sollweruebername_von_disableten_Abschnitten_fehlgeschlagen = 7
    End Enum

    ''' <summary>
    ''' Beinhaltet die Rückgabewerte einer Rezeptimportierung aus den alten E2000 Rezept Dateien
    ''' </summary>
    Public Enum enE2000RezeptImport As Byte
        ''' <summary>
        ''' Byte codes for a recipe file import. 0 is undefined and 1 is OK. Codes 15 to 25 and 30
        ''' to 32 each report that one named section is missing from the file, so the file cannot be
        ''' read.
        ''' </summary>
        undefiniert = 0
        OK = 1
        REZ_Datei_existiert_nicht = 2
        REZ_Datei_ungueltiger_Parameter = 3
        Unzip_Pfad_existiert_nicht = 4
        Unzip_Pfad_ungueltiger_Parameter = 5
        REZ_Datei_nicht_einlesbar = 6
        XML_Rezept_konnte_nicht_erstellt_werden = 7
        Temporaere_Dateien_konnten_nicht_geloescht_werden = 8
        Konfig_konnte_nicht_erstellt_werden = 9
        Konfig_konnte_nicht_erstellt_werden_Crc = 10
        Rezept_ist_bezueglich_Konfig_ungueltig = 11
        Konfig_konnte_nicht_erstellt_werden_Exception = 12
        Exception_bei_Konfig_gegen_Rezept_Check = 13
        RezeptString_konnte_nicht_erstellt_werden = 14
        REZ_Datei_nicht_einlesbar_CSW_fehlt = 15
        REZ_Datei_nicht_einlesbar_CVS_fehlt = 16
        REZ_Datei_nicht_einlesbar_CDS_fehlt = 17
        REZ_Datei_nicht_einlesbar_CVD_fehlt = 18
        REZ_Datei_nicht_einlesbar_CIN_fehlt = 19
        REZ_Datei_nicht_einlesbar_VSW_fehlt = 20
        REZ_Datei_nicht_einlesbar_VDS_fehlt = 21
        REZ_Datei_nicht_einlesbar_VIN_fehlt = 22
        REZ_Datei_nicht_einlesbar_VLO_fehlt = 23
        REZ_Datei_nicht_einlesbar_CMA_fehlt = 24
        REZ_Datei_nicht_einlesbar_CKD_fehlt = 25
        Exception_bei_readECSRecipe = 26
        PSW_Konfig_konnte_nicht_erstellt_werden = 27
        AK_Procsteps_konnte_nicht_erstellt_werden = 28
        AK_Procsteps_sind_fehlerhaft_erstellt_worden = 29
        REZ_Datei_nicht_einlesbar_UDC_fehlt = 30
        REZ_Datei_nicht_einlesbar_UDV_fehlt = 31
        REZ_Datei_nicht_einlesbar_CPF_fehlt = 32
    End Enum

    ''' <summary>
    ''' Fehlerstatus beim Speichern eines ECS-Rezeptes
    ''' </summary>
    Public Enum enNewRecipe As Byte
        ''' <summary>
        ''' Die Konfig-Datei ist nicht zulässig
        ''' </summary>
        Config_illegal = 0
        ''' <summary>
        ''' Ok
        ''' </summary>
        OK = 1
        ''' <summary>
        ''' Der Check-Summen des Konfig-Datei ist falsch
        ''' </summary>
        Config_CRC_error = 2
        ''' <summary>
        ''' Das Rezept-Programm enthält ungültige Verfahrensschritte
        ''' </summary>
        PSW_Procsteps_illegal = 4
        ''' <summary>
        ''' Der Check-Summe des Rezept-Programm ist falsch
        ''' </summary>
        PSW_CRC_error = 5
        ''' <summary>
        ''' Unerwarteter Fehler aufgetretten
        ''' </summary>
        Unexpected_error = 3
    End Enum

    ''' <summary>
    ''' Exportierung eines Programmes vom OCSSProgramm in ein ECSProgramm
    ''' </summary>
    Public Enum enOCSSProgrammExport As Byte
        ''' <summary>
        ''' These members carry no explicit values, so they are numbered from 0 in declaration
        ''' order: the unknown error is 0 and OK is 1. Inserting or reordering members changes the
        ''' byte values of every member after that point.
        ''' </summary>
        Unbekannter_Fehler
        OK
        AlteKonfig_Laesst_sich_nicht_zur_aktuellen_konvertieren
        AktuelleECSKonfig_entspricht_nicht_der_OCSS_Konfig
        Sollwerteanzahl_AktuelleECSKonfig_OCSSKonfig_ungleich
        Steuerspurenanzahl_AktuelleECSKonfig_OCSSKonfig_ungleich
        Verfahrensschritteanzahl_AktuelleECSKonfig_OCSSKonfig_ungleich
    End Enum

End Class
