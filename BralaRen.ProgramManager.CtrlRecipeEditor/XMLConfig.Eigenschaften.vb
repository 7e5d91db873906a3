' Gives read access to the recipe configuration held by this class. It offers lookups over the
' datafield, setpoint, control-track, userdata and process-step lists, plus their counts, the
' configured maximums and the TMS process steps. Each lookup scans its list in order and returns
' the first entry whose number or value-type ID matches. No match gives Nothing, -1 or 0,
' depending on the return type. The Aufkohlen helpers build on these lookups: a Shared predicate
' fixes the set of relevant value types, and instance checks combine it with the setpoint and
' userdata lookups. Every member reads the same member lists, so results follow whatever those
' lists hold at call time.
Option Strict Off
Option Explicit On 

Imports BralaRen.ProgramManager.Diffusion
Imports BralaRen.ProgramManager.CtrlRecipeEditor.AnwKonfiguration
Imports BralaRen.ProgramManager.CtrlRecipeEditor.AnwVerfahrensschritt
Imports BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRecipeAndConfig

Partial Public Class XMLConfig
#Region "Member"
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Scans the datafield list in order and returns the first entry whose No equals the argument.
    ''' It returns Nothing when none matches, so callers must check the result before using it.
    ''' </summary>
    Public ReadOnly Property DatafieldKonfigByNo(ByVal no As Integer) As ICDatafield
        Get
            For Each cdf As ICDatafield In m_datafield_konfig
                If cdf.No = no Then
                    Return cdf
                End If
            Next
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Returns the list object itself, not a copy. Adding or removing entries through it changes
    ''' what every lookup and count in this class sees.
    ''' </summary>
    Public ReadOnly Property DatafieldKonfigs() As List(Of ICDatafield)
        Get
            Return m_datafield_konfig
        End Get
    End Property
    Public ReadOnly Property Sollwerte() As List(Of ICSollwertKonfig)
        Get
            Return m_sollwert_konfig
        End Get
    End Property

    Public ReadOnly Property Steuerspuren() As List(Of ICSteuerspurKonfig)
        Get
            Return m_steuerspur_konfig
        End Get
    End Property


    
    ''' <summary>
    ''' Each count reads Count on its list field, so it throws if that field is Nothing.
    ''' </summary>
    Function getDatafieldsAnzahl() As Integer
        Return m_datafield_konfig.Count
    End Function

    Function getSollwerteAnzahl() As Integer
        Return m_sollwert_konfig.Count
    End Function

    Function getSteuerspurAnzahl() As Integer
        Return m_steuerspur_konfig.Count
    End Function

    Function getProcStepAnzahl() As Integer
        Return m_procstep_konfig.Count
    End Function
	
    ''' <summary>
    ''' Only the first setpoint with the given value-type ID is returned; later duplicates are never
    ''' reached.
    ''' </summary>
    Public ReadOnly Property SollwertKonfigByWerteID(ByVal werteID As enAufkohlenKonfigMapping) As ICSollwertKonfig
        Get
            For Each p As ICSollwertKonfig In Sollwerte
                If p.WerteID = werteID Then
                    Return p
                End If
            Next

            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' -1 signals no match. Two absent value types therefore both yield -1 and compare equal to
    ''' each other.
    ''' </summary>
    Public ReadOnly Property SollwertNoByWerteID(ByVal werteID As enAufkohlenKonfigMapping) As Short
        Get
            For Each p As ICSollwertKonfig In Sollwerte
                If p.WerteID = werteID Then
                    Return p.No
                End If
            Next

            Return -1
        End Get
    End Property
    ''' <summary>
    ''' The result is unsigned, so 0 rather than -1 serves as the not-found value here. A userdata
    ''' set numbered 0 gives the same result as a missing one.
    ''' </summary>
    Public ReadOnly Property UserdataNoByWerteID(ByVal werteID As enAufkohlenKonfigMapping) As UInt32
        Get
            For Each p As ICUserdataSetKonfig In UserdataKonfigs
                If p.ValueTypeID = werteID Then
                    Return p.No
                End If
            Next

            Return 0
        End Get
    End Property

    Public ReadOnly Property SteuerspurNoByWerteID(ByVal werteID As enAufkohlenKonfigMapping) As Short
        Get
            For Each p As ICSteuerspurKonfig In Steuerspuren
                If p.WerteID = werteID Then
                    Return p.No
                End If
            Next

            Return -1
        End Get
    End Property

    ''' <summary>
    ''' Returns a count of userdata sets and, through the ByRef argument, how many of the counted
    ''' sets are not encrypted. The ByRef counter is reset to 0 first, discarding the caller's
    ''' value. For a non-Aufkohlen recipe every set counts. Otherwise only sets whose type is not an
    ''' Aufkohlen userdata are counted. Example: 5 sets, 2 of them Aufkohlen userdata, and 1 of the
    ''' other 3 encrypted gives a return of 3 and a ByRef value of 2.
    ''' </summary>
    Function getUserdatenAnzahlDieUnabhaengigSindVomAufkohlenOPT(ByVal p_ist_AK_Rezept As Boolean, Optional ByRef p_anzahl_ohne_encryptete As UInt32 = 0) As UInt32
        p_anzahl_ohne_encryptete = 0

        If p_ist_AK_Rezept = False Then
            For Each ud As BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRecipeAndConfig.ICUserdataSetKonfig In m_userdata_konfig
                If ud.DataAttributeEncrypted = False Then
                    p_anzahl_ohne_encryptete += 1
                End If
            Next
            Return m_userdata_konfig.Count
        End If
        Dim ausgeblendet As UInt32 = 0

        For Each ud As BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRecipeAndConfig.ICUserdataSetKonfig In m_userdata_konfig
            ' istValueTypeIDAufkohlungsUserdate looks the type up in this same list. A set is
            ' excluded only if its type is in the fixed set and a userdata entry with that type
            ' exists.
            If istValueTypeIDAufkohlungsUserdate(ud.ValueTypeID) = False Then
                ausgeblendet += 1
                If ud.DataAttributeEncrypted = False Then
                    p_anzahl_ohne_encryptete += 1
                End If
            End If
        Next
        System.Diagnostics.Debug.WriteLine("TODO: getUserdatenAnzahlDieUnabhaengigSindVomAufkohlen -> die Encrypteten werden gehidden!!!")

        Return ausgeblendet
    End Function

    ''' <summary>
    ''' For an Aufkohlen recipe, counts the sets whose value type passes
    ''' istValueTypeIDGrundsaetzlichAufkohlrelevanterBerechnungswert. Any other recipe returns the
    ''' full count. Encryption plays no part here.
    ''' </summary>
    Function getUserdatenAnzahFuersAufkohlen(ByVal p_ist_AK_Rezept As Boolean) As UInt32
        If p_ist_AK_Rezept = False Then
            Return m_userdata_konfig.Count
        End If

        Dim iAnz As UInt32 = 0

        For Each ud As BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRecipeAndConfig.ICUserdataSetKonfig In m_userdata_konfig
            If istValueTypeIDGrundsaetzlichAufkohlrelevanterBerechnungswert(ud.ValueTypeID) Then
                iAnz = iAnz + 1
            End If
        Next

        Return iAnz
    End Function

    Public ReadOnly Property UserdataKonfigs() As List(Of ICUserdataSetKonfig)
        Get
            Return m_userdata_konfig
        End Get
    End Property

    ''' <summary>
    ''' Returns the entry rather than its number. istValueTypeIDAufkohlungsUserdate treats a Nothing
    ''' result as meaning the type is not configured.
    ''' </summary>
    Public ReadOnly Property UserdataKonfigByWerteID(ByVal p_valuetype_id As enAufkohlenKonfigMapping) As ICUserdataSetKonfig
        Get
            For Each p As ICUserdataSetKonfig In m_userdata_konfig
                If p.ValueTypeID = p_valuetype_id Then
                    Return p
                End If
            Next

            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Matches on the set number instead of the value type; Nothing when absent.
    ''' </summary>
    Public ReadOnly Property UserdataKonfigByNo(ByVal no As UInt32) As ICUserdataSetKonfig
        Get
            For Each cdf As ICUserdataSetKonfig In m_userdata_konfig
                If cdf.No = no Then
                    Return cdf
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Finds the process step by number and delegates the ID change to that step, returning the
    ''' step's result. False covers an unknown step number as well as any exception, which is only
    ''' written to debug output, so callers cannot tell these cases apart.
    ''' </summary>
    Function setProcstepWerteID(ByVal ps_no As Integer, ByVal werteID As Integer) As Boolean
        Try
            For Each ps As BralaRen.ProgramManager.CtrlRecipeEditor.AnwKonfiguration.ICProcStep In m_procstep_konfig
                If ps.No = ps_no Then
                    Return ps.setWerteIDWhileConvertingOldRecipe(werteID)
                End If
            Next

            Return False
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' -1 marks an absent step. istCOundH2Eingebbar uses ProcstepByWerteID instead, to get the step
    ''' itself.
    ''' </summary>
    Public ReadOnly Property ProcstepNoByWerteID(ByVal werteID As enProcessStepWerteID) As Integer
        Get
            For Each p As ICProcStep In Procteps
                If p.WerteID = werteID Then
                    Return p.No
                End If
            Next

            Return -1
        End Get
    End Property

    Public ReadOnly Property ProcstepByWerteID(ByVal werteID As enProcessStepWerteID) As ICProcStep
        Get
            For Each p As ICProcStep In Procteps
                If p.WerteID = werteID Then
                    Return p
                End If
            Next

            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' This is the same live list behind getProcStepAnzahl and every process-step lookup.
    ''' </summary>
    Public ReadOnly Property Procteps() As List(Of ICProcStep)
        Get
            Return m_procstep_konfig
        End Get
    End Property

    ''' <summary>
    ''' Looks up by step number rather than value-type ID; returns Nothing when absent.
    ''' </summary>
    Public ReadOnly Property Proctep(ByVal no As Short) As ICProcStep
        Get
            For Each ps As ICProcStep In m_procstep_konfig
                If ps.No = no Then
                    Return ps
                End If
            Next

            Return Nothing
        End Get
    End Property

#Region "TMS Verfahrensschritte"
    ''' <summary>
    ''' This list and the indexed lookup below both come from the m_verfahrensschritte object, which
    ''' is also where addTMSVerfahrensschritt forwards new entries.
    ''' </summary>
    Public ReadOnly Property TMSVerfahrensschritte() As List(Of VVerfahrensschritt)
        Get
            Return m_verfahrensschritte.Verfahrensschritte
        End Get
    End Property

    Public Sub addTMSVerfahrensschritt(ByVal no As Short, ByVal bezeichnung As String)
        m_verfahrensschritte.addVerfahrensschritt(no, bezeichnung)
    End Sub

    Public ReadOnly Property TMSVerfahrensschritt(ByVal no As Short) As VVerfahrensschritt
        Get
            Return m_verfahrensschritte(no)
        End Get
    End Property
#End Region

    ''' <summary>
    ''' These limits return stored fields. Unlike AktuelleSollwerte and AktuelleSteuerspuren, they
    ''' do not depend on how many entries the lists hold.
    ''' </summary>
    Public ReadOnly Property MaximaleRezeptnamensLaenge() As Short
        Get
            Return m_ProgNameLength
        End Get
    End Property

    Public ReadOnly Property MaximaleLoops() As Short
        Get
            Return m_NumOfLoopsMax
        End Get
    End Property
    Public ReadOnly Property MaximaleRezeptabschnitte() As Short
        Get
            Return m_NumOfSegMax
        End Get
    End Property
    Public ReadOnly Property MaximaleSollwerte() As Short
        Get
            Return m_NumOfSetpValMax
        End Get
    End Property
    Public ReadOnly Property MaximaleUserdaten() As Short
        Get
            Return m_NumOfUserdataSetsMax
        End Get
    End Property

    ''' <summary>
    ''' Count is an Integer narrowed implicitly to Short under Option Strict Off, so a count above
    ''' 32767 raises an overflow exception.
    ''' </summary>
    Public ReadOnly Property AktuelleSollwerte() As Short
        Get
            Return m_sollwert_konfig.Count

        End Get
    End Property

    Public ReadOnly Property AktuelleSteuerspuren() As Short
        Get
            Return m_steuerspur_konfig.Count
        End Get
    End Property
    Public ReadOnly Property MaximaleSteuerspuren() As Short
        Get
            Return m_NumOfTracksMax
        End Get
    End Property

    Public ReadOnly Property NumOfMaxPrograms As Integer
        Get
            Return m_NumOfPrograms
        End Get
    End Property

    ''' <summary>
    ''' A fixed membership test that uses no instance state, which is why it is Shared. The set
    ''' covers the Anteil_ types, the Sollwert_ types and the listed material and depth parameters.
    ''' The Or operators do not short-circuit, so every comparison is evaluated.
    ''' </summary>
    Public Shared Function istValueTypeIDGrundsaetzlichAufkohlrelevanterBerechnungswert(ByVal p_valuetype_id As enAufkohlenKonfigMapping) As Boolean
        Return _
              (p_valuetype_id = enAufkohlenKonfigMapping.Anteil_Al _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Anteil_C _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Anteil_Cr _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Anteil_Cu _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Anteil_Mn _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Anteil_Mo _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Anteil_Ni _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Anteil_P _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Anteil_S _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Anteil_Si _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Anteil_V _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Aufkohlungstiefe _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Carbidgrenze _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Abschreckintensitaet _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Grenzhaerte _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Korngroesse _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Repraesentativer_Werkstoffdurchmesser _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Legierungsfaktor _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Sollwert_Aufkohlanteil _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Sollwert_C_Pegel _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Sollwert_CO _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Sollwert_H2 _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Sollwert_Prozent_von_At _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Sollwert_Rand_C _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Sollwert_Russgrenze _
            Or p_valuetype_id = enAufkohlenKonfigMapping.WerkstoffNr _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Werkstoffbezeichnung _
            Or p_valuetype_id = enAufkohlenKonfigMapping.Interne_Bezeichnung _
            )
    End Function
    ''' <summary>
    ''' True only when the type is defined, is in the fixed set, and a userdata entry with that type
    ''' exists. Example: Anteil_C with a set typed Anteil_C gives True, and Anteil_C with no such
    ''' set gives False. A type outside the set returns False before any lookup.
    ''' </summary>
    Public Function istValueTypeIDAufkohlungsUserdate(ByVal p_valuetype_id As enAufkohlenKonfigMapping) As Boolean

        If p_valuetype_id = enAufkohlenKonfigMapping.undefiniert Then
            Return False
        End If

        If istValueTypeIDGrundsaetzlichAufkohlrelevanterBerechnungswert(p_valuetype_id) = False Then
            Return False
        End If


        Return Not (UserdataKonfigByWerteID(p_valuetype_id) Is Nothing)
    End Function
    ''' <summary>
    ''' True only when the step with this ID has both the CO and H2 setpoint numbers free. A missing
    ''' step returns False after a debug message. If either setpoint mapping is missing, reading No
    ''' on Nothing throws, and the Catch turns that into False. And evaluates both SollwertFree
    ''' calls.
    ''' </summary>
    Public Function istCOundH2Eingebbar(ByVal werteID As enProcessStepWerteID) As Boolean
        Try
            Dim ps As ICProcStep = ProcstepByWerteID(werteID)
            If ps Is Nothing Then
                System.Diagnostics.Debug.WriteLine("Procstep nicht vorhanden: " & werteID.ToString)
                Return False
            End If
            Dim no_CO As Short = SollwertKonfigByWerteID(enAufkohlenKonfigMapping.Sollwert_CO).No
            Dim no_H2 As Short = SollwertKonfigByWerteID(enAufkohlenKonfigMapping.Sollwert_H2).No
            Dim b As Boolean = ps.SollwertFree(no_CO) And ps.SollwertFree(no_H2)
            Return b
        Catch ex As Exception
            Se.Monitor.Write(ex)
            System.Diagnostics.Debug.WriteLine(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Setpoint counterpart of istValueTypeIDAufkohlungsUserdate: it applies the same two filters,
    ''' then requires a configured setpoint with that value type.
    ''' </summary>
    Public Function istValueTypeIDAufkohlungsSollwert(ByVal p_valuetype_id As enAufkohlenKonfigMapping) As Boolean

        If p_valuetype_id = enAufkohlenKonfigMapping.undefiniert Then
            Return False
        End If

        If istValueTypeIDGrundsaetzlichAufkohlrelevanterBerechnungswert(p_valuetype_id) = False Then
            Return False
        End If

        Return Not (SollwertKonfigByWerteID(p_valuetype_id) Is Nothing)
    End Function

    ''' <summary>
    ''' True only for an Aufkohlen recipe whose setpoint number maps to one of the Anteil_ types or
    ''' Aufkohlungstiefe through Legierungsfaktor. The Sollwert_ and identifier types of the Shared
    ''' set are not included. Each comparison calls SollwertNoByWerteID, so the setpoint list is
    ''' scanned once per type. Because a missing mapping yields -1, passing -1 returns True whenever
    ''' any listed type has no setpoint.
    ''' </summary>
    Public Function istSollwertNoAufkohlungsSollwertDerNurImInitAbschnittenVerwendetWird(ByVal sollwert_no As Short, ByVal istAufkohlung As Boolean) As Boolean

        If istAufkohlung = False Then
            Return False
        End If

        If (sollwert_no = SollwertNoByWerteID(enAufkohlenKonfigMapping.Anteil_Al) _
            Or sollwert_no = SollwertNoByWerteID(enAufkohlenKonfigMapping.Anteil_C) _
            Or sollwert_no = SollwertNoByWerteID(enAufkohlenKonfigMapping.Anteil_Cr) _
            Or sollwert_no = SollwertNoByWerteID(enAufkohlenKonfigMapping.Anteil_Cu) _
            Or sollwert_no = SollwertNoByWerteID(enAufkohlenKonfigMapping.Anteil_Mn) _
            Or sollwert_no = SollwertNoByWerteID(enAufkohlenKonfigMapping.Anteil_Mo) _
            Or sollwert_no = SollwertNoByWerteID(enAufkohlenKonfigMapping.Anteil_Ni) _
            Or sollwert_no = SollwertNoByWerteID(enAufkohlenKonfigMapping.Anteil_P) _
            Or sollwert_no = SollwertNoByWerteID(enAufkohlenKonfigMapping.Anteil_S) _
            Or sollwert_no = SollwertNoByWerteID(enAufkohlenKonfigMapping.Anteil_Si) _
            Or sollwert_no = SollwertNoByWerteID(enAufkohlenKonfigMapping.Anteil_V) _
            Or sollwert_no = SollwertNoByWerteID(enAufkohlenKonfigMapping.Aufkohlungstiefe) _
            Or sollwert_no = SollwertNoByWerteID(enAufkohlenKonfigMapping.Carbidgrenze) _
            Or sollwert_no = SollwertNoByWerteID(enAufkohlenKonfigMapping.Abschreckintensitaet) _
            Or sollwert_no = SollwertNoByWerteID(enAufkohlenKonfigMapping.Grenzhaerte) _
            Or sollwert_no = SollwertNoByWerteID(enAufkohlenKonfigMapping.Korngroesse) _
            Or sollwert_no = SollwertNoByWerteID(enAufkohlenKonfigMapping.Repraesentativer_Werkstoffdurchmesser) _
            Or sollwert_no = SollwertNoByWerteID(enAufkohlenKonfigMapping.Legierungsfaktor) _
            ) Then Return True


        Return False

    End Function
    
#End Region
End Class
