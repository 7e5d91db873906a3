Imports System.IO
Imports System.Globalization
Imports MdbAccess

''' <summary>
''' Konfiguration einer ECS-Anlage (aus ECS_CONFIG.MDB und ECS_Instruments.MDB) und Leser der
''' ECS 2000-Rezepte (*.REZ, Upload *.dev).
''' </summary>
''' <remarks>
''' Form einer .REZ/.dev-Datei: ein Zip-Archiv mit den Einträgen &lt;Name&gt;.&lt;EXT&gt; für jede EXT aus
''' Teildateien. Jeder Eintrag ist ein als ADO-XML gespeicherter Recordset (rs:data / z:row, eine
''' Spalte je Attribut, Zahlen invariant, Datum yyyy-MM-ddTHH:mm:ss):
''' CIN: UnitNo, UnitLabel, GroupName | CMA: MaxSegments, MaxPrograms
''' CSW: No, Name, Dimension, Format, LowRange, HighRange, ValueTypeID | CDS: No, Name, ValueTypeID
''' CVS: No, Name, ValueTypeID | CVD: ProcstepNo, EnableOn, StateOn, SetValueOn (Bereiche "1-3,5")
''' CPF: ProcstepNo, ProcStepType, Followers | CKD: No, Name, Type, Alignment, Format, Max, Min, Length, Dimension
''' UDC: No, Name, ValueTypeID, DataType, Elements, ElementSize, Dimension, Format, LowRange, HighRange, ReadOnly, Hidden, Encrypted
''' VIN: ProgNo, ProgName, Remark, Created, Changed, D1..Dn (Datenfelder)
''' VSW: SegNo, ProcstepNo, Time (Sekunden), S1..Sn (Sollwerte) | VDS: SegNo, T1..Tn (Steuerspuren 0/1)
''' VLO: No, FromSeg, ToSeg, Repeats | UDV: No, Value
''' </remarks>
Public Class AnwECSRecipeAndConfig

#Region "Enumerationen"
    ''' <summary>
    ''' readECSRecipe walks these values in declaration order and takes the first three letters of
    ''' each name except OK as a part's file extension. Every further member must therefore follow
    ''' the pattern XXX_File_missing, and the order decides which part is reported when several are
    ''' missing.
    ''' </summary>
    Public Enum enReadECSRecipeStatus
        OK = 0
        CSW_File_missing
        CVS_File_missing
        CDS_File_missing
        CVD_File_missing
        CIN_File_missing
        VSW_File_missing
        VDS_File_missing
        VIN_File_missing
        VLO_File_missing
        CMA_File_missing
        CKD_File_missing
        UDC_File_missing
        UDV_File_missing
        CPF_File_missing
    End Enum

    ''' <summary>
    ''' Anzeigeformate, wie sie als Byte in den XML-Konfigurationen stehen (128 + Nachkommastellen).
    ''' </summary>
    Public Enum enDisplayFormate As Byte
        ''' <summary>
        ''' Several names share one value: E and TN_EN are 5, Ganz and Temperatur are 128, and
        ''' Zwei_nach_Komma, F2 and Kohlenstoff are 130. Converting a value back to a name may
        ''' therefore yield any of its aliases.
        ''' </summary>
        [String] = 1
        dec = 2
        hex = 3
        real = 4
        E = 5
        TN_EN = 5
        E_Plus_2 = 6
        TN_3_EN = 6
        Durch_1000 = 7
        Zeit = 8
        Integer_MinutebasiertZu_SimZeit = 9
        Ganz = 128
        Temperatur = 128
        Eins_nach_Komma = 129
        Zwei_nach_Komma = 130
        F2 = 130
        Kohlenstoff = 130
        Drei_nach_Komma = 131
        Format_0_000 = 131
        Vier_nach_Komma = 132
        Fuenf_nach_Komma = 133
    End Enum

    ''' <summary>
    ''' Two aliases that carry the values of Ganz and Zeit into a separate enum type.
    ''' </summary>
    Public Enum enFormat As Byte
        decimal_0 = enDisplayFormate.Ganz
        hh_mm_ss = enDisplayFormate.Zeit
    End Enum
#End Region

#Region "Fremdklassen"
    ''' <summary>
    ''' One recipe segment, created from a VSW row; its Tracks are then filled from the VDS row with
    ''' the same segment number.
    ''' </summary>
    Public Class ICSegment
        Public Class ICSollwert
            Public Sub New(ByVal no As Short, ByVal value As Double)
                Me.No = no
                Me.Value = value
            End Sub
            Public Property No As Short
            Public Property Value As Double
        End Class

        Public Property No As Integer
        Public Property ProcstepNo As Short
        ''' <summary>Abschnittszeit in Sekunden</summary>
        Public Property Time As Long
        Public ReadOnly Property SetpValListe As New List(Of ICSollwert)
        ''' <summary>
        ''' Filled from the T columns of VDS, each entry built from the on state and the track
        ''' number.
        ''' </summary>
        Public ReadOnly Property Tracks As New List(Of HlpIntBooleanInfo)
    End Class

    ''' <summary>
    ''' Loop read from a VLO row. All values are UShort, so a negative number in the file makes
    ''' CUShort throw while reading.
    ''' </summary>
    Public Class ICLoop
        Public Sub New(ByVal no As UShort, ByVal von As UShort, ByVal bis As UShort, ByVal wiederholungen As UShort)
            Me.No = no
            VonSegment = von
            BisSegment = bis
            Me.Wiederholungen = wiederholungen
        End Sub
        Public Property No As UShort
        Public Property VonSegment As UShort
        Public Property BisSegment As UShort
        Public Property Wiederholungen As UShort
    End Class

    ''' <summary>
    ''' Definition of a head data field, built either from the ECS database in
    ''' readAnlagenKonfigOfECSMDB or from a CKD row in readECSRecipe. All properties are set only in
    ''' the constructor.
    ''' </summary>
    Public Class ICDatafield
        ''' <summary>
        ''' Type and alignment arrive as bytes and are cast without a range check, so a value not
        ''' named here is kept as a plain number.
        ''' </summary>
        Public Enum enType As Byte
            [Ushort] = 0
            enNumeric = 0
            enTypeNormal = 0
            enText = 1
            enTypeBlanc = 2
        End Enum
        Public Enum enAlignment As Byte
            left = 0
            enLeft = 0
            enCenter = 1
            right = 2
            enRight = 2
        End Enum

        Public Sub New(ByVal no As UShort, ByVal name As String, ByVal type As enType, ByVal alignment As enAlignment, ByVal format As enDisplayFormate, _
                       ByVal max As Double, ByVal min As Double, ByVal length As Byte, ByVal dimension As String)
            Me.No = no
            Me.Name = name
            Me.Type = type
            Me.Alignment = alignment
            Me.Format = format
            Me.Max = max
            Me.Min = min
            Me.Length = length
            Me.Dimension = dimension
        End Sub
        Public ReadOnly Property No As UShort
        Public ReadOnly Property Name As String
        Public ReadOnly Property Type As enType
        Public ReadOnly Property Alignment As enAlignment
        Public ReadOnly Property Format As enDisplayFormate
        Public ReadOnly Property Max As Double
        Public ReadOnly Property Min As Double
        Public ReadOnly Property Length As Byte
        Public ReadOnly Property Dimension As String
    End Class

    ''' <summary>
    ''' Configuration of one user data value, read from a UDC row. ICUserdataSetValues takes its
    ''' data type from here, matched by No.
    ''' </summary>
    Public Class ICUserdataSetKonfig
        Public Enum enDataType As Byte
            CT_Bool = 1
            enBoolean = 1
            enIntegerZahl = 2
            CT_Real = 3
            enFließkommazahl = 3
            enFließkommazahlBerechnet = 4
            CT_String = 5
            enFreierText = 5
            [String] = 5
            CT_Time = 6
        End Enum

        Public Sub New(ByVal no As UInteger, ByVal name As String, ByVal werteID As UInteger, ByVal datatype As enDataType, ByVal elements As UInteger, _
                       ByVal elementSize As UInteger, ByVal dimension As String, ByVal format As enDisplayFormate, ByVal lowRange As Double, _
                       ByVal highRange As Double, ByVal [readOnly] As Boolean, ByVal hidden As Boolean, ByVal encrypted As Boolean)
            Me.No = no
            Me.Name = name
            ValueTypeID = werteID
            Me.DataType = datatype
            Me.Elements = elements
            Me.ElementSize = elementSize
            Me.Dimension = dimension
            Me.Format = format
            Me.LowRange = lowRange
            Me.HighRange = highRange
            DataAttributeReadonly = [readOnly]
            DataAttributeHidden = hidden
            DataAttributeEncrypted = encrypted
        End Sub

        ''' <summary>
        ''' Liest den Datentyp aus der Konfiguration ("IEC_REAL", "IEC_STRING", ...) oder als Namen der Enumeration.
        ''' </summary>
        Public Shared Function getValueFrom_enDataType_Str(ByVal s As String) As enDataType
            ' Known IEC type names are mapped first, ignoring case. Any other text goes to
            ' Enum.Parse, which accepts a member name in any case or a number and throws
            ' ArgumentException otherwise. Example: "iec_lreal" gives CT_Real and "enFreierText"
            ' gives 5.
            Select Case s.ToUpper
                Case "IEC_REAL", "IEC_LREAL" : Return enDataType.CT_Real
                Case "IEC_STRING" : Return enDataType.CT_String
                Case "IEC_BOOL" : Return enDataType.CT_Bool
                Case "IEC_TIME" : Return enDataType.CT_Time
                ' All four integer IEC types collapse into the one integer member.
                Case "IEC_INT", "IEC_DINT", "IEC_UINT", "IEC_UDINT" : Return enDataType.enIntegerZahl
            End Select
            Return CType([Enum].Parse(GetType(enDataType), s, True), enDataType)
        End Function

        Public ReadOnly Property No As UInteger
        Public ReadOnly Property Name As String
        Public ReadOnly Property ValueTypeID As UInteger
        Public ReadOnly Property DataType As enDataType
        Public ReadOnly Property Elements As UInteger
        Public ReadOnly Property ElementSize As UInteger
        Public ReadOnly Property Dimension As String
        Public ReadOnly Property Format As enDisplayFormate
        Public ReadOnly Property LowRange As Double
        Public ReadOnly Property HighRange As Double
        Public ReadOnly Property DataAttributeReadonly As Boolean
        Public ReadOnly Property DataAttributeHidden As Boolean
        Public ReadOnly Property DataAttributeEncrypted As Boolean

        Public ReadOnly Property LowRangeStr As String
            Get
                ' The invariant culture keeps "." as the decimal point whatever the user's
                ' culture, so 1.5 becomes "1.5" and DblValue parses it on its first attempt.
                Return LowRange.ToString(CultureInfo.InvariantCulture)
            End Get
        End Property
        Public ReadOnly Property HighRangeStr As String
            Get
                Return HighRange.ToString(CultureInfo.InvariantCulture)
            End Get
        End Property
        Public ReadOnly Property Nachkommastellen As Byte
            Get
                ' Derived from Format on every read through getNachkommastellen; Drei_nach_Komma
                ' gives 3.
                Return getNachkommastellen(Format)
            End Get
        End Property

        ''' <summary>
        ''' Startwert eines neuen Rezeptes: leerer Text, False oder die untere Grenze.
        ''' </summary>
        Public ReadOnly Property InitialValueAsStr As String
            Get
                ' Every other data type, integer, real and time included, starts at LowRangeStr,
                ' so LowRange -10 gives "-10". The Bool case yields "False", which BoolValue reads
                ' back through Boolean.TryParse.
                Select Case DataType
                    Case enDataType.CT_String : Return ""
                    Case enDataType.CT_Bool : Return False.ToString
                End Select
                Return LowRangeStr
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Keeps the value only as text, and the number and boolean views parse it on each read. The
    ''' configuration is Nothing when no UDC row has the same No.
    ''' </summary>
    Public Class ICUserdataSetValues
        Private m_value As String
        Private m_konfig As ICUserdataSetKonfig

        Public Sub New(ByVal no As UInteger, ByVal value As String, ByVal konfig As ICUserdataSetKonfig)
            Me.No = no
            m_value = value
            m_konfig = konfig
        End Sub

        Public ReadOnly Property No As UInteger

        Public ReadOnly Property Datatype As ICUserdataSetKonfig.enDataType
            Get
                ' Without a configuration the value counts as text, so ValueStrForMDBOnly returns
                ' it unchanged.
                If m_konfig Is Nothing Then Return ICUserdataSetKonfig.enDataType.CT_String
                Return m_konfig.DataType
            End Get
        End Property

        Public ReadOnly Property StrValue As String
            Get
                Return m_value
            End Get
        End Property

        ''' <summary>Zahlen werden invariant gelesen; ein nicht lesbarer Text gibt 0.</summary>
        Public ReadOnly Property DblValue As Double
            Get
                Dim d As Double = 0
                ' NumberStyles.Float allows no thousands separator, so "1,5" fails the invariant
                ' attempt. Under a culture with a decimal comma the second attempt then gives 1.5.
                ' If both attempts fail, d is 0.
                If Not Double.TryParse(m_value, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Double.TryParse(m_value, d)
                Return d
            End Get
        End Property

        Public ReadOnly Property BoolValue As Boolean
            Get
                Dim b As Boolean
                ' "True" or "false" parse directly. Any other text goes through DblValue, so "1"
                ' is True, "0.0" is False and unreadable text is False.
                If Boolean.TryParse(m_value, b) Then Return b
                Return DblValue <> 0
            End Get
        End Property

        Public Sub setValue(ByVal value As Object)
            ' Double and Single are stored invariant, so DblValue reads them back on its first
            ' attempt; every other type goes through CStr.
            If TypeOf value Is Double OrElse TypeOf value Is Single Then
                m_value = CDbl(value).ToString(CultureInfo.InvariantCulture)
            Else
                m_value = CStr(value)
            End If
        End Sub

        ''' <summary>Wert als Text für die Rezept-MDB: Zahlen invariant mit den Nachkommastellen des Formates.</summary>
        Public Function ValueStrForMDBOnly(ByVal format As enDisplayFormate) As String
            ' Text is returned raw and booleans as "1" or "0". Anything else becomes a fixed-point
            ' number with the decimals of the format passed in, not those of the configuration.
            ' Example: "3.14159" with Zwei_nach_Komma gives "3.14", and with real (3 decimals)
            ' gives "3.142".
            Select Case Datatype
                Case ICUserdataSetKonfig.enDataType.CT_String : Return m_value
                Case ICUserdataSetKonfig.enDataType.CT_Bool : Return If(BoolValue, "1", "0")
            End Select
            Return DblValue.ToString("F" & getNachkommastellen(format), CultureInfo.InvariantCulture)
        End Function
    End Class

    ''' <summary>
    ''' Which process steps may follow a given one. readECSRecipe stores one of these per CPF row in
    ''' ProcstepFollowers.
    ''' </summary>
    Public Class ICProcstepFollower
        Public Enum enRecipeProcstepType As Byte
            Undefined = 0
            Startsegment = 1
            ecsProgrammSegment = 1
            RecipeAndStart = 1
            SEGMENT = 1
            Folgesegment = 2
            ecsSegmentFollower = 2
            MultiStartRecipe = 2
        End Enum

        Public Sub New(ByVal procstepNos As List(Of UInteger), ByVal type As enRecipeProcstepType)
            ' The passed list is copied, so the caller's later changes do not reach this object.
            Me.ProcstepNos = New List(Of UInteger)(procstepNos)
            ProcstepType = type
        End Sub

        ''' <summary>Alle Verfahrensschritte 1 bis anzahl dürfen folgen.</summary>
        Public Sub New(ByVal ownNo As UInteger, ByVal anzahl As UInteger, ByVal type As enRecipeProcstepType)
            ' anzahl 3 gives {1,2,3}. anzahl 0 gives an empty list, and darfProcstepFolgen is then
            ' False for every number.
            ProcstepNos = New List(Of UInteger)
            For i As UInteger = 1 To anzahl
                ProcstepNos.Add(i)
            Next
            ProcstepType = type
        End Sub

        Public ReadOnly Property ProcstepNos As List(Of UInteger)
        Public ReadOnly Property ProcstepType As enRecipeProcstepType

        Public Function darfProcstepFolgen(ByVal no As UInteger) As Boolean
            Return ProcstepNos.Contains(no)
        End Function
    End Class
#End Region

#Region "Konfiguration"
    ''' <summary>
    ''' Filled either by readAnlagenKonfigOfECSMDB from the ECS databases or by readECSRecipe from
    ''' the configuration parts (C* and UDC) of a recipe file.
    ''' </summary>
    Public Property AnlageNo As Integer
    Public Property AnlagenBezeichnung As String = ""
    Public Property Ofengruppe As String = ""
    Public Property MaxSegmente As UInt32
    Public Property MaxProgramms As Integer
    Public Property istEinOderVonEldetix6xxerGeraet As Boolean
    Public Property FTP_IP As String = ""
    Public Property FTP_User As String = ""
    Public Property FTP_Passwort As String = ""
    ''' <summary>
    ''' These lists are only ever appended to, so each recipe or configuration needs a fresh
    ''' instance. A second read into the same object would add to the entries already present.
    ''' </summary>
    Public ReadOnly Property Sollwerte As New List(Of Ecs2000Data.SetValue)
    Public ReadOnly Property Steuerspuren As New List(Of Ecs2000Data.Track)
    Public ReadOnly Property Procsteps As New List(Of Ecs2000Data.ProcessStep)
    ''' <summary>
    ''' Keyed by process step number; a later CPF row with the same number replaces the earlier
    ''' entry.
    ''' </summary>
    Public ReadOnly Property ProcstepFollowers As New Dictionary(Of Integer, ICProcstepFollower)
    Public ReadOnly Property DatenfelderKonfig As New List(Of ICDatafield)
    Public ReadOnly Property UserdataKonfig As New List(Of ICUserdataSetKonfig)

    ''' <summary>Verfahrensschritt mit der Nummer i, Nothing wenn nicht vorhanden.</summary>
    Public ReadOnly Property Procstep(ByVal i As Integer) As Ecs2000Data.ProcessStep
        Get
            ' Find returns the first step with that number.
            Return Procsteps.Find(Function(p) p.No = i)
        End Get
    End Property
#End Region

#Region "Rezept"
    ''' <summary>
    ''' Recipe fields, filled only by readECSRecipe from the VIN, VSW, VDS, VLO and UDV parts.
    ''' </summary>
    Public Property ProgrammNo As Integer
    Public Property ProgrammName As String = ""
    Public Property Bemerkung As String = ""
    Public Property DatumErstellt As Date
    Public Property DatumVeraendert As Date
    Public ReadOnly Property Abschnitte As New List(Of ICSegment)
    Public ReadOnly Property LoopList As New List(Of ICLoop)
    Public ReadOnly Property UserdataValues As New List(Of ICUserdataSetValues)
    ''' <summary>
    ''' One entry per D column of the VIN row, holding the field number and its text.
    ''' </summary>
    Public ReadOnly Property DatenfelderValues As New List(Of HlpIntInfo)
#End Region

    ''' <summary>
    ''' Liest die Konfiguration der Anlage anlageNo aus den ECS-Datenbanken. Ohne Pfade gelten die
    ''' der ECS-Konfiguration. Nothing, wenn die Anlage nicht gelesen werden kann.
    ''' </summary>
    Public Shared Function readAnlagenKonfigOfECSMDB(ByVal anlageNo As Integer, ByVal ecs_instruments_pfad As String, ByVal ecs_system_pfad As String) As AnwECSRecipeAndConfig
        ' data is declared before the Try so that Finally can close it on every path, including
        ' the early Return Nothing and any exception.
        Dim data As Ecs2000Data = Nothing
        Try
            ' An empty path selects the registry default with its full path; otherwise the fixed
            ' database file name is appended to the given directory.
            Dim config_mdb As String = If(String.IsNullOrEmpty(ecs_system_pfad), AnwECSRegistry.getECSConfigMDBDateinamePlusPfad(), ecs_system_pfad & "\" & AnwECSRegistry.getECSConfigMDBDateiname)
            Dim instr_mdb As String = If(String.IsNullOrEmpty(ecs_instruments_pfad), AnwECSRegistry.getECSInstrumentsMDBDateinamePlusPfad(), ecs_instruments_pfad & "\" & AnwECSRegistry.getECSInstrumentsMDBDateiname)
            data = New Ecs2000Data(config_mdb, instr_mdb)
            Dim units As Dictionary(Of Integer, Ecs2000Data.Unit) = data.GetAllData()
            ' An unknown unit number gives Nothing, and Finally still closes the databases.
            If Not units.ContainsKey(anlageNo) Then Return Nothing
            Dim unit As Ecs2000Data.Unit = units(anlageNo)

            Dim konfig As New AnwECSRecipeAndConfig
            konfig.AnlageNo = unit.No
            konfig.AnlagenBezeichnung = unit.Label
            konfig.MaxSegmente = CUInt(unit.MaxSegments)
            If unit.SetValues IsNot Nothing Then konfig.Sollwerte.AddRange(unit.SetValues)
            If unit.Tracks IsNot Nothing Then konfig.Steuerspuren.AddRange(unit.Tracks)
            ' Collections that come back as Nothing are skipped, so the matching lists stay empty.
            If unit.Programmer IsNot Nothing AndAlso unit.Programmer.ProcessSteps IsNot Nothing Then konfig.Procsteps.AddRange(unit.Programmer.ProcessSteps)
            If unit.HeadData IsNot Nothing Then
                For Each hd As Ecs2000Data.HeadData In unit.HeadData
                    konfig.DatenfelderKonfig.Add(New ICDatafield(CUShort(hd.No), hd.Name, CType(hd.Type, ICDatafield.enType), CType(hd.Alignment, ICDatafield.enAlignment), _
                        formatFromString(hd.Format), hd.InputMax, hd.InputMin, CByte(hd.Length), hd.Dimension))
                Next
            End If
            ' Every instrument definition with the unit's instrument GUID is applied in turn, so
            ' with several matches the last one wins.
            For Each instr As Ecs2000Data.InstrumentDefinition In data.GetInstrumentsDefinition()
                If instr.InstrumentId.Equals(unit.InstrGUID) Then
                    konfig.MaxProgramms = instr.MaxDevicePrograms
                    ' Integer division: a code of 612 gives 6 and sets the flag, while 599 gives 5
                    ' and clears it.
                    konfig.istEinOderVonEldetix6xxerGeraet = (instr.InstrumentCode \ 100 = 6)
                    ' A Nothing FTP value becomes an empty string.
                    konfig.FTP_IP = If(instr.FtpAddress, "")
                    konfig.FTP_User = If(instr.FtpUser, "")
                    konfig.FTP_Passwort = If(instr.FtpPassword, "")
                End If
            Next
            Return konfig
        Catch ex As Exception
            ' Any error, a failed conversion included, goes to Se.Monitor.Write and the debug
            ' output, and the caller gets Nothing.
            Se.Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)
            Return Nothing
        Finally
            If data IsNot Nothing Then data.Close()
        End Try
    End Function

    ''' <summary>
    ''' A byte number is cast without checking that it names a member, so "130" gives
    ''' Zwei_nach_Komma and "50" an unnamed value 50. Non-numeric text or a number above 255 gives
    ''' real.
    ''' </summary>
    Private Shared Function formatFromString(ByVal s As String) As enDisplayFormate
        Dim b As Byte
        If Byte.TryParse(s, b) Then Return CType(b, enDisplayFormate)
        Return enDisplayFormate.real
    End Function

    ''' <summary>
    ''' Liest ein ECS 2000-Rezept: entpackt pfad_ohne_endung.ext nach unzip_pfad, prüft alle
    ''' Teildateien und liest sie. Jede entpackte Datei wird in dateien eingetragen.
    ''' </summary>
    Public Function readECSRecipe(ByVal unzip_pfad As String, ByVal pfad_ohne_endung As String, ByVal ext As String, _
                                  ByRef dateien As List(Of String), ByVal name_ohne_endung As String) As enReadECSRecipeStatus
        ' The recipe is copied into the unzip directory under name_ohne_endung. The copy is
        ' skipped when source and target resolve to the same full path, because File.Copy onto
        ' itself throws; the comparison is exact string equality.
        Dim kopie As String = unzip_pfad & "\" & name_ohne_endung & "." & ext
        Dim quelle As String = pfad_ohne_endung & "." & ext
        If Not Path.GetFullPath(quelle.Replace("\"c, Path.DirectorySeparatorChar)) = Path.GetFullPath(kopie.Replace("\"c, Path.DirectorySeparatorChar)) Then File.Copy(quelle, kopie, True)
        Dim name As String = name_ohne_endung
        ' After unpacking, each part is expected as unzip_pfad\name.EXT, which the loop below
        ' checks.
        AdoDBAccess.p_UnzipFile(kopie, unzip_pfad, name)

        ' Rows of each part, keyed by the three-letter part name.
        Dim t As New Dictionary(Of String, List(Of Dictionary(Of String, String)))
        ' Enum.GetValues yields the members in value order, which here is declaration order. The
        ' first missing part ends the method with its status before any property is set. Example:
        ' if CVS is missing, dateien gains only the CSW path and CVS_File_missing is returned.
        For Each s As enReadECSRecipeStatus In [Enum].GetValues(GetType(enReadECSRecipeStatus))
            If s = enReadECSRecipeStatus.OK Then Continue For
            ' CSW_File_missing gives "CSW".
            Dim teil As String = s.ToString.Substring(0, 3)
            Dim datei As String = unzip_pfad & "\" & name & "." & teil
            If Not File.Exists(datei) Then Return s
            ' dateien must be a list, not Nothing, since it is appended to.
            dateien.Add(datei)
            t(teil) = leseZeilen(datei)
        Next

        ' CIN is handled first because AnlageNo is passed to the SetValue, Track and ProcessStep
        ' constructors below. With several CIN rows the last one wins.
        For Each r In t("CIN")
            AnlageNo = CInt(wert(r, "UnitNo", "0"))
            AnlagenBezeichnung = wert(r, "UnitLabel", "")
            Ofengruppe = wert(r, "GroupName", "")
        Next
        For Each r In t("CMA")
            MaxSegmente = CUInt(wert(r, "MaxSegments", "0"))
            MaxProgramms = CInt(wert(r, "MaxPrograms", "0"))
        Next
        ' dbl parses invariant and throws on unreadable numbers. Nothing here catches that, so the
        ' method is left with the object partly filled.
        For Each r In t("CSW")
            Dim sw As New Ecs2000Data.SetValue(AnlageNo)
            sw.No = CInt(wert(r, "No", "0")) : sw.Name = wert(r, "Name", "") : sw.Dimension = wert(r, "Dimension", "")
            sw.Format = wert(r, "Format", "") : sw.LowRange = dbl(r, "LowRange") : sw.HighRange = dbl(r, "HighRange")
            sw.ValueTypeId = CInt(wert(r, "ValueTypeID", "0"))
            Sollwerte.Add(sw)
        Next
        For Each r In t("CDS")
            Dim sp As New Ecs2000Data.Track(AnlageNo)
            sp.No = CInt(wert(r, "No", "0")) : sp.Name = wert(r, "Name", "") : sp.ValueTypeId = CInt(wert(r, "ValueTypeID", "0"))
            Steuerspuren.Add(sp)
        Next
        For Each r In t("CVS")
            Dim ps As New Ecs2000Data.ProcessStep(AnlageNo)
            ps.No = CInt(wert(r, "No", "0")) : ps.Name = wert(r, "Name", "") : ps.ValueTypeId = CInt(wert(r, "ValueTypeID", "0"))
            Procsteps.Add(ps)
        Next
        ' Depends on the CVS steps read above; rows for an unknown step number are skipped.
        For Each r In t("CVD")
            Dim ps As Ecs2000Data.ProcessStep = Procstep(CInt(wert(r, "ProcstepNo", "0")))
            If ps Is Nothing Then Continue For
            Dim sw_liste As New List(Of Short), sp_liste As New List(Of Short), zu_liste As New List(Of Short)
            HlpBereichString.verarbeiteBereichStringZuListe(wert(r, "SetValueOn", ""), sw_liste)
            HlpBereichString.verarbeiteBereichStringZuListe(wert(r, "EnableOn", ""), sp_liste)
            HlpBereichString.verarbeiteBereichStringZuListe(wert(r, "StateOn", ""), zu_liste)
            ' Each SetValueOn number maps to False. A track listed only in EnableOn gets 0, and
            ' one in StateOn gets 1. Example: EnableOn "1-3" with StateOn "2,4" gives {1:0, 2:1,
            ' 3:0, 4:1}.
            Dim sws As New Dictionary(Of Integer, Boolean), sps As New Dictionary(Of Integer, Integer)
            For Each no As Short In sw_liste : sws(no) = False : Next
            For Each no As Short In sp_liste.Union(zu_liste) : sps(no) = If(zu_liste.Contains(no), 1, 0) : Next
            ps.SetSetvalues(sws)
            ps.SetTracks(sps)
        Next
        For Each r In t("CPF")
            Dim nos As New List(Of UInteger)
            HlpBereichString.verarbeiteBereichStringZuListe(wert(r, "Followers", ""), nos)
            ' ProcStepType is read as a byte and cast, so the values 1 and 2 each match several
            ' alias names.
            ProcstepFollowers(CInt(wert(r, "ProcstepNo", "0"))) = New ICProcstepFollower(nos, CType(CByte(wert(r, "ProcStepType", "0")), ICProcstepFollower.enRecipeProcstepType))
        Next
        ' Missing columns fall back to 0 or empty text, and a missing Format becomes real through
        ' formatFromString.
        For Each r In t("CKD")
            DatenfelderKonfig.Add(New ICDatafield(CUShort(wert(r, "No", "0")), wert(r, "Name", ""), CType(CByte(wert(r, "Type", "0")), ICDatafield.enType), _
                CType(CByte(wert(r, "Alignment", "0")), ICDatafield.enAlignment), formatFromString(wert(r, "Format", "")), dbl(r, "Max"), dbl(r, "Min"), _
                CByte(wert(r, "Length", "0")), wert(r, "Dimension", "")))
        Next
        ' Missing columns default to DataType IEC_REAL, Elements 1, ElementSize 4 and flags False.
        ' CBool accepts "True", "False" or numeric text.
        For Each r In t("UDC")
            UserdataKonfig.Add(New ICUserdataSetKonfig(CUInt(wert(r, "No", "0")), wert(r, "Name", ""), CUInt(wert(r, "ValueTypeID", "0")), _
                ICUserdataSetKonfig.getValueFrom_enDataType_Str(wert(r, "DataType", "IEC_REAL")), CUInt(wert(r, "Elements", "1")), CUInt(wert(r, "ElementSize", "4")), _
                wert(r, "Dimension", ""), formatFromString(wert(r, "Format", "")), dbl(r, "LowRange"), dbl(r, "HighRange"), _
                CBool(wert(r, "ReadOnly", "False")), CBool(wert(r, "Hidden", "False")), CBool(wert(r, "Encrypted", "False"))))
        Next

        For Each r In t("VIN")
            ProgrammNo = CInt(wert(r, "ProgNo", "0"))
            ProgrammName = wert(r, "ProgName", "")
            Bemerkung = wert(r, "Remark", "")
            ' A missing Created or Changed falls back to a fixed default. The text is parsed
            ' invariant, matching the yyyy-MM-ddTHH:mm:ss form.
            DatumErstellt = Date.Parse(wert(r, "Created", "2000-01-01T00:00:00"), CultureInfo.InvariantCulture)
            DatumVeraendert = Date.Parse(wert(r, "Changed", "2000-01-01T00:00:00"), CultureInfo.InvariantCulture)
            For Each k As String In r.Keys
                ' A column "D3" with text "abc" becomes field 3 with that text. Columns such as
                ' ProgName or Remark are skipped because they are not D followed by a number.
                If k.StartsWith("D") AndAlso IsNumeric(k.Substring(1)) Then DatenfelderValues.Add(New HlpIntInfo(CInt(k.Substring(1)), r(k), False))
            Next
        Next
        For Each r In t("VSW")
            ' Segments keep the row order of VSW, and a column "S2" with "12.5" becomes setpoint 2
            ' with value 12.5.
            Dim seg As New ICSegment With {.No = CInt(wert(r, "SegNo", "0")), .ProcstepNo = CShort(wert(r, "ProcstepNo", "0")), .Time = CLng(wert(r, "Time", "0"))}
            For Each k As String In r.Keys
                If k.StartsWith("S") AndAlso IsNumeric(k.Substring(1)) Then seg.SetpValListe.Add(New ICSegment.ICSollwert(CShort(k.Substring(1)), dbl(r, k)))
            Next
            Abschnitte.Add(seg)
        Next
        For Each r In t("VDS")
            ' Each VDS row is matched by SegNo to a segment already read, and rows without one are
            ' skipped. A track counts as on for "1" or "true" in any case and as off for anything
            ' else.
            Dim seg As ICSegment = Abschnitte.Find(Function(a) a.No = CInt(wert(r, "SegNo", "0")))
            If seg Is Nothing Then Continue For
            For Each k As String In r.Keys
                If k.StartsWith("T") AndAlso IsNumeric(k.Substring(1)) Then seg.Tracks.Add(New HlpIntBooleanInfo(r(k) = "1" Or r(k).ToLower = "true", CInt(k.Substring(1)), ""))
            Next
        Next
        For Each r In t("VLO")
            ' Loops are stored as given, without checking that FromSeg and ToSeg name existing
            ' segments.
            LoopList.Add(New ICLoop(CUShort(wert(r, "No", "0")), CUShort(wert(r, "FromSeg", "0")), CUShort(wert(r, "ToSeg", "0")), CUShort(wert(r, "Repeats", "0"))))
        Next
        For Each r In t("UDV")
            Dim no As UInteger = CUInt(wert(r, "No", "0"))
            ' Matched by No to the UDC configuration read above. Without a match the configuration
            ' is Nothing and the value is handled as text.
            UserdataValues.Add(New ICUserdataSetValues(no, wert(r, "Value", ""), UserdataKonfig.Find(Function(u) u.No = no)))
        Next
        ' OK is returned only when every part was present and every row converted.
        Return enReadECSRecipeStatus.OK
    End Function

    ''' <summary>Alle z:row-Zeilen eines als ADO-XML gespeicherten Recordsets, Spaltenname -> Wert.</summary>
    Private Shared Function leseZeilen(ByVal datei As String) As List(Of Dictionary(Of String, String))
        ' Every element with local name row is taken whatever its namespace, so the z:row elements
        ' qualify. Namespace declarations are skipped, and keys compare case-insensitively, so
        ' wert(r, "UnitNo", ...) also finds "unitno".
        Dim zeilen As New List(Of Dictionary(Of String, String))
        For Each row As XElement In XDocument.Load(datei).Descendants().Where(Function(e) e.Name.LocalName = "row")
            Dim z As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each a As XAttribute In row.Attributes()
                If Not a.IsNamespaceDeclaration Then z(a.Name.LocalName) = a.Value
            Next
            zeilen.Add(z)
        Next
        Return zeilen
    End Function

    Private Shared Function wert(ByVal r As Dictionary(Of String, String), ByVal spalte As String, ByVal standard As String) As String
        ' A missing column gives the supplied default, so optional columns never throw here.
        If r.ContainsKey(spalte) Then Return r(spalte)
        Return standard
    End Function

    Private Shared Function dbl(ByVal r As Dictionary(Of String, String), ByVal spalte As String) As Double
        ' A missing column gives 0, while a present but unreadable value throws FormatException.
        Return Double.Parse(wert(r, spalte, "0"), CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Nachkommastellen eines Anzeigeformates (Ganz = 0 ... Fuenf_nach_Komma = 5).</summary>
    Public Shared Function getNachkommastellen(ByVal format As enDisplayFormate) As Byte
        ' Durch_1000 and real give 3; every value outside 128 to 133, such as String, dec or Zeit,
        ' gives 0.
        If format >= enDisplayFormate.Ganz And format <= enDisplayFormate.Fuenf_nach_Komma Then Return CByte(format - enDisplayFormate.Ganz)
        If format = enDisplayFormate.Durch_1000 Or format = enDisplayFormate.real Then Return 3
        Return 0
    End Function

    ''' <summary>Formatcode der Benutzerdaten in der Rezept-MDB: die Nummer des Formates.</summary>
    Public Shared Function TransformRecipeDisplayformat2UserdataUnitFormat(ByVal format As enDisplayFormate) As String
        ' Inverse of formatFromString: Zwei_nach_Komma gives "130", which formatFromString reads
        ' back to the same value.
        Return CByte(format).ToString
    End Function

    ''' <summary>.NET-Formatstring eines Eingabefeldes, z.B. "0.00" für Zwei_nach_Komma.</summary>
    Public Shared Function TransformRecipeDisplayformat2ControlInputFormat(ByVal format As enDisplayFormate) As String
        ' The two exponent formats have fixed patterns. All others go through getNachkommastellen,
        ' so Drei_nach_Komma and real both give "0.000", and Ganz and Zeit give "0".
        Select Case format
            Case enDisplayFormate.E : Return "0.0e+0"
            Case enDisplayFormate.E_Plus_2 : Return "0.00e+0"
        End Select
        Dim n As Byte = getNachkommastellen(format)
        If n = 0 Then Return "0"
        Return "0." & New String("0"c, n)
    End Function

End Class
