' Fills a combo box with the process steps that may be chosen at a given point in a recipe, and
' declares two Byte-backed enums. The fill routine walks every step from 1 to the step count and
' keeps a step only if its segment type fits the requested position. When a previous step number
' is given, the routine also keeps only the steps listed as that step's followers. The item text
' is either the stored name or a translated name.
Option Strict On

Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRecipeAndConfig

Imports BralaRen.ProgramManager.CtrlRecipeEditor.XMLConfig

Partial Public Class XMLConfig

    Public Sub fillComboboxWithProcsteps(ByRef items As ComboBox.ObjectCollection, ByVal uebersetze_sollwerte_spuren_procsteps As Boolean, ByVal p_babelfish As ECS_Sprachzugriff, ByVal ecs_sprachkuerzel As String, ByVal p_ist_startsegment As Boolean, ByVal p_vorheriger_procstep_no As Short)
        ' The collection is cleared first, so repeated calls replace the list rather than append
        ' to it.
        items.Clear()
        Dim followerNos As List(Of UInteger) = Nothing
        ' A previous step number of zero or less leaves followerNos as Nothing, so the follower
        ' check below is skipped and no step is dropped by it.
        If p_vorheriger_procstep_no > 0 Then
            followerNos = Proctep(p_vorheriger_procstep_no).Followers.ProcstepNos
        End If
        For procstepNo As Short = 1 To CShort(getProcStepAnzahl())
            ' For a start segment, only Folgesegment-type steps are excluded; otherwise only
            ' Startsegment-type steps are excluded, and other types pass in both cases. And/Or do
            ' not short-circuit, so both sides are always evaluated.
            If (p_ist_startsegment And Proctep(procstepNo).Followers.ProcstepType <> ICProcstepFollower.enRecipeProcstepType.Folgesegment) Or (Not p_ist_startsegment And Proctep(procstepNo).Followers.ProcstepType <> ICProcstepFollower.enRecipeProcstepType.Startsegment) Then
                If followerNos IsNot Nothing Then
                    If Not followerNos.Contains(CUInt(procstepNo)) Then
                        Continue For
                    End If
                End If
                If Not uebersetze_sollwerte_spuren_procsteps Then
                    ' The item value is the step's own No, not the loop index.
                    items.Add(New HlpIntInfo(CInt(Proctep(procstepNo).No), Proctep(procstepNo).Name, False))
                Else
                    ' The translated name is looked up using the language code, the step name and
                    ' its WerteID.
                    items.Add(New HlpIntInfo(CInt(Proctep(procstepNo).No), AnwKonfiguration.ICProcStep.getTranslatedProcstepNameForAufkohlkonfig(p_babelfish, ecs_sprachkuerzel, Proctep(procstepNo).Name, Proctep(procstepNo).WerteID), False))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each member has an explicit number, so the number order differs from the member order. For
    ''' example, SollwertWerteID_unterschiedlich is 12 but is grouped with members 2 to 6.
    ''' </summary>
    Public Enum enIsConfigEqual As Byte
        Unerwarteter_Fehler = 0
        Ok = 1

        Sollwerteanzahl_unterschiedlich = 2
        Sollwertbezeichnung_unterschiedlich = 3
        Sollwertminimum_unterschiedlich = 4
        Sollwertmaximum_unterschiedlich = 5
        Sollwertfunktion_unterschiedlich = 6
        SollwertWerteID_unterschiedlich = 12

        Steuerspuranzahl_unterschiedlich = 7
        Steuerspurbezeichnung_unterschiedlich = 8
        Steuerspurverriegelungen_unterschiedlich = 9
        SteuerspurWerteID_unterschiedlich = 10

        Verfahrensschrittanzahl_unterschiedlich = 13
        VerfahrensschrittWerteID_unterschiedlich = 14
        Verfahrensschritt_SollwertEnable_unterschiedlich = 15
        Verfahrensschritt_SteuerspurEnable_unterschiedlich = 16
    End Enum

    ''' <summary>
    ''' Members without an explicit value continue from the one before: undefiniert is 0 and
    ''' Anteil_Cu is 14. Explicit values then leave gaps, such as 15, 16, 19 and 21.
    ''' </summary>
    Public Enum enOldAufkohlenKonfigMapping As Byte
        undefiniert
        WerkstoffNr
        Werkstoffbezeichnung
        Interne_Bezeichnung
        Anteil_C
        Anteil_Si
        Anteil_Mn
        Anteil_P
        Anteil_S
        Anteil_Cr
        Anteil_Mo
        Anteil_Ni
        Anteil_V
        Anteil_Al
        Anteil_Cu
        Legierungsfaktor = 17   '=18  ''12.05.2011: ECS200510900042: neue Spaltenposition 18 -> 17
        ''' <summary>
        ''' Carbidgrenze has no explicit value, so it is 18, one above Legierungsfaktor. Changing
        ''' Legierungsfaktor moves it too.
        ''' </summary>
        Carbidgrenze     '=19  ''12.05.2011: ECS200510900042: neue Spaltenposition 19 -> 18
        Repraesentativer_Werkstoffdurchmesser = 20
        C_Gehalt_Fuer_Grenzhaerte = 22
        Aufkohlungstiefe = 23
        Korngroesse = 24
        Grenzhaerte = 27
        Abschreckintensitaet = 28
        Endtemp_Abschreckprozess = 29
        'Prozess Daten
        Sollwert_Temperatur = 31
        Sollwert_C_Pegel = 32
        Sollwert_Russgrenze = 33
        'folgende Sollwert-Spalten wurden am 20.12.10 in ECS002640 "Parametername" synchronisiert mit ECS000330
        Sollwert_Prozent_von_At = 35
        Sollwert_Rand_C = 36
        Sollwert_H2 = 37
        Sollwert_CO = 38
        Sollwert_Aufkohlanteil = 39
        Steuerspur_C_Pegel_Manuell = 41
        Steuerspur_Rand_C = 42
        Steuerspur_Russgrenze = 43
        Steuerspur_Auto_Diff = 44
        Steuerspur_Prozent_At_Eingabe = 46
        Steuerspur_Abschnittszeit_Eingabe = 47
        Steuerspur_Aufkohlanteil = 48
        Steuerspur_Haerteverlauf = 49
        Steuerspur_Online_Diff = 50
    End Enum


End Class
