Option Explicit On
Option Strict On

Imports System
Imports System.Math
Imports System.IO.Directory
Imports System.IO.Path
Imports System.Diagnostics
Imports System.Windows.Forms
Imports MDIContainer
Imports System.Threading

Imports ECS2000.Config
Imports System.Collections.Generic
Imports MdbAccess
Imports Se.Monitor

Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.CtrlRecipeEditor.AnwKonfiguration

Partial Public Class XMLConfig

#Region "..:: Check Config ::.."

#Region "..:: Aufkohlungs Konfig ::.."

    ''' <summary>
    ''' Returns True only when the unit's configuration has everything carburizing with diffusion
    ''' needs. The checks run in this order: TMS steps, list sizes, setpoint and user data kinds,
    ''' tracks, process steps, per-step track rules, track locks, and step setpoints. Each check
    ''' returns False at its first failure, so only the first problem is logged. Passing False for
    ''' check_tms_schritte_vorhanden allows an empty TMS step list. p_unit_no and p_unit_name are
    ''' only used to label the warnings.
    ''' </summary>
    Public Function istAufkohlungsKonfig(Optional ByVal check_tms_schritte_vorhanden As Boolean = True, Optional ByVal p_unit_no As Integer = 0, Optional ByVal p_unit_name As String = "") As Boolean
        ' The whole check runs inside this Try, from the collection counts to the step and track
        ' lookups. A failure anywhere goes to the single Catch at the end and never reaches the
        ' caller. Each Return inside the block leaves the function directly.
        Try
            ' do_debug only controls the debug line for missing TMS steps; the other debug lines
            ' are always written.
            Dim do_debug As Boolean = True

            ' do_debug is fixed at True, so this line always reports it as True. Only the value of
            ' check_tms_schritte_vorhanden changes from call to call.
            Debug.WriteLine("### istAufkohlungsKonfig -> check_tms_schritte_vorhanden: " & check_tms_schritte_vorhanden.ToString & ", do_debug: " & do_debug.ToString)

            ' Each ak_ud_ flag stands for one required value kind and starts False. The user data
            ' loop and the setpoint loop below only ever set flags to True, never back. After both
            ' loops, a flag is True when at least one entry of either list carried that kind. The
            ' declarations follow the grouping of the loop cases: base values, carburizing inputs,
            ' diffusion values and times.
            Dim ak_ud_temp As Boolean = False
            Dim ak_ud_c_pegel As Boolean = False

            ' ak_ud_arbeitsspiel opens the carburizing group, which both loops fill under their
            ' Aufkohlen heading together with the eight flags declared next.
            Dim ak_ud_arbeitsspiel As Boolean = False

            ' The three _anz flags pair with the three _voll flags declared further down. The
            ' required-value condition tests each pair side by side, for example ak_ud_at2_anz and
            ' ak_ud_at2_voll on one line, and both members of every pair are required.
            Dim ak_ud_at2_anz As Boolean = False
            Dim ak_ud_at3_anz As Boolean = False
            Dim ak_ud_at4_anz As Boolean = False
            Dim ak_ud_o2_diff_prozent As Boolean = False
            ' Three of these _eingabe flags have a partner without the suffix further down:
            ' ak_ud_aufkohlzeit, ak_ud_haerteverlauf and ak_ud_coffset. Both members of each pair
            ' are required, and each is set by its own user data ID and its own setpoint ID.
            ' ak_ud_abschnittszeit_eingabe has no such partner.
            Dim ak_ud_aufkohlzeit_eingabe As Boolean = False
            Dim ak_ud_haerteverlauf_eingabe As Boolean = False
            Dim ak_ud_abschnittszeit_eingabe As Boolean = False
            Dim ak_ud_coffset_eingabe As Boolean = False

            ' The flags from here down to ak_ud_coffset are filled under the Diffusion heading of
            ' both loops.
            Dim ak_ud_diff_temp As Boolean = False
            Dim ak_ud_press_min_eingabe As Boolean = False
            ' The minimum and maximum pressure flags are set by ECSDDUD_AK_Prozess_Druck_Min and
            ' _Max or by Sollwert_Prozess_Druck_Min_Input and _Max_Input. Both are required, so a
            ' unit with only one pressure limit fails.
            Dim ak_ud_press_max_eingabe As Boolean = False

            Dim ak_ud_druck_eingabe As Boolean = False
            Dim ak_ud_at2_voll As Boolean = False
            Dim ak_ud_at3_voll As Boolean = False
            Dim ak_ud_at4_voll As Boolean = False
            Dim ak_ud_o2_diff_voll As Boolean = False
            Dim ak_ud_aufkohlzeit As Boolean = False
            Dim ak_ud_haerteverlauf As Boolean = False
            Dim ak_ud_coffset As Boolean = False

            ' These four flags are filled by the last four cases of each loop.
            Dim ak_ud_gesamt_rest_zeit As Boolean = False
            Dim ak_ud_offset_zeit As Boolean = False
            Dim ak_ud_aufkohlmodus As Boolean = False
            Dim ak_ud_abschnitt_rest_zeit As Boolean = False

            'Pruefen ob in TMS schritte vorhanden sind.
            If TMSVerfahrensschritte.Count <= 0 And check_tms_schritte_vorhanden Then
                ' Reached only when TMSVerfahrensschritte is empty and
                ' check_tms_schritte_vorhanden is True. This path returns without a monitor
                ' warning.
                If do_debug Then Debug.WriteLine("### istAufkohlungsKonfig - keine TMS-Schritte")
                ' And, unlike AndAlso, evaluates both sides, so TMSVerfahrensschritte.Count is
                ' read on every call, even when check_tms_schritte_vorhanden is False. If reading
                ' it throws, the Catch below turns that into False.
                Return False
            End If

            'Notwendige Sollwerte, die allerdings nicht vergeben sind, koennen nur fehlen
            If (Sollwerte.Count + UserdataKonfigs.Count) < 26 Or Steuerspuren.Count < 8 Or Procteps.Count < 8 Then
                ' The thresholds match the flag sets checked below: 26 setpoint and user data
                ' flags, 8 tracks when there is no online diffusion track, and 8 process steps.
                ' These are counts of list items, not of distinct kinds. Duplicates can therefore
                ' pass this pre-check while a kind is still missing, and the flag checks further
                ' down catch that. For example, 20 setpoints plus 5 user data entries (25) fail
                ' here even before any kind is looked at. Only a debug line is written on this
                ' path, not a monitor warning.
                Debug.WriteLine("### istAufkohlungsKonfig -> SW: " & Sollwerte.Count & ", UD: " & UserdataKonfigs.Count & ", TR: " & Steuerspuren.Count & ", PS: " & Procteps.Count)
                ' Each of the three Or terms is enough on its own. For example, 30 combined
                ' setpoint and user data entries with only 7 tracks still fail here. Returning
                ' here also skips both loops, so such a configuration never reaches the per-kind
                ' flag checks or their count.
                Return False
            End If
            ' Userdaten Konfig
            For Each u As AnwECSRecipeAndConfig.ICUserdataSetKonfig In UserdataKonfigs
                ' A value counts as present if it appears in either the user data or the setpoint
                ' list, because both loops set the same flags. Entries with any other type ID are
                ' ignored. A repeated entry only sets its flag again, so duplicates neither help
                ' nor hurt.
                With u
                    ' ValueTypeID is converted to enUserDaten before matching, whereas the
                    ' setpoint loop below compares WerteID with enAufkohlenKonfigMapping members
                    ' directly. A value that matches no Case leaves every flag as it was, whether
                    ' or not it is defined in enUserDaten.
                    Select Case CType(.ValueTypeID, enUserDaten)
                        Case enUserDaten.ECSDDUD_AK_C_Pegel
                            ak_ud_c_pegel = True
                        Case enUserDaten.ECSDDUD_AK_Temp
                            ak_ud_temp = True

                        ' Aufkohlen
                        Case enUserDaten.ECSDDUD_AK_AufkohlAnteil_Arbeitsspiel
                            ' The carburizing user data IDs run from here to
                            ' ECSDDUD_AK_CMiddle_Einstellung. Their setpoint counterparts are
                            ' Sollwert_Arbeitsspiel through Sollwert_CMittelEingabe in the next
                            ' loop, in the same order.
                            ak_ud_arbeitsspiel = True
                        Case enUserDaten.ECSDDUD_AK_AufkohlAnteil_AT2_Anzahl
                            ak_ud_at2_anz = True
                        Case enUserDaten.ECSDDUD_AK_AufkohlAnteil_AT3_Anzahl
                            ak_ud_at3_anz = True
                        Case enUserDaten.ECSDDUD_AK_AufkohlAnteil_AT4_Anzahl
                            ak_ud_at4_anz = True
                        ' ECSDDUD_AK_DiffProzent sets ak_ud_o2_diff_prozent, the same flag that
                        ' Sollwert_DiffPart sets below. The names of the two IDs and of the flag
                        ' differ, so the pairing shows only in which flag each case sets.
                        Case enUserDaten.ECSDDUD_AK_DiffProzent
                            ak_ud_o2_diff_prozent = True
                        Case enUserDaten.ECSDDUD_AK_AufkohlZeit_Eingabe
                            ak_ud_aufkohlzeit_eingabe = True
                        Case enUserDaten.ECSDDUD_AK_Haerteverlauf_Eingabe
                            ak_ud_haerteverlauf_eingabe = True
                        ' ECSDDUD_AK_Abschnittszeit_Eingabe shares its flag with
                        ' Sollwert_Auto_Diff_Seg_Time in the setpoint loop.
                        Case enUserDaten.ECSDDUD_AK_Abschnittszeit_Eingabe
                            ak_ud_abschnittszeit_eingabe = True
                        ' ECSDDUD_AK_CMiddle_Einstellung sets ak_ud_coffset_eingabe, the same flag
                        ' as Sollwert_CMittelEingabe below. ECSDDUD_AK_CMiddle, further down, sets
                        ' the other flag, ak_ud_coffset.
                        Case enUserDaten.ECSDDUD_AK_CMiddle_Einstellung
                            ak_ud_coffset_eingabe = True

                        ' Diffusion
                        Case enUserDaten.ECSDDUD_AK_DiffTemp
                            ak_ud_diff_temp = True
                        Case enUserDaten.ECSDDUD_AK_Prozess_Druck_Min
                            ak_ud_press_min_eingabe = True
                        Case enUserDaten.ECSDDUD_AK_Prozess_Druck_Max
                            ak_ud_press_max_eingabe = True
                        Case enUserDaten.ECSDDUD_AK_Druck
                            ak_ud_druck_eingabe = True
                        ' Each of the three _Voll IDs has its own flag, separate from the _Anzahl
                        ' IDs above. A unit that provides only the AT counts therefore still fails
                        ' the required-value condition.
                        Case enUserDaten.ECSDDUD_AK_AT2_Voll
                            ak_ud_at2_voll = True
                        Case enUserDaten.ECSDDUD_AK_AT3_Voll
                            ak_ud_at3_voll = True
                        Case enUserDaten.ECSDDUD_AK_AT4_Voll
                            ak_ud_at4_voll = True
                        ' ECSDDUD_AK_DiffProzentVoll sets ak_ud_o2_diff_voll and pairs with
                        ' Sollwert_PDiff_Voll in the setpoint loop.
                        Case enUserDaten.ECSDDUD_AK_DiffProzentVoll
                            ak_ud_o2_diff_voll = True
                        Case enUserDaten.ECSDDUD_AK_AufkohlZeit
                            ak_ud_aufkohlzeit = True
                        Case enUserDaten.ECSDDUD_AK_Haerteverlauf
                            ak_ud_haerteverlauf = True
                        ' ECSDDUD_AK_CMiddle, without _Einstellung, sets ak_ud_coffset, not
                        ' ak_ud_coffset_eingabe. Both flags are required, so a unit needs both
                        ' IDs, or their setpoint counterparts.
                        Case enUserDaten.ECSDDUD_AK_CMiddle
                            ak_ud_coffset = True

                        ' The four time IDs close the list. ECSDDUD_AK_Abschnitt_Rest_Zeit is the
                        ' only ID whose flag the required-value condition leaves out.
                        Case enUserDaten.ECSDDUD_AK_Ges_Rest_Zeit
                            ak_ud_gesamt_rest_zeit = True
                        Case enUserDaten.ECSDDUD_AK_Offset_Zeit
                            ak_ud_offset_zeit = True
                        Case enUserDaten.ECSDDUD_AK_AufkohlModus
                            ak_ud_aufkohlmodus = True
                        Case enUserDaten.ECSDDUD_AK_Abschnitt_Rest_Zeit
                            ak_ud_abschnitt_rest_zeit = True
                    End Select
                End With
            Next
            'Sollwerte Konfig
            For Each s As ICSollwertKonfig In Sollwerte
                ' Each setpoint ID here sets the same flag as one user data ID in the loop above.
                ' For example, Sollwert_Auto_Diff_Frei_Time_Min and ECSDDUD_AK_CMiddle both set
                ' ak_ud_coffset. If one side of a pair is changed without the other, the set of
                ' configurations that pass changes.
                With s
                    ' A setpoint whose WerteID has no Case here leaves every flag unchanged. Extra
                    ' setpoints of other kinds therefore never cause a flag check to fail; they
                    ' only add to the count in the list size pre-check above.
                    Select Case .WerteID
                        ' Sollwert_Temperatur is also the setpoint whose use in CDiff_Carburizing,
                        ' CDiff_Diffusion and CDiff_Holding the last three rules of this function
                        ' check, through SollwertNoByWerteID.
                        Case enAufkohlenKonfigMapping.Sollwert_Temperatur
                            ak_ud_temp = True
                        Case enAufkohlenKonfigMapping.Sollwert_C_Pegel
                            ak_ud_c_pegel = True

                            ' Aufkohlen
                        Case enAufkohlenKonfigMapping.Sollwert_Arbeitsspiel
                            ak_ud_arbeitsspiel = True
                        Case enAufkohlenKonfigMapping.Sollwert_AT2_Anzahl
                            ak_ud_at2_anz = True
                        Case enAufkohlenKonfigMapping.Sollwert_AT3_Anzahl
                            ak_ud_at3_anz = True
                        Case enAufkohlenKonfigMapping.Sollwert_AT4_Anzahl
                            ak_ud_at4_anz = True
                        Case enAufkohlenKonfigMapping.Sollwert_DiffPart
                            ak_ud_o2_diff_prozent = True

                        ' The cases from Sollwert_Aufkohlzeit to Sollwert_CMittelEingabe fill the
                        ' _eingabe flags. The _eingestellt IDs and
                        ' Sollwert_Auto_Diff_Frei_Time_Min further down fill the partner flags
                        ' without that suffix.
                        Case enAufkohlenKonfigMapping.Sollwert_Aufkohlzeit
                            ak_ud_aufkohlzeit_eingabe = True
                        Case enAufkohlenKonfigMapping.Sollwert_Haerteverlauf
                            ak_ud_haerteverlauf_eingabe = True
                        ' Sollwert_Auto_Diff_Seg_Time sets ak_ud_abschnittszeit_eingabe, the same
                        ' flag as ECSDDUD_AK_Abschnittszeit_Eingabe.
                        Case enAufkohlenKonfigMapping.Sollwert_Auto_Diff_Seg_Time
                            ak_ud_abschnittszeit_eingabe = True
                        Case enAufkohlenKonfigMapping.Sollwert_CMittelEingabe
                            ak_ud_coffset_eingabe = True

                            ' Diffusion
                        Case enAufkohlenKonfigMapping.Sollwert_DiffTemp
                            ak_ud_diff_temp = True
                        ' The pressure setpoints use _Input names, but they set the same minimum
                        ' and maximum flags as ECSDDUD_AK_Prozess_Druck_Min and _Max.
                        Case enAufkohlenKonfigMapping.Sollwert_Prozess_Druck_Min_Input
                            ak_ud_press_min_eingabe = True
                        Case enAufkohlenKonfigMapping.Sollwert_Prozess_Druck_Max_Input
                            ak_ud_press_max_eingabe = True
                        Case enAufkohlenKonfigMapping.Sollwert_Druck
                            ak_ud_druck_eingabe = True
                        Case enAufkohlenKonfigMapping.Sollwert_AT2_Voll
                            ak_ud_at2_voll = True
                        Case enAufkohlenKonfigMapping.Sollwert_AT3_Voll
                            ak_ud_at3_voll = True
                        Case enAufkohlenKonfigMapping.Sollwert_AT4_Voll
                            ak_ud_at4_voll = True
                        ' Sollwert_PDiff_Voll pairs with ECSDDUD_AK_DiffProzentVoll on
                        ' ak_ud_o2_diff_voll.
                        Case enAufkohlenKonfigMapping.Sollwert_PDiff_Voll
                            ak_ud_o2_diff_voll = True

                        ' Sollwert_Aufkohlzeit_eingestellt and Sollwert_Haerteverlauf_eingestellt
                        ' set the flags without _eingabe. To pass, a unit needs both the plain and
                        ' the eingestellt setpoint of each value, or the matching user data
                        ' entries.
                        Case enAufkohlenKonfigMapping.Sollwert_Aufkohlzeit_eingestellt
                            ak_ud_aufkohlzeit = True
                        Case enAufkohlenKonfigMapping.Sollwert_Haerteverlauf_eingestellt
                            ak_ud_haerteverlauf = True
                        Case enAufkohlenKonfigMapping.Sollwert_Auto_Diff_Frei_Time_Min
                            ak_ud_coffset = True

                        Case enAufkohlenKonfigMapping.Sollwert_Gesamt_Rest_Zeit
                            ak_ud_gesamt_rest_zeit = True
                        Case enAufkohlenKonfigMapping.Sollwert_Offset_Zeit
                            ak_ud_offset_zeit = True
                        Case enAufkohlenKonfigMapping.Sollwert_AufkohlModus
                            ak_ud_aufkohlmodus = True
                        ' Sollwert_Abschnitt_Rest_Zeit sets a flag that only the missing count
                        ' below reads.
                        Case enAufkohlenKonfigMapping.Sollwert_Abschnitt_Rest_Zeit
                            ak_ud_abschnitt_rest_zeit = True
                    End Select
                End With
            Next

            ' Every collected flag except ak_ud_abschnitt_rest_zeit is required here. If
            ' ak_ud_abschnitt_rest_zeit is the only one missing, the check does not fail; it only
            ' adds to the logged count when some other value is missing too. A new required value
            ' needs a case in both loops above, a term in this condition and a term in the count
            ' below.
            If Not ak_ud_aufkohlmodus Or Not ak_ud_arbeitsspiel Or Not ak_ud_coffset Or _
            Not ak_ud_druck_eingabe Or Not ak_ud_abschnittszeit_eingabe Or Not ak_ud_press_min_eingabe Or Not ak_ud_press_max_eingabe Or _
            Not ak_ud_aufkohlzeit Or Not ak_ud_aufkohlzeit_eingabe Or _
            Not ak_ud_at2_anz Or Not ak_ud_at2_voll Or _
            Not ak_ud_at3_anz Or Not ak_ud_at3_voll Or _
            Not ak_ud_at4_anz Or Not ak_ud_at4_voll Or _
            Not ak_ud_c_pegel Or Not ak_ud_coffset_eingabe Or _
            Not ak_ud_diff_temp Or Not ak_ud_gesamt_rest_zeit Or _
            Not ak_ud_haerteverlauf Or Not ak_ud_haerteverlauf_eingabe Or _
            Not ak_ud_o2_diff_prozent Or Not ak_ud_o2_diff_voll Or _
            Not ak_ud_offset_zeit Or Not ak_ud_temp Then
                ' CInt of a Boolean gives -1 for True and 0 for False, so each "- CInt(Not flag)"
                ' adds 1 for every value that is missing. For example, if only ak_ud_temp and
                ' ak_ud_druck_eingabe are missing, the sum is 0 - (-1) - (-1) = 2. The sum covers
                ' all 26 flags, including ak_ud_abschnitt_rest_zeit, which the condition above
                ' does not test.
                Dim count_ak_sw_values_not_found As Integer = 0 - CInt(Not ak_ud_coffset) _
                                                                - CInt(Not ak_ud_druck_eingabe) _
                                                                - CInt(Not ak_ud_abschnittszeit_eingabe) _
                                                                - CInt(Not ak_ud_press_min_eingabe) _
                                                                - CInt(Not ak_ud_press_max_eingabe) _
                                                                - CInt(Not ak_ud_aufkohlzeit) _
                                                                - CInt(Not ak_ud_aufkohlzeit_eingabe) _
                                                                - CInt(Not ak_ud_at2_anz) _
                                                                - CInt(Not ak_ud_at2_voll) _
                                                                - CInt(Not ak_ud_at3_anz) _
                                                                - CInt(Not ak_ud_at3_voll) _
                                                                - CInt(Not ak_ud_at4_anz) _
                                                                - CInt(Not ak_ud_at4_voll) _
                                                                - CInt(Not ak_ud_c_pegel) _
                                                                - CInt(Not ak_ud_coffset_eingabe) _
                                                                - CInt(Not ak_ud_diff_temp) _
                                                                - CInt(Not ak_ud_gesamt_rest_zeit) _
                                                                - CInt(Not ak_ud_haerteverlauf) _
                                                                - CInt(Not ak_ud_haerteverlauf_eingabe) _
                                                                - CInt(Not ak_ud_o2_diff_prozent) _
                                                                - CInt(Not ak_ud_o2_diff_voll) _
                                                                - CInt(Not ak_ud_offset_zeit) _
                                                                - CInt(Not ak_ud_temp) _
                                                                - CInt(Not ak_ud_arbeitsspiel) _
                                                                - CInt(Not ak_ud_aufkohlmodus) _
                                                                - CInt(Not ak_ud_abschnitt_rest_zeit)

                ' The count is written to debug output here and also passed to the monitor warning
                ' below. For example, if every value is present except the ones behind ak_ud_temp
                ' and ak_ud_abschnitt_rest_zeit, this line prints 2.
                Debug.WriteLine("ak_sw_values_count: " & count_ak_sw_values_not_found)


                ' This branch is only reached when at least one flag in the condition is false,
                ' and every such flag is also in the count, so the count here is at least 1 and
                ' the warning is always written.
                If count_ak_sw_values_not_found > 0 Then
                    ' The missing count is passed as the last message argument. Unit number and
                    ' name are passed here without the "Unit-No:" and "Unit-Name:" labels that the
                    ' track and step warnings use.
                    Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                , "Is Carborizing-Config failed!" _
                                , p_unit_no _
                                , p_unit_name _
                                , "Reason: Not all SetpValues available" _
                                , count_ak_sw_values_not_found _
                                )
                End If
                ' The function ends here whether or not the warning was written. The track, step,
                ' lock and setpoint rules below therefore run only once every required value is
                ' present.
                Return False
            End If

            ' The nine ak_cp_ flags record which track kinds exist in Steuerspuren. They start
            ' False and the loop only sets them True, so neither the order of the tracks nor
            ' repeated tracks changes the result.
            Dim ak_cp_c_pegel_markieren As Boolean = False
            Dim ak_cp_abschnittszeit_offset As Boolean = False
            Dim ak_cp_carbo_uhr_ein As Boolean = False
            Dim ak_cp_carbo_uhr_aus As Boolean = False
            Dim ak_cp_mcp_mcp_steuerung_carbo As Boolean = False
            Dim ak_cp_mcpos As Boolean = False
            Dim ak_cp_mcp As Boolean = False
            ' ak_cp_mcpos_3_absaugung is collected on every call but tested only when the lookup
            ' of Steuerspur_Online_Diff below does not return -1.
            Dim ak_cp_mcpos_3_absaugung As Boolean = False
            Dim ak_cp_absaugung_ausgang As Boolean = False
            'Track namen 
            For Each t As ICSteuerspurKonfig In Steuerspuren
                ' Only the nine track kinds in this Select Case are collected. The tracks named in
                ' the step rules below are looked up by number in each rule instead.
                With t
                    ' Steuerspur_Online_Diff has no Case here, so it sets no flag. Its presence is
                    ' tested separately through SteuerspurNoByWerteID after this loop.
                    Select Case .WerteID
                        Case enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Markierung
                            ak_cp_c_pegel_markieren = True
                        Case enAufkohlenKonfigMapping.Steuerspur_Abschnittszeit_Offset
                            ak_cp_abschnittszeit_offset = True
                        Case enAufkohlenKonfigMapping.Steuerspur_Carbo_Uhr_Ein
                            ak_cp_carbo_uhr_ein = True
                        Case enAufkohlenKonfigMapping.Steuerspur_Carbo_Uhr_Aus
                            ak_cp_carbo_uhr_aus = True
                        Case enAufkohlenKonfigMapping.Steuerspur_Carbo_Mcp_Steuerung
                            ak_cp_mcp_mcp_steuerung_carbo = True
                        Case enAufkohlenKonfigMapping.Steuerspur_Carbo_McPos_1_und_2
                            ak_cp_mcpos = True
                        Case enAufkohlenKonfigMapping.Steuerspur_Carbo_Mcp_Ap
                            ak_cp_mcp = True
                        ' Steuerspur_Carbo_Mcp_3_absaugen_läuft sets ak_cp_mcpos_3_absaugung, the
                        ' one track flag whose need depends on the online diffusion lookup below.
                        Case enAufkohlenKonfigMapping.Steuerspur_Carbo_Mcp_3_absaugen_läuft
                            ak_cp_mcpos_3_absaugung = True
                        Case enAufkohlenKonfigMapping.Steuerspur_Absaugung_Ein
                            ak_cp_absaugung_ausgang = True
                    End Select
                End With
            Next
            ' Track Namen Diffsion
            If SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Online_Diff) = -1 Then
                ' A result of -1 is taken to mean the unit has no online diffusion track. In that
                ' case these eight tracks are required, and Steuerspur_Carbo_Mcp_3_absaugen_läuft
                ' is not.
                If Not ak_cp_abschnittszeit_offset Or Not ak_cp_absaugung_ausgang Or Not ak_cp_c_pegel_markieren Or _
                Not ak_cp_carbo_uhr_aus Or Not ak_cp_carbo_uhr_ein Or Not ak_cp_mcp Or _
                Not ak_cp_mcp_mcp_steuerung_carbo Or Not ak_cp_mcpos Then
                    ' The warning names no track. At this point the ak_cp_ flags are the only
                    ' record of which of the eight tracks was not found.
                    Se.Monitor.Msg(Se.Monitor.Type.Warning _
                               , "Is Carborizing-Config failed!" _
                               , "Unit-No:", p_unit_no _
                               , "Unit-Name:", p_unit_name _
                               , "Reason: Not all Tracks available" _
                               )
                    ' One missing track out of the eight is enough to return here. For example, a
                    ' unit whose eight tracks include everything but Steuerspur_Absaugung_Ein,
                    ' with one kind listed twice instead, passed the size pre-check of 8 but fails
                    ' at this point.
                    Return False
                End If
            Else
                ' When the online diffusion track exists, Steuerspur_Carbo_Mcp_3_absaugen_läuft is
                ' required in addition to the eight tracks checked in the branch above.
                If Not ak_cp_abschnittszeit_offset Or Not ak_cp_absaugung_ausgang Or Not ak_cp_c_pegel_markieren Or _
                   Not ak_cp_carbo_uhr_aus Or Not ak_cp_carbo_uhr_ein Or Not ak_cp_mcp Or _
                   Not ak_cp_mcp_mcp_steuerung_carbo Or Not ak_cp_mcpos Or Not ak_cp_mcpos_3_absaugung Then
                    ' The text is the same as in the branch without online diffusion, so the log
                    ' does not show whether the eight-track or the nine-track rule failed.
                    Se.Monitor.Msg(Se.Monitor.Type.Warning, "Is Carborizing-Config failed!", _
                                                      "Unit-No:", p_unit_no, _
                                                      "Unit-Name:", p_unit_name, _
                                                      "Reason: Not all Tracks available")
                    ' For example, with the online diffusion track present and all eight common
                    ' tracks found, a missing Steuerspur_Carbo_Mcp_3_absaugen_läuft still ends the
                    ' check here.
                    Return False
                End If
            End If

            ' Procstep Konfig
            Dim ak_ps_found_carbo As Boolean = False
            ' All eight CDiff steps must be present before the per-step rules below run, because
            ' those rules fetch each step through ProcstepByWerteID by these same IDs.
            Dim ak_ps_found_cool As Boolean = False
            Dim ak_ps_found_cool_d As Boolean = False
            ' ak_ps_found_c_diff stands for CDiff_Diffusion. Apart from its presence, the only
            ' later rule for that step is the temperature setpoint rule at the end.
            Dim ak_ps_found_c_diff As Boolean = False
            Dim ak_ps_found_heating As Boolean = False
            Dim ak_ps_found_heating_c As Boolean = False
            Dim ak_ps_found_hold As Boolean = False
            Dim ak_ps_found_init As Boolean = False
            ' Entries with None or any other step ID set no flag. A repeated step only sets its
            ' flag again.
            For Each p As ICProcStep In Procteps
                With p
                    ' The size pre-check required at least 8 steps. A unit with exactly 8 steps
                    ' therefore passes this loop only if those steps are the eight CDiff steps,
                    ' one of each.
                    Select Case .WerteID
                        Case enProcessStepWerteID.CDiff_Carburizing
                            ak_ps_found_carbo = True
                        Case enProcessStepWerteID.CDiff_Cooling
                            ak_ps_found_cool = True
                        Case enProcessStepWerteID.CDiff_CoolingDiffusion
                            ak_ps_found_cool_d = True
                        Case enProcessStepWerteID.CDiff_Diffusion
                            ak_ps_found_c_diff = True
                        Case enProcessStepWerteID.CDiff_Heating
                            ak_ps_found_heating = True
                        Case enProcessStepWerteID.CDiff_HeatingCarburizing
                            ak_ps_found_heating_c = True
                        Case enProcessStepWerteID.CDiff_Holding
                            ak_ps_found_hold = True
                        Case enProcessStepWerteID.CDiff_Init
                            ak_ps_found_init = True
                        ' Case None has no statement, so it behaves like any unmatched ID.
                        Case enProcessStepWerteID.None
                    End Select
                End With
            Next
            ' This check also returns at the first gap, and the warning does not say which of the
            ' eight steps is missing.
            If Not ak_ps_found_carbo Or Not ak_ps_found_cool Or Not ak_ps_found_cool_d Or _
            Not ak_ps_found_c_diff Or Not ak_ps_found_heating Or Not ak_ps_found_heating_c Or _
            Not ak_ps_found_hold Or Not ak_ps_found_init Then
                Se.Monitor.Msg(Se.Monitor.Type.Warning, "Is Carborizing-Config failed!", _
                                                      "Unit-No:", p_unit_no, _
                                                      "Unit-Name:", p_unit_name, _
                                                      "Reason: Not all ProcSteps available")
                ' Past this point, each of the eight CDiff step IDs occurs at least once in
                ' Procteps.
                Return False
            End If

            'Procstep CDiff_Carburizing Checks

            If Not CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Abschnittszeit_Eingabe)) Then 'Werte = Steuerspurverwendung
                ' Rules for CDiff_Carburizing: Steuerspur_Abschnittszeit_Eingabe,
                ' Steuerspur_Aufkohlanteil, Steuerspur_Auto_Diff, Steuerspur_C_Pegel_Manuell,
                ' Steuerspur_Haerteverlauf, Steuerspur_Prozent_At_Eingabe, Steuerspur_Rand_C and
                ' Steuerspur_Russgrenze must all be free in this step. This is the only step where
                ' these tracks are required to be free rather than must-on or off.
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                  , "Is Carborizing-Config failed!" _
                                  , "Unit-No:", p_unit_no _
                                  , "Unit-Name:", p_unit_name _
                                  , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing).No _
                                  , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing).Name _
                                  , "Procstep CDiff_Carburizing: Steuerspur_Abschnittszeit_Eingabe is not free" _
                                  )
                ' After a reported rule is corrected, the next call may stop at a later rule, so
                ' several runs can be needed to bring up every broken rule.
                Return False
            End If

            ' Each rule looks the step up again with ProcstepByWerteID and the track number with
            ' SteuerspurNoByWerteID; no earlier result is reused. Every rule therefore stands
            ' alone, and the order of the rules only decides which failure is reported first.
            If Not CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil)) Then 'Werte = Steuerspurverwendung
                ' The warning calls ProcstepByWerteID twice more, for the step number and the step
                ' name, so a failed rule looks up the same step three times.
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing).Name _
                                 , "Procstep CDiff_Carburizing: Steuerspur_Aufkohlanteil is not free" _
                                  )
                Return False
            End If

            ' Steuerspur_Auto_Diff must be free in CDiff_Carburizing but off in CDiff_Init,
            ' CDiff_Heating, CDiff_Cooling and CDiff_Holding. Its track number is also one of the
            ' three that the lock check at the end requires for Steuerspur_C_Pegel_Manuell.
            If Not CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Auto_Diff)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                  , "Is Carborizing-Config failed!" _
                                  , "Unit-No:", p_unit_no _
                                  , "Unit-Name:", p_unit_name _
                                  , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing).No _
                                  , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing).Name _
                                  , "Procstep CDiff_Carburizing: Steuerspur_Auto_Diff is not free" _
                                  )
                Return False
            End If

            ' Steuerspur_C_Pegel_Manuell is free here and off in CDiff_Heating, CDiff_Cooling and
            ' CDiff_Holding. In CDiff_Init it only must not be must-on. Its lock list is the one
            ' read by the carbo mode lock check near the end.
            If Not CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing).Name _
                                 , "Procstep CDiff_Carburizing: Steuerspur_C_Pegel_Manuell is not free" _
                                  )
                Return False
            End If

            ' Steuerspur_Haerteverlauf is free in this step and off in the five steps that require
            ' Steuerspur_Abschnittszeit_Eingabe to be must-on: CDiff_Heating,
            ' CDiff_HeatingCarburizing, CDiff_CoolingDiffusion, CDiff_Cooling and CDiff_Holding.
            If Not CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing).Name _
                                 , "Procstep CDiff_Carburizing: Steuerspur_Haerteverlauf is not free" _
                                  )
                Return False
            End If

            ' Steuerspur_Prozent_At_Eingabe follows the same pattern as Steuerspur_Aufkohlanteil
            ' and Steuerspur_Haerteverlauf: free here, off in the five must-on steps, and required
            ' in the lock list of Steuerspur_Abschnittszeit_Eingabe.
            If Not CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing).Name _
                                 , "Procstep CDiff_Carburizing: Steuerspur_Prozent_At_Eingabe is not free" _
                                  )
                Return False
            End If

            ' Steuerspur_Rand_C, like Steuerspur_Russgrenze in the next rule, follows the pattern
            ' of Steuerspur_Auto_Diff: free here, off in CDiff_Init, CDiff_Heating, CDiff_Cooling
            ' and CDiff_Holding, and required in the lock list of Steuerspur_C_Pegel_Manuell.
            If Not CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Rand_C)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing).Name _
                                 , "Procstep CDiff_Carburizing: Steuerspur_Rand_C is not free" _
                                  )
                Return False
            End If

            If Not CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Russgrenze)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing).Name _
                                 , "Procstep CDiff_Carburizing: Steuerspur_Russgrenze is not free" _
                                  )
                ' Once this rule passes, each of the eight tracks checked above is free in
                ' CDiff_Carburizing. No further rule in this function looks at CDiff_Carburizing
                ' except the temperature setpoint rule at the end.
                Return False
            End If

            'Procstep CDiff_Heating Checks
            If Not CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Abschnittszeit_Eingabe)) Then 'Werte = Steuerspurverwendung
                ' In CDiff_Heating, Steuerspur_Abschnittszeit_Eingabe must be must-on. The same
                ' rule is repeated for CDiff_HeatingCarburizing, CDiff_CoolingDiffusion,
                ' CDiff_Cooling and CDiff_Holding.
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                            , "Is Carborizing-Config failed!" _
                            , "Unit-No:", p_unit_no _
                            , "Unit-Name:", p_unit_name _
                            , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating).No _
                            , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating).Name _
                            , "Procstep CDiff_Heating: Steuerspur_Abschnittszeit_Eingabe is not must on" _
                              )
                ' This rule tests Not SteurspurMustOn, so a free track and an off track both fail.
                ' Only must-on passes, the reverse of the off rules that follow for the other
                ' three tracks.
                Return False
            End If

            ' Or, unlike OrElse, calls both SteurspurMustOn and SteuerspurFree even when the first
            ' has already returned True. The outcome is the same, only the number of calls
            ' differs. Traced: a must-on track gives True Or False, a free track gives False Or
            ' True, and both fail; only False Or False passes.
            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil)) Then 'Werte = Steuerspurverwendung
                ' "Off" means neither must-on nor free: the check fails when either
                ' SteurspurMustOn or get_SteuerspurFree returns True. In CDiff_Heating,
                ' Steuerspur_Aufkohlanteil, Steuerspur_Haerteverlauf and
                ' Steuerspur_Prozent_At_Eingabe must all be off. CDiff_HeatingCarburizing,
                ' CDiff_CoolingDiffusion, CDiff_Cooling and CDiff_Holding repeat these three rules
                ' below.
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating).Name _
                                 , "Procstep CDiff_Heating: Steuerspur_Aufkohlanteil is not off" _
                                  )
                Return False
            End If

            ' Steuerspur_Haerteverlauf gets the same off test. Its track number must also appear
            ' in the lock list of Steuerspur_Abschnittszeit_Eingabe, which is checked near the
            ' end.
            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating).Name _
                                 , "Procstep CDiff_Heating: Steuerspur_Haerteverlauf is not off" _
                                  )
                Return False
            End If
            ' This is the third and last off rule of this first CDiff_Heating pass. The off rules
            ' for the other four tracks in this step follow after the CDiff_Init block.
            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating).Name _
                                 , "Procstep CDiff_Heating: Steuerspur_Prozent_At_Eingabe is not off" _
                                  )
                Return False
            End If

            'Procstep CDiff_HeatingCarburizing Checks

            If Not CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_HeatingCarburizing), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Abschnittszeit_Eingabe)) Then 'Werte = Steuerspurverwendung
                ' CDiff_HeatingCarburizing follows the same must-on and off rules as CDiff_Heating
                ' for these four tracks.
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                            , "Is Carborizing-Config failed!" _
                            , "Unit-No:", p_unit_no _
                            , "Unit-Name:", p_unit_name _
                            , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_HeatingCarburizing).No _
                            , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_HeatingCarburizing).Name _
                            , "Procstep CDiff_HeatingCarburizing: Steuerspur_Abschnittszeit_Eingabe is not must on" _
                              )
                ' A step that is must-on for Steuerspur_Abschnittszeit_Eingabe still goes through
                ' the next three rules on its own; passing one rule says nothing about the others.
                Return False
            End If

            ' A passing CDiff_HeatingCarburizing has Steuerspur_Abschnittszeit_Eingabe must-on,
            ' and Steuerspur_Aufkohlanteil, Steuerspur_Haerteverlauf and
            ' Steuerspur_Prozent_At_Eingabe neither must-on nor free. No rule in this function
            ' checks any other track for this step.
            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_HeatingCarburizing), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_HeatingCarburizing), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_HeatingCarburizing).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_HeatingCarburizing).Name _
                                 , "Procstep CDiff_HeatingCarburizing: Steuerspur_Aufkohlanteil is not off" _
                                  )
                Return False
            End If

            ' Same off test as in CDiff_Heating. Changing the expected state here without changing
            ' it in the other four must-on steps would let the five steps disagree about
            ' Steuerspur_Haerteverlauf.
            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_HeatingCarburizing), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_HeatingCarburizing), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_HeatingCarburizing).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_HeatingCarburizing).Name _
                                 , "Procstep CDiff_HeatingCarburizing: Steuerspur_Haerteverlauf is not off" _
                                  )
                Return False
            End If
            ' This ends the CDiff_HeatingCarburizing rules; the step has no setpoint rule at the
            ' end either.
            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_HeatingCarburizing), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_HeatingCarburizing), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_HeatingCarburizing).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_HeatingCarburizing).Name _
                                 , "Procstep CDiff_HeatingCarburizing: Steuerspur_Prozent_At_Eingabe is not off" _
                                  )
                Return False
            End If

            'Procstep CDiff_CoolingDiffusion Checks

            If Not CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_CoolingDiffusion), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Abschnittszeit_Eingabe)) Then 'Werte = Steuerspurverwendung
                ' CDiff_CoolingDiffusion follows the same must-on and off rules as CDiff_Heating
                ' for these four tracks.
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                            , "Is Carborizing-Config failed!" _
                            , "Unit-No:", p_unit_no _
                            , "Unit-Name:", p_unit_name _
                            , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_CoolingDiffusion).No _
                            , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_CoolingDiffusion).Name _
                            , "Procstep CDiff_CoolingDiffusion: Steuerspur_Abschnittszeit_Eingabe is not must on" _
                              )
                ' CDiff_CoolingDiffusion goes through the same four-rule pattern as
                ' CDiff_HeatingCarburizing, in the same order: first the must-on test, then three
                ' off tests.
                Return False
            End If

            ' The four-track off rule applied to CDiff_Heating, CDiff_Cooling and CDiff_Holding
            ' later is not applied to this step. Steuerspur_C_Pegel_Manuell, Steuerspur_Auto_Diff,
            ' Steuerspur_Rand_C and Steuerspur_Russgrenze may therefore be in any state in
            ' CDiff_CoolingDiffusion.
            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_CoolingDiffusion), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_CoolingDiffusion), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_CoolingDiffusion).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_CoolingDiffusion).Name _
                                 , "Procstep CDiff_CoolingDiffusion: Steuerspur_Aufkohlanteil is not off" _
                                  )
                Return False
            End If

            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_CoolingDiffusion), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_CoolingDiffusion), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_CoolingDiffusion).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_CoolingDiffusion).Name _
                                 , "Procstep CDiff_CoolingDiffusion: Steuerspur_Haerteverlauf is not off" _
                                  )
                Return False
            End If
            ' Last rule for CDiff_CoolingDiffusion; the step also has no setpoint rule.
            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_CoolingDiffusion), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_CoolingDiffusion), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_CoolingDiffusion).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_CoolingDiffusion).Name _
                                 , "Procstep CDiff_CoolingDiffusion: Steuerspur_Prozent_At_Eingabe is not off" _
                                  )
                Return False
            End If

            'Procstep CDiff_Cooling Checks
            If Not CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Abschnittszeit_Eingabe)) Then 'Werte = Steuerspurverwendung
                ' CDiff_Cooling follows the same must-on and off rules as CDiff_Heating for these
                ' four tracks.
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                            , "Is Carborizing-Config failed!" _
                            , "Unit-No:", p_unit_no _
                            , "Unit-Name:", p_unit_name _
                            , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling).No _
                            , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling).Name _
                            , "Procstep CDiff_Cooling: Steuerspur_Abschnittszeit_Eingabe is not must on" _
                              )
                ' CDiff_Cooling is checked in two passes: these four rules now, and the off rules
                ' for Steuerspur_C_Pegel_Manuell and three other tracks after the CDiff_Init
                ' block.
                Return False
            End If
            ' Once both passes succeed, CDiff_Cooling has one must-on track and seven off tracks
            ' among the eight tracks named in these rules.
            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling).Name _
                                 , "Procstep CDiff_Cooling: Steuerspur_Aufkohlanteil is not off" _
                                  )
                Return False
            End If

            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling).Name _
                                 , "Procstep CDiff_Cooling: Steuerspur_Haerteverlauf is not off" _
                                  )
                Return False
            End If
            ' This ends the first CDiff_Cooling pass; its second pass starts after the
            ' CDiff_Heating rules that follow the CDiff_Init block.
            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling).Name _
                                 , "Procstep CDiff_Cooling: Steuerspur_Prozent_At_Eingabe is not off" _
                                  )
                Return False
            End If

            'Procstep CDiff_Holding Checks

            If Not CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Abschnittszeit_Eingabe)) Then 'Werte = Steuerspurverwendung
                ' CDiff_Holding follows the same must-on and off rules as CDiff_Heating for these
                ' four tracks.
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                            , "Is Carborizing-Config failed!" _
                            , "Unit-No:", p_unit_no _
                            , "Unit-Name:", p_unit_name _
                            , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding).No _
                            , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding).Name _
                            , "Procstep CDiff_Holding: Steuerspur_Abschnittszeit_Eingabe is not must on" _
                              )
                ' CDiff_Holding is also checked in two passes here and later. It is the only step
                ' that combines the eight track rules with the temperature setpoint rule at the
                ' end.
                Return False
            End If

            ' Same off test form as the other must-on steps. A free Steuerspur_Aufkohlanteil in
            ' CDiff_Holding fails here through the SteuerspurFree half of the Or.
            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding).Name _
                                 , "Procstep CDiff_Holding: Steuerspur_Aufkohlanteil is not off" _
                                  )
                Return False
            End If

            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding).Name _
                                 , "Procstep CDiff_Holding: Steuerspur_Haerteverlauf is not off" _
                                  )
                Return False
            End If
            ' Last rule of the first CDiff_Holding pass; the CDiff_Init rules come next.
            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding).Name _
                                 , "Procstep CDiff_Holding: Steuerspur_Prozent_At_Eingabe is not off" _
                                  )
                Return False
            End If

            'Procstep CDiff_Init Checks

            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Init), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell)) Then 'Werte = Steuerspurverwendung
                ' For CDiff_Init this fails only when Steuerspur_C_Pegel_Manuell is must-on, so
                ' both free and off pass. CDiff_Init is the only step shown here with no rule for
                ' Steuerspur_Abschnittszeit_Eingabe.
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                            , "Is Carborizing-Config failed!" _
                            , "Unit-No:", p_unit_no _
                            , "Unit-Name:", p_unit_name _
                            , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Init).No _
                            , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Init).Name _
                            , "Procstep CDiff_Init: Steuerspur_C_Pegel_Manuell is not must on" _
                              )
                ' This rule calls only SteurspurMustOn and not the off form used around it, so a
                ' free Steuerspur_C_Pegel_Manuell passes here while an off rule would reject it.
                Return False
            End If

            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Init), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Auto_Diff)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Init), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Auto_Diff)) Then 'Werte = Steuerspurverwendung
                ' In CDiff_Init, Steuerspur_Auto_Diff, Steuerspur_Rand_C and Steuerspur_Russgrenze
                ' must be off, meaning neither must-on nor free.
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Init).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Init).Name _
                                 , "Procstep CDiff_Init: Steuerspur_Auto_Diff is not off" _
                                  )
                ' In all, CDiff_Init has four track rules: this looser test on
                ' Steuerspur_C_Pegel_Manuell and three off rules. It has no setpoint rule at the
                ' end.
                Return False
            End If

            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Init), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Rand_C)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Init), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Rand_C)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Init).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Init).Name _
                                 , "Procstep CDiff_Init: Steuerspur_Rand_C is not off" _
                                  )
                ' Steuerspur_Rand_C must be off in CDiff_Init, although CDiff_Carburizing requires
                ' the same track to be free.
                Return False
            End If

            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Init), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Russgrenze)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Init), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Russgrenze)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Init).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Init).Name _
                                 , "Procstep CDiff_Init: Steuerspur_Russgrenze is not off" _
                                  )
                ' The CDiff_Init block ends here. The second passes for CDiff_Heating,
                ' CDiff_Cooling and CDiff_Holding follow in that order.
                Return False
            End If

            '-----------

            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell)) Then 'Werte = Steuerspurverwendung
                ' CDiff_Heating, CDiff_Cooling and CDiff_Holding also require
                ' Steuerspur_C_Pegel_Manuell, Steuerspur_Auto_Diff, Steuerspur_Rand_C and
                ' Steuerspur_Russgrenze to be off. CDiff_HeatingCarburizing and
                ' CDiff_CoolingDiffusion have no rule for these four tracks. CDiff_Diffusion has
                ' no track rule at all.
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating).Name _
                                 , "Procstep CDiff_Heating: Steuerspur_C_Pegel_Manuell is not off" _
                                  )
                ' These rules come after the CDiff_Init block, not together with the first
                ' CDiff_Heating rules. A CDiff_Heating problem with these four tracks is therefore
                ' reported only when every earlier rule, CDiff_Init's included, has passed.
                Return False
            End If

            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Auto_Diff)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Auto_Diff)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating).Name _
                                 , "Procstep CDiff_Heating: Steuerspur_Auto_Diff is not off" _
                                  )
                ' The three tracks whose off state is required next, Steuerspur_Auto_Diff,
                ' Steuerspur_Rand_C and Steuerspur_Russgrenze, are the same three that the carbo
                ' mode lock check requires in the lock list of Steuerspur_C_Pegel_Manuell.
                Return False
            End If

            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Rand_C)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Rand_C)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating).Name _
                                 , "Procstep CDiff_Heating: Steuerspur_Rand_C is not off" _
                                  )
                Return False
            End If

            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Russgrenze)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Russgrenze)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Heating).Name _
                                 , "Procstep CDiff_Heating: Steuerspur_Russgrenze is not off" _
                                  )
                ' With this rule, CDiff_Heating has passed all eight track rules; it has no
                ' setpoint rule.
                Return False
            End If

            '------------------------

            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell)) Then 'Werte = Steuerspurverwendung
                ' CDiff_Cooling gets the same four-track off rule as CDiff_Heating above.
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling).Name _
                                 , "Procstep CDiff_Cooling: Steuerspur_C_Pegel_Manuell is not off" _
                                  )
                ' For CDiff_Cooling, the failing track shows in the message text, because each of
                ' these four rules writes its own fixed text.
                Return False
            End If

            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Auto_Diff)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Auto_Diff)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling).Name _
                                 , "Procstep CDiff_Cooling: Steuerspur_Auto_Diff is not off" _
                                  )
                Return False
            End If

            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Rand_C)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Rand_C)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling).Name _
                                 , "Procstep CDiff_Cooling: Steuerspur_Rand_C is not off" _
                                  )
                Return False
            End If

            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Russgrenze)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Russgrenze)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Cooling).Name _
                                 , "Procstep CDiff_Cooling: Steuerspur_Russgrenze is not off" _
                                  )
                ' This completes the seven off rules of CDiff_Cooling.
                Return False
            End If

            '---------------------------

            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell)) Then 'Werte = Steuerspurverwendung
                ' CDiff_Holding gets the same four-track off rule as CDiff_Heating above.
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding).Name _
                                 , "Procstep CDiff_Holding: Steuerspur_C_Pegel_Manuell is not off" _
                                  )
                ' Failing any of these four rules returns before the lock checks run, so broken
                ' locks are only reported once every step rule passes.
                Return False
            End If

            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Auto_Diff)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Auto_Diff)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding).Name _
                                 , "Procstep CDiff_Holding: Steuerspur_Auto_Diff is not off" _
                                  )
                ' Same off test for Steuerspur_Auto_Diff in CDiff_Holding; a must-on result fails
                ' through the first half of the Or, a free result through the second.
                Return False
            End If

            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Rand_C)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Rand_C)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding).Name _
                                 , "Procstep CDiff_Holding: Steuerspur_Rand_C is not off" _
                                  )
                Return False
            End If

            If CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding), ICProcStep).SteurspurMustOn(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Russgrenze)) _
             Or CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding), ICProcStep).SteuerspurFree(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Russgrenze)) Then 'Werte = Steuerspurverwendung
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                 , "Is Carborizing-Config failed!" _
                                 , "Unit-No:", p_unit_no _
                                 , "Unit-Name:", p_unit_name _
                                 , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding).No _
                                 , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding).Name _
                                 , "Procstep CDiff_Holding: Steuerspur_Russgrenze is not off" _
                                  )
                ' Last track rule for CDiff_Holding. Past this point every step rule has passed,
                ' and only the lock and setpoint checks remain.
                Return False
            End If

            'Checks for Segment End Locks
            Dim anzahl_locks As Integer = 0
            ' The tracks locked by Steuerspur_Abschnittszeit_Eingabe must include
            ' Steuerspur_Aufkohlanteil, Steuerspur_Haerteverlauf and
            ' Steuerspur_Prozent_At_Eingabe. Each list entry equal to one of these track numbers
            ' adds 1, and fewer than three matches fails. For example, locks on
            ' Steuerspur_Aufkohlanteil and Steuerspur_Haerteverlauf only give 2 and fail.
            Dim s_locks As New List(Of Short)
            ' getSteuerspurLocks is given the track number of Steuerspur_Abschnittszeit_Eingabe.
            ' The loop below reads the result as Short track numbers.
            s_locks = getSteuerspurLocks(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Abschnittszeit_Eingabe))
            For Each s_lock As Short In s_locks
                ' The three Ifs are separate, not ElseIf, and each one calls SteuerspurNoByWerteID
                ' again on every pass. For example, for a list with Steuerspur_Haerteverlauf, an
                ' unrelated track, Steuerspur_Aufkohlanteil and Steuerspur_Prozent_At_Eingabe, the
                ' count goes 1, 1, 2, 3, and the loop stops after the fourth entry.
                If s_lock = SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil) Then
                    anzahl_locks += 1
                End If

                If s_lock = SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf) Then
                    anzahl_locks += 1
                End If

                If s_lock = SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe) Then
                    anzahl_locks += 1
                End If

                ' Three matches are enough to pass, so the rest of the lock list is not scanned.
                If anzahl_locks = 3 Then
                    Exit For
                End If
            Next
            ' An empty lock list leaves the count at 0 and fails here, as does a list that holds
            ' only one or two of the three tracks.
            If anzahl_locks < 3 Then
                ' Unit number and name are passed without labels here, as in the setpoint warning.
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                               , "Is Carborizing-Config failed!" _
                               , p_unit_no _
                               , p_unit_name _
                               , "Segment-End-Locks are not valid" _
                                )
                ' Like the setpoint warning, this warning gives no count. The log does not show
                ' which of the three locked tracks was missing.
                Return False
            End If

            'Checks for CarboModusLocks
            anzahl_locks = 0
            ' Same scheme for Steuerspur_C_Pegel_Manuell: its locks must include
            ' Steuerspur_Rand_C, Steuerspur_Russgrenze and Steuerspur_Auto_Diff. anzahl_locks was
            ' reset just above, so the segment end count does not carry over into this one.
            Dim c_locks As New List(Of Short)
            ' This time getSteuerspurLocks gets the number of Steuerspur_C_Pegel_Manuell. The
            ' three tracks it must lock are those that must be free in CDiff_Carburizing and off
            ' in CDiff_Init, CDiff_Heating, CDiff_Cooling and CDiff_Holding.
            c_locks = getSteuerspurLocks(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell))
            For Each c_lock As Short In c_locks
                ' For example, a lock list holding only Steuerspur_Rand_C and Steuerspur_Auto_Diff
                ' reaches 2 and ends in the Carbo-Mode-Locks warning.
                If c_lock = SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Rand_C) Then
                    anzahl_locks += 1
                End If

                If c_lock = SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Russgrenze) Then
                    anzahl_locks += 1
                End If

                If c_lock = SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Auto_Diff) Then
                    anzahl_locks += 1
                End If

                ' Same early exit as for the segment end locks.
                If anzahl_locks = 3 Then
                    Exit For
                End If
            Next
            ' As with the segment end locks, the warning carries the unit number and name without
            ' labels and does not name the missing track.
            If anzahl_locks < 3 Then
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                               , "Is Carborizing-Config failed!" _
                               , p_unit_no _
                               , p_unit_name _
                               , "Carbo-Mode-Locks are not valid" _
                                )
                Return False
            End If

            'Stepvals Checks
            If Not CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing), ICProcStep).SollwertFree(SollwertNoByWerteID(enAufkohlenKonfigMapping.Sollwert_Temperatur)) Then
                ' Setpoint rules: Sollwert_Temperatur must be free in CDiff_Carburizing,
                ' CDiff_Diffusion and CDiff_Holding. This is the only per-step rule for
                ' CDiff_Diffusion.
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                , "Is Carborizing-Config failed!" _
                                , "Unit-No:", p_unit_no _
                                , "Unit-Name:", p_unit_name _
                                , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing).No _
                                , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Carburizing).Name _
                                , "Procstep CDiff_Carburizing: StepVal Temperature is not free" _
                                )
                Return False
            End If

            ' SollwertNoByWerteID turns Sollwert_Temperatur into the unit's setpoint number, and
            ' SollwertFree is asked about that number for the step. Only a result of False fails.
            If Not CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Diffusion), ICProcStep).SollwertFree(SollwertNoByWerteID(enAufkohlenKonfigMapping.Sollwert_Temperatur)) Then
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                , "Is Carborizing-Config failed!" _
                                , "Unit-No:", p_unit_no _
                                , "Unit-Name:", p_unit_name _
                                , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Diffusion).No _
                                , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Diffusion).Name _
                                , "Procstep CDiff_Diffusion: StepVal Temperature is not free" _
                                )
                Return False
            End If

            ' No rule here checks the temperature setpoint of the other five CDiff steps. Of the
            ' three steps checked, CDiff_Holding is the only one that also has track rules in both
            ' passes above.
            If Not CType(ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding), ICProcStep).SollwertFree(SollwertNoByWerteID(enAufkohlenKonfigMapping.Sollwert_Temperatur)) Then
                Se.Monitor.Msg(Se.Monitor.Type.Warning _
                                , "Is Carborizing-Config failed!" _
                                , "Unit-No:", p_unit_no _
                                , "Unit-Name:", p_unit_name _
                                , "Procstep-No: ", ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding).No _
                                , "Procstep-Name:", ProcstepByWerteID(enProcessStepWerteID.CDiff_Holding).Name _
                                , "Procstep CDiff_Holding: StepVal Temperature is not free" _
                                )
                ' This is the last rule. Passing it falls through to Return True.
                Return False
            End If

            ' Reached only after every presence, step, lock and setpoint rule above has passed.
            Return True
        Catch ex As Exception
            ' Any exception in the checks, including one from a step or track lookup, ends the
            ' check with False instead of propagating. The exception is written to the debug
            ' output and to Se.Monitor.Write.
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            ' The caller gets the same False as for a failed rule. Only the debug output and
            ' Se.Monitor.Write show that an exception occurred instead.
            Return False
        End Try
    End Function
#End Region

#End Region

End Class
