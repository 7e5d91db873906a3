' Wraps one XMLConfig and passes the recipe editor's questions about setpoints (Sollwert), control
' tracks (Steuerspur), process steps and limits on to it, mostly as one-line delegations. A
' configuration is loaded through initKonfigAndBuildTMSStep, which parses the recipe XML and then
' reads the standard TMS steps, before the lookups reflect it. The nested classes describe one
' setpoint, one control track, a set of directional track locks and one process step. Each nested
' class checks its ID against the enums at the end of the class. Shared helpers work without any
' loaded config: they derive input increments and dialog start values from a setpoint's range and
' test strings or IDs.
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRecipeAndConfig
Imports Monitor = Se.Monitor

''' <summary>
''' Every instance member reads the single XMLConfig in m_xml_config, so results always follow
''' whatever was last loaded into it, and a new instance answers from a freshly constructed
''' XMLConfig.
''' </summary>
Public Class AnwKonfiguration

#Region "Fields"

    ''' <summary>
    ''' One config store for the whole wrapper, also handed out as it is through FromXMLConfig, so
    ''' code holding that reference sees and affects the same state this class reports.
    ''' </summary>
    Dim m_xml_config As New XMLConfig

#End Region

#Region "public Methods von CtrlRecipeEditor.vb"

    ''' <summary>
    ''' Copies a complete recipe string straight into the config; unlike initKonfigAndBuildTMSStep
    ''' it neither checks crc_check nor reads the standard TMS steps and mapping.
    ''' </summary>
    Public Sub initDeprecatedDontUseItAnymore(ByVal xml_complete_recipe As String)
        m_xml_config.Copy(xml_complete_recipe)
    End Sub

    'Rückgabewert ungleich 0 -> Fehler mit requested_procstep_no in Programm; 9999 USer Cancel

    Public Function istTMSSchrittBezueglichKonfigGueltigOPT(ByRef ps_no As Integer, _
                                                       Optional ByVal ecs_sprachkuerzel As String = "ENG", _
                                                       Optional ByRef fehlertext As String = "", Optional ByRef element_no As Short = -1) As AnwVerfahrensschritt.enCheckKonfigGegenVerfahrensschritteFehler
        ' Hands this wrapper itself to the config together with the step number; ps_no, fehlertext
        ' and element_no are ByRef, so the config can write back the failing step, message and
        ' element.
        Return m_xml_config.istTMSSchrittBezueglichKonfigGueltigOPT(Me, ps_no, ecs_sprachkuerzel, fehlertext, element_no)
    End Function

    ''' <summary>
    ''' Checks all TMS steps in one call; here the config is passed to its own method, whereas the
    ''' single-step check passes the wrapper, and the ByRef arguments start at 0, empty text and -1
    ''' when the caller omits them.
    ''' </summary>
    Public Function sindTMSSchritteBezueglichKonfigGueltig( _
                                                    Optional ByRef vs_procstep_no_error As Integer = 0, _
                                                    Optional ByVal ecs_sprachkuerzel As String = "ENG", _
                                                    Optional ByRef fehlertext As String = "", Optional ByRef element_no As Short = -1) As AnwVerfahrensschritt.enCheckKonfigGegenVerfahrensschritteFehler
        Return m_xml_config.sindTMSSchritteBezueglichKonfigGueltig(m_xml_config, vs_procstep_no_error, ecs_sprachkuerzel, fehlertext, element_no)
    End Function

    ''' <summary>
    ''' Gives direct access to the wrapped config, for checks this class does not forward itself, as
    ''' in istSollwertNoAufkohlungsSollwertDerImmerInAllenAbschnittenVerwendetWird.
    ''' </summary>
    Public ReadOnly Property FromXMLConfig As XMLConfig
        Get
            Return m_xml_config
        End Get
    End Property

    ''' <summary>
    ''' Loads a configuration in two steps that must run in this order: first the recipe XML is
    ''' parsed, then the standard TMS steps and mapping are read, chosen by ist_aufkohlungsprogramm.
    ''' crc_check is ByRef and each step writes it, so the caller learns the last result. The method
    ''' returns True only when both steps pass; standard_procstepinfo is ByRef and goes to the
    ''' second step.
    ''' </summary>
    Public Function initKonfigAndBuildTMSStep(ByRef xml_config_string As String, _
                                              ByVal ist_aufkohlungsprogramm As Boolean, _
                                              ByVal ecs_sprachkuerzel As String, ByRef crc_check As Boolean, _
                                              ByRef standard_procstepinfo As XMLProcstepCatalog.ICProcstepInfo, _
                                              ByVal p_expand_ak_makros As Boolean, _
                                              ByVal p_read_konfigurator_relevant_things As Boolean) As Boolean

        m_xml_config.readConfigAndTMSStepFromXMLRecipe(xml_config_string, ecs_sprachkuerzel, crc_check, False, p_expand_ak_makros)
        ' Returns before the standard steps are read, so on a failed first check the config holds
        ' only what the parse left behind.
        If Not crc_check Then Return False

        If Not m_xml_config.readStandardTMSProcstepsAndStandardMapping(ist_aufkohlungsprogramm, ecs_sprachkuerzel, crc_check, standard_procstepinfo, p_read_konfigurator_relevant_things) Then Return False
        ' The second step can return True and still leave crc_check False, so both results are
        ' tested before reporting success.
        If Not crc_check Then Return False

        Return True

    End Function

    ''' <summary>
    ''' A fixed count that does not depend on any loaded configuration, so it is the same for every
    ''' instance and can be called without one.
    ''' </summary>
    Public Shared Function AufkohlungsSollwerteAnzahl() As Integer
        Return 26
    End Function

    Public Function istAufkohlRezept(ByVal rezept As AnwRezept.ICRezept) As Boolean
        Return m_xml_config.istAufkohlRezept(rezept)
    End Function

    ''' <summary>
    ''' Default indexer, so konfig(werteID) works: the config first turns the mapping ID into a
    ''' setpoint number, then that number is looked up through Sollwert.
    ''' </summary>
    Public Default ReadOnly Property SollwertByWerteID(ByVal werteID As enAufkohlenKonfigMapping) As ICSollwertKonfig
        Get
            Return Me.Sollwert(m_xml_config.SollwertNoByWerteID(werteID))
        End Get
    End Property

    ''' <summary>
    ''' Only the number step of the indexer above, for callers that need the setpoint number instead
    ''' of the object.
    ''' </summary>
    Public ReadOnly Property SollwertNoByWerteID(ByVal werteID As enAufkohlenKonfigMapping) As Integer
        Get
            Return m_xml_config.SollwertNoByWerteID(werteID)
        End Get
    End Property

    ''' <summary>
    ''' Same two-step lookup as the setpoint indexer, but through the control track number and
    ''' Steuerspur.
    ''' </summary>
    Public ReadOnly Property SteuerspurByWerteID(ByVal werteID As enAufkohlenKonfigMapping) As ICSteuerspurKonfig
        Get
            Return Me.Steuerspur(m_xml_config.SteuerspurNoByWerteID(werteID))
        End Get
    End Property

    Public ReadOnly Property SteuerspurNoByWerteID(ByVal werteID As enAufkohlenKonfigMapping) As Integer
        Get
            Return m_xml_config.SteuerspurNoByWerteID(werteID)
        End Get
    End Property

    ''' <summary>
    ''' Process step number for a step ID, answered by the config.
    ''' </summary>
    Public ReadOnly Property ProcstepNoByWerteID(ByVal werteID As enProcessStepWerteID) As Integer
        Get
            Return m_xml_config.ProcstepNoByWerteID(werteID)
        End Get
    End Property

    ''' <summary>
    ''' Unlike the setpoint and track lookups, the step object comes straight from the config in one
    ''' call, not via ProcstepNoByWerteID and Proctep.
    ''' </summary>
    Public ReadOnly Property ProcstepByWerteID(ByVal werteID As enProcessStepWerteID) As ICProcStep
        Get
            Return m_xml_config.ProcstepByWerteID(werteID)
        End Get
    End Property

    ''' <summary>
    ''' Returns False without asking the config when no TMS steps are loaded; otherwise the config
    ''' check runs with its first argument fixed to True, and unit number 0 and an empty unit name
    ''' are the defaults passed on.
    ''' </summary>
    Public Function istAufkohlungsKonfig(Optional ByVal p_unit_no As Integer = 0, Optional ByVal p_unit_name As String = "") As Boolean
        If Me.TMSVerfahrensschritte.Count > 0 Then
            Return m_xml_config.istAufkohlungsKonfig(True, p_unit_no, p_unit_name)
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Tests a configuration string without touching any instance: it is parsed into a throwaway
    ''' XMLConfig, always with language code DEU and both trailing flags False. A failed crc_check,
    ''' which also reaches the caller ByRef, gives False. Any exception is written to debug output
    ''' and Monitor and also gives False instead of propagating.
    ''' </summary>
    Public Shared Function istAufkohlungsKonfig(ByVal config_as_XML As String, ByRef crc_check As Boolean, _
                                                Optional ByVal check_tms_schritte_vorhanden As Boolean = True, _
                                                Optional ByVal p_unit_no As Integer = 0, Optional ByVal p_unit_name As String = "") As Boolean
        Try
            Dim temp As New XMLConfig
            temp.readConfigAndTMSStepFromXMLRecipe(config_as_XML, "DEU", crc_check, False, False)
            If Not crc_check Then Return False
            ' check_tms_schritte_vorhanden defaults to True, matching the instance overload, which
            ' always passes True.
            Return temp.istAufkohlungsKonfig(check_tms_schritte_vorhanden, p_unit_no, p_unit_name)
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
        End Try
        Return False
    End Function


    ''' <summary>
    ''' Setpoint object for a setpoint number; the indexer and SollwertDialogInitwert callers get
    ''' their ICSollwertKonfig through here.
    ''' </summary>
    Public ReadOnly Property Sollwert(ByVal no As Integer) As ICSollwertKonfig
        Get
            Return m_xml_config.Sollwert(no)
        End Get
    End Property

    ''' <summary>
    ''' Process step object by number, taken from the config.
    ''' </summary>
    Public ReadOnly Property Proctep(ByVal no As Integer) As ICProcStep
        Get
            Return Me.m_xml_config.Proctep(no)
        End Get
    End Property

    ''' <summary>
    ''' Control track object by number, used by SteuerspurByWerteID after the mapping lookup.
    ''' </summary>
    Public ReadOnly Property Steuerspur(ByVal no As Integer) As ICSteuerspurKonfig
        Get
            Return Me.m_xml_config.Steuerspur(no)
        End Get
    End Property

    ''' <summary>
    ''' The config's setpoint list is returned as the config provides it, without building a new
    ''' list here.
    ''' </summary>
    Public ReadOnly Property Sollwerte() As List(Of ICSollwertKonfig)
        Get
            Return m_xml_config.Sollwerte
        End Get
    End Property

    ''' <summary>
    ''' Asks the config whether track st_no is locked against the tracks in st_no_list.
    ''' </summary>
    Public Function checkIfSteuerspurLocked(ByVal st_no As Short, ByVal st_no_list As List(Of Short)) As Boolean
        Return m_xml_config.checkIfSteuerspurLocked(st_no, st_no_list)
    End Function

    ''' <summary>
    ''' The track numbers locked by one track, as the config reports them.
    ''' </summary>
    Public Function getSteuerspurLocks(ByVal steuerspur_no As Short) As List(Of Short)
        Return m_xml_config.getSteuerspurLocks(steuerspur_no)
    End Function

    ''' <summary>
    ''' Picks an input step from the width of the setpoint's range, HighRange minus LowRange. The
    ''' branches are tested in order, so a width on a shared boundary takes the smaller step: width
    ''' 5 gives 0.1, 75 gives 1.0 and 150 gives 10. Example: the range 0 to 1000 has width 1000,
    ''' which falls in the 150 to 1350 band and yields 25; any width above 1350 yields 50.
    ''' </summary>
    Public Shared ReadOnly Property SollwertInkrementBySollwert(ByVal sw As ICSollwertKonfig) As Double
        Get
            Dim delta As Double = sw.HighRange - sw.LowRange

            ' A negative width, from LowRange above HighRange, also lands here and yields 0.1.
            If delta <= 5.0 Then
                Return 0.1
            ElseIf delta >= 5.0 And delta <= 75.0 Then
                Return 1.0
            ElseIf delta >= 75.0 And delta <= 150.0 Then
                Return 10.0
            ElseIf delta >= 150.0 And delta <= 1350.0 Then
                Return 25.0
            Else
                Return 50.0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Control track list from the config, returned as the config provides it, like Sollwerte.
    ''' </summary>
    Public ReadOnly Property Steuerspuren() As List(Of ICSteuerspurKonfig)
        Get
            Return m_xml_config.Steuerspuren
        End Get
    End Property

#End Region

#Region "public Methods von FrmTabRezeptEditorParameterkuelle.vb"

    ''' <summary>
    ''' The counts below come from the config each time they are called, so they change when another
    ''' configuration is loaded.
    ''' </summary>
    Public Function getSollwerteAnzahl() As Integer
        Return m_xml_config.getSollwerteAnzahl()
    End Function

    Public Function getSteuerspurAnzahl() As Integer
        Return m_xml_config.getSteuerspurAnzahl()
    End Function

    ''' <summary>
    ''' Unlike the other counts this one comes back as Short.
    ''' </summary>
    Public Function getProcStepAnzahl() As Short
        Return m_xml_config.getProcStepAnzahl()
    End Function

    ''' <summary>
    ''' Reads NumOfMaxPrograms from the config; nothing is computed here.
    ''' </summary>
    Public Function getMaxProgramsAnzahl() As Integer
        Return m_xml_config.NumOfMaxPrograms
    End Function

    ''' <summary>
    ''' Shared form that needs no loaded config, because it calls the shared XMLConfig method.
    ''' </summary>
    Public Shared Function korrigiereDisplayFormat(ByVal p_displayformat As enDisplayFormate, ByVal value As String) As String
        Return XMLConfig.korrigiereDisplayFormat(p_displayformat, value)
    End Function

    ''' <summary>
    ''' Instance form, because the formatting for a diffusion value depends on the loaded config and
    ''' the head-data index.
    ''' </summary>
    Public Function korrigiereDisplayFormatFuerDiffusion(ByVal p_kopfdatenindex As enAufkohlenKonfigMapping, ByVal value As String) As String
        Return m_xml_config.korrigiereDisplayFormatFuerDiffusion(p_kopfdatenindex, value)
    End Function

    ''' <summary>
    ''' Linear scan over every defined enProcessStepWerteID value, true only for an exact match.
    ''' None is defined as 0, so 0 also returns True. Example: 30054 returns True and 30059 returns
    ''' False.
    ''' </summary>
    Public Shared Function istAufkohlungsProcstepValueTypeID(ByVal p_value As Integer) As Boolean
        ' Enum values are compared as Integer, so a value that names no member finds no match.
        For Each aufkohlungswert_ID As Integer In [Enum].GetValues(GetType(enProcessStepWerteID))
            If p_value = aufkohlungswert_ID Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Same scan over enAufkohlenKonfigMapping. undefiniert makes 0 return True, and the members
    ''' after Steuerspur_Absaugung_Ein take implicit values from 30085, so those numbers match too.
    ''' </summary>
    Public Shared Function istAufkohlungsSollwertOderSpurValueTypeID(ByVal p_value As Integer) As Boolean
        For Each aufkohlungswert_ID As Integer In [Enum].GetValues(GetType(enAufkohlenKonfigMapping))
            If p_value = aufkohlungswert_ID Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' The config decides, using the istAufkohlung flag passed in.
    ''' </summary>
    Public Function istSollwertNoAufkohlungsSollwertDerNurImInitAbschnittenVerwendetWird(ByVal sollwert_no As Short, ByVal istAufkohlung As Boolean) As Boolean
        Return m_xml_config.istSollwertNoAufkohlungsSollwertDerNurImInitAbschnittenVerwendetWird(sollwert_no, istAufkohlung)
    End Function

    ''' <summary>
    ''' The answer is the config's istSollwertNoSollwertDerImAKEditorSichtbarSeinSoll check, reached
    ''' through FromXMLConfig, so the result is whatever that check decides for sollwert_no.
    ''' </summary>
    Public Function istSollwertNoAufkohlungsSollwertDerImmerInAllenAbschnittenVerwendetWird(ByVal sollwert_no As Short) As Boolean
        Return Me.FromXMLConfig.istSollwertNoSollwertDerImAKEditorSichtbarSeinSoll(sollwert_no)
    End Function

    ''' <summary>
    ''' Reached through FromXMLConfig like the method above, which gives the same config as
    ''' m_xml_config.
    ''' </summary>
    Public Function istSteuerspurNoAufkohlungsSteuerspur(ByVal steuerspur_no As Short) As Boolean
        Return Me.FromXMLConfig.istSteuerspurNoAufkohlungsSteuerspur(steuerspur_no)
    End Function

    ''' <summary>
    ''' Passes the combobox item collection to the config for filling, for one step and one track;
    ''' transalte is forwarded as given.
    ''' </summary>
    Public Sub fillComboboxWithSteuerspurValues(ByVal procstep_no As Short, ByVal steuer_no As Short, ByRef items As ComboBox.ObjectCollection, ByVal transalte As Boolean)
        m_xml_config.fillComboboxWithSteuerspurValues(procstep_no, steuer_no, items, transalte)
    End Sub


    ''' <summary>
    ''' Chooses the value a new setpoint dialog starts with. For most mapped setpoints a fixed
    ''' preset is clamped into the setpoint's range, checking HighRange first, so when LowRange is
    ''' above HighRange the high limit wins. Example: the soot limit preset 90 with range 0 to 80
    ''' gives 80, and with range 95 to 120 gives 95.
    ''' </summary>
    Public Shared ReadOnly Property SollwertDialogInitwert(ByVal mapping As enAufkohlenKonfigMapping, ByVal sw As ICSollwertKonfig, ByVal ist_init_Abschnitt As Boolean, ByVal p_ist_sw_free As Boolean) As Double
        Get
            Select Case mapping
                Case enAufkohlenKonfigMapping.Sollwert_Temperatur
                    ' In an init section where the setpoint is not free, temperature starts at
                    ' DefaultValue, which is the low range limit, instead of the clamped 20.
                    If ist_init_Abschnitt And Not p_ist_sw_free Then Return sw.DefaultValue
                    If 20.0 > sw.HighRange Then Return sw.HighRange
                    If 20.0 < sw.LowRange Then Return sw.LowRange
                    Return 20.0
                Case enAufkohlenKonfigMapping.Sollwert_C_Pegel
                    ' In an init section the C level starts at 0.0 with no clamp, even when 0.0
                    ' lies outside the range.
                    If ist_init_Abschnitt Then Return 0.0
                    If 1.0 > sw.HighRange Then Return sw.HighRange
                    If 1.0 < sw.LowRange Then Return sw.LowRange
                    Return 1.0
                Case enAufkohlenKonfigMapping.Sollwert_Russgrenze
                    If 90.0 > sw.HighRange Then Return sw.HighRange
                    If 90.0 < sw.LowRange Then Return sw.LowRange
                    Return 90.0
                Case enAufkohlenKonfigMapping.Sollwert_Prozent_von_At
                    If 85.0 > sw.HighRange Then Return sw.HighRange
                    If 85.0 < sw.LowRange Then Return sw.LowRange
                    Return 85.0
                Case enAufkohlenKonfigMapping.Sollwert_Rand_C
                    If 0.7 > sw.HighRange Then Return sw.HighRange
                    If 0.7 < sw.LowRange Then Return sw.LowRange
                    Return 0.7
                Case enAufkohlenKonfigMapping.Sollwert_CO
                    If 20.0 > sw.HighRange Then Return sw.HighRange
                    If 20.0 < sw.LowRange Then Return sw.LowRange
                    Return 20.0
                Case enAufkohlenKonfigMapping.Sollwert_H2
                    If 40.0 > sw.HighRange Then Return sw.HighRange
                    If 40.0 < sw.LowRange Then Return sw.LowRange
                    Return 40.0
                Case enAufkohlenKonfigMapping.Sollwert_Aufkohlanteil
                    If 50.0 > sw.HighRange Then Return sw.HighRange
                    If 50.0 < sw.LowRange Then Return sw.LowRange
                    Return 50.0
                Case Else
                    ' Any other mapping, including undefiniert and all Carbo setpoints, starts at
                    ' DefaultValue, which is LowRange.
                    Return sw.DefaultValue
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The limits in this group are read from the config on each access, with no caching here.
    ''' </summary>
    Public ReadOnly Property MaximaleRezeptnamensLaenge() As Short
        Get
            Return m_xml_config.MaximaleRezeptnamensLaenge
        End Get
    End Property

    Public ReadOnly Property MaximaleLoops() As Short
        Get
            Return m_xml_config.MaximaleLoops
        End Get
    End Property

    Public ReadOnly Property MaximaleRezeptabschnitte() As Short
        Get
            Return m_xml_config.MaximaleRezeptabschnitte
        End Get
    End Property

    Public ReadOnly Property MaximaleSollwerte() As Short
        Get
            Return m_xml_config.MaximaleSollwerte
        End Get
    End Property

    Public ReadOnly Property MaximaleSteuerspuren() As Short
        Get
            Return m_xml_config.MaximaleSteuerspuren
        End Get
    End Property

    ''' <summary>
    ''' Both arguments are ByRef and go to the config unchanged, so the config can replace the
    ''' section object as well as fill it.
    ''' </summary>
    Public Sub initProgrammabschnittFuerTMSVerfahrensschritt(ByRef prog_abschnitt As HlpProgrammabschnitt, ByRef p_procstep As ICProcStep)
        m_xml_config.initProgrammabschnittFuerTMSVerfahrensschritt(prog_abschnitt, p_procstep)
    End Sub

    ''' <summary>
    ''' The config's TMS step list; istAufkohlungsKonfig uses its count to decide whether to ask the
    ''' config at all.
    ''' </summary>
    Public ReadOnly Property TMSVerfahrensschritte() As List(Of AnwVerfahrensschritt.VVerfahrensschritt)
        Get
            Return m_xml_config.TMSVerfahrensschritte
        End Get
    End Property

    ''' <summary>
    ''' One TMS step by number, from the config.
    ''' </summary>
    Public ReadOnly Property TMSVerfahrensschritt(ByVal no As Short) As AnwVerfahrensschritt.VVerfahrensschritt
        Get
            Return m_xml_config.TMSVerfahrensschritt(no)
        End Get
    End Property
#End Region

#Region "class ICSollwertKonfig"
    ''' <summary>
    ''' Describes one setpoint: number, name, unit text, display format, range, function kind and
    ''' mapping ID. Only visibility, graph display and the ID, which old-recipe conversion may
    ''' reset, can change after construction.
    ''' </summary>
    Public Class ICSollwertKonfig

        Dim m_no As Short
        Dim m_name As String
        Dim m_dimension As String
        Dim m_format As enDisplayFormate
        Dim m_lowrange As Double
        Dim m_highrange As Double
        ''' <summary>
        ''' Whether the setpoint ramps or jumps, given at construction and not changed afterwards.
        ''' </summary>
        Dim m_function As enSollwertFunktion
        ''' <summary>
        ''' Graph display starts on; the constructor sets it on again, and only the InGraphAnzeigen
        ''' setter turns it off.
        ''' </summary>
        Dim m_in_graph_anzeigen As Boolean = True
        ''' <summary>
        ''' Visibility starts on and is changed only through IstSichtbar.
        ''' </summary>
        Dim m_sichtbar As Boolean = True


        ''' <summary>
        ''' Starts as undefiniert, but the constructor always overwrites it with the checked ID.
        ''' </summary>
        Dim m_werteID As enAufkohlenKonfigMapping = enAufkohlenKonfigMapping.undefiniert

        ''' <summary>
        ''' Setpoint function kind stored in a Byte; Rampe is 0 and Sprung is 1.
        ''' </summary>
        Enum enSollwertFunktion As Byte
            Rampe
            Sprung
        End Enum


        ''' <summary>
        ''' Picks a display name by WerteID. Most mapped setpoints ask p_babelfish for a fixed text
        ''' ID in the given language, with a German default text as third argument. CO and H2 are
        ''' returned as literals without translation. Every other ID, including undefiniert and the
        ''' Carbo setpoints, returns the configured name.
        ''' </summary>
        Public Function getTransaltionName(ByVal p_babelfish As ECS_Sprachzugriff, ByVal ecs_sprachkuerzel As String) As String
            Select Case WerteID
                Case enAufkohlenKonfigMapping.Anteil_Al
                    Return p_babelfish.translateText(801, ecs_sprachkuerzel, "Al")
                Case enAufkohlenKonfigMapping.Anteil_C
                    Return p_babelfish.translateText(802, ecs_sprachkuerzel, "C")
                Case enAufkohlenKonfigMapping.Anteil_Cr
                    Return p_babelfish.translateText(803, ecs_sprachkuerzel, "Cr")
                Case enAufkohlenKonfigMapping.Anteil_Cu
                    Return p_babelfish.translateText(804, ecs_sprachkuerzel, "Cu")
                Case enAufkohlenKonfigMapping.Anteil_Mn
                    Return p_babelfish.translateText(805, ecs_sprachkuerzel, "Mn")
                Case enAufkohlenKonfigMapping.Anteil_Mo
                    Return p_babelfish.translateText(806, ecs_sprachkuerzel, "Mo")
                Case enAufkohlenKonfigMapping.Anteil_Ni
                    Return p_babelfish.translateText(807, ecs_sprachkuerzel, "Ni")
                Case enAufkohlenKonfigMapping.Anteil_P
                    Return p_babelfish.translateText(808, ecs_sprachkuerzel, "P")
                Case enAufkohlenKonfigMapping.Anteil_S
                    Return p_babelfish.translateText(809, ecs_sprachkuerzel, "S")
                Case enAufkohlenKonfigMapping.Anteil_Si
                    Return p_babelfish.translateText(810, ecs_sprachkuerzel, "Si")
                Case enAufkohlenKonfigMapping.Anteil_V
                    Return p_babelfish.translateText(811, ecs_sprachkuerzel, "V")
                Case enAufkohlenKonfigMapping.Abschreckintensitaet
                    Return p_babelfish.translateText(800, ecs_sprachkuerzel, "Abschreckintensität")
                Case enAufkohlenKonfigMapping.Aufkohlungstiefe
                    Return p_babelfish.translateText(840, ecs_sprachkuerzel, "Aufkohlungstiefe")
                Case enAufkohlenKonfigMapping.Carbidgrenze
                    Return p_babelfish.translateText(841, ecs_sprachkuerzel, "Carbidgrenze")
                Case enAufkohlenKonfigMapping.Grenzhaerte
                    Return p_babelfish.translateText(842, ecs_sprachkuerzel, "Grenzhärte")
                Case enAufkohlenKonfigMapping.Korngroesse
                    Return p_babelfish.translateText(843, ecs_sprachkuerzel, "Korngröße")
                Case enAufkohlenKonfigMapping.Legierungsfaktor
                    Return p_babelfish.translateText(825, ecs_sprachkuerzel, "Legierungsfaktor")
                Case enAufkohlenKonfigMapping.Repraesentativer_Werkstoffdurchmesser
                    Return p_babelfish.translateText(3318, ecs_sprachkuerzel, "Durchmesser")
                Case enAufkohlenKonfigMapping.Sollwert_Aufkohlanteil
                    Return p_babelfish.translateText(500, ecs_sprachkuerzel, "Aufkohlszeitanteil")
                Case enAufkohlenKonfigMapping.Sollwert_C_Pegel
                    Return p_babelfish.translateText(1000, ecs_sprachkuerzel, "C-Pegel")
                Case enAufkohlenKonfigMapping.Sollwert_CO ''2017_07_19
                    Return "CO"
                Case enAufkohlenKonfigMapping.Sollwert_H2 ''2017_07_19
                    Return "H2"
                Case enAufkohlenKonfigMapping.Sollwert_Prozent_von_At
                    Return p_babelfish.translateText(2100, ecs_sprachkuerzel, "% von AT")
                Case enAufkohlenKonfigMapping.Sollwert_Rand_C
                    Return p_babelfish.translateText(1002, ecs_sprachkuerzel, "Rand-C")
                Case enAufkohlenKonfigMapping.Sollwert_Russgrenze
                    Return p_babelfish.translateText(2604, ecs_sprachkuerzel, "Rußgrenze")
                Case enAufkohlenKonfigMapping.Sollwert_Temperatur
                    Return p_babelfish.translateText(1003, ecs_sprachkuerzel, "Temperatur")
                Case Else
                    Return m_name
            End Select
        End Function

        ''' <summary>
        ''' Decimal places follow from the display format through getNachkommastellen, so they
        ''' change only with the format.
        ''' </summary>
        Public Function Nachkommastellen() As Byte
            Return getNachkommastellen(m_format)
        End Function

        Public Property IstSichtbar() As Boolean
            Get
                Return m_sichtbar
            End Get
            Set(ByVal value As Boolean)
                m_sichtbar = value
            End Set
        End Property

        ''' <summary>
        ''' Stores all values, then checks werteID against every defined enAufkohlenKonfigMapping
        ''' member and throws if none matches. undefiniert (0) passes this check, so a setpoint
        ''' without a mapping can still be built.
        ''' </summary>
        Public Sub New(ByVal no As Short, ByVal name As String, ByVal dimension As String, ByVal format As enDisplayFormate, ByVal lowrange As Double, ByVal highrange As Double, ByVal p_function As enSollwertFunktion, ByVal werteID As enAufkohlenKonfigMapping)
            m_no = no
            m_name = name
            m_dimension = dimension
            m_format = format
            m_lowrange = lowrange
            m_highrange = highrange
            m_function = p_function

            m_in_graph_anzeigen = True

            m_werteID = werteID
            Dim found As Boolean = False
            For Each aufkohlungswert_ID As Integer In [Enum].GetValues(GetType(enAufkohlenKonfigMapping))
                If aufkohlungswert_ID = werteID Then found = True : Exit For
            Next
            If Not found Then Throw New Exception("illegal SetValueID: " & werteID)
        End Sub

        ''' <summary>
        ''' Maps the graph flag onto a checkbox state, either Checked or Unchecked, never
        ''' Indeterminate.
        ''' </summary>
        Public ReadOnly Property InGraphAnzeigenCheckstate As CheckState
            Get
                If m_in_graph_anzeigen Then
                    Return CheckState.Checked
                Else
                    Return CheckState.Unchecked
                End If
            End Get
        End Property

        Public Property InGraphAnzeigen As Boolean
            Get
                Return m_in_graph_anzeigen
            End Get
            Set(ByVal value As Boolean)
                m_in_graph_anzeigen = value
            End Set
        End Property


        ''' <summary>
        ''' Replaces the ID only when werteID is a defined mapping member; otherwise it returns
        ''' False and keeps the previous ID, so conversion can skip unknown IDs where the
        ''' constructor would throw.
        ''' </summary>
        Public Function setWerteIDWhileConvertingOldRecipe(ByVal werteID As Integer) As Boolean
            Dim found As Boolean = False
            For Each aufkohlungswert_ID As Integer In [Enum].GetValues(GetType(enAufkohlenKonfigMapping))
                If aufkohlungswert_ID = werteID Then found = True : Exit For
            Next
            If Not found Then Return False
            m_werteID = werteID
            Return True
        End Function


        Public ReadOnly Property WerteID As enAufkohlenKonfigMapping
            Get
                Return m_werteID
            End Get
        End Property

        ''' <summary>
        ''' Returns the number, implicitly converted to text, so controls listing setpoints show
        ''' their number, not their name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return m_no
        End Function

        Public ReadOnly Property No() As Short
            Get
                Return CType(m_no, Byte)
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return m_name
            End Get
        End Property

        Public ReadOnly Property Dimension() As String
            Get
                Return m_dimension
            End Get
        End Property

        Public ReadOnly Property Format() As enDisplayFormate
            Get
                Return m_format
            End Get
        End Property

        ''' <summary>
        ''' There is no separate default field: the default is the lower range limit, which
        ''' SollwertDialogInitwert uses for its fallbacks.
        ''' </summary>
        Public ReadOnly Property DefaultValue() As Double
            Get
                Return m_lowrange
            End Get
        End Property

        Public ReadOnly Property LowRange() As Double
            Get
                Return m_lowrange
            End Get
        End Property

        Public ReadOnly Property HighRange() As Double
            Get
                Return m_highrange
            End Get
        End Property

        Public ReadOnly Property Funktion As enSollwertFunktion
            Get
                Return m_function
            End Get
        End Property

    End Class
#End Region

#Region "class ICSteuerspurKonfig"

    ''' <summary>
    ''' Describes one control track: its number, its name, the texts shown for its on and off
    ''' states, a graph flag and a mapping ID. Construction fails for an ID that is not a defined
    ''' mapping member.
    ''' </summary>
    Public Class ICSteuerspurKonfig

        Dim m_no As Short
        Dim m_name As String
        ''' <summary>
        ''' Text shown when the track is on, returned by ActivText and by the indexer for True.
        ''' </summary>
        Dim m_on As String
        ''' <summary>
        ''' Text shown when the track is off, returned by DeactivText and by the indexer for False.
        ''' </summary>
        Dim m_off As String

        Dim m_in_graph_anzeigen As Boolean = True

        Dim m_werteID As enAufkohlenKonfigMapping = enAufkohlenKonfigMapping.undefiniert

        ''' <summary>
        ''' Same validation as the setpoint constructor, with a track-specific message; undefiniert
        ''' passes.
        ''' </summary>
        Public Sub New(ByVal no As Short, ByVal name As String, ByVal p_on As String, ByVal p_off As String, ByVal werteID As enAufkohlenKonfigMapping)
            m_no = no
            m_name = name
            m_on = p_on
            m_off = p_off

            m_in_graph_anzeigen = True

            m_werteID = werteID
            Dim found As Boolean = False
            For Each aufkohlungswert_ID As Integer In [Enum].GetValues(GetType(enAufkohlenKonfigMapping))
                If aufkohlungswert_ID = werteID Then found = True : Exit For
            Next
            If Not found Then Throw New Exception("illegal TrackID: " & werteID)
        End Sub


        ''' <summary>
        ''' Track names translated by fixed text ID, with a German default text, for the nine
        ''' carburizing tracks; every other ID, including the Carbo tracks, returns the configured
        ''' name.
        ''' </summary>
        Public Function getTransaltionName(ByVal p_babelfish As ECS_Sprachzugriff, ByVal ecs_sprachkuerzel As String) As String
            Select Case WerteID
                Case enAufkohlenKonfigMapping.Steuerspur_Abschnittszeit_Eingabe
                    Return p_babelfish.translateText(1308, ecs_sprachkuerzel, "Abschnittszeit")
                Case enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil
                    Return p_babelfish.translateText(500, ecs_sprachkuerzel, "Aufkohlungszeitanteil")
                Case enAufkohlenKonfigMapping.Steuerspur_Auto_Diff
                    Return p_babelfish.translateText(2600, ecs_sprachkuerzel, "Auto-Diff")
                Case enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell
                    Return p_babelfish.translateText(501, ecs_sprachkuerzel, "C-Pegel manuell")
                Case enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf
                    Return p_babelfish.translateText(207, ecs_sprachkuerzel, "Härteverlauf")
                Case enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe
                    Return p_babelfish.translateText(2100, ecs_sprachkuerzel, "% von AT")
                Case enAufkohlenKonfigMapping.Steuerspur_Rand_C
                    Return p_babelfish.translateText(1002, ecs_sprachkuerzel, "Rand-C")
                Case enAufkohlenKonfigMapping.Steuerspur_Russgrenze
                    Return p_babelfish.translateText(2604, ecs_sprachkuerzel, "Rußgrenze")
                Case enAufkohlenKonfigMapping.Steuerspur_Online_Diff
                    Return p_babelfish.translateText(4015, ecs_sprachkuerzel, "Online-Diff")
                Case Else
                    Return m_name
            End Select
        End Function


        ''' <summary>
        ''' Checkbox form of the graph flag, either Checked or Unchecked.
        ''' </summary>
        Public ReadOnly Property InGraphAnzeigenCheckstate As CheckState
            Get
                If m_in_graph_anzeigen Then
                    Return CheckState.Checked
                Else
                    Return CheckState.Unchecked
                End If
            End Get
        End Property

        Public Property InGraphAnzeigen As Boolean
            Get
                Return m_in_graph_anzeigen
            End Get
            Set(ByVal value As Boolean)
                m_in_graph_anzeigen = value
            End Set
        End Property


        ''' <summary>
        ''' Same conversion rule as for setpoints: an unknown ID returns False and leaves the
        ''' current ID unchanged.
        ''' </summary>
        Public Function setWerteIDWhileConvertingOldRecipe(ByVal werteID As Integer) As Boolean
            Dim found As Boolean = False
            For Each aufkohlungswert_ID As Integer In [Enum].GetValues(GetType(enAufkohlenKonfigMapping))
                If aufkohlungswert_ID = werteID Then found = True : Exit For
            Next
            If Not found Then Return False
            m_werteID = werteID
            Return True
        End Function

        Public ReadOnly Property WerteID As enAufkohlenKonfigMapping
            Get
                Return m_werteID
            End Get
        End Property

        ''' <summary>
        ''' Like setpoints, tracks show their number as text in lists.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return m_no
        End Function

        Public ReadOnly Property ActivText() As String
            Get
                Return m_on
            End Get
        End Property

        Public ReadOnly Property DeactivText() As String
            Get
                Return m_off
            End Get
        End Property

        ''' <summary>
        ''' Default indexer: spur(True) gives the on text and spur(False) the off text, which is
        ''' what ICProcStep pairs with its must-on result.
        ''' </summary>
        Public Default ReadOnly Property TextByValue(ByVal wert As Boolean) As String
            Get
                If wert Then
                    Return ActivText
                Else
                    Return DeactivText
                End If
            End Get
        End Property

        Public ReadOnly Property No() As Short
            Get
                Return m_no
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return m_name
            End Get
        End Property

    End Class
#End Region

#Region "class ICLock"

    ''' <summary>
    ''' Holds directional lock entries, each pairing one track number with the track numbers it
    ''' locks. Entries are only appended, never merged, so adding locks twice for the same track
    ''' creates two entries. clearLocks empties the whole list.
    ''' </summary>
    Public Class ICLock

        Dim m_locklist As New List(Of HlpLock)


        ''' <summary>
        ''' A null list adds nothing. The track's own number is filtered out, so a track never locks
        ''' itself, and a new list is stored instead of p_locks. Example: st_no 3 with {1, 3, 5}
        ''' stores 3 with {1, 5}. Exceptions are logged to Monitor and debug output and swallowed,
        ''' and no entry is added.
        ''' </summary>
        Public Sub addLock(ByVal st_no As Short, ByVal p_locks As List(Of Short))
            Try
                If p_locks Is Nothing Then Exit Sub

                Dim locks As New List(Of Short)
                For Each sp_no_lock As Short In p_locks
                    If Not sp_no_lock = st_no Then locks.Add(sp_no_lock)
                Next
                m_locklist.Add(New HlpLock(st_no, locks))
            Catch ex As Exception
                Monitor.Write(ex)
                Debug.WriteLine(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Same as the list overload, except that the locks come from a range string parsed by
        ''' HlpBereichString. List.Remove drops the first occurrence of st_no from the parsed list
        ''' before the entry is added.
        ''' </summary>
        Public Sub addLock(ByVal st_no As Short, ByVal p_lockStr As String)
            Try
                If p_lockStr Is Nothing Then Exit Sub

                Dim locks As New List(Of Short)
                HlpBereichString.verarbeiteBereichStringZuListe(p_lockStr, locks)
                locks.Remove(st_no)
                m_locklist.Add(New HlpLock(st_no, locks))
            Catch ex As Exception
                Monitor.Write(ex)
                Debug.WriteLine(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Directional test: true only if an entry for st_no1 lists st_no2, and an entry for st_no2
        ''' listing st_no1 does not count. Every entry for st_no1 is searched, so duplicates from
        ''' repeated addLock calls are all consulted.
        ''' </summary>
        Public Function checkIfLocked(ByVal st_no1 As Short, ByVal st_no2 As Short) As Boolean
            For Each sp_with_lock As HlpLock In m_locklist
                If sp_with_lock.SteuerspurNo = st_no1 Then
                    Dim found As Boolean = False
                    For Each st_no As Short In sp_with_lock.Locklist
                        If st_no = st_no2 Then Return True
                    Next
                End If
            Next
            Return False
        End Function


        ''' <summary>
        ''' Returns the lock list of the first entry for the track, so later entries for the same
        ''' track are ignored. A track with no entry gets a new empty list, never Nothing.
        ''' </summary>
        Public Function getLocks(ByVal steuerspur_no As Short) As List(Of Short)
            For Each sp_with_lock As HlpLock In m_locklist
                If sp_with_lock.SteuerspurNo = steuerspur_no Then
                    Return sp_with_lock.Locklist
                End If
            Next
            Return New List(Of Short)
        End Function

        Private Function istEnthaltenIn(ByVal steuerspur_no As Short, ByRef liste As List(Of Short)) As Boolean
            For Each st_no As Short In liste
                If steuerspur_no = st_no Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Removes every entry, so all later checkIfLocked calls return False until locks are added
        ''' again.
        ''' </summary>
        Sub clearLocks()
            m_locklist.Clear()
        End Sub
    End Class
#End Region

#Region "class ICProcStep"

    ''' <summary>
    ''' Describes one process step: its number, name and step ID, the setpoints and tracks it
    ''' enables, the tracks that must be on, and its follower information. The three lists are
    ''' filled once from range strings in the constructor and are read back as strings or by
    ''' membership tests.
    ''' </summary>
    Public Class ICProcStep

        Dim m_no As Short
        Dim m_name As String

        Dim m_werteID As enProcessStepWerteID = enProcessStepWerteID.None


        ''' <summary>
        ''' Setpoint numbers that may be edited in this step, parsed from setValueOn.
        ''' </summary>
        Dim m_sollwert_enable As New List(Of Short)
        ''' <summary>
        ''' Track numbers that may be switched in this step, parsed from enableOn.
        ''' </summary>
        Dim m_steuerspur_enable As New List(Of Short)

        ''' <summary>
        ''' Track numbers forced on in this step, parsed from stateOn.
        ''' </summary>
        Dim m_steuerspur_state As New List(Of Short)
        ''' <summary>
        ''' The constructor always sets this, so ProcstepType can read it afterwards; both
        ''' initFollower overloads replace it.
        ''' </summary>
        Dim m_follower As ICProcstepFollower = Nothing

        ''' <summary>
        ''' Validates werteID first and throws, before any list is parsed, when it is not a defined
        ''' enProcessStepWerteID member; None (0) passes. Note how the arguments map to lists:
        ''' enableOn fills the free tracks, setValueOn the free setpoints and stateOn the must-on
        ''' tracks.
        ''' </summary>
        Public Sub New(ByVal no As Short, ByVal name As String, ByVal enableOn As String, ByVal stateOn As String, ByVal setValueOn As String, ByVal werteID As enProcessStepWerteID, ByVal p_Follower As List(Of UInteger), ByVal p_init_type As ICProcstepFollower.enRecipeProcstepType)
            m_no = no
            m_name = name

            m_werteID = werteID
            Dim found As Boolean = False
            For Each procstepID As Integer In [Enum].GetValues(GetType(enProcessStepWerteID))
                If procstepID = werteID Then found = True : Exit For
            Next
            If Not found Then Throw New Exception("illegal ProcstepID: " & CType(werteID, Short))

            m_sollwert_enable.Clear()
            m_steuerspur_enable.Clear()
            m_steuerspur_state.Clear()

            HlpBereichString.verarbeiteBereichStringZuListe(enableOn, m_steuerspur_enable)

            HlpBereichString.verarbeiteBereichStringZuListe(setValueOn, m_sollwert_enable)

            HlpBereichString.verarbeiteBereichStringZuListe(stateOn, m_steuerspur_state)

            m_follower = New ICProcstepFollower(p_Follower, p_init_type)
        End Sub

        Public ReadOnly Property ProcstepType() As ICProcstepFollower.enRecipeProcstepType
            Get
                Return Me.m_follower.ProcstepType
            End Get
        End Property

        ''' <summary>
        ''' Rebuilds the followers from this step's own number and a step count, replacing the
        ''' followers the constructor built from the list.
        ''' </summary>
        Public Sub initFollower(ByVal p_procstep_anzahl_for_init_followers As UInteger, ByVal p_init_type As ICProcstepFollower.enRecipeProcstepType)
            m_follower = New ICProcstepFollower(CUInt(m_no), p_procstep_anzahl_for_init_followers, p_init_type)
        End Sub

        ''' <summary>
        ''' Rebuilds the followers from another follower's ProcstepNos with a new init type;
        ''' p_followers must not be Nothing, or reading ProcstepNos throws.
        ''' </summary>
        Public Sub initFollower(ByVal p_followers As ICProcstepFollower, ByVal p_init_type As ICProcstepFollower.enRecipeProcstepType)
            m_follower = New ICProcstepFollower(p_followers.ProcstepNos, p_init_type)
        End Sub

        Public ReadOnly Property Followers() As ICProcstepFollower
            Get
                Return Me.m_follower
            End Get
        End Property

        ''' <summary>
        ''' Converts the Integer back to the Short-based enum only after it matched a defined
        ''' member, so an unknown value leaves the ID unchanged and returns False.
        ''' </summary>
        Public Function setWerteIDWhileConvertingOldRecipe(ByVal werteID As Integer) As Boolean
            Dim found As Boolean = False
            For Each procstepID As Integer In [Enum].GetValues(GetType(enProcessStepWerteID))
                If procstepID = werteID Then found = True : Exit For
            Next
            If Not found Then Return False
            m_werteID = CType(werteID, enProcessStepWerteID)
            Return True
        End Function


        Public ReadOnly Property WerteID As enProcessStepWerteID
            Get
                Return m_werteID
            End Get
        End Property

        ''' <summary>
        ''' Converts the ID to Short before matching, which works because the enum's underlying type
        ''' is Short. Only the eight CDiff steps get translated text; None and any other value
        ''' return default_text unchanged.
        ''' </summary>
        Public Shared Function getTranslatedProcstepNameForAufkohlkonfig(ByVal p_babelfish As ECS_Sprachzugriff, ByVal ecs_sprachkuerzel As String, ByVal default_text As String, ByVal werteID As enProcessStepWerteID) As String
            Select Case CType(werteID, Short)
                Case enProcessStepWerteID.CDiff_Init
                    Return p_babelfish.translateText(2912, ecs_sprachkuerzel, "Init")
                Case enProcessStepWerteID.CDiff_Heating
                    Return p_babelfish.translateText(2904, ecs_sprachkuerzel, "Heizen")
                Case enProcessStepWerteID.CDiff_HeatingCarburizing
                    Return p_babelfish.translateText(2905, ecs_sprachkuerzel, "Heizen - Aufkohlen")
                Case enProcessStepWerteID.CDiff_Carburizing
                    Return p_babelfish.translateText(2901, ecs_sprachkuerzel, "Aufkohlen")
                Case enProcessStepWerteID.CDiff_CoolingDiffusion
                    Return p_babelfish.translateText(2907, ecs_sprachkuerzel, "Kühlen - Diffusion")
                Case enProcessStepWerteID.CDiff_Diffusion
                    Return p_babelfish.translateText(2902, ecs_sprachkuerzel, "Diffusion")
                Case enProcessStepWerteID.CDiff_Cooling
                    Return p_babelfish.translateText(2906, ecs_sprachkuerzel, "Kühlen")
                Case enProcessStepWerteID.CDiff_Holding
                    Return p_babelfish.translateText(2910, ecs_sprachkuerzel, "Halten")
                Case Else
                    Return default_text
            End Select
        End Function


        ''' <summary>
        ''' One-argument default indexer: true exactly when the track number is in the must-on list.
        ''' </summary>
        Public Default ReadOnly Property DefaultSteuerspurValue(ByVal no As Short) As Boolean
            Get
                If SteurspurMustOn(no) Then Return True
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Two-argument default indexer: pairs the must-on result with the on or off text of the
        ''' given track. p_Steuerspur is used only for its texts and is not checked against no.
        ''' </summary>
        Public Default ReadOnly Property DefaultSteuerspurValue(ByVal no As Short, ByVal p_Steuerspur As ICSteuerspurKonfig) As HlpBooleanInfo
            Get
                If SteurspurMustOn(no) Then Return New HlpBooleanInfo(True, p_Steuerspur.ActivText)
                Return New HlpBooleanInfo(False, p_Steuerspur.DeactivText)
            End Get
        End Property

        Public ReadOnly Property No() As Short
            Get
                Return m_no
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return m_name
            End Get
        End Property

        ''' <summary>
        ''' Unlike setpoints and tracks, steps show their name in lists.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return m_name
        End Function

        ''' <summary>
        ''' The range strings are rebuilt from the lists the constructor parsed. SollwertFreeString
        ''' corresponds to setValueOn, SteuerspurFreeString to enableOn and SteuerspurMustOnString
        ''' to stateOn.
        ''' </summary>
        Public Function SollwertFreeString() As String
            Return HlpBereichString.erstelleBereichsString(m_sollwert_enable)
        End Function

        Public Function SteuerspurMustOnString() As String
            Return HlpBereichString.erstelleBereichsString(m_steuerspur_state)
        End Function

        Public Function SteuerspurFreeString() As String
            Return HlpBereichString.erstelleBereichsString(m_steuerspur_enable)
        End Function

        ''' <summary>
        ''' Linear membership test; a number that is not listed, or an empty list, gives False. The
        ''' two track tests below work the same way on their own lists.
        ''' </summary>
        Public ReadOnly Property SollwertFree(ByVal sw_no As Short) As Boolean
            Get
                For Each sollwert_no As Short In m_sollwert_enable
                    If sollwert_no = sw_no Then
                        Return True
                    End If
                Next
                Return False
            End Get
        End Property

        Public ReadOnly Property SteuerspurFree(ByVal st_no As Short) As Boolean
            Get
                For Each steuerspur_no As Short In m_steuerspur_enable
                    If steuerspur_no = st_no Then
                        Return True
                    End If
                Next
                Return False
            End Get
        End Property

        Public ReadOnly Property SteurspurMustOn(ByVal st_no As Short) As Boolean
            Get
                For Each steuerspur_no As Short In m_steuerspur_state
                    If steuerspur_no = st_no Then
                        Return True
                    End If
                Next
                Return False
            End Get
        End Property
    End Class

#End Region

#Region "Global enums and structures"

    ''' <summary>
    ''' IDs shared by setpoints and control tracks. undefiniert (0) is a valid member and passes
    ''' every ID check in this class.
    ''' </summary>
    Public Enum enAufkohlenKonfigMapping
        undefiniert = 0


        ''' <summary>
        '''   You must use this value for message MeldungClientTms
        ''' </summary>
        WerkstoffNr = 30001
        Werkstoffbezeichnung = 30002
        Interne_Bezeichnung = 30003


        Anteil_C = 30004
        Anteil_Si = 30005
        Anteil_Mn = 30006
        Anteil_P = 30007
        Anteil_S = 30008


        Anteil_Cr = 30009
        Anteil_Mo = 30010
        Anteil_Ni = 30011
        Anteil_V = 30012
        Anteil_Al = 30013
        Anteil_Cu = 30014

        Legierungsfaktor = 30017
        Carbidgrenze = 30018
        Repraesentativer_Werkstoffdurchmesser = 30020
        C_Gehalt_Fuer_Grenzhaerte = 30022
        Aufkohlungstiefe = 30023
        Korngroesse = 30024

        Grenzhaerte = 30027
        Abschreckintensitaet = 30028
        Endtemp_Abschreckprozess = 30029


        Sollwert_Temperatur = 30031
        Sollwert_C_Pegel = 30032
        Sollwert_Russgrenze = 30033
        Sollwert_Prozent_von_At = 30035
        Sollwert_Rand_C = 30036
        Sollwert_H2 = 30038
        Sollwert_CO = 30037
        Sollwert_Aufkohlanteil = 30039


        Steuerspur_C_Pegel_Manuell = 30041
        Steuerspur_Rand_C = 30042
        Steuerspur_Russgrenze = 30043
        Steuerspur_Auto_Diff = 30044
        Steuerspur_Prozent_At_Eingabe = 30046
        Steuerspur_Abschnittszeit_Eingabe = 30047
        Steuerspur_Aufkohlanteil = 30048
        Steuerspur_Haerteverlauf = 30049
        Steuerspur_Online_Diff = 30050

        ' IDs der Carbo-Konfiguration: jeweils die ID des gleichwertigen Benutzerdatums (enUserDaten).
        Sollwert_Arbeitsspiel = enUserDaten.ECSDDUD_AK_AufkohlAnteil_Arbeitsspiel
        Sollwert_AT2_Anzahl = enUserDaten.ECSDDUD_AK_AufkohlAnteil_AT2_Anzahl
        Sollwert_AT3_Anzahl = enUserDaten.ECSDDUD_AK_AufkohlAnteil_AT3_Anzahl
        Sollwert_AT4_Anzahl = enUserDaten.ECSDDUD_AK_AufkohlAnteil_AT4_Anzahl
        Sollwert_DiffPart = enUserDaten.ECSDDUD_AK_DiffProzent
        Sollwert_Aufkohlzeit = enUserDaten.ECSDDUD_AK_AufkohlZeit_Eingabe
        Sollwert_Haerteverlauf = enUserDaten.ECSDDUD_AK_Haerteverlauf_Eingabe
        Sollwert_Auto_Diff_Seg_Time = enUserDaten.ECSDDUD_AK_Abschnittszeit_Eingabe
        Sollwert_CMittelEingabe = enUserDaten.ECSDDUD_AK_CMiddle_Einstellung
        Sollwert_DiffTemp = enUserDaten.ECSDDUD_AK_DiffTemp
        Sollwert_Prozess_Druck_Min_Input = enUserDaten.ECSDDUD_AK_Prozess_Druck_Min
        Sollwert_Prozess_Druck_Max_Input = enUserDaten.ECSDDUD_AK_Prozess_Druck_Max
        Sollwert_Druck = enUserDaten.ECSDDUD_AK_Druck
        Sollwert_AT2_Voll = enUserDaten.ECSDDUD_AK_AT2_Voll
        Sollwert_AT3_Voll = enUserDaten.ECSDDUD_AK_AT3_Voll
        Sollwert_AT4_Voll = enUserDaten.ECSDDUD_AK_AT4_Voll
        Sollwert_PDiff_Voll = enUserDaten.ECSDDUD_AK_DiffProzentVoll
        Sollwert_Aufkohlzeit_eingestellt = enUserDaten.ECSDDUD_AK_AufkohlZeit
        Sollwert_Haerteverlauf_eingestellt = enUserDaten.ECSDDUD_AK_Haerteverlauf
        Sollwert_Auto_Diff_Frei_Time_Min = enUserDaten.ECSDDUD_AK_CMiddle
        Sollwert_Gesamt_Rest_Zeit = enUserDaten.ECSDDUD_AK_Ges_Rest_Zeit
        Sollwert_Offset_Zeit = enUserDaten.ECSDDUD_AK_Offset_Zeit
        Sollwert_AufkohlModus = enUserDaten.ECSDDUD_AK_AufkohlModus
        Sollwert_Abschnitt_Rest_Zeit = enUserDaten.ECSDDUD_AK_Abschnitt_Rest_Zeit
        ''' <summary>
        ''' Starts an explicit run: the members after it have no value and take 30085 onward in
        ''' declaration order, up to 30092 for Steuerspur_Carbo_Uhr_Ein.
        ''' </summary>
        Steuerspur_Absaugung_Ein = 30084
        Steuerspur_Abschnittszeit_Offset
        Steuerspur_C_Pegel_Markierung
        Steuerspur_Carbo_Mcp_3_absaugen_läuft
        Steuerspur_Carbo_Mcp_Ap
        Steuerspur_Carbo_Mcp_Steuerung
        Steuerspur_Carbo_McPos_1_und_2
        Steuerspur_Carbo_Uhr_Aus
        Steuerspur_Carbo_Uhr_Ein

    End Enum

    ''' <summary>
    ''' Step IDs are stored as Short; all defined values, 0 and 30051 to 30058, fit below the Short
    ''' maximum of 32767.
    ''' </summary>
    Public Enum enProcessStepWerteID As Short
        None = 0

        CDiff_Init = 30051
        CDiff_Heating = 30052
        CDiff_HeatingCarburizing = 30053
        CDiff_Carburizing = 30054
        CDiff_CoolingDiffusion = 30055
        CDiff_Diffusion = 30056
        CDiff_Cooling = 30057
        CDiff_Holding = 30058
    End Enum


    ''' <summary>
    ''' Recipe type codes stored in a Byte: Standard is 0, Aufkohlen 1 and Nitrieren 2.
    ''' </summary>
    Enum enRezeptTyp As Byte
        Standard = 0
        Aufkohlen = 1
        Nitrieren = 2
    End Enum


#End Region

End Class
