Imports System.Data.OleDb
Imports System.IO

Imports Se.Exception


Partial Public Class Ecs2000Data

#Region "Subtypes"

    ''' <summary>
    ''' An instance doubles as its own comparer, which is why the readers pass a new Alarm to Sort.
    ''' </summary>
    Public Class Alarm
        Implements System.Collections.Generic.IComparer(Of Alarm)

        ''' <summary>
        ''' Used by the Sort callers as a throwaway comparer, and by _GetAlarms, which fills UnitNo,
        ''' No and Text through the setters afterwards. Every field keeps its default until then, so
        ''' Text is Nothing for an alarm built this way and never filled.
        ''' </summary>
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Sets the three stored values in one step. Priority is not a parameter and stays at 0
        ''' whichever constructor is used.
        ''' </summary>
        Public Sub New(ByVal AlarmUnitNo As Integer, _
                       ByVal AlarmNo As Integer, _
                       ByVal AlarmText As String)
            _UnitNo = AlarmUnitNo
            _No = AlarmNo
            _Text = AlarmText
        End Sub


        ''' <summary>
        ''' Holds the Anlage column of the alarm row. _GetAlarms uses it as the dictionary key that
        ''' groups alarms per unit, and GetAllData attaches each group to the unit with the same
        ''' AnlagenNr.
        ''' </summary>
        Private _UnitNo As Integer
        ''' <summary>
        ''' Holds the Nr column. _GetAlarms reads only rows with Nr below 10000, so alarms built by
        ''' that reader stay under this bound. Compare uses this value as its only sort key.
        ''' </summary>
        Private _No As Integer
        ''' <summary>
        ''' The Alarmtext column converted with CStr. Unlike the _getData string helper, no trailing
        ''' whitespace is removed.
        ''' </summary>
        Private _Text As String
        ''' <summary>
        ''' Never assigned, so Priority is always 0.
        ''' </summary>
        Private _Priority As Integer = 0

        Public Property UnitNo() As Integer
            Get
                Return _UnitNo
            End Get
            Set(ByVal value As Integer)
                _UnitNo = value
            End Set
        End Property
        Public Property No() As Integer
            Get
                Return _No
            End Get
            Set(ByVal value As Integer)
                _No = value
            End Set
        End Property
        Public Property Text() As String
            Get
                Return _Text
            End Get
            Set(ByVal value As String)
                _Text = value
            End Set
        End Property
        Public ReadOnly Property Priority() As Integer
            Get
                Return _Priority
            End Get
        End Property

        ''' <summary>
        ''' Orders by No ascending and ignores UnitNo and Text. Equal numbers compare as 0, and
        ''' since List.Sort is not stable their order afterwards is not fixed.
        ''' </summary>
        Public Function Compare(ByVal x As Alarm, ByVal y As Alarm) As Integer Implements System.Collections.Generic.IComparer(Of Alarm).Compare
            ' Example: for alarms numbered 12 and 7, Compare(12, 7) fails the first test, passes
            ' the second and returns 1, so Sort places 7 first. Both arguments must be non-Nothing
            ' because their fields are read directly.
            If x._No < y._No Then
                Return -1
            ElseIf x._No > y._No Then
                Return 1
            End If
            Return 0
        End Function
    End Class

    ''' <summary>
    ''' One active plant unit. It combines the Anlagen row, the Max limits of its instrument
    ''' definition and the per-unit lists attached by GetAllData.
    ''' </summary>
    Public Class Unit
        Implements IComparer(Of Unit)

        Public Function Copy() As Unit
            ' Copies only the scalar fields. The lists and Programmer of the copy stay Nothing
            ' while the Num counts are carried over, so a copy can report NumActvalues above zero
            ' with ActualValues Nothing.
            Dim newUnit As New Unit(No, InstrGUID)
            ' Copy can write the private fields of the new instance because it runs inside the
            ' Unit class. After GetInstrumentDefinitionData all six Max values copied here are
            ' overwritten with the instrument limits, so the values that pass through unchanged
            ' are No, InstrGUID, Label, Register and the Num counts.
            newUnit._Label = _Label
            newUnit._MaxActvalues = _MaxActvalues
            newUnit._MaxAlarms = _MaxAlarms
            newUnit._MaxProcessStep = _MaxProcessStep
            newUnit._MaxSegments = _MaxSegments
            newUnit._MaxSetvalues = _MaxSetvalues
            newUnit._MaxTracks = _MaxTracks
            ' The counts are written to the fields directly, not through the list setters. The Num
            ' properties are read-only, so this is how the copy gets a count without its list.
            newUnit._NumActvalues = _NumActvalues
            newUnit._NumAlarms = _NumAlarms
            newUnit._NumSetvalues = _NumSetvalues
            newUnit._NumTracks = _NumTracks
            newUnit._Register = _Register
            Return newUnit
        End Function

        ''' <summary>
        ''' Used mainly as a comparer instance: _getUnits passes a new Unit to Sort. All limits and
        ''' counts are 0 and every list is Nothing.
        ''' </summary>
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Sets No and InstrGUID together. _getAnlagen calls it for each valid Anlagen row and Copy
        ''' calls it for the duplicate. InstrGUID is what GetInstrumentDefinitionData later matches
        ''' against the enabled instrument definitions.
        ''' </summary>
        Public Sub New(ByVal UnitNo As Integer, _
                       ByVal InstrumentsId As System.Guid)
            _No = UnitNo
            _InstrGUID = InstrumentsId
        End Sub

#Region "Fields"

        ''' <summary>
        ''' Holds the AnlagenNr column. GetAllData keys its result by this number and matches every
        ''' per-unit list from the other tables against it through their Anlage column.
        ''' </summary>
        Private _No As Integer
        Private _Label As String
        ''' <summary>
        ''' The Max fields come from the instrument definition through GetInstrumentDefinitionData,
        ''' while the paired Num fields come from the attached lists. Nothing checks that a Num
        ''' value stays at or below its Max, so a unit with 12 active actual values and MaxActvalues
        ''' 8 keeps both numbers as they are.
        ''' </summary>
        Private _MaxActvalues As Integer
        Private _NumActvalues As Integer
        Private _MaxSetvalues As Integer
        Private _NumSetvalues As Integer
        Private _MaxTracks As Integer
        Private _NumTracks As Integer
        Private _MaxAlarms As Integer
        Private _NumAlarms As Integer
        ''' <summary>
        ''' Compared with the InstrumentId of each enabled definition. Guid is a structure, so the
        ''' dictionary lookup matches by value, not by object identity.
        ''' </summary>
        Private _InstrGUID As Guid
        Private _MaxSegments As Integer
        Private _MaxProcessStep As Integer
        ''' <summary>
        ''' The AnlagenRegister column, read as an Integer and carried unchanged through Copy.
        ''' </summary>
        Private _Register As Integer

        ''' <summary>
        ''' Filled only through the Alarms setter. For units from GetAllData it holds the unit's
        ''' alarms with Nr below 10000 in ascending No.
        ''' </summary>
        Private _AlarmList As List(Of Ecs2000Data.Alarm)

        Private _ActualValues As List(Of ActualValue)
        ''' <summary>
        ''' _SetValues and _Tracks also act as filters in _mergeSetValueTracksAndProcessSteps. A
        ''' process step keeps only the entries whose number also appears in these lists.
        ''' </summary>
        Private _SetValues As List(Of SetValue)
        Private _Tracks As List(Of Track)
        Private _Programmer As Programmer

        Private _HeadData As List(Of HeadData)

        Private _ControlCircuit As List(Of ControlCircuit)

#End Region
#Region "Properties"

        ''' <summary>
        ''' Holds the AnlagenLabel text with trailing whitespace removed by the string helper.
        ''' </summary>
        Public Property Label() As String
            Get
                Return _Label
            End Get
            Set(ByVal value As String)
                _Label = value
            End Set
        End Property
        ''' <summary>
        ''' Changing InstrGUID later does not refresh the Max values. They are taken from the
        ''' definition only while GetInstrumentDefinitionData runs.
        ''' </summary>
        Public Property InstrGUID() As Guid
            Get
                Return _InstrGUID
            End Get
            Set(ByVal value As Guid)
                _InstrGUID = value
            End Set
        End Property
        ''' <summary>
        ''' The dictionaries in this class use No as the key at the moment a unit is added. Changing
        ''' No afterwards leaves the unit under its old key.
        ''' </summary>
        Public Property No() As Integer
            Get
                Return _No
            End Get
            Set(ByVal value As Integer)
                _No = value
            End Set
        End Property
        ''' <summary>
        ''' Set from the definition's NumofActValue column. GetAllData returns only units that found
        ''' an enabled definition, so values seen there always come from one.
        ''' </summary>
        Public Property MaxActvalues() As Integer
            Get
                Return _MaxActvalues
            End Get
            Set(ByVal value As Integer)
                _MaxActvalues = value
            End Set
        End Property
        ''' <summary>
        ''' Set from NumofSetVal and copied into Programmer.MaxSetvalues by _getProgrammer.
        ''' </summary>
        Public Property MaxSetvalues() As Integer
            Get
                Return _MaxSetvalues
            End Get
            Set(ByVal value As Integer)
                _MaxSetvalues = value
            End Set
        End Property
        ''' <summary>
        ''' Set from NumofTrack and copied into Programmer.MaxTracks by _getProgrammer.
        ''' </summary>
        Public Property MaxTracks() As Integer
            Get
                Return _MaxTracks
            End Get
            Set(ByVal value As Integer)
                _MaxTracks = value
            End Set
        End Property
        ''' <summary>
        ''' Always 1. A unit holds a single Programmer, and Programmer.ProgrammerNo is also fixed at
        ''' 1.
        ''' </summary>
        Public ReadOnly Property MaxProgrammers() As Integer
            Get
                Return 1
            End Get
        End Property
        ''' <summary>
        ''' Set from NumofAlarm. Alarms are attached without comparing their count to this limit.
        ''' </summary>
        Public Property MaxAlarms() As Integer
            Get
                Return _MaxAlarms
            End Get
            Set(ByVal value As Integer)
                _MaxAlarms = value
            End Set
        End Property
        ''' <summary>
        ''' Handed to the Programmer as MaxProgSegm by _getProgrammer.
        ''' </summary>
        Public Property MaxSegments() As Integer
            Get
                Return _MaxSegments
            End Get
            Set(ByVal value As Integer)
                _MaxSegments = value
            End Set
        End Property
        ''' <summary>
        ''' Set from NumofProcStep and handed to the Programmer as MaxProcSteps. The number of
        ''' process steps attached is not limited by it.
        ''' </summary>
        Public Property MaxProcessStep() As Integer
            Get
                Return _MaxProcessStep
            End Get
            Set(ByVal value As Integer)
                _MaxProcessStep = value
            End Set
        End Property
        ''' <summary>
        ''' Carried through Copy. Nothing else in this class reads or changes it.
        ''' </summary>
        Public Property Register() As Integer
            Get
                Return _Register
            End Get
            Set(ByVal value As Integer)
                _Register = value
            End Set
        End Property

        ''' <summary>
        ''' The getter hands out the stored list itself. Items added to it or removed from it
        ''' afterwards change the unit's data but not NumActvalues.
        ''' </summary>
        Public Property ActualValues() As List(Of ActualValue)
            Get
                Return _ActualValues
            End Get
            Set(ByVal value As List(Of ActualValue))
                ' Nothing or an empty list is ignored, leaving both the previous list and
                ' NumActvalues in place. A unit without rows keeps ActualValues Nothing and a
                ' count of 0.
                If value Is Nothing OrElse value.Count <= 0 Then
                    Return
                End If
                _ActualValues = value
                _NumActvalues = value.Count
            End Set
        End Property
        ''' <summary>
        ''' _mergeSetValueTracksAndProcessSteps reads this list by reference and builds a lookup
        ''' keyed by SetValue.No from it.
        ''' </summary>
        Public Property SetValues() As List(Of SetValue)
            Get
                Return _SetValues
            End Get
            Set(ByVal value As List(Of Ecs2000Data.SetValue))
                ' Same rule as ActualValues. NumSetvalues follows the list only through this
                ' setter.
                If value Is Nothing OrElse value.Count <= 0 Then
                    Return
                End If
                _SetValues = value
                _NumSetvalues = value.Count
            End Set
        End Property
        ''' <summary>
        ''' Used in the merge the same way as SetValues, with Track.No as the lookup key.
        ''' </summary>
        Public Property Tracks() As List(Of Ecs2000Data.Track)
            Get
                Return _Tracks
            End Get
            Set(ByVal value As List(Of Ecs2000Data.Track))
                ' Same rule as ActualValues. NumTracks follows the list only through this setter.
                If value Is Nothing OrElse value.Count <= 0 Then
                    Return
                End If
                _Tracks = value
                _NumTracks = value.Count
            End Set
        End Property
        Public Property HeadData() As List(Of HeadData)
            Get
                Return _HeadData
            End Get
            Set(ByVal value As List(Of HeadData))
                ' Ignores Nothing or an empty list. No count is kept for header fields.
                If value Is Nothing OrElse value.Count <= 0 Then
                    Return
                End If
                _HeadData = value
            End Set
        End Property
        Public Property ControlCircuit() As List(Of ControlCircuit)
            Get
                Return _ControlCircuit
            End Get
            Set(ByVal value As List(Of ControlCircuit))
                ' Ignores Nothing or an empty list. No count is kept for control circuits.
                If value Is Nothing OrElse value.Count <= 0 Then
                    Return
                End If
                _ControlCircuit = value
            End Set
        End Property

        ''' <summary>
        ''' Accepts any value including Nothing, unlike the list setters. After GetAllData assigns
        ''' it, the merge replaces the Programmer's process steps with the narrowed list.
        ''' </summary>
        Public Property Programmer() As Programmer
            Get
                Return _Programmer
            End Get
            Set(ByVal value As Programmer)
                _Programmer = value
            End Set
        End Property

        ''' <summary>
        ''' Lists from _GetAlarms are already sorted by No when they arrive here.
        ''' </summary>
        Public Property Alarms() As List(Of Ecs2000Data.Alarm)
            Get
                Return _AlarmList
            End Get
            Set(ByVal value As List(Of Ecs2000Data.Alarm))
                ' Same rule as ActualValues. NumAlarms follows the list only through this setter.
                If value Is Nothing OrElse value.Count <= 0 Then
                    Return
                End If
                _AlarmList = value
                _NumAlarms = value.Count
            End Set
        End Property

        ''' <summary>
        ''' Read Only
        ''' </summary>
        Public ReadOnly Property NumActvalues() As Integer
            Get
                ' Changes only through the matching list setter or through Copy.
                Return _NumActvalues
            End Get
        End Property
        ''' <summary>
        ''' Read Only
        ''' </summary>
        Public ReadOnly Property NumSetvalues() As Integer
            Get
                ' _getProgrammer copies this value into Programmer.NumSetvalues.
                Return _NumSetvalues
            End Get
        End Property
        ''' <summary>
        ''' Read Only
        ''' </summary>
        Public ReadOnly Property NumTracks() As Integer
            Get
                ' _getProgrammer copies this value into Programmer.NumTracks.
                Return _NumTracks
            End Get
        End Property
        ''' <summary>
        ''' Read Only
        ''' </summary>
        Public ReadOnly Property NumProgrammers() As Integer
            Get
                ' Returns 1 even when Programmer is Nothing, so it does not tell whether a
                ' Programmer is attached.
                Return 1
            End Get
        End Property
        ''' <summary>
        ''' Read Only
        ''' </summary>
        Public ReadOnly Property NumAlarms() As Integer
            Get
                ' Stays 0 for a unit with no alarm rows, because GetAllData never calls the Alarms
                ' setter for it.
                Return _NumAlarms
            End Get
        End Property

        ''' <summary>
        ''' Read Only
        ''' </summary>
        Public ReadOnly Property MD5Sum() As String
            Get
                ' Returns the same constant for every unit. No field or list is used to compute
                ' it.
                Return "0000000000"
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Always -1. No field backs these limits.
        ''' </summary>
        Public ReadOnly Property MaxCtrlZones() As Integer
            Get
                Return -1
            End Get
        End Property
        ''' <summary>
        ''' ControlCircuit has a list but no count, and none of these Num properties reports its
        ''' size.
        ''' </summary>
        Public ReadOnly Property NumCtrlZones() As Integer
            Get
                Return -1
            End Get
        End Property
        Public ReadOnly Property MaxLimits() As Integer
            Get
                Return -1
            End Get
        End Property
        Public ReadOnly Property NumLimits() As Integer
            Get
                Return -1
            End Get
        End Property
        Public ReadOnly Property MaxTolerances() As Integer
            Get
                Return -1
            End Get
        End Property
        Public ReadOnly Property NumTolerances() As Integer
            Get
                Return -1
            End Get
        End Property
        Public ReadOnly Property MaxAnalogOut() As Integer
            Get
                Return -1
            End Get
        End Property
        Public ReadOnly Property NumAnalogOut() As Integer
            Get
                Return -1
            End Get
        End Property

        ''' <summary>
        ''' Orders by No only. List.Sort is not stable, so units with the same No may end up in
        ''' either order.
        ''' </summary>
        Public Function Compare(ByVal x As Unit, ByVal y As Unit) As Integer Implements System.Collections.Generic.IComparer(Of Unit).Compare
            ' Example: units 5 and 2 give Compare(5, 2) = 1, so after the Sort in _getUnits unit 2
            ' comes before unit 5.
            If x._No < y._No Then
                Return -1
            ElseIf x._No > y._No Then
                Return 1
            End If
            Return 0
        End Function
    End Class

    ''' <summary>
    ''' Holds one enabled ECS_InstrDefinition row. A Unit takes only the Max limits from it.
    ''' </summary>
    Public Class InstrumentDefinition

        ''' <summary>
        ''' InstrumentId holds the InstrGUID column and is set at construction.
        ''' _getInstrumentsDefinition sets every other property, but only after all required columns
        ''' have been read.
        ''' </summary>
        Public Sub New(ByVal Id As Guid)
            _InstrumentId = Id
        End Sub

#Region "Fields"

        ''' <summary>
        ''' The InstrCode column. It is required, so a row without a usable value produces no
        ''' definition.
        ''' </summary>
        Private _InstrumentCode As Integer
        Private _InstrumentId As System.Guid
        Private _InstrumentName As String
        ''' <summary>
        ''' OPC server, programmer and class come from InstrOPCServer, InstrProgrammer and
        ''' InstrClass, all required columns.
        ''' </summary>
        Private _InstrumentOPCServer As String
        Private _InstrumentProgrammer As String
        Private _InstrumentClass As Integer
        ''' <summary>
        ''' The InstrAddress column. It holds an empty string when the column is null or cannot be
        ''' read.
        ''' </summary>
        Private _InstrumentAddress As String
        ''' <summary>
        ''' The Numof columns fill the Max fields. GetInstrumentDefinitionData copies six of them to
        ''' each unit: MaxActualValues, MaxSetValues, MaxTracks, MaxSegments, MaxProcessStep and
        ''' MaxAlarms.
        ''' </summary>
        Private _MaxSetValues As Integer
        Private _MaxTracks As Integer
        Private _MaxProcessStep As Integer
        Private _MaxControlZones As Integer
        Private _MaxAlarms As Integer
        Private _MaxDevicePrograms As Integer
        Private _MaxActualValues As Integer
        Private _MaxDigitalOutput As Integer
        Private _MaxDigitalInput As Integer
        ''' <summary>
        ''' The Boolean fields are all required. Each goes through the Boolean helper, so a column
        ''' whose text is not True or False makes the whole definition row unusable.
        ''' </summary>
        Private _EnableRecipe As Boolean
        Private _ShowPicture1 As Boolean
        Private _ShowPicture2 As Boolean
        Private _ShowSetValue As Boolean
        Private _ShowOperation As Boolean
        Private _ShowControlZone As Boolean
        Private _ShowGraph As Boolean
        Private _ShowAlarm As Boolean
        Private _ShowView As Boolean
        Private _ShowJump As Boolean
        Private _ShowProtocol As Boolean
        Private _Image As String
        ''' <summary>
        ''' Both queries that read definitions select only rows with Enabled = TRUE, so definitions
        ''' built by this class hold True here unless a caller changes it.
        ''' </summary>
        Private _Enabled As Boolean
        Private _ShowNKZ As Boolean
        Private _ShowControl As Boolean
        Private _ShowProgram As Boolean
        Private _ShowDiff As Boolean
        ''' <summary>
        ''' Filled from the ExitsNKZ column. _ExistLoop, _ExistDiff and _ExistConfig come from
        ''' ExitsLoop, ExitsDiff and ExitsCFG.
        ''' </summary>
        Private _ExistNKZ As Boolean
        Private _ExistLoop As Boolean
        Private _MaxSegments As Integer
        ''' <summary>
        ''' The three FTP fields are optional and hold an empty string when their columns are null
        ''' or unreadable.
        ''' </summary>
        Private _FtpUser As String
        Private _FtpPassword As String
        Private _FtpAddress As String
        Private _ExistDiff As Boolean
        Private _ExistConfig As Boolean

#End Region
#Region "Properties"

        Public Property InstrumentCode() As Integer
            Get
                Return _InstrumentCode
            End Get
            Set(ByVal value As Integer)
                _InstrumentCode = value
            End Set
        End Property
        Public Property InstrumentId() As System.Guid
            Get
                Return _InstrumentId
            End Get
            Set(ByVal value As System.Guid)
                _InstrumentId = value
            End Set
        End Property
        ''' <summary>
        ''' Backed by _InstrumentName and filled from the InstrName column.
        ''' </summary>
        Public Property InstrumenName() As String
            Get
                Return _InstrumentName
            End Get
            Set(ByVal value As String)
                _InstrumentName = value
            End Set
        End Property
        Public Property InstrumentOPCServer() As String
            Get
                Return _InstrumentOPCServer
            End Get
            Set(ByVal value As String)
                _InstrumentOPCServer = value
            End Set
        End Property
        Public Property InstrumentProgrammer() As String
            Get
                Return _InstrumentProgrammer
            End Get
            Set(ByVal value As String)
                _InstrumentProgrammer = value
            End Set
        End Property
        Public Property InstrumentClass() As Integer
            Get
                Return _InstrumentClass
            End Get
            Set(ByVal value As Integer)
                _InstrumentClass = value
            End Set
        End Property
        Public Property InstrumentAddress() As String
            Get
                Return _InstrumentAddress
            End Get
            Set(ByVal value As String)
                _InstrumentAddress = value
            End Set
        End Property
        Public Property MaxSetValues() As Integer
            Get
                Return _MaxSetValues
            End Get
            Set(ByVal value As Integer)
                _MaxSetValues = value
            End Set
        End Property
        Public Property MaxTracks() As Integer
            Get
                Return _MaxTracks
            End Get
            Set(ByVal value As Integer)
                _MaxTracks = value
            End Set
        End Property
        Public Property MaxProcessStep() As Integer
            Get
                Return _MaxProcessStep
            End Get
            Set(ByVal value As Integer)
                _MaxProcessStep = value
            End Set
        End Property
        Public Property MaxControlZones() As Integer
            Get
                Return _MaxControlZones
            End Get
            Set(ByVal value As Integer)
                _MaxControlZones = value
            End Set
        End Property
        Public Property MaxAlarms() As Integer
            Get
                Return _MaxAlarms
            End Get
            Set(ByVal value As Integer)
                _MaxAlarms = value
            End Set
        End Property
        Public Property MaxDevicePrograms() As Integer
            Get
                Return _MaxDevicePrograms
            End Get
            Set(ByVal value As Integer)
                _MaxDevicePrograms = value
            End Set
        End Property
        Public Property MaxActualValues() As Integer
            Get
                Return _MaxActualValues
            End Get
            Set(ByVal value As Integer)
                _MaxActualValues = value
            End Set
        End Property
        Public Property MaxDigitalOutput() As Integer
            Get
                Return _MaxDigitalOutput
            End Get
            Set(ByVal value As Integer)
                _MaxDigitalOutput = value
            End Set
        End Property
        Public Property MaxDigitalInput() As Integer
            Get
                Return _MaxDigitalInput
            End Get
            Set(ByVal value As Integer)
                _MaxDigitalInput = value
            End Set
        End Property
        Public Property EnableRecipe() As Boolean
            Get
                Return _EnableRecipe
            End Get
            Set(ByVal value As Boolean)
                _EnableRecipe = value
            End Set
        End Property
        Public Property ShowPicture1() As Boolean
            Get
                Return _ShowPicture1
            End Get
            Set(ByVal value As Boolean)
                _ShowPicture1 = value
            End Set
        End Property
        Public Property ShowPicture2() As Boolean
            Get
                Return _ShowPicture2
            End Get
            Set(ByVal value As Boolean)
                _ShowPicture2 = value
            End Set
        End Property
        Public Property ShowSetValue() As Boolean
            Get
                Return _ShowSetValue
            End Get
            Set(ByVal value As Boolean)
                _ShowSetValue = value
            End Set
        End Property
        Public Property ShowOperation() As Boolean
            Get
                Return _ShowOperation
            End Get
            Set(ByVal value As Boolean)
                _ShowOperation = value
            End Set
        End Property
        Public Property ShowControlZone() As Boolean
            Get
                Return _ShowControlZone
            End Get
            Set(ByVal value As Boolean)
                _ShowControlZone = value
            End Set
        End Property
        Public Property ShowGraph() As Boolean
            Get
                Return _ShowGraph
            End Get
            Set(ByVal value As Boolean)
                _ShowGraph = value
            End Set
        End Property
        Public Property ShowAlarm() As Boolean
            Get
                Return _ShowAlarm
            End Get
            Set(ByVal value As Boolean)
                _ShowAlarm = value
            End Set
        End Property
        Public Property ShowView() As Boolean
            Get
                Return _ShowView
            End Get
            Set(ByVal value As Boolean)
                _ShowView = value
            End Set
        End Property
        Public Property ShowJump() As Boolean
            Get
                Return _ShowJump
            End Get
            Set(ByVal value As Boolean)
                _ShowJump = value
            End Set
        End Property
        Public Property ShowProtocol() As Boolean
            Get
                Return _ShowProtocol
            End Get
            Set(ByVal value As Boolean)
                _ShowProtocol = value
            End Set
        End Property
        Public Property Image() As String
            Get
                Return _Image
            End Get
            Set(ByVal value As String)
                _Image = value
            End Set
        End Property
        Public Property Enabled() As Boolean
            Get
                Return _Enabled
            End Get
            Set(ByVal value As Boolean)
                _Enabled = value
            End Set
        End Property
        Public Property ShowNKZ() As Boolean
            Get
                Return _ShowNKZ
            End Get
            Set(ByVal value As Boolean)
                _ShowNKZ = value
            End Set
        End Property
        Public Property ShowControl() As Boolean
            Get
                Return _ShowControl
            End Get
            Set(ByVal value As Boolean)
                _ShowControl = value
            End Set
        End Property
        Public Property ShowProgram() As Boolean
            Get
                Return _ShowProgram
            End Get
            Set(ByVal value As Boolean)
                _ShowProgram = value
            End Set
        End Property
        Public Property ShowDiff() As Boolean
            Get
                Return _ShowDiff
            End Get
            Set(ByVal value As Boolean)
                _ShowDiff = value
            End Set
        End Property
        ''' <summary>
        ''' Reads and writes _ExistNKZ, which the ExitsNKZ column fills.
        ''' </summary>
        Public Property ExitsNKZ() As Boolean
            Get
                Return _ExistNKZ
            End Get
            Set(ByVal value As Boolean)
                _ExistNKZ = value
            End Set
        End Property
        Public Property ExitsLoop() As Boolean
            Get
                Return _ExistLoop
            End Get
            Set(ByVal value As Boolean)
                _ExistLoop = value
            End Set
        End Property
        Public Property MaxSegments() As Integer
            Get
                Return _MaxSegments
            End Get
            Set(ByVal value As Integer)
                _MaxSegments = value
            End Set
        End Property
        Public Property FtpUser() As String
            Get
                Return _FtpUser
            End Get
            Set(ByVal value As String)
                _FtpUser = value
            End Set
        End Property
        Public Property FtpPassword() As String
            Get
                Return _FtpPassword
            End Get
            Set(ByVal value As String)
                _FtpPassword = value
            End Set
        End Property
        Public Property FtpAddress() As String
            Get
                Return _FtpAddress
            End Get
            Set(ByVal value As String)
                _FtpAddress = value
            End Set
        End Property
        Public Property ExitsDiff() As Boolean
            Get
                Return _ExistDiff
            End Get
            Set(ByVal value As Boolean)
                _ExistDiff = value
            End Set
        End Property
        Public Property ExitsConfig() As Boolean
            Get
                Return _ExistConfig
            End Get
            Set(ByVal value As Boolean)
                _ExistConfig = value
            End Set
        End Property

#End Region

    End Class

    ''' <summary>
    ''' One active Istwert row. An instance also serves as the comparer that _getActualValues passes
    ''' to Sort, ordering by No.
    ''' </summary>
    Public Class ActualValue
        Implements IComparer(Of ActualValue)

        ''' <summary>
        ''' The argument is stored as UnitNo, not No. _getIstWert passes the Anlage column here.
        ''' </summary>
        Public Sub New(ByVal ActualValueNo As Integer)
            _UnitNo = ActualValueNo
        End Sub
        ''' <summary>
        ''' Creates an empty placeholder. _getActualValues starts its loop with one and passes a
        ''' fresh one to Sort.
        ''' </summary>
        Public Sub New()

        End Sub

#Region "Fields"

        ''' <summary>
        ''' Holds the Anlage column. _getActualValues groups actual values by it.
        ''' </summary>
        Private _UnitNo As Integer
        ''' <summary>
        ''' Holds the Nr column and is the only sort key of Compare.
        ''' </summary>
        Private _No As Integer
        Private _Name As String
        Private _Dimension As String
        Private _Format As String
        ''' <summary>
        ''' LowRange is filled from ScaleMin and HighRange from ScaleMax. No check keeps LowRange
        ''' below HighRange.
        ''' </summary>
        Private _LowRange As Double
        Private _HighRange As Double

#End Region


#Region "Properties"

        Public Property UnitNo() As Integer
            Get
                Return _UnitNo
            End Get
            Set(ByVal value As Integer)
                _UnitNo = value
            End Set
        End Property
        Public Property No() As Integer
            Get
                Return _No
            End Get
            Set(ByVal value As Integer)
                _No = value
            End Set
        End Property
        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal value As String)
                _Name = value
            End Set
        End Property
        Public Property Dimension() As String
            Get
                Return _Dimension
            End Get
            Set(ByVal value As String)
                ' Null or empty input is ignored. An empty Einheit therefore leaves Dimension as
                ' Nothing rather than an empty string. SetValue.Dimension has no such filter.
                If String.IsNullOrEmpty(value) Then
                    Return
                End If
                _Dimension = value
            End Set
        End Property
        Public Property Format() As String
            Get
                Return _Format
            End Get
            Set(ByVal value As String)
                _Format = value
            End Set
        End Property
        Public Property LowRange() As Double
            Get
                Return _LowRange
            End Get
            Set(ByVal value As Double)
                _LowRange = value
            End Set
        End Property
        Public Property HighRange() As Double
            Get
                Return _HighRange
            End Get
            Set(ByVal value As Double)
                _HighRange = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Example: two values both numbered 4 compare as 0, so their order after Sort is not
        ''' fixed.
        ''' </summary>
        Public Function Compare(ByVal x As ActualValue, ByVal y As ActualValue) As Integer Implements System.Collections.Generic.IComparer(Of ActualValue).Compare
            If x._No < y._No Then Return -1
            If x._No > y._No Then Return 1
            Return 0
        End Function
    End Class

    ''' <summary>
    ''' One active Sollwert row. Its No is what the merge matches against the set values of a
    ''' process step.
    ''' </summary>
    Public Class SetValue
        Implements IComparer(Of SetValue)

        ''' <summary>
        ''' Parameterless constructor, used as a placeholder in _getSetValues and as the comparer
        ''' passed to Sort.
        ''' </summary>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' The argument is the Anlage column, stored as UnitNo.
        ''' </summary>
        Public Sub New(ByVal AnlagenNo As Integer)
            _UnitNo = AnlagenNo
        End Sub

#Region "Fields"

        ''' <summary>
        ''' Holds the Nr column. Within one unit these numbers must differ, because the merge adds
        ''' them as dictionary keys.
        ''' </summary>
        Private _No As Integer
        Private _UnitNo As Integer
        Private _Name As String
        Private _Dimension As String
        Private _Format As String
        Private _LowRange As Double
        Private _HighRange As Double
        ''' <summary>
        ''' Fixed at 1 with no setter.
        ''' </summary>
        Private _TimeAxis As Integer = 1
        Private _IsJump As Boolean
        Private _ValueTypeId As Integer

#End Region
#Region "Properties"

        Public Property UnitNo() As Integer
            Get
                Return _UnitNo
            End Get
            Set(ByVal value As Integer)
                _UnitNo = value
            End Set
        End Property
        Public Property No() As Integer
            Get
                Return _No
            End Get
            Set(ByVal value As Integer)
                _No = value
            End Set
        End Property
        Public Property LowRange() As Double
            Get
                Return _LowRange
            End Get
            Set(ByVal value As Double)
                _LowRange = value
            End Set
        End Property
        Public Property HighRange() As Double
            Get
                Return _HighRange
            End Get
            Set(ByVal value As Double)
                _HighRange = value
            End Set
        End Property
        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal value As String)
                _Name = value
            End Set
        End Property
        Public Property Dimension() As String
            Get
                Return _Dimension
            End Get
            Set(ByVal value As String)
                _Dimension = value
            End Set
        End Property
        Public Property Format() As String
            Get
                Return _Format
            End Get
            Set(ByVal value As String)
                _Format = value
            End Set
        End Property
        ''' <summary>
        ''' Always returns 1, because no code changes _TimeAxis.
        ''' </summary>
        Public ReadOnly Property TimeAxis() As Integer
            Get
                Return _TimeAxis
            End Get
        End Property

        Public Property IsJump() As Boolean
            Get
                Return _IsJump
            End Get
            Set(ByVal value As Boolean)
                _IsJump = value
            End Set
        End Property

        Public Property ValueTypeId() As Integer
            Get
                Return _ValueTypeId
            End Get
            Set(ByVal value As Integer)
                _ValueTypeId = value
            End Set
        End Property


#End Region

        ''' <summary>
        ''' Example: set values 9 and 3 compare as 1, so Sort puts 3 first.
        ''' </summary>
        Public Function Compare(ByVal x As SetValue, ByVal y As SetValue) As Integer Implements System.Collections.Generic.IComparer(Of SetValue).Compare
            If x._No < y._No Then Return -1
            If x._No > y._No Then Return 1
            Return 0
        End Function
    End Class

    ''' <summary>
    ''' One active Spur row with its interlocks. Its No is matched against the tracks of each
    ''' process step in the merge.
    ''' </summary>
    Public Class Track
        Implements IComparer(Of Track)
        ''' <summary>
        ''' The argument is the Anlage column, stored as UnitNo.
        ''' </summary>
        Public Sub New(ByVal AnlagenNo As Integer)
            _UnitNo = AnlagenNo
        End Sub
        ''' <summary>
        ''' Placeholder and comparer. Its interlock table stays Nothing until InterLock is set or
        ''' InterLockCount is read.
        ''' </summary>
        Public Sub New()
        End Sub

#Region "Fields"

        ''' <summary>
        ''' Grouping key in _getTracks.
        ''' </summary>
        Private _UnitNo As Integer
        ''' <summary>
        ''' Holds the Nr column. Track numbers must be unique within a unit, because the merge adds
        ''' them as dictionary keys.
        ''' </summary>
        Private _No As Integer
        Private _Name As String
        ''' <summary>
        ''' Fixed at 1, since TimeAxis has no setter.
        ''' </summary>
        Private _TimeAxis As Integer = 1
        ''' <summary>
        ''' Keys run from 1 to n without gaps, as built by _getSpuren. Values are the Lock column
        ''' contents.
        ''' </summary>
        Private _InterLocks As Dictionary(Of Integer, Integer)
        ''' <summary>
        ''' From ValueTypeID, 0 when that column is null or unreadable.
        ''' </summary>
        Private _ValueTypeId As Integer

#End Region
#Region "Properties"

        Public Property UnitNo() As Integer
            Get
                Return _UnitNo
            End Get
            Set(ByVal value As Integer)
                _UnitNo = value
            End Set
        End Property
        Public Property No() As Integer
            Get
                Return _No
            End Get
            Set(ByVal value As Integer)
                _No = value
            End Set
        End Property
        Public ReadOnly Property InterLockCount() As Integer
            Get
                ' Creates an empty table on first read, so a track that never received interlocks
                ' reports 0.
                If _InterLocks Is Nothing Then _InterLocks = New Dictionary(Of Integer, Integer)
                Return _InterLocks.Count
            End Get
        End Property
        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal value As String)
                _Name = value
            End Set
        End Property
        Public ReadOnly Property TimeAxis() As Integer
            Get
                Return _TimeAxis
            End Get
        End Property

        Public Property ValueTypeId() As Integer
            Get
                Return _ValueTypeId
            End Get
            Set(ByVal value As Integer)
                _ValueTypeId = value
            End Set
        End Property

        ''' <summary>
        ''' The index is 1-based. A track built by _getSpuren always has a table, possibly empty, so
        ''' for a track without interlocks every index throws OutOfRange.
        ''' </summary>
        Public ReadOnly Property InterLock(ByVal index As Integer) As Integer
            Get

                ' Valid indexes run from 1 to InterLockCount, because _getSpuren numbers the
                ' interlocks from 1 without gaps. An index of 0, a negative index or anything
                ' above the count throws OutOfRange.
                If index > _InterLocks.Count OrElse index <= 0 Then _
                        Throw New Se.Exception.Argument.OutOfRange

                ' Example: with Lock1=4 and Lock2=9 the table is {1:4, 2:9}. InterLock(2) returns
                ' 9, and InterLock(3) throws before reaching this line.
                Return _InterLocks(index)
            End Get
        End Property
        ''' <summary>
        ''' Stores the caller's dictionary by reference without copying it. Later changes to that
        ''' dictionary show through InterLock and InterLockCount.
        ''' </summary>
        Public WriteOnly Property InterLock() As Dictionary(Of Integer, Integer)
            Set(ByVal value As Dictionary(Of Integer, Integer))
                _InterLocks = value
            End Set
        End Property


#End Region


        ''' <summary>
        ''' Example: tracks 2 and 11 compare as -1, so Sort keeps 2 before 11.
        ''' </summary>
        Public Function Compare(ByVal x As Track, ByVal y As Track) As Integer Implements System.Collections.Generic.IComparer(Of Track).Compare
            If x._No < y._No Then Return -1
            If x._No > y._No Then Return 1
            Return 0
        End Function
    End Class

    ''' <summary>
    ''' Per-unit programmer data built by _getProgrammer. Its counts are snapshots taken from the
    ''' Unit when it is built.
    ''' </summary>
    Public Class Programmer

#Region "Fields"

        ''' <summary>
        ''' The unit number passed to the constructor. _getProgrammer passes the unit's dictionary
        ''' key, which equals Unit.No.
        ''' </summary>
        Private _unitNo As Integer
        ''' <summary>
        ''' _getProgrammer copies the four Max fields from the Unit. MaxSetvalues and MaxTracks are
        ''' copied by name, MaxProgSegm comes from MaxSegments and MaxProcSteps from MaxProcessStep.
        ''' </summary>
        Private _MaxSetvalues As Integer
        Private _MaxTracks As Integer
        Private _MaxProgSegm As Integer
        Private _MaxProcSteps As Integer

        ''' <summary>
        ''' Copied from Unit.NumSetvalues and Unit.NumTracks when the Programmer is built. The merge
        ''' may later remove entries from the process steps, but it never changes these counts.
        ''' </summary>
        Private _NumSetvalues As Integer
        Private _NumTracks As Integer

        ''' <summary>
        ''' Fixed defaults with no setter. They are not read from either database.
        ''' </summary>
        Private _MaxTimeAxes As Integer = 1
        Private _NumTimeAxes As Integer = 1
        Private _StartSetvalue As Integer = 1
        Private _StartTrack As Integer = 1

        Private _MaxProgLoops As Integer = 8
        Private _MaxProgLoopReps As Integer = 9999
        Private _EnableProgLoops As Boolean = False

        ''' <summary>
        ''' After GetAllData this holds the list built by _mergeSetValueTracksAndProcessSteps, not
        ''' the list returned by _getProcessSteps.
        ''' </summary>
        Private _ProcessSteps As List(Of ProcessStep)

#End Region
#Region "Properties"

        Public Property UnitNo() As Integer
            Get
                Return _unitNo
            End Get
            Set(ByVal value As Integer)
                _unitNo = value
            End Set
        End Property
        Public Property MaxSetvalues() As Integer
            Get
                Return _MaxSetvalues
            End Get
            Set(ByVal value As Integer)
                _MaxSetvalues = value
            End Set
        End Property
        Public Property MaxTracks() As Integer
            Get
                Return _MaxTracks
            End Get
            Set(ByVal value As Integer)
                _MaxTracks = value
            End Set
        End Property
        Public Property MaxProgSegm() As Integer
            Get
                Return _MaxProgSegm
            End Get
            Set(ByVal value As Integer)
                _MaxProgSegm = value
            End Set
        End Property
        Public Property MaxProcSteps() As Integer
            Get
                Return _MaxProcSteps
            End Get
            Set(ByVal value As Integer)
                _MaxProcSteps = value
            End Set
        End Property


        Public Property NumSetvalues() As Integer
            Get
                Return _NumSetvalues
            End Get
            Set(ByVal value As Integer)
                _NumSetvalues = value
            End Set
        End Property
        Public Property NumTracks() As Integer
            Get
                Return _NumTracks
            End Get
            Set(ByVal value As Integer)
                _NumTracks = value
            End Set
        End Property
        ''' <summary>
        ''' Computed from the list on every read, unlike NumSetvalues and NumTracks, which are fixed
        ''' when the Programmer is built.
        ''' </summary>
        Public ReadOnly Property NumProcSteps() As Integer
            Get
                ' Reports 0 both when the list is Nothing and when it is empty.
                If _ProcessSteps Is Nothing OrElse _
                        _ProcessSteps.Count <= 0 Then Return 0

                Return _ProcessSteps.Count
            End Get
        End Property

        Public ReadOnly Property MaxTimeAxes() As Integer
            Get
                Return _MaxTimeAxes
            End Get
        End Property
        Public ReadOnly Property NumTimeAxes() As Integer
            Get
                Return _NumTimeAxes
            End Get
        End Property
        Public ReadOnly Property StartSetvalue() As Integer
            Get
                Return _StartSetvalue
            End Get
        End Property
        Public ReadOnly Property StartTrack() As Integer
            Get
                Return _StartTrack
            End Get
        End Property
        Public ReadOnly Property MaxProgLoops() As Integer
            Get
                Return _MaxProgLoops
            End Get
        End Property
        Public ReadOnly Property MaxProgLoopReps() As Integer
            Get
                Return _MaxProgLoopReps
            End Get
        End Property
        Public ReadOnly Property EnableProgLoops() As Boolean
            Get
                Return _EnableProgLoops
            End Get
        End Property

        ''' <summary>
        ''' A unit has a single Programmer with a single time axis, so both numbers are constant.
        ''' </summary>
        Public ReadOnly Property ProgrammerNo() As Integer
            Get
                Return 1
            End Get
        End Property
        Public ReadOnly Property TimeAxisNo() As Integer
            Get
                Return 1
            End Get
        End Property

        ''' <summary>
        ''' The argument is the unit number, stored as UnitNo.
        ''' </summary>
        Public Sub New(ByVal AnlagenNo As Integer)
            _unitNo = AnlagenNo
        End Sub

        ''' <summary>
        ''' Accepts Nothing or an empty list, unlike ProcessStep.Tracks. _getProgrammer sets the
        ''' steps as read, and the merge replaces them with the narrowed list.
        ''' </summary>
        Public Property ProcessSteps() As List(Of Ecs2000Data.ProcessStep)
            Get
                Return _ProcessSteps
            End Get
            Set(ByVal value As List(Of Ecs2000Data.ProcessStep))
                _ProcessSteps = value
            End Set
        End Property

#End Region

    End Class

    ''' <summary>
    ''' One active Verfahren row. Its set values and tracks are keyed by the column number of
    ''' SollwertN and SpurN.
    ''' </summary>
    Public Class ProcessStep
        Implements IComparer(Of ProcessStep)

        ''' <summary>
        ''' Used as the comparer in _getProcessSteps.
        ''' </summary>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' The argument is the Anlage column, stored as UnitNo and used to group steps per unit.
        ''' </summary>
        Public Sub New(ByVal AnlagenNo As Integer)
            _unitNo = AnlagenNo
        End Sub

#Region "SubTypes"
        ''' <summary>
        ''' Inside ProcessStep the bare names SetValue and Track refer to these nested types, not to
        ''' Ecs2000Data.SetValue and Ecs2000Data.Track.
        ''' </summary>
        Public Class SetValue
            Implements System.Collections.Generic.IComparer(Of ProcessStep.SetValue)

            ''' <summary>
            ''' Parameterless constructor. SetSetvalues always uses the two-argument form.
            ''' </summary>
            Public Sub New()
            End Sub
            ''' <summary>
            ''' SollwertNo is the set value number taken from the column suffix. isLocked is the
            ''' Boolean read from that Sollwert column.
            ''' </summary>
            Public Sub New(ByVal SollwertNo As Integer, ByVal isLocked As Boolean)
                _No = SollwertNo
                _locked = isLocked
            End Sub

#Region "Properties"

            ''' <summary>
            ''' _No is the set value number and _locked the flag read from the matching SollwertN
            ''' column.
            ''' </summary>
            Private _No As Integer
            Private _locked As Boolean

            Public Property No() As Integer
                Get
                    Return _No
                End Get
                Set(ByVal value As Integer)
                    _No = value
                End Set
            End Property
            Public Property Locked() As Boolean
                Get
                    Return _locked
                End Get
                Set(ByVal value As Boolean)
                    _locked = value
                End Set
            End Property
#End Region

            ''' <summary>
            ''' Example: entries 3 and 1 compare as 1, putting 1 first when a list of them is
            ''' sorted.
            ''' </summary>
            Public Function Compare(ByVal x As Ecs2000Data.ProcessStep.SetValue, ByVal y As Ecs2000Data.ProcessStep.SetValue) As Integer Implements System.Collections.Generic.IComparer(Of Ecs2000Data.ProcessStep.SetValue).Compare
                If x._No < y._No Then Return -1
                If x._No > y._No Then Return 1
                Return 0
            End Function

        End Class
        ''' <summary>
        ''' Each entry stands for one SpurN column of the step. SetTracks creates it with the
        ''' default constructor and then sets the flags and No.
        ''' </summary>
        Public Class Track
            Implements System.Collections.Generic.IComparer(Of ProcessStep.Track)

#Region "Properties"

            ''' <summary>
            ''' Auto-properties. No is the N of the SpurN column, and Enabled and State are the pair
            ''' of flags that SetTracks derives from the cell value.
            ''' </summary>
            Public Property No() As Integer
            Public Property Enabled() As Boolean
            Public Property State() As Boolean

#End Region

            Public Function Compare(ByVal x As Ecs2000Data.ProcessStep.Track, ByVal y As Ecs2000Data.ProcessStep.Track) As Integer Implements System.Collections.Generic.IComparer(Of Ecs2000Data.ProcessStep.Track).Compare
                ' _No is the backing field the compiler creates for the auto-property No.
                If x._No < y._No Then Return -1
                If x._No > y._No Then Return 1
                Return 0
            End Function
        End Class

#End Region

#Region "Fields"

        ''' <summary>
        ''' Holds the Nr column and is the only sort key of Compare.
        ''' </summary>
        Private _No As Integer
        Private _Name As String
        Private _unitNo As Integer
        ''' <summary>
        ''' From ValueTypeID, 0 when that column is null or unreadable.
        ''' </summary>
        Private _ValueTypeId As Integer

        ''' <summary>
        ''' Hold the nested ProcessStep types. They are filled only through SetSetvalues, SetTracks
        ''' and the Tracks setter.
        ''' </summary>
        Private _SetValues As List(Of SetValue)
        Private _Tracks As List(Of Track)

#End Region

#Region "Properties"

        ''' <summary>
        ''' The new list follows the dictionary's enumeration order and is not sorted by No.
        ''' </summary>
        Public Sub SetSetvalues(ByVal value As Dictionary(Of Integer, Boolean))
            ' Nothing or an empty table leaves the current list untouched. For a new step that
            ' means SetValues stays Nothing.
            If value Is Nothing OrElse value.Count <= 0 Then Return
            ' A fresh list replaces the old one, so entries from an earlier call are dropped, not
            ' merged.
            _SetValues = New List(Of Ecs2000Data.ProcessStep.SetValue)
            For Each elements As KeyValuePair(Of Integer, Boolean) In value
                _SetValues.Add(New ProcessStep.SetValue(elements.Key, elements.Value))
            Next elements
        End Sub
        Public Sub SetTracks(ByVal value As Dictionary(Of Integer, Integer))
            ' Nothing or empty input keeps the current list. A step whose Spur cells are all null
            ' therefore keeps Tracks as Nothing.
            If value Is Nothing OrElse value.Count <= 0 Then Return
            ' Replaces the previous list the same way as SetSetvalues.
            _Tracks = New List(Of Ecs2000Data.ProcessStep.Track)

            For Each elements As KeyValuePair(Of Integer, Integer) In value
                ' Example: a Spur7 cell holding 1 gives a track with No 7, Enabled False and State
                ' True.
                Dim newTrack As New ProcessStep.Track()

                ' Each stored track value maps to a pair of flags. 0 gives Enabled True and State
                ' False, 1 gives Enabled False and State True, and 2 gives both False. Any other
                ' value throws. _getProcessSteps catches that exception, so a single value outside
                ' 0 to 2 makes the whole process step read return Nothing.
                Select Case elements.Value
                    Case 0 'disable
                        newTrack.Enabled = True
                        newTrack.State = False
                    Case 1 'enable
                        newTrack.Enabled = False
                        newTrack.State = True
                    Case 2 'unlocked
                        newTrack.Enabled = False
                        newTrack.State = False
                    Case Else : Throw New Se.Exception.NotYetImplemented("Verfahresn Spur > 2 oder kleiner 0")
                End Select
                ' No is the column number taken from the dictionary key, not a value from the
                ' cell.
                newTrack.No = elements.Key

                _Tracks.Add(newTrack)
            Next elements
        End Sub

        ''' <summary>
        ''' Read-only, but the stored list itself is exposed, so the merge can Clear it in place.
        ''' </summary>
        Public ReadOnly Property SetValues() As List(Of SetValue)
            Get
                Return _SetValues
            End Get
        End Property
        ''' <summary>
        ''' The getter returns the stored list, which the merge may Clear directly without going
        ''' through the setter.
        ''' </summary>
        Public Property Tracks() As List(Of Track)
            Get
                Return _Tracks
            End Get
            Set(ByVal value As List(Of Track))
                ' Unlike SetSetvalues and SetTracks, this setter throws on Nothing or an empty
                ' list instead of ignoring it.
                If value Is Nothing OrElse value.Count <= 0 Then Throw New Se.Exception.Argument.Nothing("ProcessStep.Track")
                _Tracks = value
            End Set
        End Property

        Public Property ValueTypeId() As Integer
            Get
                Return _ValueTypeId
            End Get
            Set(ByVal value As Integer)
                _ValueTypeId = value
            End Set
        End Property

        Public Property UnitNo() As Integer
            Get
                Return _unitNo
            End Get
            Set(ByVal value As Integer)
                _unitNo = value
            End Set
        End Property
        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal value As String)
                _Name = value
            End Set
        End Property

        Public Property No() As Integer
            Get
                Return _No
            End Get
            Set(ByVal value As Integer)
                _No = value
            End Set
        End Property


#End Region


        ''' <summary>
        ''' Example: steps 10 and 2 compare as 1, so Sort places step 2 first.
        ''' </summary>
        Public Function Compare(ByVal x As ProcessStep, ByVal y As ProcessStep) As Integer Implements System.Collections.Generic.IComparer(Of ProcessStep).Compare
            If x._No < y._No Then Return -1
            If x._No > y._No Then Return 1
            Return 0
        End Function
    End Class

    ''' <summary>
    ''' One RecipeGroup row with a flag per unit column UnitNr1 to UnitNr16.
    ''' </summary>
    Public Class RecipeGroup
        Implements IComparer(Of RecipeGroup)

        ''' <summary>
        ''' Placeholder and comparer. Its _No is 0.
        ''' </summary>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' No is the Nr column of the RecipeGroup row and becomes the sort key.
        ''' </summary>
        Public Sub New(ByVal No As Integer)
            _No = No
        End Sub

        Private _No As Integer
        ''' <summary>
        ''' Holds the ID column, which the No property reports.
        ''' </summary>
        Private _Id As Integer
        Private _GroupName As String
        ''' <summary>
        ''' From RefConfig. Groups returned by getRecipeGroups never hold 0 here, because such rows
        ''' are skipped.
        ''' </summary>
        Private _ReferenceConfig As Integer

        ''' <summary>
        ''' Unit1 to Unit16 hold the columns UnitNr1 to UnitNr16, and the number in each name
        ''' matches the column suffix.
        ''' </summary>
        Private _Unit1 As Boolean
        Private _Unit2 As Boolean
        Private _Unit3 As Boolean
        Private _Unit4 As Boolean
        Private _Unit5 As Boolean
        Private _Unit6 As Boolean
        Private _Unit7 As Boolean
        Private _Unit8 As Boolean
        Private _Unit9 As Boolean
        Private _Unit10 As Boolean
        Private _Unit11 As Boolean
        Private _Unit12 As Boolean
        Private _Unit13 As Boolean
        Private _Unit14 As Boolean
        Private _Unit15 As Boolean
        Private _Unit16 As Boolean

        Public Property Id() As Integer
            Get
                Return _Id
            End Get
            Set(ByVal value As Integer)
                _Id = value
            End Set
        End Property
        Public Property ReferenceConfig() As Integer
            Get
                Return _ReferenceConfig
            End Get
            Set(ByVal value As Integer)
                _ReferenceConfig = value
            End Set
        End Property
        ''' <summary>
        ''' Returns Id, not the Nr passed to the constructor. That Nr is held in _No and used only
        ''' by Compare, so lists sort by Nr while No reports the ID column.
        ''' </summary>
        Public ReadOnly Property No() As Integer
            Get
                Return _Id
            End Get
        End Property
        Public Property GroupName() As String
            Get
                Return _GroupName
            End Get
            Set(ByVal value As String)
                _GroupName = value
            End Set
        End Property


        Public Property Unit1() As Boolean
            Get
                Return _Unit1
            End Get
            Set(ByVal value As Boolean)
                _Unit1 = value
            End Set
        End Property
        Public Property Unit2() As Boolean
            Get
                Return _Unit2
            End Get
            Set(ByVal value As Boolean)
                _Unit2 = value
            End Set
        End Property
        Public Property Unit3() As Boolean
            Get
                Return _Unit3
            End Get
            Set(ByVal value As Boolean)
                _Unit3 = value
            End Set
        End Property
        Public Property Unit4() As Boolean
            Get
                Return _Unit4
            End Get
            Set(ByVal value As Boolean)
                _Unit4 = value
            End Set
        End Property
        Public Property Unit5() As Boolean
            Get
                Return _Unit5
            End Get
            Set(ByVal value As Boolean)
                _Unit5 = value
            End Set
        End Property
        Public Property Unit6() As Boolean
            Get
                Return _Unit6
            End Get
            Set(ByVal value As Boolean)
                _Unit6 = value
            End Set
        End Property
        Public Property Unit7() As Boolean
            Get
                Return _Unit7
            End Get
            Set(ByVal value As Boolean)
                _Unit7 = value
            End Set
        End Property
        Public Property Unit8() As Boolean
            Get
                Return _Unit8
            End Get
            Set(ByVal value As Boolean)
                _Unit8 = value
            End Set
        End Property
        Public Property Unit9() As Boolean
            Get
                Return _Unit9
            End Get
            Set(ByVal value As Boolean)
                _Unit9 = value
            End Set
        End Property
        Public Property Unit10() As Boolean
            Get
                Return _Unit10
            End Get
            Set(ByVal value As Boolean)
                _Unit10 = value
            End Set
        End Property
        Public Property Unit11() As Boolean
            Get
                Return _Unit11
            End Get
            Set(ByVal value As Boolean)
                _Unit11 = value
            End Set
        End Property
        Public Property Unit12() As Boolean
            Get
                Return _Unit12
            End Get
            Set(ByVal value As Boolean)
                _Unit12 = value
            End Set
        End Property
        Public Property Unit13() As Boolean
            Get
                Return _Unit13
            End Get
            Set(ByVal value As Boolean)
                _Unit13 = value
            End Set
        End Property
        Public Property Unit14() As Boolean
            Get
                Return _Unit14
            End Get
            Set(ByVal value As Boolean)
                _Unit14 = value
            End Set
        End Property
        Public Property Unit15() As Boolean
            Get
                Return _Unit15
            End Get
            Set(ByVal value As Boolean)
                _Unit15 = value
            End Set
        End Property
        Public Property Unit16() As Boolean
            Get
                Return _Unit16
            End Get
            Set(ByVal value As Boolean)
                _Unit16 = value
            End Set
        End Property

        ''' <summary>
        ''' Example: one group with Nr 2 and ID 7 and another with Nr 5 and ID 3 sort as Nr 2, then
        ''' Nr 5, and their No properties then report 7 and 3.
        ''' </summary>
        Public Function Compare(ByVal x As RecipeGroup, ByVal y As RecipeGroup) As Integer Implements System.Collections.Generic.IComparer(Of RecipeGroup).Compare
            If x._No < y._No Then Return -1
            If x._No > y._No Then Return 1
            Return 0
        End Function
    End Class

    ''' <summary>
    ''' One active Kopfdaten row. Lists of these sort by No, not by SortId.
    ''' </summary>
    Public Class HeadData
        Implements IComparer(Of HeadData)

        ''' <summary>
        ''' Placeholder and comparer in getHeadData.
        ''' </summary>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' No is the Nr column and the sort key.
        ''' </summary>
        Public Sub New(ByVal No As Integer)
            _No = No
        End Sub

        Private _No As Integer
        ''' <summary>
        ''' Holds the Anlage column. getHeadData groups rows by it.
        ''' </summary>
        Private _UnitNo As Integer
        Private _Name As String
        ''' <summary>
        ''' Type comes from Typ, Length from Laenge and Alignment from Ausrichtung, all parsed as
        ''' Integer.
        ''' </summary>
        Private _Type As Integer
        Private _Length As Integer
        Private _Format As String
        Private _Alignment As Integer
        Private _Dimension As String
        ''' <summary>
        ''' EingabeMax and EingabeMin, parsed as Single.
        ''' </summary>
        Private _InputMax As Single
        Private _InputMin As Single
        ''' <summary>
        ''' From the ProgId column.
        ''' </summary>
        Private _ProgrammId As Integer
        Private _SortId As Integer


        Public Property No() As Integer
            Get
                Return _No
            End Get
            Set(ByVal value As Integer)
                _No = value
            End Set
        End Property
        Public Property UnitNo() As Integer
            Get
                Return _UnitNo
            End Get
            Set(ByVal value As Integer)
                _UnitNo = value
            End Set
        End Property
        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal value As String)
                _Name = value
            End Set
        End Property
        Public Property Type() As Integer
            Get
                Return _Type
            End Get
            Set(ByVal value As Integer)
                _Type = value
            End Set
        End Property
        Public Property Length() As Integer
            Get
                Return _Length
            End Get
            Set(ByVal value As Integer)
                _Length = value
            End Set
        End Property
        Public Property Format() As String
            Get
                Return _Format
            End Get
            Set(ByVal value As String)
                _Format = value
            End Set
        End Property
        Public Property Alignment() As Integer
            Get
                Return _Alignment
            End Get
            Set(ByVal value As Integer)
                _Alignment = value
            End Set
        End Property
        Public Property Dimension() As String
            Get
                Return _Dimension
            End Get
            Set(ByVal value As String)
                _Dimension = value
            End Set
        End Property
        Public Property InputMax() As Single
            Get
                Return _InputMax
            End Get
            Set(ByVal value As Single)
                _InputMax = value
            End Set
        End Property
        Public Property InputMin() As Single
            Get
                Return _InputMin
            End Get
            Set(ByVal value As Single)
                _InputMin = value
            End Set
        End Property
        Public Property ProgrammId() As Integer
            Get
                Return _ProgrammId
            End Get
            Set(ByVal value As Integer)
                _ProgrammId = value
            End Set
        End Property
        Public Property SortId() As Integer
            Get
                Return _SortId
            End Get
            Set(ByVal value As Integer)
                _SortId = value
            End Set
        End Property

        ''' <summary>
        ''' Example: header fields 1 and 3 compare as -1.
        ''' </summary>
        Public Function Compare(ByVal x As HeadData, ByVal y As HeadData) As Integer Implements System.Collections.Generic.IComparer(Of HeadData).Compare
            If x._No < y._No Then Return -1
            If x._No > y._No Then Return 1
            Return 0
        End Function
    End Class

    ''' <summary>
    ''' One row of the PrinterSettings table with margins for landscape and portrait.
    ''' </summary>
    Public Class PrinterSettings
        ''' <summary>
        ''' All margins start at 0 until _GetPrinterSetting sets them.
        ''' </summary>
        Public Sub New()


        End Sub

        ''' <summary>
        ''' Each margin comes from the column of the same name, parsed as Single.
        ''' </summary>
        Private _LandscapeLeft As Single
        Private _LandscapeRight As Single
        Private _LandscapeTop As Single
        Private _LandscapeBottom As Single
        Private _PortraitLeft As Single
        Private _PortraitRight As Single
        Private _PortraitTop As Single
        Private _PortraitBottom As Single


        Public Property LandscapeLeft() As Single
            Get
                Return _LandscapeLeft
            End Get
            Set(ByVal value As Single)
                _LandscapeLeft = value
            End Set
        End Property
        Public Property LandscapeRight() As Single
            Get
                Return _LandscapeRight
            End Get
            Set(ByVal value As Single)
                _LandscapeRight = value
            End Set
        End Property
        Public Property LandscapeTop() As Single
            Get
                Return _LandscapeTop
            End Get
            Set(ByVal value As Single)
                _LandscapeTop = value
            End Set
        End Property
        Public Property LandscapeBottom() As Single
            Get
                Return _LandscapeBottom
            End Get
            Set(ByVal value As Single)
                _LandscapeBottom = value
            End Set
        End Property

        Public Property PortraitLeft() As Single
            Get
                Return _PortraitLeft
            End Get
            Set(ByVal value As Single)
                _PortraitLeft = value
            End Set
        End Property
        Public Property PortraitRight() As Single
            Get
                Return _PortraitRight
            End Get
            Set(ByVal value As Single)
                _PortraitRight = value
            End Set
        End Property
        Public Property PortraitTop() As Single
            Get
                Return _PortraitTop
            End Get
            Set(ByVal value As Single)
                _PortraitTop = value
            End Set
        End Property
        Public Property PortraitBottom() As Single
            Get
                Return _PortraitBottom
            End Get
            Set(ByVal value As Single)
                _PortraitBottom = value
            End Set
        End Property


    End Class

    ''' <summary>
    ''' One active Regelkreise row. The constructor argument is the Nr column, and UnitNo is set
    ''' separately from Anlage.
    ''' </summary>
    Public Class ControlCircuit
        Implements System.Collections.Generic.IComparer(Of ControlCircuit)

        ''' <summary>
        ''' Placeholder and comparer in _GetControlCircuits.
        ''' </summary>
        Public Sub New()
        End Sub
        Public Sub New(ByVal No As Integer)
            _No = No
        End Sub


        ''' <summary>
        ''' Holds the Anlage column, the grouping key in _GetControlCircuits.
        ''' </summary>
        Private _UnitNo As Integer
        Private _No As Integer
        Private _Name As String
        ''' <summary>
        ''' Text from the Einheit column. It has no link to the Unit class.
        ''' </summary>
        Private _Unit As String
        Private _Format As String
        ''' <summary>
        ''' ReglerATyp and ReglerBTyp, held as Int16.
        ''' </summary>
        Private _ControlerTypeA As Int16
        Private _ControlerTypeB As Int16
        ''' <summary>
        ''' Limit1 and Limit2 come from Grenzwert1 and Grenzwert2.
        ''' </summary>
        Private _Limit1 As Double
        Private _Limit2 As Double
        ''' <summary>
        ''' UpperTolerance comes from ToleranzPlus and LowerTolerance from ToleranzMinus.
        ''' </summary>
        Private _UpperTolerance As Double
        Private _LowerTolerance As Double
        ''' <summary>
        ''' ScaleMin and ScaleMax come from the columns of the same name.
        ''' </summary>
        Private _ScaleMin As Double
        Private _ScaleMax As Double
        ''' <summary>
        ''' The OID column, read through the Guid helper.
        ''' </summary>
        Private _OID As System.Guid

        Public Property UnitNo() As Integer
            Get
                Return _UnitNo
            End Get
            Set(ByVal value As Integer)
                _UnitNo = value
            End Set
        End Property
        Public Property No() As Integer
            Get
                Return _No
            End Get
            Set(ByVal value As Integer)
                _No = value
            End Set
        End Property
        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal value As String)
                _Name = value
            End Set
        End Property
        Public Property Unit() As String
            Get
                Return _Unit
            End Get
            Set(ByVal value As String)
                _Unit = value
            End Set
        End Property
        Public Property Format() As String
            Get
                Return _Format
            End Get
            Set(ByVal value As String)
                _Format = value
            End Set
        End Property
        Public Property ControlerTypeA() As Int16
            Get
                Return _ControlerTypeA
            End Get
            Set(ByVal value As Int16)
                _ControlerTypeA = value
            End Set
        End Property
        Public Property ControlerTypeB() As Int16
            Get
                Return _ControlerTypeB
            End Get
            Set(ByVal value As Int16)
                _ControlerTypeB = value
            End Set
        End Property
        Public Property Limit1() As Double
            Get
                Return _Limit1
            End Get
            Set(ByVal value As Double)
                _Limit1 = value
            End Set
        End Property
        Public Property Limit2() As Double
            Get
                Return _Limit2
            End Get
            Set(ByVal value As Double)
                _Limit2 = value
            End Set
        End Property
        Public Property UpperTolerance() As Double
            Get
                Return _UpperTolerance
            End Get
            Set(ByVal value As Double)
                _UpperTolerance = value
            End Set
        End Property
        Public Property LowerTolerance() As Double
            Get
                Return _LowerTolerance
            End Get
            Set(ByVal value As Double)
                _LowerTolerance = value
            End Set
        End Property
        Public Property ScaleMax() As Double
            Get
                Return _ScaleMax
            End Get
            Set(ByVal value As Double)
                _ScaleMax = value
            End Set
        End Property
        Public Property ScaleMin() As Double
            Get
                Return _ScaleMin
            End Get
            Set(ByVal value As Double)
                _ScaleMin = value
            End Set
        End Property
        Public Property OID() As System.Guid
            Get
                Return _OID
            End Get
            Set(ByVal value As System.Guid)
                _OID = value
            End Set
        End Property


        ''' <summary>
        ''' Example: two circuits both numbered 6 compare as 0.
        ''' </summary>
        Public Function Compare(ByVal x As ControlCircuit, ByVal y As ControlCircuit) As Integer Implements System.Collections.Generic.IComparer(Of ControlCircuit).Compare
            If x._No < y._No Then Return -1
            If x._No > y._No Then Return 1
            Return 0
        End Function
    End Class

#End Region


#Region "Methods"

    ''' <summary>
    ''' Both files are checked for existence before any connection opens, so a missing file fails
    ''' without opening a connection.
    ''' </summary>
    Public Sub New(ByVal ConfigMdbPath As String, ByVal InstrumentsMdbPath As String)

        ' FileInfo.Exists is also False when the path names a directory. A Nothing or empty path
        ' makes the FileInfo constructor throw its own exception before this check runs.
        Dim conFi As New System.IO.FileInfo(ConfigMdbPath)
        If Not conFi.Exists Then _
            Throw New Se.Exception.Access.NotFound( _
                String.Format("Config.mdb - {0}", ConfigMdbPath))

        ' The same variable is reused to check the second path.
        conFi = New System.IO.FileInfo(InstrumentsMdbPath)

        If Not conFi.Exists Then _
            Throw New Se.Exception.Access.NotFound( _
                String.Format("Instruments.mdb - {0}", InstrumentsMdbPath))

        ' If anything in this block fails, the Catch turns the error into a Connect exception
        ' carrying the config path, and the instruments connection is never attempted.
        Try
            ' Placeholders: {0} is the system database, {1} the data source path, {2} the user ID,
            ' {3} the password and {4} the database password. The quotes around the path keep
            ' spaces or semicolons in it from splitting the string. Mode=Share Deny None lets
            ' other processes open the same file while this connection is open.
            _EcsConfigConnection = New OleDbConnection( _
                String.Format("Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Database Password={4};Data Source=""{1}"";Password={3};Jet OLEDB:Engine Type=4;Jet OLEDB:Global Bulk Transactions=1;Provider=""Microsoft.Jet.OLEDB.4.0"";Jet OLEDB:System database={0};Jet OLEDB:SFP=False;Extended Properties=;Mode=Share Deny None;Jet OLEDB:New Database Password=;User ID={2};Jet OLEDB:Encrypt Database=False", _
                              "", ConfigMdbPath, "Admin", "", ""))
            ' OleDbConnection.Open throws on failure instead of returning, so the State check
            ' below is a second guard.
            _EcsConfigConnection.Open()
            ' The State check sits inside the Try, so its own Connect exception is wrapped again
            ' by the Catch below, this time with the full path.
            If _EcsConfigConnection.State <> ConnectionState.Open Then _
                Throw New Se.Exception.Db.Connect("Config.mdb")
        Catch ex As Exception
            ' The exception from Open or from the State check is passed along as the second
            ' argument.
            Throw New Se.Exception.Db.Connect(ConfigMdbPath, ex)
        End Try

        Try
            ' The same connection string, with the instruments file as data source.
            _EcsInstrumentsConnection = New OleDbConnection( _
                String.Format("Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Database Password={4};Data Source=""{1}"";Password={3};Jet OLEDB:Engine Type=4;Jet OLEDB:Global Bulk Transactions=1;Provider=""Microsoft.Jet.OLEDB.4.0"";Jet OLEDB:System database={0};Jet OLEDB:SFP=False;Extended Properties=;Mode=Share Deny None;Jet OLEDB:New Database Password=;User ID={2};Jet OLEDB:Encrypt Database=False", _
                              "", InstrumentsMdbPath, "Admin", "", ""))
            _EcsInstrumentsConnection.Open()
            ' The same check as for the config connection. The Catch below rewraps it with the
            ' full path.
            If _EcsInstrumentsConnection.State <> ConnectionState.Open Then _
                Throw New Se.Exception.Db.Connect("Instruments.mdb")
        Catch ex As Exception
            ' Closes the already open config connection before rethrowing, so a failed constructor
            ' does not leave the config file open.
            _EcsConfigConnection.Close()
            Throw New Se.Exception.Db.Connect(InstrumentsMdbPath, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Close all connections to the mdbFiles
    ''' </summary>
    Public Sub Close()
        ' Each connection is checked for Nothing separately, so Close works whichever one was
        ' assigned.
        If Not _EcsConfigConnection Is Nothing Then _
            _EcsConfigConnection.Close()
        ' OleDbConnection.Close on an already closed connection does nothing, so Close may be
        ' called more than once. Afterwards the reader methods find their connection not open and
        ' return Nothing, and GetAllData returns an empty dictionary.
        If Not _EcsInstrumentsConnection Is Nothing Then _
            _EcsInstrumentsConnection.Close()
    End Sub

    ''' <summary>
    ''' Builds the complete unit set. It takes active units that have an enabled instrument
    ''' definition and attaches their active actual values, set values, tracks, alarms, header
    ''' fields and control circuits. It then adds a Programmer whose process steps are narrowed to
    ''' the unit's set values and tracks. A unit with no rows for a list keeps that list as Nothing.
    ''' </summary>
    Public Function GetAllData() As Dictionary(Of Integer, Unit)
        ' If the config connection is closed, _getUnits returns Nothing.
        ' GetInstrumentDefinitionData then fails on its loop over Units inside its Try, logs the
        ' error and returns an empty dictionary.
        Dim result As Dictionary(Of Integer, Unit) = _getUnits()
        ' Replaces result with copies that carry the instrument limits. Units without an enabled
        ' instrument definition drop out at this point and never appear in the returned
        ' dictionary.
        result = GetInstrumentDefinitionData(result)
        ' GetInstrumentDefinitionData returns Nothing only when the instruments connection is not
        ' open. This line turns that case into an empty set of units, so the loops below still
        ' run.
        If result Is Nothing Then result = New Dictionary(Of Integer, Unit)

        ' Each reader returns Nothing when the config connection is closed or its read fails. The
        ' Nothing checks in the loop below then skip that list for every unit, and the other lists
        ' are still attached.
        Dim ActValuesList As Dictionary(Of Integer, List(Of ActualValue)) = _getActualValues()
        Dim SetValuesList As Dictionary(Of Integer, List(Of SetValue)) = _getSetValues()
        Dim TracksList As Dictionary(Of Integer, List(Of Track)) = _getTracks()
        Dim lstAlarms As Dictionary(Of Integer, List(Of Alarm)) = _GetAlarms()

        ' Collects the units once their lists are attached. result is refilled from it at the end.
        Dim buf As New Dictionary(Of Integer, Unit)

        ' Follows the same pattern as the private readers, although getHeadData is public and can
        ' also be called on its own.
        Dim lstHeadData As Dictionary(Of Integer, List(Of HeadData)) = getHeadData()

        Dim lstContrlCircuits As Dictionary(Of Integer, List(Of ControlCircuit)) = _GetControlCircuits()


        ' The loop changes the Unit objects held in result but never adds or removes keys, so
        ' iterating result here is allowed.
        For Each keyValue As KeyValuePair(Of Integer, Unit) In result
            Dim currentUnit As Unit = keyValue.Value
            ' Lists built by the readers always hold at least one entry, so the setters' rule for
            ' empty lists never drops one of them here.
            If Not ActValuesList Is Nothing AndAlso ActValuesList.ContainsKey(keyValue.Key) Then _
                currentUnit.ActualValues = ActValuesList(keyValue.Key)

            If Not lstAlarms Is Nothing AndAlso lstAlarms.ContainsKey(keyValue.Key) Then _
                currentUnit.Alarms = lstAlarms(keyValue.Key)

            If Not SetValuesList Is Nothing AndAlso SetValuesList.ContainsKey(keyValue.Key) Then _
                currentUnit.SetValues = SetValuesList(keyValue.Key)

            If Not TracksList Is Nothing AndAlso TracksList.ContainsKey(keyValue.Key) Then _
                currentUnit.Tracks = TracksList(keyValue.Key)

            If Not lstHeadData Is Nothing AndAlso lstHeadData.ContainsKey(keyValue.Key) Then _
                currentUnit.HeadData = lstHeadData(keyValue.Key)

            If Not lstContrlCircuits Is Nothing AndAlso lstContrlCircuits.ContainsKey(keyValue.Key) Then _
                currentUnit.ControlCircuit = lstContrlCircuits(keyValue.Key)

            ' Keyed by No, which equals the key in result, since both come from AnlagenNr.
            buf.Add(currentUnit.No, currentUnit)
        Next


        ' Must run after the lists are attached in the loop above, because each Programmer copies
        ' NumSetvalues and NumTracks from the unit at this moment.
        Dim programmerList As Dictionary(Of Integer, Programmer) = _getProgrammer(buf)
        ' The same dictionary object is cleared and refilled, so the returned result holds only
        ' the merged units from buf.
        result.Clear()
        ' buf holds the same Unit objects that result held, now with their lists attached.
        For Each keyValue As KeyValuePair(Of Integer, Unit) In buf
            Dim _unit As Unit = keyValue.Value
            'merge Tracks & Setvaluelist to ProcessStep
            If programmerList.ContainsKey(keyValue.Key) Then
                ' Only units with at least one active process step get a Programmer. For all other
                ' units Programmer stays Nothing and the merge is skipped.
                _unit.Programmer = programmerList(keyValue.Key)
                ' The merge changes the step objects now held by this unit's Programmer. No other
                ' unit shares them, because _getProcessSteps files each step under exactly one
                ' Anlage.
                _mergeSetValueTracksAndProcessSteps(_unit)
            End If
            ' The keys stay the AnlagenNr values used throughout.
            result.Add(keyValue.Key, _unit)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Returns Nothing when the config connection is not open. Otherwise it returns the active
    ''' units keyed by AnlagenNr, which may be incomplete after a logged error.
    ''' </summary>
    Private Function _getUnits() As Dictionary(Of Integer, Unit)
        If _EcsConfigConnection.State <> ConnectionState.Open Then _
            Return Nothing
        ' Only rows with AnlagenAktiv set are read, so inactive units never become Unit objects,
        ' and their rows in the other tables find no unit to attach to.
        Dim sqlcmdStr As String = "SELECT * FROM [Anlagen] WHERE AnlagenAktiv = TRUE"
        ' The command runs on the shared config connection, which stays open after this method.
        ' Only the reader is closed in Finally.
        Dim DbCommand As New OleDbCommand(sqlcmdStr, _
                                           _EcsConfigConnection)
        Dim result As New Dictionary(Of Integer, Unit)()
        Dim unitList As New List(Of Unit)()
        Dim DbReader As OleDbDataReader = Nothing
        Try
            ' Every query in this class calls Prepare before ExecuteReader. None of the SQL texts
            ' has parameters.
            DbCommand.Prepare()
            DbReader = DbCommand.ExecuteReader( _
                                                    CommandBehavior.Default)
            If DbReader Is Nothing Then Throw New Se.Exception.Device.Fail

            ' Prepare Indexes one time
            Dim IndexTable As New Dictionary(Of String, Integer)()
            ' Placeholder that _getAnlagen replaces through ByRef on each valid row.
            Dim buf As Unit = Nothing
            For i As Integer = 0 To DbReader.FieldCount - 1
                ' Maps each column name to its ordinal once per query. Lookups in this table are
                ' case-sensitive, so every name the row readers use must match the column's
                ' spelling and case exactly. A name that is not in the table throws
                ' KeyNotFoundException, which ends the read in the surrounding Catch.
                IndexTable.Add(DbReader.GetName(i), DbReader.GetOrdinal(DbReader.GetName(i)))
            Next i

            ' Rows are first collected in a list so they can be sorted before the dictionary is
            ' filled. A failure while reading rows therefore leaves the dictionary empty.
            Do While DbReader.Read
                ' On success _getAnlagen replaces buf with a new Unit, so list entries never share
                ' an instance. Rows with any null or unconvertible column are skipped without a
                ' log entry.
                If _getAnlagen(DbReader, IndexTable, buf) Then _
                    unitList.Add(buf)
            Loop

            ' A fresh Unit serves only as the comparer. Sorting before the dictionary is filled
            ' means entries are added in ascending No.
            unitList.Sort(New Unit())

            For Each buf In unitList
                ' A duplicate AnlagenNr makes Add throw. The Catch logs it, and the units added up
                ' to that point are returned.
                result.Add(buf.No, buf)
            Next

        Catch ex As Exception
            ' The exception is passed to Se.Monitor.Write and not rethrown, so callers see only
            ' the units already in result.
            Se.Monitor.Write(ex)
        Finally
            ' Closing the reader in Finally releases it after both success and failure. The
            ' connection itself stays open for the next query.
            If Not DbReader Is Nothing Then DbReader.Close()
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Returns False and leaves newUnit untouched when any of the four columns is null or fails to
    ''' convert.
    ''' </summary>
    Private Function _getAnlagen(ByVal DbReader As OleDbDataReader, _
                                 ByVal OrdinalToNameTable As Dictionary(Of String, Integer), _
                                 ByRef newUnit As Unit) As Boolean
        ' OrdinalToNameTable maps a column name to its ordinal. IsDBNull takes the ordinal, while
        ' the value itself is then read by name.
        Dim AnlagenNr As Integer
        ' Example: a row with AnlagenNr 3, a valid InstrGUID, AnlagenRegister 0 and a null
        ' AnlagenLabel fails at the last check, so no unit 3 is created.
        If DbReader.IsDBNull(OrdinalToNameTable("AnlagenNr")) OrElse _
            Not _getData(DbReader("AnlagenNr"), AnlagenNr) Then Return False

        Dim InstrGUID As System.Guid
        If DbReader.IsDBNull(OrdinalToNameTable("InstrGUID")) OrElse _
            Not _getData(DbReader("InstrGUID"), InstrGUID) Then Return False

        Dim Register As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("AnlagenRegister")) OrElse _
            Not _getData(DbReader("AnlagenRegister"), Register) Then Return False

        Dim Label As String
        If DbReader.IsDBNull(OrdinalToNameTable("AnlagenLabel")) OrElse _
            Not _getData(DbReader("AnlagenLabel"), Label) Then Return False

        newUnit = New Unit(AnlagenNr, InstrGUID)
        ' Label and Register are the only Anlagen columns kept besides AnlagenNr and InstrGUID.
        newUnit.Label = Label
        newUnit.Register = Register
        Return True
    End Function

    ''' <summary>
    ''' Returns copies of the given units with the Max limits of their instrument definition.
    ''' Returns Nothing when the instruments connection is not open.
    ''' </summary>
    Public Function GetInstrumentDefinitionData(ByVal Units As Dictionary(Of Integer, Unit)) As Dictionary(Of Integer, Unit)
        ' Checks only the instruments connection. The units come from the caller.
        If _EcsInstrumentsConnection.State <> ConnectionState.Open Then _
            Return Nothing
        ' The same query as GetInstrumentsDefinition. Disabled definitions are never read, so
        ' units that point to one drop out of the result.
        Dim sqlcmdStr As String = "SELECT * FROM [ECS_InstrDefinition] WHERE Enabled = TRUE"
        Dim DbCommand As New OleDbCommand(sqlcmdStr, _
                                           _EcsInstrumentsConnection)
        Dim result As New Dictionary(Of Integer, Unit)()
        Dim DbReader As OleDbDataReader = Nothing
        Try
            DbCommand.Prepare()
            DbReader = DbCommand.ExecuteReader( _
                                                    CommandBehavior.Default)
            If DbReader Is Nothing Then Throw New Se.Exception.Device.Fail

            ' Prepare Indexes one time
            Dim IndexTable As New Dictionary(Of String, Integer)()
            Dim buf As Unit = Nothing
            For i As Integer = 0 To DbReader.FieldCount - 1
                IndexTable.Add(DbReader.GetName(i), DbReader.GetOrdinal(DbReader.GetName(i)))
            Next i
            ' Lookup keyed by InstrumentId. It is filled completely before any unit is examined.
            Dim instrumentsDefinitions As InstrumentDefinition = Nothing
            Dim instrumentDefinitionsDic As Dictionary(Of Guid, InstrumentDefinition) = Nothing
            instrumentDefinitionsDic = New Dictionary(Of Guid, InstrumentDefinition)()
            Do While DbReader.Read
                ' A second enabled row with the same InstrGUID makes Add throw before any unit is
                ' processed, and the Catch then returns an empty dictionary.
                If _getInstrumentsDefinition(DbReader, IndexTable, instrumentsDefinitions) Then _
                    instrumentDefinitionsDic.Add(instrumentsDefinitions.InstrumentId, instrumentsDefinitions)
            Loop
            ' Units is only read. Every entry of the result is a new copy.
            For Each _unit As KeyValuePair(Of Integer, Unit) In Units
                ' Several units may share one definition. A unit whose InstrGUID has no enabled
                ' definition is skipped.
                If Not instrumentDefinitionsDic.ContainsKey(_unit.Value.InstrGUID) Then Continue For
                ' Example: units 1 and 4 with the same InstrGUID each get their own copy carrying
                ' the same six Max values.
                Dim instrumentDefinitionsTmp As InstrumentDefinition = instrumentDefinitionsDic(_unit.Value.InstrGUID)
                ' Works on a copy, so the caller's Unit objects keep their previous Max values.
                ' The copy carries no lists.
                Dim unitTmp As Unit = _unit.Value.Copy()
                unitTmp.MaxActvalues = instrumentDefinitionsTmp.MaxActualValues
                unitTmp.MaxSetvalues = instrumentDefinitionsTmp.MaxSetValues
                unitTmp.MaxTracks = instrumentDefinitionsTmp.MaxTracks
                unitTmp.MaxSegments = instrumentDefinitionsTmp.MaxSegments
                unitTmp.MaxProcessStep = instrumentDefinitionsTmp.MaxProcessStep
                unitTmp.MaxAlarms = instrumentDefinitionsTmp.MaxAlarms
                ' Keyed by the copy's No. Units from _getUnits have No equal to their key, so the
                ' result keeps the same keys. If this Add fails, the units added before it are
                ' returned.
                result.Add(unitTmp.No, unitTmp)
            Next

        Catch ex As Exception
            Se.Monitor.Write(ex)
        Finally
            If Not DbReader Is Nothing Then DbReader.Close()
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Returns richt base Instrumentdefinition
    ''' </summary>
    Public Function GetInstrumentsDefinition() As List(Of InstrumentDefinition)
        ' Returns Nothing only when the connection is not open. A failed read returns the
        ' definitions collected so far.
        If _EcsInstrumentsConnection.State <> ConnectionState.Open Then _
            Return Nothing
        Dim sqlcmdStr As String = "SELECT * FROM [ECS_InstrDefinition] WHERE Enabled = TRUE"
        Dim DbCommand As New OleDbCommand(sqlcmdStr, _
                                           _EcsInstrumentsConnection)
        ' Created before the Try, so the Catch path still returns this list with whatever it
        ' holds.
        Dim result As New List(Of InstrumentDefinition)()
        Dim DbReader As OleDbDataReader = Nothing
        Try
            DbCommand.Prepare()
            DbReader = DbCommand.ExecuteReader( _
                                                    CommandBehavior.Default)
            If DbReader Is Nothing Then Throw New Se.Exception.Device.Fail

            ' Prepare Indexes one time
            Dim IndexTable As New Dictionary(Of String, Integer)()
            Dim buf As Unit = Nothing
            For i As Integer = 0 To DbReader.FieldCount - 1
                IndexTable.Add(DbReader.GetName(i), DbReader.GetOrdinal(DbReader.GetName(i)))
            Next i
            Dim instrumentsDefinitions As InstrumentDefinition = Nothing
            ' There is no duplicate check. Two enabled rows with the same InstrGUID both appear,
            ' in reader order and unsorted.
            Do While DbReader.Read
                If _getInstrumentsDefinition(DbReader, IndexTable, instrumentsDefinitions) Then _
                    result.Add(instrumentsDefinitions)
            Loop
        Catch ex As Exception
            Se.Monitor.Write(ex)
        Finally
            If Not DbReader Is Nothing Then DbReader.Close()
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Returns False and leaves InstrumentDefinition untouched when a required column is null or
    ''' fails to convert.
    ''' </summary>
    Private Function _getInstrumentsDefinition(ByVal DbReader As OleDbDataReader, _
                                    ByVal OrdinalToNameTable As Dictionary(Of String, Integer), _
                                    ByRef InstrumentDefinition As InstrumentDefinition) As Boolean


        ' Columns are checked in a fixed order, and the first required one that is null or
        ' unreadable ends the row.
        Dim InstrumentCode As Integer

        ' Example: an InstrCode whose text is 2.5 fails Integer.TryParse, so the row returns False
        ' before any other column is read.
        If DbReader.IsDBNull(OrdinalToNameTable("InstrCode")) OrElse _
                Not _getData(DbReader("InstrCode"), InstrumentCode) Then _
             Return False

        Dim InstrumentId As System.Guid
        If DbReader.IsDBNull(OrdinalToNameTable("InstrGUID")) OrElse _
                Not _getData(DbReader("InstrGUID"), InstrumentId) Then Return False

        Dim InstrumentName As String
        If DbReader.IsDBNull(OrdinalToNameTable("InstrName")) OrElse _
            Not _getData(DbReader("InstrName"), InstrumentName) Then Return False

        Dim InstrumentOPCServer As String
        If DbReader.IsDBNull(OrdinalToNameTable("InstrOPCServer")) OrElse _
            Not _getData(DbReader("InstrOPCServer"), InstrumentOPCServer) Then Return False

        Dim InstrumentProgrammer As String
        If DbReader.IsDBNull(OrdinalToNameTable("InstrProgrammer")) OrElse _
            Not _getData(DbReader("InstrProgrammer"), InstrumentProgrammer) Then Return False

        Dim InstrumentClass As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("InstrClass")) OrElse _
            Not _getData(DbReader("InstrClass"), InstrumentClass) Then Return False

        ' InstrAddress and the three FTP columns are optional. A null or unconvertible value
        ' leaves an empty string instead of rejecting the definition. Every other column is
        ' required.
        Dim InstrumentAddress As String
        ' For this optional column the fallback assignment takes the place of the rejection used
        ' for required columns.
        If DbReader.IsDBNull(OrdinalToNameTable("InstrAddress")) OrElse _
            Not _getData(DbReader("InstrAddress"), InstrumentAddress) Then InstrumentAddress = ""

        Dim MaxSetValues As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("NumofSetVal")) OrElse _
            Not _getData(DbReader("NumofSetVal"), MaxSetValues) Then Return False

        Dim MaxTracks As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("NumofTrack")) OrElse _
            Not _getData(DbReader("NumofTrack"), MaxTracks) Then Return False

        Dim MaxProcessStep As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("NumofProcStep")) OrElse _
            Not _getData(DbReader("NumofProcStep"), MaxProcessStep) Then Return False

        Dim MaxControlZones As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("NumofCtrlZone")) OrElse _
            Not _getData(DbReader("NumofCtrlZone"), MaxControlZones) Then Return False

        Dim MaxAlarms As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("NumofAlarm")) OrElse _
            Not _getData(DbReader("NumofAlarm"), MaxAlarms) Then Return False

        Dim MaxDevicePrograms As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("NumofProgram")) OrElse _
            Not _getData(DbReader("NumofProgram"), MaxDevicePrograms) Then _
            Return False

        Dim MaxActualValues As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("NumofActValue")) OrElse _
            Not _getData(DbReader("NumofActValue"), MaxActualValues) Then Return False

        Dim MaxDigitalOutput As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("NumofDigOutput")) OrElse _
            Not _getData(DbReader("NumofDigOutput"), MaxDigitalOutput) Then Return False

        Dim MaxDigitalInput As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("NumofDigInput")) OrElse _
            Not _getData(DbReader("NumofDigInput"), MaxDigitalInput) Then Return False

        Dim EnableRecipe As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("EnableRecipe")) OrElse _
            Not _getData(DbReader("EnableRecipe"), EnableRecipe) Then Return False

        Dim ShowPicture1 As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("ShowPicture1")) OrElse _
            Not _getData(DbReader("ShowPicture1"), ShowPicture1) Then Return False

        Dim ShowPicture2 As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("ShowPicture2")) OrElse _
            Not _getData(DbReader("ShowPicture2"), ShowPicture2) Then Return False

        Dim ShowSetValue As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("ShowSetValue")) OrElse _
            Not _getData(DbReader("ShowSetValue"), ShowSetValue) Then Return False

        Dim ShowOperation As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("ShowOperation")) OrElse _
            Not _getData(DbReader("ShowOperation"), ShowOperation) Then Return False

        Dim ShowControlZone As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("ShowCtrlZone")) OrElse _
            Not _getData(DbReader("ShowCtrlZone"), ShowControlZone) Then Return False

        Dim ShowGraph As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("ShowGraph")) OrElse _
            Not _getData(DbReader("ShowGraph"), ShowGraph) Then Return False

        Dim ShowAlarm As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("ShowAlarm")) OrElse _
            Not _getData(DbReader("ShowAlarm"), ShowAlarm) Then Return False

        Dim ShowView As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("ShowView")) OrElse _
            Not _getData(DbReader("ShowView"), ShowView) Then Return False

        Dim ShowJump As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("ShowJump")) OrElse _
            Not _getData(DbReader("ShowJump"), ShowJump) Then Return False

        Dim ShowProtocol As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("ShowProtokol")) OrElse _
            Not _getData(DbReader("ShowProtokol"), ShowProtocol) Then Return False

        ' Required, but an empty text passes, because the string helper accepts any non-null
        ' value.
        Dim Image As String
        If DbReader.IsDBNull(OrdinalToNameTable("Image")) OrElse _
            Not _getData(DbReader("Image"), Image) Then Return False

        Dim Enabled As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("Enabled")) OrElse _
            Not _getData(DbReader("Enabled"), Enabled) Then Return False

        Dim ShowNKZ As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("ShowNKZ")) OrElse _
            Not _getData(DbReader("ShowNKZ"), ShowNKZ) Then Return False

        Dim ShowControl As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("ShowControl")) OrElse _
            Not _getData(DbReader("ShowControl"), ShowControl) Then Return False

        Dim ShowProgram As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("ShowProgram")) OrElse _
            Not _getData(DbReader("ShowProgram"), ShowProgram) Then Return False

        Dim ShowDiff As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("ShowDiff")) OrElse _
            Not _getData(DbReader("ShowDiff"), ShowDiff) Then Return False

        Dim ExitsNKZ As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("ExitsNKZ")) OrElse _
            Not _getData(DbReader("ExitsNKZ"), ExitsNKZ) Then Return False

        Dim ExitsLoop As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("ExitsLoop")) OrElse _
            Not _getData(DbReader("ExitsLoop"), ExitsLoop) Then Return False

        Dim MaxSegments As Integer
        ' NumofProgramSteps supplies MaxSegments. MaxProcessStep comes from NumofProcStep above.
        If DbReader.IsDBNull(OrdinalToNameTable("NumofProgramSteps")) OrElse _
            Not _getData(DbReader("NumofProgramSteps"), MaxSegments) Then Return False

        Dim FtpUser As String
        If DbReader.IsDBNull(OrdinalToNameTable("FTPUser")) OrElse _
            Not _getData(DbReader("FTPUser"), FtpUser) Then FtpUser = ""

        Dim FtpPassword As String
        If DbReader.IsDBNull(OrdinalToNameTable("FTPPassword")) OrElse _
            Not _getData(DbReader("FTPPassword"), FtpPassword) Then FtpPassword = ""

        Dim FtpAddress As String
        If DbReader.IsDBNull(OrdinalToNameTable("FTPIPAddress")) OrElse _
            Not _getData(DbReader("FTPIPAddress"), FtpAddress) Then FtpAddress = ""

        Dim ExitsDiff As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("ExitsDiff")) OrElse _
            Not _getData(DbReader("ExitsDiff"), ExitsDiff) Then Return False

        Dim ExistConfig As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("ExitsCFG")) OrElse _
            Not _getData(DbReader("ExitsCFG"), ExistConfig) Then Return False

        ' The ByRef argument gets a new object. Callers reuse their variable and add the result
        ' only when True comes back.
        InstrumentDefinition = New InstrumentDefinition(InstrumentId)
        InstrumentDefinition.InstrumentCode = InstrumentCode
        InstrumentDefinition.InstrumenName = InstrumentName
        InstrumentDefinition.InstrumentOPCServer = InstrumentOPCServer
        InstrumentDefinition.InstrumentProgrammer = InstrumentProgrammer
        InstrumentDefinition.InstrumentClass = InstrumentClass
        InstrumentDefinition.InstrumentAddress = InstrumentAddress
        InstrumentDefinition.MaxSetValues = MaxSetValues
        InstrumentDefinition.MaxTracks = MaxTracks
        InstrumentDefinition.MaxProcessStep = MaxProcessStep
        InstrumentDefinition.MaxControlZones = MaxControlZones
        InstrumentDefinition.MaxAlarms = MaxAlarms
        InstrumentDefinition.MaxDevicePrograms = MaxDevicePrograms
        InstrumentDefinition.MaxActualValues = MaxActualValues
        InstrumentDefinition.MaxDigitalOutput = MaxDigitalOutput
        InstrumentDefinition.MaxDigitalInput = MaxDigitalInput
        InstrumentDefinition.EnableRecipe = EnableRecipe
        InstrumentDefinition.ShowPicture1 = ShowPicture1
        InstrumentDefinition.ShowPicture2 = ShowPicture2
        InstrumentDefinition.ShowSetValue = ShowSetValue
        InstrumentDefinition.ShowOperation = ShowOperation
        InstrumentDefinition.ShowControlZone = ShowControlZone
        InstrumentDefinition.ShowGraph = ShowGraph
        InstrumentDefinition.ShowAlarm = ShowAlarm
        InstrumentDefinition.ShowView = ShowView
        InstrumentDefinition.ShowJump = ShowJump
        InstrumentDefinition.ShowProtocol = ShowProtocol
        InstrumentDefinition.Image = Image
        InstrumentDefinition.Enabled = Enabled
        InstrumentDefinition.ShowNKZ = ShowNKZ
        InstrumentDefinition.ShowControl = ShowControl
        InstrumentDefinition.ShowProgram = ShowProgram
        InstrumentDefinition.ShowDiff = ShowDiff
        InstrumentDefinition.ExitsNKZ = ExitsNKZ
        InstrumentDefinition.ExitsLoop = ExitsLoop
        InstrumentDefinition.MaxSegments = MaxSegments
        InstrumentDefinition.FtpUser = FtpUser
        InstrumentDefinition.FtpPassword = FtpPassword
        InstrumentDefinition.FtpAddress = FtpAddress
        InstrumentDefinition.ExitsDiff = ExitsDiff
        InstrumentDefinition.ExitsConfig = ExistConfig


        Return True
    End Function

    Private Function _getActualValues() As Dictionary(Of Integer, List(Of ActualValue))
        ' Returns Nothing on a closed connection, and GetAllData then attaches no actual values to
        ' any unit.
        If _EcsConfigConnection.State <> ConnectionState.Open Then _
            Return Nothing

        ' Aktiv <> 0 accepts any nonzero value. Jet stores True as -1, and the other queries
        ' compare with TRUE instead.
        Dim sqlcmdStr As String = "SELECT * FROM [Istwert] WHERE Aktiv <> 0"

        Dim DbCommand As New OleDbCommand(sqlcmdStr, _
                                                _EcsConfigConnection)

        Dim DbReader As OleDbDataReader = Nothing
        Try
            DbCommand.Prepare()
            DbReader = DbCommand.ExecuteReader( _
                                                    CommandBehavior.Default)
            If DbReader Is Nothing Then Throw New Se.Exception.Device.Fail

            ' Prepare Indexes one time
            Dim IndexTable As New Dictionary(Of String, Integer)()

            For i As Integer = 0 To DbReader.FieldCount - 1
                IndexTable.Add(DbReader.GetName(i), DbReader.GetOrdinal(DbReader.GetName(i)))
            Next i

            ' Maps each Anlage to that unit's actual values.
            Dim result As New Dictionary(Of Integer, List(Of ActualValue))()
            ' Initial placeholder. _getIstWert overwrites it with a new object for each accepted
            ' row.
            Dim actVal As New ActualValue()

            While DbReader.Read
                ' On success _getIstWert replaces actVal with a new object, so list entries never
                ' share an instance. On failure actVal still holds the previous row's object, but
                ' it is not added again.
                If Not _getIstWert(DbReader, IndexTable, actVal) Then Continue While
                ' The first accepted row of a unit creates its list, so no list in the result is
                ' ever empty.
                If Not result.ContainsKey(actVal.UnitNo) Then _
                    result.Add(actVal.UnitNo, New List(Of ActualValue)())
                If result(actVal.UnitNo).Contains(actVal) Then _
                    Throw New Se.Exception.Argument.AlreadyExists("ActualValue")
                result(actVal.UnitNo).Add(actVal)
            End While

            For Each kvp As KeyValuePair(Of Integer, List(Of ActualValue)) In result
                ' Orders each unit's actual values by No. The unit receives its list in this
                ' order.
                kvp.Value.Sort(New ActualValue())
            Next
            ' Returning inside the Try still runs the Finally, which closes the reader.
            Return result

        Catch ex As Exception
            Se.Monitor.Write(ex)
        Finally
            If Not DbReader Is Nothing Then DbReader.Close()
        End Try
        ' Reached only after the Catch, so any failure discards all rows read so far.
        Return Nothing
    End Function
    Private Function _getIstWert(ByVal DbReader As OleDbDataReader, _
                                 ByVal OrdinalToNameTable As Dictionary(Of String, Integer), _
                                 ByRef actualValueItem As ActualValue) As Boolean
        ' All seven columns are required. A null or unreadable one rejects the row.
        Dim Nr As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("Nr")) OrElse _
            Not _getData(DbReader("Nr"), Nr) Then Return False

        Dim Anlage As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("Anlage")) OrElse _
            Not _getData(DbReader("Anlage"), Anlage) Then Return False

        Dim Bezeichnung As String
        If DbReader.IsDBNull(OrdinalToNameTable("Bezeichnung")) OrElse _
            Not _getData(DbReader("Bezeichnung"), Bezeichnung) Then Return False

        ' Format and Einheit are text kept with trailing whitespace removed.
        Dim Format As String
        If DbReader.IsDBNull(OrdinalToNameTable("Format")) OrElse _
            Not _getData(DbReader("Format"), Format) Then Return False

        Dim Einheit As String
        If DbReader.IsDBNull(OrdinalToNameTable("Einheit")) OrElse _
            Not _getData(DbReader("Einheit"), Einheit) Then Return False

        Dim ScaleMax As Double
        If DbReader.IsDBNull(OrdinalToNameTable("ScaleMax")) OrElse _
            Not _getData(DbReader("ScaleMax"), ScaleMax) Then Return False

        Dim ScaleMin As Double
        If DbReader.IsDBNull(OrdinalToNameTable("ScaleMin")) OrElse _
            Not _getData(DbReader("ScaleMin"), ScaleMin) Then Return False

        ' Anlage goes to the constructor and becomes UnitNo. Nr is set as No afterwards.
        actualValueItem = New ActualValue(Anlage)
        actualValueItem.No = Nr
        actualValueItem.Name = Bezeichnung
        actualValueItem.Dimension = Einheit
        actualValueItem.Format = Format
        ' HighRange comes from ScaleMax and LowRange from ScaleMin.
        actualValueItem.HighRange = ScaleMax
        actualValueItem.LowRange = ScaleMin

        Return True
    End Function

    ''' <summary>
    ''' Follows the same pattern as _getActualValues, for the Sollwert table.
    ''' </summary>
    Private Function _getSetValues() As Dictionary(Of Integer, List(Of SetValue))
        If _EcsConfigConnection.State <> ConnectionState.Open Then Return Nothing
        Dim sqlcmdStr As String = "SELECT * FROM [Sollwert] where Aktiv = TRUE"
        Dim DbCommand As New OleDbCommand(sqlcmdStr, _
                                                _EcsConfigConnection)
        Dim DbReader As OleDbDataReader = Nothing
        Try
            DbCommand.Prepare()
            DbReader = DbCommand.ExecuteReader( _
                                                    CommandBehavior.Default)

            If DbReader Is Nothing Then Throw New Se.Exception.Device.Fail

            ' Prepare Indexes one time
            Dim IndexTable As New Dictionary(Of String, Integer)()

            For i As Integer = 0 To DbReader.FieldCount - 1
                IndexTable.Add(DbReader.GetName(i), DbReader.GetOrdinal(DbReader.GetName(i)))
            Next i

            ' Maps each Anlage to that unit's set values.
            Dim result As New Dictionary(Of Integer, List(Of SetValue))()
            Dim setValueItem As New SetValue()

            Do While DbReader.Read
                ' On success setValueItem is a new object, so list entries are distinct even
                ' though the variable is reused.
                If Not _getSollWert(DbReader, IndexTable, setValueItem) Then Continue Do
                If Not result.ContainsKey(setValueItem.UnitNo) Then _
                    result.Add(setValueItem.UnitNo, New List(Of SetValue)())
                If result(setValueItem.UnitNo).Contains(setValueItem) Then _
                    Throw New Se.Exception.Argument.AlreadyExists("SetValue")
                result(setValueItem.UnitNo).Add(setValueItem)
            Loop

            For Each kvp As KeyValuePair(Of Integer, List(Of SetValue)) In result
                ' Each unit's list ends up in ascending No.
                kvp.Value.Sort(New SetValue())
            Next

            ' Returned from inside the Try. Any exception leads to the Nothing below instead.
            Return result
        Catch ex As Exception
            Se.Monitor.Write(ex)
        Finally
            If Not DbReader Is Nothing Then DbReader.Close()
        End Try


        Return Nothing
    End Function
    Private Function _getSollWert(ByVal DbReader As OleDbDataReader, _
                              ByVal OrdinalToNameTable As Dictionary(Of String, Integer), _
                              ByRef setValueItem As SetValue) As Boolean
        ' Declared first because it is assigned only after the required columns have been checked.
        Dim valueTypeId As Integer
        Dim Nr As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("Nr")) OrElse _
            Not _getData(DbReader("Nr"), Nr) Then Return False

        Dim Anlage As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("Anlage")) OrElse _
            Not _getData(DbReader("Anlage"), Anlage) Then Return False

        Dim Bezeichnung As String
        If DbReader.IsDBNull(OrdinalToNameTable("Bezeichnung")) OrElse _
            Not _getData(DbReader("Bezeichnung"), Bezeichnung) Then Return False

        Dim IsJump As Boolean
        ' The Rampe column fills IsJump.
        If DbReader.IsDBNull(OrdinalToNameTable("Rampe")) OrElse _
            Not _getData(DbReader("Rampe"), IsJump) Then Return False

        Dim Format As String
        If DbReader.IsDBNull(OrdinalToNameTable("Format")) OrElse _
            Not _getData(DbReader("Format"), Format) Then Return False

        Dim Einheit As String
        If DbReader.IsDBNull(OrdinalToNameTable("Einheit")) OrElse _
            Not _getData(DbReader("Einheit"), Einheit) Then Return False

        Dim ScaleMax As Double
        If DbReader.IsDBNull(OrdinalToNameTable("ScaleMax")) OrElse _
            Not _getData(DbReader("ScaleMax"), ScaleMax) Then Return False

        Dim ScaleMin As Double
        If DbReader.IsDBNull(OrdinalToNameTable("ScaleMin")) OrElse _
            Not _getData(DbReader("ScaleMin"), ScaleMin) Then Return False

        ' ValueTypeID is optional and defaults to 0 when null or unconvertible.
        If DbReader.IsDBNull(OrdinalToNameTable("ValueTypeID")) OrElse _
            Not _getData(DbReader("ValueTypeID"), valueTypeId) Then _
            valueTypeId = 0

        ' Anlage becomes UnitNo through the constructor, and the remaining values are set
        ' afterwards.
        setValueItem = New SetValue(Anlage)
        setValueItem.No = Nr
        setValueItem.IsJump = IsJump
        setValueItem.Name = Bezeichnung
        setValueItem.Dimension = Einheit
        setValueItem.Format = Format
        setValueItem.HighRange = ScaleMax
        setValueItem.LowRange = ScaleMin
        setValueItem.ValueTypeId = valueTypeId

        Return True
    End Function

    Private Function _getTracks() As Dictionary(Of Integer, List(Of Track))
        If _EcsConfigConnection.State <> ConnectionState.Open Then Return Nothing
        ' Only active tracks are read.
        Dim sqlcmdStr As String = "SELECT * FROM [Spur] where Aktiv = TRUE"
        Dim DbCommand As New OleDbCommand(sqlcmdStr, _
                                                _EcsConfigConnection)

        Dim DbReader As OleDbDataReader = Nothing
        Try
            DbCommand.Prepare()
            DbReader = DbCommand.ExecuteReader( _
                                                    CommandBehavior.Default)
            If DbReader Is Nothing Then Throw New Se.Exception.Device.Fail

            ' Prepare Indexes one time
            Dim IndexTable As New Dictionary(Of String, Integer)()

            For i As Integer = 0 To DbReader.FieldCount - 1
                IndexTable.Add(DbReader.GetName(i), DbReader.GetOrdinal(DbReader.GetName(i)))
            Next i

            ' Maps each Anlage to that unit's tracks.
            Dim result As New Dictionary(Of Integer, List(Of Track))()
            Dim Track As New Track()

            Do While DbReader.Read

                ' On success Track is a new object, so list entries are distinct even though the
                ' variable is reused.
                If Not _getSpuren(DbReader, IndexTable, Track) Then Continue Do

                If Not result.ContainsKey(Track.UnitNo) Then _
                    result.Add(Track.UnitNo, New List(Of Track)())
                If result(Track.UnitNo).Contains(Track) Then _
                    Throw New Se.Exception.Argument.AlreadyExists("Track")
                result(Track.UnitNo).Add(Track)
            Loop

            For Each kvp As KeyValuePair(Of Integer, List(Of Track)) In result
                ' Sorts each unit's tracks in ascending No.
                kvp.Value.Sort(New Track())
            Next

            Return result

        Catch ex As Exception
            Se.Monitor.Write(ex)
        Finally
            If Not DbReader Is Nothing Then DbReader.Close()
        End Try

        Return Nothing

    End Function
    Private Function _getSpuren(ByVal DbReader As OleDbDataReader, _
                               ByVal OrdinalToNameTable As Dictionary(Of String, Integer), _
                               ByRef Track As Track) As Boolean
        ' Nr, Anlage and Bezeichnung are required. ValueTypeID further down is optional.
        Dim No As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("Nr")) OrElse _
                Not _getData(DbReader("Nr"), No) Then Return False

        Dim Anlage As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("Anlage")) OrElse _
            Not _getData(DbReader("Anlage"), Anlage) Then Return False

        Dim Bezeichnung As String
        If DbReader.IsDBNull(OrdinalToNameTable("Bezeichnung")) OrElse _
            Not _getData(DbReader("Bezeichnung"), Bezeichnung) Then Return False

        ' All eight Lock columns are required. A null in any of them rejects the whole track, even
        ' though a stored 0 would only end the interlock list.
        Dim Lock1 As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("Lock1")) OrElse _
            Not _getData(DbReader("Lock1"), Lock1) Then Return False

        Dim Lock2 As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("Lock2")) OrElse _
            Not _getData(DbReader("Lock2"), Lock2) Then Return False

        Dim Lock3 As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("Lock3")) OrElse _
            Not _getData(DbReader("Lock3"), Lock3) Then Return False

        Dim Lock4 As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("Lock4")) OrElse _
            Not _getData(DbReader("Lock4"), Lock4) Then Return False

        Dim Lock5 As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("Lock5")) OrElse _
            Not _getData(DbReader("Lock5"), Lock5) Then Return False

        Dim Lock6 As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("Lock6")) OrElse _
            Not _getData(DbReader("Lock6"), Lock6) Then Return False

        Dim Lock7 As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("Lock7")) OrElse _
            Not _getData(DbReader("Lock7"), Lock7) Then Return False

        Dim Lock8 As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("Lock8")) OrElse _
            Not _getData(DbReader("Lock8"), Lock8) Then Return False

        Dim ValueTypeId As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("ValueTypeID")) OrElse _
            Not _getData(DbReader("ValueTypeID"), ValueTypeId) Then _
            ValueTypeId = 0

        ' Built fresh for each row and handed to the track without copying.
        Dim t As New Dictionary(Of Integer, Integer)()

        Try
            ' Interlocks are taken in column order, and the first value of 0 or less ends the
            ' scan. The keys therefore always run from 1 with no gaps. Example: Lock1=3, Lock2=5,
            ' Lock3=0, Lock4=7 gives {1:3, 2:5}, and Lock4 is dropped even though it is positive.
            ' Exit Try serves as the break here, and the empty Finally has no effect.
            If Lock1 > 0 Then t.Add(1, Lock1) Else Exit Try
            If Lock2 > 0 Then t.Add(2, Lock2) Else Exit Try
            If Lock3 > 0 Then t.Add(3, Lock3) Else Exit Try
            If Lock4 > 0 Then t.Add(4, Lock4) Else Exit Try
            If Lock5 > 0 Then t.Add(5, Lock5) Else Exit Try
            If Lock6 > 0 Then t.Add(6, Lock6) Else Exit Try
            If Lock7 > 0 Then t.Add(7, Lock7) Else Exit Try
            If Lock8 > 0 Then t.Add(8, Lock8) Else Exit Try
        Finally
        End Try

        ' The new track takes Anlage as UnitNo, and the rest is set afterwards.
        Track = New Track(Anlage)
        Track.No = No
        Track.Name = Bezeichnung
        Track.InterLock = t
        Track.ValueTypeId = ValueTypeId
        Return True
    End Function

    ''' <summary>
    ''' Reads every RecipeGroup row without an active filter. Rows with RefConfig 0 or a missing
    ''' field are skipped, and the rest are sorted by Nr. Returns Nothing when the connection is
    ''' closed or the read fails.
    ''' </summary>
    Public Function getRecipeGroups() As List(Of RecipeGroup)
        ' Returns Nothing when the config connection is not open.
        If _EcsConfigConnection.State <> ConnectionState.Open Then Return Nothing

        ' There is no WHERE clause. Every row is read, and the filtering happens in
        ' _GetRezeptGruppe.
        Dim SqlCmdStr As String = "SELECT * FROM [RecipeGroup]"
        Dim DbCommand As New OleDbCommand(SqlCmdStr, _
                                          _EcsConfigConnection)

        Dim DbReader As OleDbDataReader = Nothing
        Try
            DbCommand.Prepare()
            DbReader = DbCommand.ExecuteReader(CommandBehavior.Default)
            If DbReader Is Nothing Then Throw New Se.Exception.Device.Fail

            ' Prepare Indexes one time
            Dim IndexTable As New Dictionary(Of String, Integer)()

            For i As Integer = 0 To DbReader.FieldCount - 1
                IndexTable.Add(DbReader.GetName(i), DbReader.GetOrdinal(DbReader.GetName(i)))
            Next i

            Dim result As New List(Of RecipeGroup)()
            ' Placeholder that _GetRezeptGruppe replaces on each accepted row.
            Dim recipeGroupItem As New RecipeGroup()

            Do While DbReader.Read
                ' On success recipeGroupItem is a new object, so list entries are distinct even
                ' though the variable is reused.
                If Not _GetRezeptGruppe(DbReader, IndexTable, recipeGroupItem) Then Continue Do
                result.Add(recipeGroupItem)
            Loop

            ' Sorted by Nr through the comparer. The No property of the sorted groups reports ID.
            result.Sort(New RecipeGroup)

            Return result

        Catch ex As Exception
            Se.Monitor.Write(ex)
        Finally
            If Not DbReader Is Nothing Then DbReader.Close()
        End Try

        ' Reached only after a failure, so all groups read so far are discarded.
        Return Nothing
    End Function
    Private Function _GetRezeptGruppe(ByVal DbReader As OleDbDataReader, _
                                      ByVal OrdinalToNameTable As Dictionary(Of String, Integer), _
                                      ByRef RecipeGroup As RecipeGroup) As Boolean

        ' RefConfig is read first, so a row with RefConfig 0 is dropped before any other column is
        ' examined.
        Dim RefConfig As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("RefConfig")) OrElse _
            Not _getData(DbReader("RefConfig"), RefConfig) Then Return False
        ' Rows with RefConfig 0 are skipped, the same way as rows with a missing field.
        If RefConfig = 0 Then Return False
        ' Nr becomes the sort key passed to the constructor. ID is kept separately.
        Dim No As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("Nr")) OrElse _
                Not _getData(DbReader("Nr"), No) Then Return False

        Dim Id As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("ID")) OrElse _
            Not _getData(DbReader("ID"), Id) Then Return False

        Dim GroupName As String
        If DbReader.IsDBNull(OrdinalToNameTable("GroupName")) OrElse _
            Not _getData(DbReader("GroupName"), GroupName) Then Return False

        ' Each UnitNr column is required. A single null flag rejects the whole group.
        Dim Unit1 As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("UnitNr1")) OrElse _
            Not _getData(DbReader("UnitNr1"), Unit1) Then Return False

        Dim Unit2 As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("UnitNr2")) OrElse _
            Not _getData(DbReader("UnitNr2"), Unit2) Then Return False

        Dim Unit3 As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("UnitNr3")) OrElse _
            Not _getData(DbReader("UnitNr3"), Unit3) Then Return False

        Dim Unit4 As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("UnitNr4")) OrElse _
            Not _getData(DbReader("UnitNr4"), Unit4) Then Return False

        Dim Unit5 As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("UnitNr5")) OrElse _
            Not _getData(DbReader("UnitNr5"), Unit5) Then Return False

        Dim Unit6 As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("UnitNr6")) OrElse _
            Not _getData(DbReader("UnitNr6"), Unit6) Then Return False

        Dim Unit7 As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("UnitNr7")) OrElse _
            Not _getData(DbReader("UnitNr7"), Unit7) Then Return False

        Dim Unit8 As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("UnitNr8")) OrElse _
            Not _getData(DbReader("UnitNr8"), Unit8) Then Return False

        Dim Unit9 As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("UnitNr9")) OrElse _
            Not _getData(DbReader("UnitNr9"), Unit9) Then Return False

        Dim Unit10 As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("UnitNr10")) OrElse _
            Not _getData(DbReader("UnitNr10"), Unit10) Then Return False

        Dim Unit11 As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("UnitNr11")) OrElse _
            Not _getData(DbReader("UnitNr11"), Unit11) Then Return False

        Dim Unit12 As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("UnitNr12")) OrElse _
            Not _getData(DbReader("UnitNr12"), Unit12) Then Return False

        Dim Unit13 As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("UnitNr13")) OrElse _
            Not _getData(DbReader("UnitNr13"), Unit13) Then Return False

        Dim Unit14 As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("UnitNr14")) OrElse _
            Not _getData(DbReader("UnitNr14"), Unit14) Then Return False

        Dim Unit15 As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("UnitNr15")) OrElse _
            Not _getData(DbReader("UnitNr15"), Unit15) Then Return False

        Dim Unit16 As Boolean
        If DbReader.IsDBNull(OrdinalToNameTable("UnitNr16")) OrElse _
            Not _getData(DbReader("UnitNr16"), Unit16) Then Return False

        ' The group is built only after all twenty values, RefConfig, Nr, ID, GroupName and the
        ' sixteen flags, are valid.
        RecipeGroup = New RecipeGroup(No)
        RecipeGroup.Id = Id
        RecipeGroup.ReferenceConfig = RefConfig
        RecipeGroup.GroupName = GroupName
        RecipeGroup.Unit1 = Unit1
        RecipeGroup.Unit2 = Unit2
        RecipeGroup.Unit3 = Unit3
        RecipeGroup.Unit4 = Unit4
        RecipeGroup.Unit5 = Unit5
        RecipeGroup.Unit6 = Unit6
        RecipeGroup.Unit7 = Unit7
        RecipeGroup.Unit8 = Unit8
        RecipeGroup.Unit9 = Unit9
        RecipeGroup.Unit10 = Unit10
        RecipeGroup.Unit11 = Unit11
        RecipeGroup.Unit12 = Unit12
        RecipeGroup.Unit13 = Unit13
        RecipeGroup.Unit14 = Unit14
        RecipeGroup.Unit15 = Unit15
        RecipeGroup.Unit16 = Unit16
        Return True
    End Function

    ''' <summary>
    ''' Active header fields grouped by Anlage and sorted by No. Returns Nothing when the connection
    ''' is closed or the read fails.
    ''' </summary>
    Public Function getHeadData() As Dictionary(Of Integer, List(Of HeadData))
        ' Returns Nothing when the config connection is not open.
        If _EcsConfigConnection.State <> ConnectionState.Open Then Return Nothing
        Dim SqlCmdStr As String = "SELECT * FROM [Kopfdaten] where Aktiv = TRUE"
        Dim DbCommand As New OleDbCommand(SqlCmdStr, _
                                                _EcsConfigConnection)

        Dim DbReader As OleDbDataReader = Nothing
        Try
            DbCommand.Prepare()
            DbReader = DbCommand.ExecuteReader( _
                                                    CommandBehavior.Default)
            If DbReader Is Nothing Then Throw New Se.Exception.Device.Fail

            ' Prepare Indexes one time
            Dim IndexTable As New Dictionary(Of String, Integer)()

            For i As Integer = 0 To DbReader.FieldCount - 1
                IndexTable.Add(DbReader.GetName(i), DbReader.GetOrdinal(DbReader.GetName(i)))
            Next i

            ' Maps each Anlage to that unit's header fields.
            Dim result As New Dictionary(Of Integer, List(Of HeadData))()
            Dim head As New HeadData()

            Do While DbReader.Read

                ' On success head is a new object, so list entries are distinct even though the
                ' variable is reused.
                If Not GetKopfDate(DbReader, IndexTable, head) Then Continue Do
                If Not result.ContainsKey(head.UnitNo) Then _
                    result.Add(head.UnitNo, New List(Of HeadData)())

                If result(head.UnitNo).Contains(head) Then _
                    Throw New Se.Exception.Argument.AlreadyExists("HeadData")
                result(head.UnitNo).Add(head)
            Loop

            For Each keyValue As KeyValuePair(Of Integer, List(Of HeadData)) In result
                ' Sorted by No. SortId is only carried along for the caller.
                keyValue.Value.Sort(New HeadData)
            Next
            Return result
        Catch ex As Exception
            Se.Monitor.Write(ex)
        Finally
            If Not DbReader Is Nothing Then DbReader.Close()
        End Try
        Return Nothing
    End Function
    Private Function GetKopfDate(ByVal DbReader As OleDbDataReader, _
                               ByVal OrdinalToNameTable As Dictionary(Of String, Integer), _
                               ByRef HeadData As HeadData) As Boolean
        ' Every column of the row is required. The first one that is null or unreadable ends it.
        Dim No As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("Nr")) OrElse _
                Not _getData(DbReader("Nr"), No) Then Return False

        Dim UnitNo As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("Anlage")) OrElse _
            Not _getData(DbReader("Anlage"), UnitNo) Then Return False

        Dim Bezeichnung As String
        If DbReader.IsDBNull(OrdinalToNameTable("Bezeichnung")) OrElse _
            Not _getData(DbReader("Bezeichnung"), Bezeichnung) Then Return False

        Dim Typ As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("Typ")) OrElse _
            Not _getData(DbReader("Typ"), Typ) Then Return False

        Dim Laenge As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("Laenge")) OrElse _
            Not _getData(DbReader("Laenge"), Laenge) Then Return False

        Dim Format As String
        If DbReader.IsDBNull(OrdinalToNameTable("Format")) OrElse _
            Not _getData(DbReader("Format"), Format) Then Return False

        Dim Ausrichtung As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("Ausrichtung")) OrElse _
            Not _getData(DbReader("Ausrichtung"), Ausrichtung) Then Return False

        Dim Einheit As String
        If DbReader.IsDBNull(OrdinalToNameTable("Einheit")) OrElse _
            Not _getData(DbReader("Einheit"), Einheit) Then Return False

        ' EingabeMax and EingabeMin are parsed as Single through their text form.
        Dim EingabeMax As Single
        If DbReader.IsDBNull(OrdinalToNameTable("EingabeMax")) OrElse _
            Not _getData(DbReader("EingabeMax"), EingabeMax) Then Return False

        Dim EingabeMin As Single
        If DbReader.IsDBNull(OrdinalToNameTable("EingabeMin")) OrElse _
            Not _getData(DbReader("EingabeMin"), EingabeMin) Then Return False

        Dim ProgId As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("ProgId")) OrElse _
            Not _getData(DbReader("ProgId"), ProgId) Then Return False

        Dim SortId As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("SortID")) OrElse _
            Not _getData(DbReader("SortID"), SortId) Then Return False

        ' Nr goes to the constructor. UnitNo comes from Anlage.
        HeadData = New HeadData(No)
        HeadData.UnitNo = UnitNo
        HeadData.Name = Bezeichnung
        HeadData.Type = Typ
        HeadData.Length = Laenge
        HeadData.Format = Format
        HeadData.Alignment = Ausrichtung
        HeadData.Dimension = Einheit
        HeadData.InputMax = EingabeMax
        HeadData.InputMin = EingabeMin
        HeadData.ProgrammId = ProgId
        HeadData.SortId = SortId
        Return True
    End Function

    ''' <summary>
    ''' Reads every PrinterSettings row. A row with any null or unconvertible margin is skipped.
    ''' </summary>
    Public Function GetPrinterSettings() As List(Of PrinterSettings)
        ' Returns Nothing when the config connection is not open.
        If _EcsConfigConnection.State <> ConnectionState.Open Then Return Nothing

        ' There is no filter. Every row of PrinterSettings is read.
        Dim SqlCmdStr As String = "SELECT * FROM [PrinterSettings]"
        Dim DbCommand As New OleDbCommand(SqlCmdStr, _
                                          _EcsConfigConnection)

        Dim DbReader As OleDbDataReader = Nothing
        Try
            DbCommand.Prepare()
            DbReader = DbCommand.ExecuteReader(CommandBehavior.Default)
            If DbReader Is Nothing Then Throw New Se.Exception.Device.Fail

            ' Prepare Indexes one time
            Dim IndexTable As New Dictionary(Of String, Integer)()

            For i As Integer = 0 To DbReader.FieldCount - 1
                IndexTable.Add(DbReader.GetName(i), DbReader.GetOrdinal(DbReader.GetName(i)))
            Next i

            Dim result As New List(Of PrinterSettings)()
            ' Placeholder that _GetPrinterSetting replaces for each accepted row.
            Dim printerSetting As New PrinterSettings()

            ' Not sorted, so settings come back in the order the reader returns the rows.
            Do While DbReader.Read
                If Not _GetPrinterSetting(DbReader, IndexTable, printerSetting) Then Continue Do
                result.Add(printerSetting)
            Loop

            ' An empty list means the table has no row with all eight margins readable.
            Return result

        Catch ex As Exception
            Se.Monitor.Write(ex)
        Finally
            If Not DbReader Is Nothing Then DbReader.Close()
        End Try

        Return Nothing
    End Function
    Private Function _GetPrinterSetting(ByVal DbReader As OleDbDataReader, _
                                     ByVal OrdinalToNameTable As Dictionary(Of String, Integer), _
                                     ByRef PrinterSetting As PrinterSettings) As Boolean

        ' All eight margins are required.
        Dim LandscapeLeft As Single
        If DbReader.IsDBNull(OrdinalToNameTable("LandscapeLeft")) OrElse _
            Not _getData(DbReader("LandscapeLeft"), LandscapeLeft) Then Return False

        Dim LandscapeRight As Single
        If DbReader.IsDBNull(OrdinalToNameTable("LandscapeRight")) OrElse _
            Not _getData(DbReader("LandscapeRight"), LandscapeRight) Then Return False

        Dim LandscapeTop As Single
        If DbReader.IsDBNull(OrdinalToNameTable("LandscapeTop")) OrElse _
            Not _getData(DbReader("LandscapeTop"), LandscapeTop) Then Return False

        Dim LandscapeBottom As Single
        If DbReader.IsDBNull(OrdinalToNameTable("LandscapeBottom")) OrElse _
            Not _getData(DbReader("LandscapeBottom"), LandscapeBottom) Then Return False

        Dim PortraitLeft As Single
        If DbReader.IsDBNull(OrdinalToNameTable("PortraitLeft")) OrElse _
            Not _getData(DbReader("PortraitLeft"), PortraitLeft) Then Return False

        Dim PortraitRight As Single
        If DbReader.IsDBNull(OrdinalToNameTable("PortraitRight")) OrElse _
            Not _getData(DbReader("PortraitRight"), PortraitRight) Then Return False

        Dim PortraitTop As Single
        If DbReader.IsDBNull(OrdinalToNameTable("PortraitTop")) OrElse _
            Not _getData(DbReader("PortraitTop"), PortraitTop) Then Return False

        Dim PortraitBottom As Single
        If DbReader.IsDBNull(OrdinalToNameTable("PortraitBottom")) OrElse _
            Not _getData(DbReader("PortraitBottom"), PortraitBottom) Then Return False

        ' A new object is created for each accepted row, so the entries in the result are
        ' distinct.
        PrinterSetting = New PrinterSettings()
        PrinterSetting.LandscapeLeft = LandscapeLeft
        PrinterSetting.LandscapeRight = LandscapeRight
        PrinterSetting.LandscapeTop = LandscapeTop
        PrinterSetting.LandscapeBottom = LandscapeBottom
        PrinterSetting.PortraitLeft = PortraitLeft
        PrinterSetting.PortraitRight = PortraitRight
        PrinterSetting.PortraitTop = PortraitTop
        PrinterSetting.PortraitBottom = PortraitBottom

        Return True
    End Function

    ''' <summary>
    ''' Active control circuits grouped by Anlage and sorted by Nr. Returns Nothing when the
    ''' connection is closed or the read fails.
    ''' </summary>
    Private Function _GetControlCircuits() As Dictionary(Of Integer, List(Of ControlCircuit))
        ' Returns Nothing when the config connection is not open.
        If _EcsConfigConnection.State <> ConnectionState.Open Then Return Nothing
        Dim SqlCmdStr As String = "SELECT * FROM [Regelkreise] where Aktiv = TRUE"
        Dim DbCommand As New OleDbCommand(SqlCmdStr, _
                                                _EcsConfigConnection)

        Dim DbReader As OleDbDataReader = Nothing
        Try
            DbCommand.Prepare()
            DbReader = DbCommand.ExecuteReader( _
                                                    CommandBehavior.Default)
            If DbReader Is Nothing Then Throw New Se.Exception.Device.Fail

            ' Prepare Indexes one time
            Dim IndexTable As New Dictionary(Of String, Integer)()

            For i As Integer = 0 To DbReader.FieldCount - 1
                IndexTable.Add(DbReader.GetName(i), DbReader.GetOrdinal(DbReader.GetName(i)))
            Next i

            ' Maps each Anlage to that unit's control circuits.
            Dim result As New Dictionary(Of Integer, List(Of ControlCircuit))()
            Dim ctrlCrt As New ControlCircuit()

            Do While DbReader.Read

                ' On success ctrlCrt is a new object, so list entries are distinct even though the
                ' variable is reused.
                If Not _GetControlCircuit(DbReader, IndexTable, ctrlCrt) Then Continue Do

                If Not result.ContainsKey(ctrlCrt.UnitNo) Then _
                    result.Add(ctrlCrt.UnitNo, New List(Of ControlCircuit)())
                If result(ctrlCrt.UnitNo).Contains(ctrlCrt) Then _
                    Throw New Se.Exception.Argument.AlreadyExists("ControlCircuit")
                result(ctrlCrt.UnitNo).Add(ctrlCrt)
            Loop

            For Each kvPair As KeyValuePair(Of Integer, List(Of ControlCircuit)) In result

                ' Sorted by Nr through ControlCircuit.Compare.
                kvPair.Value.Sort(New ControlCircuit)
            Next
            Return result

        Catch ex As Exception
            Se.Monitor.Write(ex)
        Finally
            If Not DbReader Is Nothing Then DbReader.Close()
        End Try

        Return Nothing

    End Function
    Private Function _GetControlCircuit(ByVal DbReader As OleDbDataReader, _
                             ByVal OrdinalToNameTable As Dictionary(Of String, Integer), _
                             ByRef ControlCircuit As ControlCircuit) As Boolean
        ' Anlage is checked before Nr here, the reverse of the other Anlage-based readers. The
        ' order only decides which missing column ends the row first.
        Dim Anlage As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("Anlage")) OrElse _
            Not _getData(DbReader("Anlage"), Anlage) Then Return False

        Dim No As Integer
        If DbReader.IsDBNull(OrdinalToNameTable("Nr")) OrElse _
                Not _getData(DbReader("Nr"), No) Then Return False

        Dim Bezeichnung As String
        If DbReader.IsDBNull(OrdinalToNameTable("Bezeichnung")) OrElse _
            Not _getData(DbReader("Bezeichnung"), Bezeichnung) Then Return False

        Dim Einheit As String
        If DbReader.IsDBNull(OrdinalToNameTable("Einheit")) OrElse _
            Not _getData(DbReader("Einheit"), Einheit) Then Return False

        Dim Format As String
        If DbReader.IsDBNull(OrdinalToNameTable("Format")) OrElse _
            Not _getData(DbReader("Format"), Format) Then Return False

        Dim ReglerATyp As Int16
        ' The controller type columns go through the Int16 helper, so values outside -32768 to
        ' 32767 reject the row.
        If DbReader.IsDBNull(OrdinalToNameTable("ReglerATyp")) OrElse _
            Not _getData(DbReader("ReglerATyp"), ReglerATyp) Then Return False

        Dim ReglerBTyp As Int16
        If DbReader.IsDBNull(OrdinalToNameTable("ReglerBTyp")) OrElse _
            Not _getData(DbReader("ReglerBTyp"), ReglerBTyp) Then Return False

        Dim Grenzwert1 As Double
        If DbReader.IsDBNull(OrdinalToNameTable("Grenzwert1")) OrElse _
            Not _getData(DbReader("Grenzwert1"), Grenzwert1) Then Return False

        Dim Grenzwert2 As Double
        If DbReader.IsDBNull(OrdinalToNameTable("Grenzwert2")) OrElse _
            Not _getData(DbReader("Grenzwert2"), Grenzwert2) Then Return False

        Dim ToleranzPlus As Double
        If DbReader.IsDBNull(OrdinalToNameTable("ToleranzPlus")) OrElse _
            Not _getData(DbReader("ToleranzPlus"), ToleranzPlus) Then Return False

        Dim ToleranzMinus As Double
        If DbReader.IsDBNull(OrdinalToNameTable("ToleranzMinus")) OrElse _
            Not _getData(DbReader("ToleranzMinus"), ToleranzMinus) Then Return False

        Dim ScaleMin As Double
        If DbReader.IsDBNull(OrdinalToNameTable("ScaleMin")) OrElse _
            Not _getData(DbReader("ScaleMin"), ScaleMin) Then Return False

        Dim ScaleMax As Double
        If DbReader.IsDBNull(OrdinalToNameTable("ScaleMax")) OrElse _
            Not _getData(DbReader("ScaleMax"), ScaleMax) Then Return False

        ' OID is required. A null or unparsable value rejects the circuit.
        Dim OID As System.Guid
        If DbReader.IsDBNull(OrdinalToNameTable("OID")) OrElse _
            Not _getData(DbReader("OID"), OID) Then Return False


        ' Nr goes to the constructor, and UnitNo is set from Anlage on the next line.
        ControlCircuit = New ControlCircuit(No)
        ControlCircuit.UnitNo = Anlage
        ControlCircuit.Name = Bezeichnung
        ControlCircuit.Unit = Einheit
        ControlCircuit.Format = Format
        ControlCircuit.ControlerTypeA = ReglerATyp
        ControlCircuit.ControlerTypeB = ReglerBTyp
        ControlCircuit.Limit1 = Grenzwert1
        ControlCircuit.Limit2 = Grenzwert2
        ControlCircuit.UpperTolerance = ToleranzPlus
        ControlCircuit.LowerTolerance = ToleranzMinus
        ControlCircuit.ScaleMin = ScaleMin
        ControlCircuit.ScaleMax = ScaleMax
        ControlCircuit.OID = OID
        Return True
    End Function

    ''' <summary>
    ''' Builds one Programmer per unit from the unit's limits and counts. Only the Programmers whose
    ''' unit has active process steps are returned.
    ''' </summary>
    Private Overloads Function _getProgrammer(ByVal units As Dictionary(Of Integer, Unit)) As Dictionary(Of Integer, Programmer)

        ' newBuf holds a Programmer for every unit. buf receives only those whose unit has process
        ' steps.
        Dim newBuf As New Dictionary(Of Integer, Programmer)
        Dim newProgrammer As Programmer

        Dim buf As New Dictionary(Of Integer, Programmer)

        Try
            For Each keyValue As KeyValuePair(Of Integer, Unit) In units
                ' Keyed by the unit's dictionary key, which GetAllData keeps equal to Unit.No.
                newProgrammer = New Programmer(keyValue.Key)
                ' Limits and counts are copied at call time. Later list changes on the unit do not
                ' reach the Programmer.
                newProgrammer.MaxSetvalues = keyValue.Value.MaxSetvalues
                newProgrammer.MaxTracks = keyValue.Value.MaxTracks
                newProgrammer.NumSetvalues = keyValue.Value.NumSetvalues
                newProgrammer.NumTracks = keyValue.Value.NumTracks
                newProgrammer.MaxProgSegm = keyValue.Value.MaxSegments
                newProgrammer.MaxProcSteps = keyValue.Value.MaxProcessStep
                If Not newBuf.ContainsKey(keyValue.Key) _
                    Then newBuf.Add(keyValue.Key, newProgrammer)
            Next

            ' If the step read fails it returns Nothing, and ContainsKey then throws. The Catch
            ' logs this and buf comes back empty, so no unit gets a Programmer.
            Dim ProcessSteps As Dictionary(Of Integer, List(Of ProcessStep)) = _getProcessSteps()
            ' Example: with units 1, 2 and 3 and active steps only for unit 2, the loop skips 1
            ' and 3, so only unit 2 gets a Programmer.
            For Each kVPair As KeyValuePair(Of Integer, Programmer) In newBuf
                ' Units without active process steps are left out of the returned dictionary.
                If Not ProcessSteps.ContainsKey(kVPair.Key) Then Continue For
                Dim _programmer As Programmer = kVPair.Value
                ' The step list from _getProcessSteps is assigned as it is. The filtering happens
                ' later in _mergeSetValueTracksAndProcessSteps.
                _programmer.ProcessSteps = ProcessSteps(kVPair.Key)
                buf.Add(kVPair.Key, _programmer)
            Next

        Catch ex As Exception
            Se.Monitor.Write(ex)
        End Try
        ' Never Nothing, which GetAllData relies on when it calls ContainsKey on the result.
        Return buf
    End Function

    ''' <summary>
    ''' Groups active Verfahren rows by Anlage and sorts each group by Nr. Any exception during the
    ''' read, including an unsupported Spur value, makes it return Nothing.
    ''' </summary>
    Private Function _getProcessSteps() As Dictionary(Of Integer, List(Of ProcessStep))
        ' Returns Nothing when the config connection is not open.
        If _EcsConfigConnection.State <> ConnectionState.Open Then Return Nothing
        Dim sqlcmdStr As String = "SELECT * FROM [Verfahren] where Aktiv = TRUE"
        Dim DbCommand As New OleDbCommand(sqlcmdStr, _
                                                _EcsConfigConnection)

        Dim DbReader As OleDbDataReader = Nothing
        Try
            DbCommand.Prepare()
            DbReader = DbCommand.ExecuteReader( _
                                                    CommandBehavior.Default)
            If DbReader Is Nothing Then Throw New Se.Exception.Device.Fail

            ' Prepare Indexes one time
            Dim IndexTable As New Dictionary(Of String, Integer)()

            For i As Integer = 0 To DbReader.FieldCount - 1
                IndexTable.Add(DbReader.GetName(i), DbReader.GetOrdinal(DbReader.GetName(i)))
            Next i

            ' Maps each Anlage to that unit's process steps.
            Dim result As New Dictionary(Of Integer, List(Of ProcessStep))()
            ' Starts as Nothing. _getVerfahrensSchritt assigns it only for accepted rows, and a
            ' rejected row skips to the next row before the variable is used.
            Dim ProcessStep As ProcessStep

            Do While DbReader.Read

                If Not _getVerfahrensSchritt(DbReader, IndexTable, ProcessStep) Then Continue Do

                If Not result.ContainsKey(ProcessStep.UnitNo) Then _
                    result.Add(ProcessStep.UnitNo, New List(Of ProcessStep)())
                If result(ProcessStep.UnitNo).Contains(ProcessStep) Then _
                    Throw New Se.Exception.Argument.AlreadyExists("Track")
                result(ProcessStep.UnitNo).Add(ProcessStep)
            Loop

            For Each kvp As KeyValuePair(Of Integer, List(Of ProcessStep)) In result
                ' Sorts each unit's steps in ascending Nr.
                kvp.Value.Sort(New ProcessStep)
            Next

            Return result

        Catch ex As Exception
            Se.Monitor.Write(ex)
        Finally
            If Not DbReader Is Nothing Then DbReader.Close()
        End Try

        ' Reached only after a failure, which discards every step of every unit.
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns False for a row without a usable Nr, Anlage or Bezeichnung. ValueTypeID is optional
    ''' and defaults to 0.
    ''' </summary>
    Private Function _getVerfahrensSchritt(ByVal DbReader As OleDbDataReader, _
                                     ByVal OrdinalToNameTabel As Dictionary(Of String, Integer), _
                                     ByRef ProcessStep As ProcessStep) As Boolean
        ' Collects the SollwertN values keyed by N. They are passed to SetSetvalues at the end.
        Dim SetValues As New Dictionary(Of Integer, Boolean)
        Dim Sollwert As Boolean

        ' Collects the SpurN values keyed by N. They are passed to SetTracks, which maps each
        ' value to its flags.
        Dim Tracks As New Dictionary(Of Integer, Integer)
        Dim Spur As Integer

        ' Nr, Anlage and Bezeichnung are required. A null or unreadable one rejects the row.
        Dim Nr As Integer
        If DbReader.IsDBNull(OrdinalToNameTabel("Nr")) OrElse _
            Not _getData(DbReader("Nr"), Nr) Then Return False

        Dim UnitNo As Integer
        If DbReader.IsDBNull(OrdinalToNameTabel("Anlage")) OrElse _
            Not _getData(DbReader("Anlage"), UnitNo) Then Return False

        Dim Bezeichnung As String
        If DbReader.IsDBNull(OrdinalToNameTabel("Bezeichnung")) OrElse _
            Not _getData(DbReader("Bezeichnung"), Bezeichnung) Then Return False

        Dim ValueTypeId As Integer
        If DbReader.IsDBNull(OrdinalToNameTabel("ValueTypeID")) OrElse _
            Not _getData(DbReader("ValueTypeID"), ValueTypeId) Then _
            ValueTypeId = 0

        ' Column SollwertN is stored under key N, and the merge later matches N against
        ' SetValue.No. The same holds for SpurN and Track.No. All fifty Sollwert columns and all
        ' sixty-four Spur columns must exist in the table. The name lookup throws
        ' KeyNotFoundException for a missing column, and the caller then abandons the whole read.
        ' Null or unparsable cells are simply left out and do not reject the row.
        For i As Integer = 1 To 50
            ' Example: Sollwert3 True, Sollwert4 null and Sollwert5 False give {3:True, 5:False},
            ' and key 4 is simply absent.
            If Not DbReader.IsDBNull(OrdinalToNameTabel(String.Format("Sollwert{0}", i.ToString))) AndAlso _
                _getData(DbReader(String.Format("Sollwert{0}", i.ToString)), Sollwert) Then _
                SetValues.Add(i, Sollwert)
        Next

        ' Example: Spur1 0, Spur2 null and Spur3 2 give {1:0, 3:2}.
        For i As Integer = 1 To 64
            If Not DbReader.IsDBNull(OrdinalToNameTabel(String.Format("Spur{0}", i.ToString))) AndAlso _
                _getData(DbReader(String.Format("Spur{0}", i.ToString)), Spur) Then _
                Tracks.Add(i, Spur)
        Next

        ' UnitNo is passed to the constructor. The two calls below turn the collected tables into
        ' the step's nested lists.
        ProcessStep = New ProcessStep(UnitNo)
        ProcessStep.Name = Bezeichnung
        ProcessStep.No = Nr
        ProcessStep.ValueTypeId = ValueTypeId
        ProcessStep.SetSetvalues(SetValues)
        ' A Spur value outside 0 to 2 throws from this call. This method has no Try, so the
        ' exception reaches _getProcessSteps.
        ProcessStep.SetTracks(Tracks)
        Return True
    End Function
    ''' <summary>
    ''' Narrows each process step's set values and tracks to those the unit itself has. It changes
    ''' the ProcessStep objects in place and then reassigns the filtered list to the Programmer.
    ''' </summary>
    Private Function _mergeSetValueTracksAndProcessSteps(ByVal Unit As Ecs2000Data.Unit) As Unit

        ' Throws for Nothing before the Programmer is touched.
        If Unit Is Nothing Then Throw New Se.Exception.Argument.Nothing("Unit")

        ' Requires Unit.Programmer to be set. GetAllData assigns it just before calling this.
        Dim lastProcStep As List(Of ProcessStep) = Unit.Programmer.ProcessSteps
        ' Reads the lists attached in GetAllData's first loop. They decide which step entries
        ' survive.
        Dim lastSetValue As List(Of SetValue) = Unit.SetValues
        Dim lastTracks As List(Of Track) = Unit.Tracks

        ' A unit without process steps is returned unchanged. A unit that has steps but no set
        ' values has its steps narrowed to no set values.
        If lastProcStep Is Nothing OrElse _
                lastProcStep.Count <= 0 Then Return Unit
        If lastSetValue Is Nothing OrElse _
                lastSetValue.Count <= 0 Then lastSetValue = New List(Of SetValue)

        ' Collects every processed step, so the Programmer keeps the same number of steps as
        ' before, each of them narrowed.
        Dim procStepList As New List(Of Ecs2000Data.ProcessStep)

        For Each _process As ProcessStep In lastProcStep
            ' The lookup is rebuilt for every step. Set value numbers must be unique within a
            ' unit, otherwise Dic.Add throws ArgumentException.
            Dim Dic As New Dictionary(Of Integer, SetValue)

            ' Example: unit set values 1, 2 and 4 give the keys {1, 2, 4}. Step set values 2, 3
            ' and 4 then keep 2 and 4 with their Locked flags.
            For Each _setvalue As SetValue In lastSetValue
                Dic.Add(_setvalue.No, _setvalue)
            Next

            Dim lock As New Dictionary(Of Integer, Boolean)
            ' Keeps only the step entries whose number exists among the unit's active set values,
            ' and carries each Locked flag over unchanged.
            For Each l As ProcessStep.SetValue In If(_process.SetValues, New List(Of ProcessStep.SetValue))
                ' A step set value without a matching unit set value is dropped.
                If Not Dic.ContainsKey(l.No) Then Continue For
                lock.Add(l.No, l.Locked)
            Next
            ' If none of the step's set values matches a unit set value, lock is empty.
            ' SetSetvalues ignores empty input, so in that case the step's set value list is
            ' cleared instead.
            _process.SetSetvalues(lock)
            If lock.Count <= 0 AndAlso Not _process.SetValues Is Nothing Then _process.SetValues.Clear()

            ' Set values and tracks are handled differently here. When the unit has no tracks, the
            ' step keeps all its tracks unfiltered, while a unit without set values clears the
            ' step's set values.
            If lastTracks Is Nothing OrElse lastTracks.Count <= 0 Then
                procStepList.Add(_process)
                Continue For
            End If
            Dim proSpur As List(Of ProcessStep.Track) = New List(Of ProcessStep.Track)
            ' Lookup keyed by Track.No. Like the set value lookup, it is rebuilt for every step.
            Dim SpurList As New Dictionary(Of Integer, Track)

            For Each _Track As Track In lastTracks
                ' Track numbers must be unique within the unit, otherwise Add throws
                ' ArgumentException.
                SpurList.Add(_Track.No, _Track)
            Next

            ' Example: unit tracks 1, 2 and 5 and step tracks 1, 3 and 5 leave the step with
            ' tracks 1 and 5.
            For Each _proSpur As ProcessStep.Track In If(_process.Tracks, New List(Of ProcessStep.Track))
                If SpurList.ContainsKey(_proSpur.No) Then _
                    proSpur.Add(_proSpur)
            Next
            ' When none of the step's tracks matches a unit track, proSpur is empty. The Tracks
            ' setter rejects an empty list, so the step's own track list is cleared instead.
            If proSpur.Count > 0 Then
                _process.Tracks = proSpur
            ElseIf Not _process.Tracks Is Nothing Then
                _process.Tracks.Clear()
            End If
            procStepList.Add(_process)
        Next
        ' Replaces the Programmer's list with the collected steps. The step objects are the same
        ' ones, changed in place.
        Unit.Programmer.ProcessSteps = procStepList
        ' Returns the same Unit that was passed in.
        Return Unit
    End Function

    Private Function _GetAlarms() As Dictionary(Of Integer, List(Of Ecs2000Data.Alarm))
        ' Returns Nothing when the config connection is not open.
        If _EcsConfigConnection.State <> ConnectionState.Open Then Return Nothing

        ' Only alarms with Nr below 10000 are read. This table has no Aktiv filter.
        Dim SqlCmdTxt As String = "SELECT * FROM [Alarm] WHERE Nr <10000"
        ' No IndexTable is built here. Columns are read by name only.
        Dim DbCommand As New OleDbCommand(SqlCmdTxt, _EcsConfigConnection)

        Dim DbReader As OleDbDataReader = Nothing
        Try
            DbCommand.Prepare()
            DbReader = DbCommand.ExecuteReader( _
                                                            CommandBehavior.Default)
            If DbReader Is Nothing Then Throw New Se.Exception.Device.Fail

            ' Maps each Anlage to that unit's alarms.
            Dim result As New Dictionary(Of Integer, List(Of Ecs2000Data.Alarm))
            Dim _alarm As Ecs2000Data.Alarm

            While DbReader.Read
                ' A new Alarm is created per row, so list entries are distinct objects.
                _alarm = New Ecs2000Data.Alarm()
                ' CInt and CStr throw on DBNull or on text that cannot be converted, unlike the
                ' _getData helpers. The Catch then logs the error and the whole alarm read returns
                ' Nothing.
                _alarm.UnitNo = CInt(DbReader("Anlage"))
                _alarm.No = CInt(DbReader("Nr"))
                _alarm.Text = CStr(DbReader("Alarmtext"))

                ' The first alarm of a unit creates its list, so no list is empty.
                If Not result.ContainsKey(_alarm.UnitNo) Then _
                    result.Add(_alarm.UnitNo, New List(Of Ecs2000Data.Alarm))


                If result(_alarm.UnitNo).Contains(_alarm) Then _
                    Throw New Se.Exception.Argument.AlreadyExists("Alarm")
                result(_alarm.UnitNo).Add(_alarm)
            End While

            For Each alarmPair As KeyValuePair(Of Integer, List(Of Ecs2000Data.Alarm)) In result
                ' Sorts each unit's alarms by No.
                alarmPair.Value.Sort(New Ecs2000Data.Alarm)
            Next

            Return result

        Catch ex As Exception
            Se.Monitor.Write(ex)
        Finally
            If Not DbReader Is Nothing Then DbReader.Close()
        End Try
        ' Reached only after a failure, so a single bad row discards every alarm.
        Return Nothing
    End Function

#Region "Subfunktions"
    ''' <summary>
    ''' All overloads work the same way: they return False for Nothing, for DBNull or for text that
    ''' does not parse, and the callers then reject the row or apply a default.
    ''' </summary>
    Private Function _getData(ByVal ReaderObject As Object, ByRef value As Integer) As Boolean
        ' Nothing and DBNull both count as missing. This repeats the callers' IsDBNull check, so
        ' the helper can also be used on its own.
        If ReaderObject Is Nothing Then Return False
        If ReaderObject Is DBNull.Value Then Return False
        ' Values are parsed through their text form, not converted directly. A fractional value
        ' such as 2.5 therefore fails instead of being rounded, and so does a value beyond the
        ' Integer range.
        Return Integer.TryParse(CStr(ReaderObject), value)
    End Function
    ''' <summary>
    ''' Used for the ReglerATyp and ReglerBTyp columns.
    ''' </summary>
    Private Function _getData(ByVal ReaderObject As Object, ByRef value As Int16) As Boolean
        If ReaderObject Is Nothing Then Return False
        If ReaderObject Is DBNull.Value Then Return False
        ' Accepts only -32768 to 32767. A stored 40000 fails here and the row that needed it is
        ' skipped.
        Return Int16.TryParse(CStr(ReaderObject), value)
    End Function
    ''' <summary>
    ''' Example: a stored 12.5 becomes the text 12.5 under the current culture and parses back to
    ''' 12.5.
    ''' </summary>
    Private Function _getData(ByVal ReaderObject As Object, ByRef value As Double) As Boolean
        If ReaderObject Is Nothing Then Return False
        If ReaderObject Is DBNull.Value Then Return False
        ' CStr and Double.TryParse both use the current culture, so the decimal separator CStr
        ' writes is the one the parse expects.
        Return Double.TryParse(CStr(ReaderObject), value)
    End Function
    ''' <summary>
    ''' Parses to Single, which keeps about seven significant digits, so a Double value such as
    ''' 0.123456789 is narrowed.
    ''' </summary>
    Private Function _getData(ByVal ReaderObject As Object, ByRef value As Single) As Boolean
        If ReaderObject Is Nothing Then Return False
        If ReaderObject Is DBNull.Value Then Return False
        Return Single.TryParse(CStr(ReaderObject), value)
    End Function
    ''' <summary>
    ''' Any non-null column passes, numeric ones included, because CStr turns it into text.
    ''' </summary>
    Private Function _getData(ByVal ReaderObject As Object, ByRef value As String) As Boolean
        If ReaderObject Is Nothing Then Return False
        If ReaderObject Is DBNull.Value Then Return False
        ' Always succeeds for non-null input, including an empty field. Trailing whitespace is
        ' removed and leading whitespace is kept.
        value = CStr(ReaderObject).TrimEnd
        Return True
    End Function
    ''' <summary>
    ''' A text cell in one of the formats Guid.TryParse accepts parses. Other text fails.
    ''' </summary>
    Private Function _getData(ByVal ReaderObject As Object, ByRef value As System.Guid) As Boolean
        If ReaderObject Is Nothing Then Return False
        If ReaderObject Is DBNull.Value Then Return False
        ' Jet hands a GUID column over as System.Guid; a text column is parsed.
        If TypeOf ReaderObject Is System.Guid Then
            value = CType(ReaderObject, System.Guid)
            Return True
        End If
        ' Uses ReaderObject.ToString here rather than CStr.
        Return System.Guid.TryParse(ReaderObject.ToString, value)
    End Function
    ''' <summary>
    ''' Used for the Enabled and Show flags, the Exits columns, Rampe, the Sollwert columns and the
    ''' UnitNr columns.
    ''' </summary>
    Private Function _getData(ByVal ReaderObject As Object, ByRef value As Boolean) As Boolean
        If ReaderObject Is Nothing Then Return False
        If ReaderObject Is DBNull.Value Then Return False
        ' Boolean.TryParse accepts only the text True or False, in any case and with surrounding
        ' whitespace. CStr of a Boolean field yields that text. A field whose text form is a
        ' number such as -1 or 0 fails here, and the caller treats the column as unusable.
        Return Boolean.TryParse(CStr(ReaderObject), value)
    End Function
#End Region

#End Region

#Region "Fields"

    ''' <summary>
    ''' Opened in the constructor and kept open until Close. Each query method checks State and
    ''' returns Nothing when its connection is not open.
    ''' </summary>
    Private _EcsConfigConnection As OleDbConnection
    ''' <summary>
    ''' Used only by GetInstrumentDefinitionData and GetInstrumentsDefinition. Every other query
    ''' runs on the config connection.
    ''' </summary>
    Private _EcsInstrumentsConnection As OleDbConnection

#End Region

End Class
