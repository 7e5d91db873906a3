' Exports the recipe that is open in the editor into an existing Access database through the Jet
' OLE DB provider, and holds the in-memory recipe model that supplies the exported values. The
' export writes rows in a fixed order: first the ProgInfo header, then the process-step and
' segment-time rows, then the loops, setpoints, tracks, userdata configuration and userdata
' values. Most segment-based rows take a column list from getSegmentString and a matching
' comma-prefixed value fragment from ICRezept, so both must yield the same number of entries. The
' outer material properties read and write a userdata value when one is mapped for that purpose,
' and otherwise use the plain ICRezept field.
Imports System
Imports System.Xml
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports System.Collections.Generic
Imports System.Data.OleDb
Imports System.Data

Partial Public Class AnwRezept

    ''' <returns>True erzeugt, false konnte nicht erzeugt werden</returns>
    ''' <remarks>erzeugt aus allen Daten, die jetzt in dem Rezept hier gerade schon drin stehen ein Rezept in einer Rezept.mdb (Zielpfad) datei</remarks>
    Private Function erzeugeRezeptMDB(ByVal ziel_mdb_pfad_inkl_dateiname As String, ByVal max_segment_anzahl As Integer) As Boolean

        Dim _pg_con As OleDbConnection
        Dim _pg_cmd As OleDbCommand

        ' Records the export phase reached (0 to 8), so the failure message in the Catch block
        ' shows which group of inserts was running.
        Dim _step As Integer = 0

        ' Raises the segment count to at least the recipe's actual segment count, so the column
        ' list and the padded value strings cover every segment. For example, a caller passing 10
        ' for a 12-segment recipe gets columns Seg00 to Seg11.
        If (_rezept.ActNumOfSegments > max_segment_anzahl) Then
            max_segment_anzahl = _rezept.ActNumOfSegments
        End If

        _step = 0

        ' The target path is placed directly into the Jet 4.0 connection string, and the file must
        ' already contain the tables used below.
        _pg_con = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ziel_mdb_pfad_inkl_dateiname & ";")

        Try

            _pg_con.Open()

            _step = 1

            ' One command object is reused for every insert; only its CommandText and Parameters
            ' change between executions.
            _pg_cmd = New OleDbCommand("", _pg_con)

            _step = 2

            Dim Param As OleDbParameter
            Dim Param_Programname As OleDbParameter
            Dim Param_ProgramnumberMax As OleDbParameter
            Dim Param_CreatedDate As OleDbParameter
            Dim Param_ModifiedDate As OleDbParameter

            'Rezept Informationen
            '####################

            _pg_cmd.CommandText = "INSERT INTO ProgInfo ([ProgNumber], [ProgName], [ActNumOfSeg], " + _
                                    "[MaxNumOfSeg], [ActNumOfLoops], [MaxNumOfLoops], [ActNumOfSetpVal], " + _
                                    "[MaxNumOfSetpVal], [ActNumOfTracks], [MaxNumOfTracks], [ActNumOfProgUserData], " + _
                                    "[MaxNumOfProgUserData], [DateCreate], [DateChange]) " + _
                                  "VALUES(?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"

            ' The SQL uses positional ? markers, so values are bound in the order they are added
            ' and the "@" names serve only as labels; the Add order must match the column order in
            ' the INSERT.
            Param = New OleDbParameter("@ProgNumber", OleDbType.Integer, 5, "[ProgNumber]")
            Param.Value = _rezept.ProgrammNr
            _pg_cmd.Parameters.Add(Param)

            Param_Programname = New OleDbParameter("@ProgName", OleDbType.VarChar, 80, "[ProgName]")
            Param_Programname.Value = _rezept.Programmname
            _pg_cmd.Parameters.Add(Param_Programname)

            Dim P3 As New OleDbParameter("@ActNumOfSeg", OleDbType.Integer, 5, "[ActNumOfSeg]")
            P3.Value = _rezept.ActNumOfSegments
            _pg_cmd.Parameters.Add(P3)

            Dim P4 As New OleDbParameter("@MaxNumOfSeg", OleDbType.Integer, 5, "[MaxNumOfSeg]")
            ' The Max columns take the configured maximums rather than max_segment_anzahl.
            P4.Value = _konfig.MaximaleRezeptabschnitte
            _pg_cmd.Parameters.Add(P4)

            Dim P5 As New OleDbParameter("@ActNumOfLoops", OleDbType.Integer, 5, "[ActNumOfLoops]")
            P5.Value = _rezept.ActNumOfLoops
            _pg_cmd.Parameters.Add(P5)

            Dim P6 As New OleDbParameter("@MaxNumOfLoops", OleDbType.Integer, 5, "[MaxNumOfLoops]")
            P6.Value = _konfig.MaximaleLoops
            _pg_cmd.Parameters.Add(P6)

            Dim P7 As New OleDbParameter("@ActNumOfSetpVal", OleDbType.Integer, 5, "[ActNumOfSetpVal]")
            P7.Value = _konfig.getSollwerteAnzahl
            _pg_cmd.Parameters.Add(P7)

            Dim P8 As New OleDbParameter("@MaxNumOfSetpVal", OleDbType.Integer, 5, "[MaxNumOfSetpVal]")
            P8.Value = _konfig.MaximaleSollwerte
            _pg_cmd.Parameters.Add(P8)

            Dim P9 As New OleDbParameter("@ActNumOfTracks", OleDbType.Integer, 5, "[ActNumOfTracks]")
            P9.Value = _konfig.getSteuerspurAnzahl
            _pg_cmd.Parameters.Add(P9)

            Dim P10 As New OleDbParameter("@MaxNumOfTracks", OleDbType.Integer, 5, "[MaxNumOfTracks]")
            P10.Value = _konfig.MaximaleSteuerspuren
            _pg_cmd.Parameters.Add(P10)

            Dim P11 As New OleDbParameter("@ActNumOfProgUserData", OleDbType.Integer, 5, "[ActNumOfProgUserData]")
            P11.Value = _konfig.UserdataKonfigs.Count
            _pg_cmd.Parameters.Add(P11)

            ' Both the actual and the maximum userdata counts are written from the same
            ' configuration count.
            Dim P12 As New OleDbParameter("@MaxNumOfProgUserData", OleDbType.Integer, 5, "[MaxNumOfProgUserData]")
            P12.Value = _konfig.UserdataKonfigs.Count
            _pg_cmd.Parameters.Add(P12)

            Param_CreatedDate = New OleDbParameter("@DateCreate", OleDbType.Date, 40, "[DateCreate]")
            Param_CreatedDate.Value = Me.RezeptErstellt
            _pg_cmd.Parameters.Add(Param_CreatedDate)

            Param_ModifiedDate = New OleDbParameter("@DateChange", OleDbType.Date, 40, "[DateChange]")
            Param_ModifiedDate.Value = Me.RezeptVeraendert
            _pg_cmd.Parameters.Add(Param_ModifiedDate)

            _step = 3
            _pg_cmd.ExecuteNonQuery()

            ' Clears the header parameters so the following inserts, which carry their values
            ' inline, do not pick up stale positional parameters.
            _pg_cmd.Parameters.Clear()

            '2. Inhalte der Sollwerte/Tracks/Loops eintragen:
            '################################################

            Dim segStr As String
            ' Builds the column suffix for all segment rows, e.g. 3 gives
            ' ",[Seg00],[Seg01],[Seg02]".
            segStr = getSegmentString(max_segment_anzahl)


            'Sollwerte:
            _pg_cmd.CommandText = "INSERT INTO SetpVal ([Number],[Name]" & segStr & ") " + _
                                    "VALUES(-2,'Verfahrenschritt'" & _rezept.VerfahrensschritteNoValueString(max_segment_anzahl) & ")"
            ' The process-step row uses Number -2 and the segment-time row uses -1, while
            ' configured setpoints use 1 upward. The value strings are concatenated into the SQL
            ' and must supply exactly max_segment_anzahl comma-prefixed entries.
            _pg_cmd.ExecuteNonQuery()
            _pg_cmd.CommandText = "INSERT INTO SetpVal ([Number],[Name]" & segStr & ") " + _
                                    "VALUES(-1,'Abschnittszeit'" & _rezept.AbschnittszeitenValueString(max_segment_anzahl) & ")"
            _pg_cmd.ExecuteNonQuery()

            ' Loop rows 1, 2 and 3 hold the from-segment, to-segment and repetition count for up
            ' to eight loops, one loop per LoopN column.
            _pg_cmd.CommandText = "INSERT INTO Loops ([Number], [Loop1], [Loop2], [Loop3], [Loop4], [Loop5], [Loop6], [Loop7], [Loop8]) " + _
                                  "VALUES(1" & _rezept.getLoopStringFuerVonIndizies & ")"

            _pg_cmd.ExecuteNonQuery()

            _pg_cmd.CommandText = "INSERT INTO Loops ([Number], [Loop1], [Loop2], [Loop3], [Loop4], [Loop5], [Loop6], [Loop7], [Loop8]) " + _
                                  "VALUES(2" & _rezept.getLoopStringFuerBisIndizies & ")"

            _pg_cmd.ExecuteNonQuery()

            _pg_cmd.CommandText = "INSERT INTO Loops ([Number], [Loop1], [Loop2], [Loop3], [Loop4], [Loop5], [Loop6], [Loop7], [Loop8]) " + _
                                  "VALUES(3" & _rezept.getLoopStringFuerWiederholungenIndizies & ")"

            _step = 4
            _pg_cmd.ExecuteNonQuery()

            _step = 5

            ' Each setpoint row inlines its segment values formatted with that setpoint's decimal
            ' places, while only the name is passed as the single ? parameter.
            For i = 1 To _konfig.getSollwerteAnzahl

                _pg_cmd.CommandText = "INSERT INTO SetpVal ([Number],[Name]" & segStr & ") " & _
                                      "VALUES(" & i & ", ? " & _rezept.SollwertValueString(i, _konfig(i).Nachkommastellen, max_segment_anzahl) & ")"

                Dim Param_Bezeichnung As New OleDbParameter("@Name", OleDbType.VarChar, 40, "[Name]")
                Param_Bezeichnung.Value = _konfig(i).Name
                _pg_cmd.Parameters.Add(Param_Bezeichnung)

                _pg_cmd.ExecuteNonQuery()
                ' Removes the name parameter so the next iteration binds its own name in the only
                ' ? position.
                _pg_cmd.Parameters.Clear()

            Next

            'Steuerspuren:
            _step = 6
            ' Track rows follow the same pattern as setpoints, using track numbers 1 upward and
            ' the track names from the configuration.
            For i = 1 To _konfig.getSteuerspurAnzahl
                _pg_cmd.CommandText = "INSERT INTO Tracks ([Number],[Name]" & segStr & ") " & _
                                      "VALUES(" & i & ", ? " & _rezept.SteuerspurValueString(i, max_segment_anzahl) & ")"

                Dim Param_Bezeichnung As New OleDbParameter("@Name", OleDbType.VarChar, 40, "[Name]")
                Param_Bezeichnung.Value = _konfig.Steuerspur(i).Name
                _pg_cmd.Parameters.Add(Param_Bezeichnung)

                _pg_cmd.ExecuteNonQuery()
                _pg_cmd.Parameters.Clear()
            Next

            'Userdata Konfiguration
            _step = 7
            ' When the configuration has no userdata entries, the loop from 1 to 0 runs zero times
            ' and no rows are written.
            Dim userdata_konfig_count As UInt32 = _konfig.UserdataKonfigs.Count
            For i As UInt32 = 1 To userdata_konfig_count
                Dim konfig As AnwECSRecipeAndConfig.ICUserdataSetKonfig
                konfig = _konfig.UserdataKonfigByNo(CType(i, UInt32))
                ' Numbers, the type and the format are inlined as text, and the Boolean attributes
                ' become the text True or False through CType. The four ? markers take Name,
                ' Dimension, LowRange and HighRange, in the order the parameters are added below.
                _pg_cmd.CommandText = "INSERT INTO UserDataConfig ([Nr], [ValueTypeID], [UserDataType], " + _
                                        "[Elements], [ElementSize], [UserDataFormat], [Name], [Dimension], " + _
                                        "[LowRange], [HighRange], [ReadOnly], [Hidden], [Encrypted]) " + _
                                     "VALUES(" & i & ", " & konfig.ValueTypeID & ", '" & konfig.DataType.ToString & "', " + _
                                     CType(konfig.Elements, String) & ", " & CType(konfig.ElementSize, String) & ", '" + _
                                     AnwECSRecipeAndConfig.TransformRecipeDisplayformat2UserdataUnitFormat(konfig.Format) & _
                                     "', ?, ?, ?, ?, " & _
                                     CType(konfig.DataAttributeReadonly, String) & ", " & CType(konfig.DataAttributeHidden, String) & _
                                     ", " & CType(konfig.DataAttributeEncrypted, String) & ")"

                Dim Param_Bezeichnung As New OleDbParameter("@Name", OleDbType.VarChar, 32, "[Name]")
                Param_Bezeichnung.Value = konfig.Name
                _pg_cmd.Parameters.Add(Param_Bezeichnung)

                Dim Param_Dimension As New OleDbParameter("@Dimension", OleDbType.VarChar, 8, "[Dimension]")
                Param_Dimension.Value = konfig.Dimension
                _pg_cmd.Parameters.Add(Param_Dimension)

                Dim Param_LowRange As New OleDbParameter("@LowRange", OleDbType.VarChar)
                ' A Nothing range string is stored as empty text instead of a null parameter
                ' value.
                Param_LowRange.Value = If(konfig.LowRangeStr, "")
                _pg_cmd.Parameters.Add(Param_LowRange)

                Dim Param_HighRange As New OleDbParameter("@HighRange", OleDbType.VarChar)
                Param_HighRange.Value = If(konfig.HighRangeStr, "")
                _pg_cmd.Parameters.Add(Param_HighRange)

                _pg_cmd.ExecuteNonQuery()

                _pg_cmd.Parameters.Clear()
            Next

            'Userdata Werte
            _step = 8
            ' Value numbers run from 1 to the list count. _rezept(i) goes through the default
            ' indexer, which matches on the value's No, and the display format comes from the
            ' userdata configuration with the same number. If no value carries number i, the
            ' indexer yields Nothing.
            For i As UInt32 = 1 To _rezept.UserdataValues.Count

                _pg_cmd.CommandText = "INSERT INTO UserData ([Number],[Value]) VALUES(" & CType(i, String) & ",?)"

                Dim udval As New OleDbParameter("@Value", OleDbType.VarChar, 120, "[Value]")
                udval.Value = _rezept(i).ValueStrForMDBOnly(_konfig.UserdataKonfigByNo(i).Format)
                _pg_cmd.Parameters.Add(udval)

                _pg_cmd.ExecuteNonQuery()

                _pg_cmd.Parameters.Clear()

            Next

            ' This is the success-path close; the Catch block handles closing after a failure.
            _pg_con.Close()

            Return True

        Catch ex As Exception

            ' The exception is logged first, so it is recorded even if building the diagnostic
            ' message below fails.
            Se.Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)

            ' Building the message reads recipe and configuration data, which may itself throw.
            ' The inner Catch logs that second error without replacing the original exception.
            Try
                Se.Monitor.Msg( _
                    Se.Monitor.Type.Overview, _
                    "Name: " & _rezept.Programmname, _
                    "No: " & _rezept.ProgrammNr, _
                    "UD.Count: " & _konfig.UserdataKonfigs.Count, _
                    "MDP-Path: " & ziel_mdb_pfad_inkl_dateiname, _
                    "Segments: " & _rezept.ActNumOfSegments, _
                    "Stepcount: " & _step _
                )
            Catch ex2 As Exception
                Debug.WriteLine(ex.ToString())
                Se.Monitor.Write(ex2)
            End Try

            ' Closes the connection if it is still open, so a failed export does not leave it open
            ' before the exception propagates.
            If (_pg_con.State <> ConnectionState.Closed) Then
                _pg_con.Close()
            End If

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Produces comma-prefixed column names for segment indices 0 to num-1, zero-padding the first
    ''' ten. For example, num 12 yields ...,[Seg09],[Seg10],[Seg11]. A num of 0 or less returns an
    ''' empty string.
    ''' </summary>
    Private Shared Function getSegmentString(ByVal num As Integer) As String

        Dim text As String = ""

        For i = 1 To num
            If (i <= 10) Then
                text += ",[Seg0" & CType(i - 1, String) & "]"
            Else
                text += ",[Seg" & CType(i - 1, String) & "]"
            End If
        Next

        Return text

    End Function

#Region "Interface Methoden"


    ''' <summary>
    ''' Getter and setter test the same condition, so a value is always written where it will be
    ''' read. If a userdata configuration is mapped to WerkstoffNr, the userdata value is used;
    ''' otherwise the recipe field is used.
    ''' </summary>
    Public Property MaterialNorm() As String
        Get
            If (Not Me.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.WerkstoffNr) Is Nothing) Then
                Return Me.UserdataValuesByValueTypeID(AnwKonfiguration.enAufkohlenKonfigMapping.WerkstoffNr).StrValue
            End If
            Return _rezept.MaterialNorm
        End Get
        Set(ByVal value As String)
            If (Not Me.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.WerkstoffNr) Is Nothing) Then
                Me.UserdataValuesByValueTypeID(AnwKonfiguration.enAufkohlenKonfigMapping.WerkstoffNr).setValue(value)
            Else
                _rezept.MaterialNorm = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Same routing as MaterialNorm, keyed on the Werkstoffbezeichnung mapping.
    ''' </summary>
    Public Property MaterialName() As String
        Get
            If (Not Me.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Werkstoffbezeichnung) Is Nothing) Then
                Return Me.UserdataValuesByValueTypeID(AnwKonfiguration.enAufkohlenKonfigMapping.Werkstoffbezeichnung).StrValue
            End If
            Return _rezept.MaterialName
        End Get
        Set(ByVal value As String)
            If (Not Me.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Werkstoffbezeichnung) Is Nothing) Then
                Me.UserdataValuesByValueTypeID(AnwKonfiguration.enAufkohlenKonfigMapping.Werkstoffbezeichnung).setValue(value)
            Else
                _rezept.MaterialName = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same routing as MaterialNorm, keyed on the Interne_Bezeichnung mapping.
    ''' </summary>
    Public Property MaterialInternal() As String
        Get
            If (Not Me.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Interne_Bezeichnung) Is Nothing) Then
                Return Me.UserdataValuesByValueTypeID(AnwKonfiguration.enAufkohlenKonfigMapping.Interne_Bezeichnung).StrValue
            End If
            Return _rezept.MaterialInternal
        End Get
        Set(ByVal value As String)
            If (Not Me.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Interne_Bezeichnung) Is Nothing) Then
                Me.UserdataValuesByValueTypeID(AnwKonfiguration.enAufkohlenKonfigMapping.Interne_Bezeichnung).setValue(value)
            Else
                _rezept.MaterialInternal = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Formats the summed segment durations, in seconds, as a time string.
    ''' </summary>
    Public Function ProgrammGesamtlaufzeitAsStr() As String
        Return ProgrammFlexGrid.getSekundenToTimeString(Me.ProgrammGesamtlaufzeitInSekunden, False)
    End Function

    Public Function ProgrammGesamtlaufzeitInSekunden() As Long
        Return _rezept.getGesamtzeitInSekunden()
    End Function

#End Region

    Partial Public Class ICRezept

        ''' <summary>
        ''' Segment order matters: the list position becomes the SegNN column index in the exported
        ''' value strings.
        ''' </summary>
        Private m_schritte As New List(Of ICSegment)
        Private m_loops As New List(Of ICLoop)
        ''' <summary>
        ''' Looked up by linear search on Index; see DatafieldValuesByNo.
        ''' </summary>
        Private m_datenfelder_values As New List(Of HlpIntInfo)
        ''' <summary>
        ''' Looked up by linear search on No through the default indexer.
        ''' </summary>
        Private m_userdata_values As New List(Of AnwECSRecipeAndConfig.ICUserdataSetValues)

        Private m_prog_name As String = ""          'Programmname
        Private m_prog_nr As UInt32 = 0             'Programmnummer
        Private m_anlagengruppe As String = ""
        ''' <summary>
        ''' Created and modified timestamps default to the moment the instance is constructed, until
        ''' they are overwritten.
        ''' </summary>
        Private m_created As DateTime = DateTime.Now
        Private m_modified As DateTime = DateTime.Now

        ''' <summary>
        ''' Each new instance gets a fresh Guid unless ID is assigned later.
        ''' </summary>
        Private m_id As Guid = Guid.NewGuid

        Private m_bemerkung As String = ""              'Freitext
        Private m_referenzOfen_ID As Integer = 0    'Programm erzeugt vom Simulator auf Referenzofen Nr. ....
        Private m_material_norm As String = ""      'Werkstoffnummer, oder sonstiger Norm, z.B. : 20MnCr5
        Private m_material_name As String = ""      'Werkstoffbezeichnung, oder sonstiger Bezeichnung, z.B.: Grosser Zahnkranz oder Hemmstift Version 5 etc.


        Private m_material_internal As String = ""      'Interne Bezeichnung


        ''' <summary>
        ''' Stays Guid.Empty until CPA_ID is assigned.
        ''' </summary>
        Private _cpa_id As Guid = System.Guid.Empty
        Private _versuchsrezept As Boolean = False

        Public Property CPA_ID() As Guid
            Get
                Return _cpa_id
            End Get
            Set(ByVal value As Guid)
                _cpa_id = value
            End Set
        End Property

        Public Property Versuchsrezept() As Boolean
            Get
                Return _versuchsrezept
            End Get
            Set(ByVal value As Boolean)
                _versuchsrezept = value
            End Set
        End Property

        Public Sub New()
        End Sub

        ''' <summary>
        ''' readXMLRecipe reports the checksum result through the ByRef crc_check. If the check
        ''' fails, the constructor logs a warning and throws, so no instance is returned for a
        ''' recipe that fails the check.
        ''' </summary>
        Public Sub New(ByVal xml_rezept As XmlDocument, ByVal ecs_sprachkuerzel As String, ByRef crc_check As Boolean, ByRef p_konfig As XMLConfig)
            Me.readXMLRecipe(xml_rezept, p_konfig, crc_check, False)

            If (Not crc_check) Then
                Se.Monitor.Msg(Se.Monitor.Type.Warning, "erzeugeRezeptAusXML 2. crc_check=false")
                Throw New Exception("Couldn't read Recipe, crc_check")
            End If

        End Sub

        ''' <summary>
        ''' Userdata takes precedence. If a userdata configuration is mapped to the value, its
        ''' stored number is returned as a Double; otherwise a mapped setpoint is read from segment
        ''' 0. It throws when neither mapping exists.
        ''' </summary>
        Public Function getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(ByVal p_ak_mapping As AnwKonfiguration.enAufkohlenKonfigMapping, ByVal p_konfig As XMLConfig) As Double
            If (Not p_konfig.UserdataKonfigByWerteID(p_ak_mapping) Is Nothing) Then
                Return Me.UserdataValuesByNo(p_konfig.UserdataKonfigByWerteID(p_ak_mapping).No).DblValue
            ElseIf (Not p_konfig.SollwertKonfigByWerteID(p_ak_mapping) Is Nothing) Then
                'Seg0 - Segment
                Return Me.Segment(0)(p_konfig.SollwertKonfigByWerteID(p_ak_mapping).No)
            End If

            Throw New Exception("Carbo.Headvalue not available: " & p_ak_mapping.ToString)
        End Function

        ''' <summary>
        ''' Copies every header field and always returns True. The narrower UInt16 and Int16
        ''' arguments widen into the UInt32 and Integer properties.
        ''' </summary>
        Public Function setAllgemeineProgrammDaten(ByVal p_prg_no As UInt16, ByVal p_prg_name As String, ByVal p_bemerkung As String, ByVal p_erstellt As DateTime, ByVal p_veraendert As DateTime, ByVal p_anlagengruppe As String, ByVal p_referenzanlagen_no As Int16, ByVal p_versuchsprogramm As Boolean, ByVal p_cpa_id As Guid, ByVal p_ak_material_no As String, ByVal p_ak_material_bezeichnung As String, ByVal p_ak_material_intern As String) As Boolean
            Me.ProgrammNr = p_prg_no
            Me.Programmname = p_prg_name
            Me.Bemerkung = p_bemerkung
            Me.Created = p_erstellt
            Me.Modified = p_veraendert
            Me.Anlagengruppe = p_anlagengruppe
            Me.ReferenzOfenID = p_referenzanlagen_no

            Me.Versuchsrezept = p_versuchsprogramm
            Me.CPA_ID = p_cpa_id
            Me.MaterialNorm = p_ak_material_no
            Me.MaterialName = p_ak_material_bezeichnung
            Me.MaterialInternal = p_ak_material_intern

            Return True
        End Function

        Public Sub resetProgrammSegmente()
            m_schritte.Clear()
        End Sub

        Public Sub resetLoops()
            m_loops.Clear()
        End Sub

        Public Sub resetUserdataValues()
            m_userdata_values.Clear()
        End Sub

        ''' <summary>
        ''' Appends without checking for duplicates; lookups by number return the first entry with a
        ''' matching No.
        ''' </summary>
        Public Sub addUserdataValue(ByVal p_ud_no As UInt32, ByVal p_ud_value_str As String, ByVal p_ud_konfig As AnwECSRecipeAndConfig.ICUserdataSetKonfig)
            m_userdata_values.Add(New AnwECSRecipeAndConfig.ICUserdataSetValues(p_ud_no, p_ud_value_str, p_ud_konfig))
        End Sub

        ''' <summary>
        ''' As the default property, this enables the _rezept(i) syntax used by the export. It scans
        ''' the list in order and returns Nothing when no entry has the number.
        ''' </summary>
        Default Public ReadOnly Property UserdataValuesByNo(ByVal no As UInt32) As AnwECSRecipeAndConfig.ICUserdataSetValues
            Get
                For Each c As AnwECSRecipeAndConfig.ICUserdataSetValues In m_userdata_values

                    If (c.No = no) Then
                        Return c
                    End If

                Next

                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Returns the internal list itself, so changes made by callers alter the recipe directly.
        ''' </summary>
        Public ReadOnly Property UserdataValues() As List(Of AnwECSRecipeAndConfig.ICUserdataSetValues)
            Get
                Return m_userdata_values
            End Get
        End Property

        Public Sub resetDatafieldValues()
            m_datenfelder_values.Clear()
        End Sub

        ''' <summary>
        ''' Stores a new HlpIntInfo built from the argument's Index and Bezeichnung, not the passed
        ''' instance.
        ''' </summary>
        Public Sub addDatafieldValue(ByVal dfv As HlpIntInfo)
            m_datenfelder_values.Add(New HlpIntInfo(dfv.Index, dfv.Bezeichnung, False))
        End Sub

        ''' <summary>
        ''' Returns the first matching entry's text, or Nothing when no entry has that index.
        ''' </summary>
        Public ReadOnly Property DatafieldValuesByNo(ByVal no As Integer) As String
            Get
                For Each c As HlpIntInfo In m_datenfelder_values

                    If (c.Index = no) Then
                        Return c.Bezeichnung
                    End If

                Next

                Return Nothing
            End Get
        End Property

        Public ReadOnly Property DatafieldValues() As List(Of HlpIntInfo)
            Get
                Return m_datenfelder_values
            End Get
        End Property

        Public Property Bemerkung() As String
            Get
                Return m_bemerkung
            End Get
            Set(ByVal value As String)
                m_bemerkung = value
            End Set
        End Property

        Public Property ReferenzOfenID() As Integer
            Get
                Return m_referenzOfen_ID
            End Get
            Set(ByVal value As Integer)
                m_referenzOfen_ID = value
            End Set
        End Property

        Public Property ID() As Guid
            Get
                Return m_id
            End Get
            Set(ByVal value As Guid)
                m_id = value
            End Set
        End Property

        Public Property Modified() As DateTime
            Get
                Return m_modified
            End Get
            Set(ByVal value As DateTime)
                m_modified = value
            End Set
        End Property

        Public Property Created() As DateTime
            Get
                Return m_created
            End Get
            Set(ByVal value As DateTime)
                m_created = value
            End Set
        End Property

        Public Property Programmname() As String
            Get
                Return m_prog_name
            End Get
            Set(ByVal value As String)
                m_prog_name = value
            End Set
        End Property

        Public Property ProgrammNr() As UInt32
            Get
                Return m_prog_nr
            End Get
            Set(ByVal value As UInt32)
                m_prog_nr = value
            End Set
        End Property

        Public Property Anlagengruppe() As String
            Get
                Return m_anlagengruppe
            End Get
            Set(ByVal value As String)
                m_anlagengruppe = value
            End Set
        End Property

        Public Property MaterialNorm() As String
            Get
                Return m_material_norm
            End Get
            Set(ByVal value As String)
                m_material_norm = value
            End Set
        End Property

        Public Property MaterialName() As String
            Get
                Return m_material_name
            End Get
            Set(ByVal value As String)
                m_material_name = value
            End Set
        End Property

        Public Property MaterialInternal() As String
            Get
                Return m_material_internal
            End Get
            Set(ByVal value As String)
                m_material_internal = value
            End Set
        End Property

        ''' <summary>
        ''' Emits ", n" for each loop's from-segment and then pads with ", 0" for i from Loops.Count
        ''' to 7, filling eight slots in total. For example, 3 loops give 3 values plus 5 zeros.
        ''' Once the count reaches 8, the padding loop runs zero times.
        ''' </summary>
        Public Function getLoopStringFuerVonIndizies() As String
            Dim text As String = ""
            For Each c As ICLoop In m_loops
                text += ", " & CType(c.VonSegment, UInt32)
            Next
            For i = Loops.Count To 7
                text += ", 0"
            Next
            Return text
        End Function

        ''' <summary>
        ''' Same layout as the from-segment string, using each loop's to-segment.
        ''' </summary>
        Public Function getLoopStringFuerBisIndizies() As String
            Dim text As String = ""
            For Each c As ICLoop In m_loops
                text += ", " & CType(c.BisSegment, UInt32)
            Next
            For i = Loops.Count To 7
                text += ", 0"
            Next
            Return text
        End Function

        ''' <summary>
        ''' Same layout as the from-segment string, using each loop's repetition count.
        ''' </summary>
        Public Function getLoopStringFuerWiederholungenIndizies() As String
            Dim text As String = ""
            For Each c As ICLoop In m_loops
                text += ", " & CType(c.Wiederholungen, UInt32)
            Next
            For i = Loops.Count To 7
                text += ", 0"
            Next
            Return text
        End Function

        ''' <summary>
        ''' Accumulates in Int64 and returns 0 when there are no segments.
        ''' </summary>
        Public Function getGesamtzeitInSekunden() As Int64
            Dim hlp As Int64 = 0
            For Each seg As ICSegment In m_schritte
                hlp += seg.AbschnittszeitSekunden
            Next
            Return hlp
        End Function

        ''' <summary>
        ''' Quotes each segment's time string and pads with '00:00:00' from the segment count up to
        ''' max_segment_anzahl-1. For example, 3 segments with a maximum of 5 add 2 padded entries,
        ''' for 5 in total.
        ''' </summary>
        Public ReadOnly Property AbschnittszeitenValueString(ByVal max_segment_anzahl As Integer) As String
            Get
                Dim erg As String = ""
                For Each c As ICSegment In m_schritte
                    erg += ", '" & c.AbschnittszeitSekundenStr & "'"
                Next

                For i = m_schritte.Count To (max_segment_anzahl - 1)
                    erg += ", '00:00:00'"
                Next

                Return erg
            End Get
        End Property

    End Class

End Class
