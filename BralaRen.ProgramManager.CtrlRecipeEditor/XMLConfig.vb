' Holds one part of the XMLConfig class: the pools of configuration entries (procedure steps,
' control tracks, locks, setpoints, userdata sets, data fields), size limits, and helpers around
' them. A shared mapping turns old numeric value IDs into the carburizing mapping enum. The
' offline XML configuration is read from application settings. Copy loads this object from a
' complete recipe XML and raises an error when the reader reports failure. isEqual compares this
' configuration with another one in a fixed order and returns the first difference it finds.
Imports System.IO
Imports System.Text
Imports Monitor = Se.Monitor
Imports BralaRen.ProgramManager.ProgramManagerCommon

Partial Public Class XMLConfig

#Region " Membervariablen  "
    ''' <summary>
    ''' definiert die zugrundeliegende Konfig-Version
    ''' </summary>
    ''' <remarks></remarks>
    Private m_konfig_version As String = AktuelleVersion

    ''' <summary>
    ''' Namen der Verfahrensschritte der TMS
    ''' </summary>
    ''' <remarks></remarks>
    Private m_verfahrensschritte As New AnwVerfahrensschritt

    ''' <summary>
    ''' Created together with the object, so it is never Nothing before first use.
    ''' </summary>
    Private m_tms_procsteps_XML As XMLProcstep = New XMLProcstep

    ''' <summary>
    ''' Definiert die möglichen Verfahrensschritte.
    ''' Weitere - kundenspezifische - Verfahrensschritte können durch eigene Implementierung der
    ''' Verfahrensschrittinterface hinzugefügt werden
    ''' </summary>
    Private m_procstep_konfig As List(Of AnwKonfiguration.ICProcStep) = New List(Of AnwKonfiguration.ICProcStep)

    ''' <summary>
    ''' Pool an Steuerspurkonfigurationen
    ''' </summary>
    ''' <remarks></remarks>
    Private m_steuerspur_konfig As New List(Of AnwKonfiguration.ICSteuerspurKonfig)

    ''' <summary>
    ''' Pool an Verriegelungen
    ''' </summary>
    ''' <remarks></remarks>
    Private m_locks As New AnwKonfiguration.ICLock

    ''' <summary>
    ''' Pool an Sollwertkonfigurationen
    ''' </summary>
    ''' <remarks></remarks>
    Private m_sollwert_konfig As New List(Of AnwKonfiguration.ICSollwertKonfig)

    ''' <summary>
    ''' Enthält die möglichen Userdatas-Sätze
    ''' </summary>
    ''' <remarks></remarks>
    Private m_userdata_konfig As New List(Of AnwECSRecipeAndConfig.ICUserdataSetKonfig)

    ''' <summary>
    ''' Enthält die möglichen Datenfelder
    ''' </summary>
    Private m_datafield_konfig As New List(Of AnwECSRecipeAndConfig.ICDatafield)

    ''' <summary>
    ''' The maximum counts start at zero, the program name length at 32 and the character set at
    ''' Nothing; they keep these defaults until something assigns them.
    ''' </summary>
    Private m_NumOfLoopsMax As Short = 0
    Private m_NumOfSegMax As Short = 0
    Private m_NumOfSetpValMax As Short = 0
    Private m_NumOfTracksMax As Short = 0
    Private m_NumOfUserdataSetsMax As Short = 0
    Private m_NumOfPrograms As Integer = 0
    Private m_ProgNameLength As Short = 32
    Private m_CharacterSet As String = Nothing
#End Region

    ''' <summary>
    ''' Public marker value -1; isEqual uses the same -1 as the default and reset value of its error
    ''' numbers.
    ''' </summary>
    Public Const SollwertNoOrSteuerspurNoByWerteIDNotavailable As Integer = -1

    ''' <summary>
    ''' Datensätze leicht gekürzt existieren bereits herausgegeben, um kompatibel zu bleiben müssen sie wie folgt gemappt werden
    ''' </summary>
    ''' <param name="old_werteID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function convertOldWerteIDToNewWerteID(ByVal old_werteID As Integer) As AnwKonfiguration.enAufkohlenKonfigMapping
        ' Translates the old numeric IDs one by one into enum members. For example, old ID 28
        ' returns Abschreckintensitaet, and old ID 4 returns Anteil_C.
        Select Case old_werteID

            Case 28
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Abschreckintensitaet
            Case 13
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al
            Case 4
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C
            Case 9
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr
            Case 14
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu
            Case 6
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn
            Case 10
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo
            Case 11
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni
            Case 7
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P
            Case 8
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S
            Case 5
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si
            Case 12
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V
            Case 23
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Aufkohlungstiefe
            Case 22
                Return AnwKonfiguration.enAufkohlenKonfigMapping.C_Gehalt_Fuer_Grenzhaerte
            Case 18
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Carbidgrenze
            Case 27
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Grenzhaerte
            Case 24
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Korngroesse
            Case 17
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Legierungsfaktor
            Case 20
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Repraesentativer_Werkstoffdurchmesser
            Case 39
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Aufkohlanteil
            Case 32
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_C_Pegel
            Case 38
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_CO
            Case 37
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_H2
            Case 35
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At
            Case 36
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Rand_C
            Case 33
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Russgrenze
            Case 31
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Temperatur
            Case 47
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Abschnittszeit_Eingabe
            Case 48
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil
            Case 44
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Auto_Diff
            Case 41
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell
            Case 49
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf
            Case 50
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Online_Diff
            Case 46
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe
            Case 42
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Rand_C
            Case 43
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Steuerspur_Russgrenze
            ' Any old ID without its own case, such as 15 or 40, and any value above 50 returns
            ' undefiniert rather than throwing.
            Case Else
                Return AnwKonfiguration.enAufkohlenKonfigMapping.undefiniert
        End Select

    End Function


    ''' <summary>
    ''' Liefert die aktuelle offlinemäßig existierende XMLKonfiguration als String zurück.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getOfflineDiffusionsXMLStr() As String
        Try
            ' The XML is stored across two settings and is joined in a fixed order: PSW1 first,
            ' then PSW2. The result is returned unchanged.
            Dim xml As String = My.Settings.KonfigAKEnglischWithPSW1 & My.Settings.KonfigAKEnglischWithPSW2
            Return xml

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)

            ' When reading fails, a second attempt rebuilds the same string and writes it to a
            ' file in the temporary folder. Errors from that attempt are only logged and never
            ' reach the caller.
            Try
                Dim d = My.Settings.KonfigAKEnglischWithPSW1 & My.Settings.KonfigAKEnglischWithPSW2

                ' The path is the temporary folder plus "\CarboConfig.xml". Passing False
                ' overwrites any existing file instead of appending to it, and the text is written
                ' as UTF-8.
                Dim s As New StreamWriter(AnwECSRegistry.PfadTemporaerteDateien & "\" & "CarboConfig.xml", False, System.Text.Encoding.UTF8)
                s.WriteLine(d)
                s.Close()
            Catch e As Exception
                Debug.WriteLine(e.ToString)
                Monitor.Write(e)
            End Try

            ' After any failure the caller receives vbNullString, which is Nothing for a String,
            ' not an empty XML document.
            Return vbNullString
        End Try
    End Function

    ''' <summary>
    ''' Loads this configuration from a complete recipe XML, using the language code from
    ''' AnwECSRegistry.Sprachkuerzel.
    ''' </summary>
    Public Sub Copy(ByVal xml_complete_recipe As String)
        Dim success As Boolean = False
        ' The reader reports its outcome through success, which starts as False.
        readConfigAndTMSStepFromXMLRecipe(xml_complete_recipe, AnwECSRegistry.Sprachkuerzel, success, False, False)

        ' If success is still False after the read, the exception with the message "crc_check
        ' failed" is raised, so callers must be ready to catch it.
        If success = False Then
            Throw New Exception("crc_check failed")
        End If
    End Sub

    ''' <summary>
    ''' Beschreibt die aktuelle Version der XML-Konfigurationsdaten
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property AktuelleVersion() As String
        Get
            Return "1.5"
        End Get
    End Property

    ''' <summary>
    ''' Liefert die Codepage der XML-Kodierung (ISO-8859-15) zurück.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property XMLKodierung() As Integer
        Get
            Return 28605
        End Get
    End Property

    ''' <summary>
    ''' Checks run in a fixed order: setpoints first, then control tracks, then procedure steps. The
    ''' first mismatch ends the comparison, so only one difference is reported even when several
    ''' exist. Entries in the other configuration are looked up by each entry's No, not by list
    ''' position.
    ''' </summary>
    Public Function isEqual(ByVal p_comparer As XMLConfig, Optional ByVal error_no As Integer = -1, Optional ByVal error_no2 As Integer = -1) As enIsConfigEqual
        ' Any exception, for example from looking up a No that the comparer lacks, is logged, and
        ' the method then returns Unerwarteter_Fehler.
        Try
            If Not Sollwerte.Count = p_comparer.Sollwerte.Count Then
                Return enIsConfigEqual.Sollwerteanzahl_unterschiedlich
            End If

            For Each this_sollwert_konfig As AnwKonfiguration.ICSollwertKonfig In Sollwerte
                ' error_no is set to the number of the entry being checked before each comparison.
                error_no = this_sollwert_konfig.No

                ' Names are compared after ToLower, so "Temp" and "temp" count as equal. The range
                ' limits, the function and the WerteID must match exactly.
                If Not this_sollwert_konfig.Name.ToLower.Equals(p_comparer.Sollwert(this_sollwert_konfig.No).Name.ToLower) Then
                    Return enIsConfigEqual.Sollwertbezeichnung_unterschiedlich
                End If
                If Not this_sollwert_konfig.LowRange = p_comparer.Sollwert(this_sollwert_konfig.No).LowRange Then
                    Return enIsConfigEqual.Sollwertminimum_unterschiedlich
                End If
                If Not this_sollwert_konfig.HighRange = p_comparer.Sollwert(this_sollwert_konfig.No).HighRange Then
                    Return enIsConfigEqual.Sollwertmaximum_unterschiedlich
                End If
                If Not this_sollwert_konfig.Funktion = p_comparer.Sollwert(this_sollwert_konfig.No).Funktion Then
                    Return enIsConfigEqual.Sollwertfunktion_unterschiedlich
                End If
                If Not this_sollwert_konfig.WerteID.Equals(p_comparer.Sollwert(this_sollwert_konfig.No).WerteID) Then
                    Return enIsConfigEqual.SollwertWerteID_unterschiedlich
                End If
            Next

            ' error_no goes back to -1 between sections, so it only ever holds a number from the
            ' section currently being checked.
            error_no = -1

            If Not Steuerspuren.Count = p_comparer.Steuerspuren.Count Then
                Return enIsConfigEqual.Steuerspuranzahl_unterschiedlich
            End If
            For Each this_steuerspur_konfig As AnwKonfiguration.ICSteuerspurKonfig In Steuerspuren
                error_no = this_steuerspur_konfig.No
                If Not this_steuerspur_konfig.Name.ToLower.Equals(p_comparer.Steuerspur(this_steuerspur_konfig.No).Name.ToLower) Then
                    Return enIsConfigEqual.Steuerspurbezeichnung_unterschiedlich
                End If
                ' Locks are fetched for the same track number from both configurations and
                ' compared as a list of numbers.
                Dim p_comparer_locks = p_comparer.getSteuerspurLocks(this_steuerspur_konfig.No)
                Dim this_locks = getSteuerspurLocks(this_steuerspur_konfig.No)

                ' Lock order does not matter: equal counts, plus every one of this track's lock
                ' numbers found in the comparer's list, count as equal. For example, {1,3} against
                ' {3,1} passes, while {1,3} against {1,4} fails because 3 is missing.
                If Not this_locks.Count = p_comparer_locks.Count Then
                    Return enIsConfigEqual.Steuerspurverriegelungen_unterschiedlich
                End If

                For Each no In this_locks
                    If Not p_comparer_locks.Contains(no) Then
                        Return enIsConfigEqual.Steuerspurverriegelungen_unterschiedlich
                    End If
                Next

                If Not this_steuerspur_konfig.WerteID.Equals(p_comparer.Steuerspur(this_steuerspur_konfig.No).WerteID) Then
                    Return enIsConfigEqual.SteuerspurWerteID_unterschiedlich
                End If
            Next

            error_no = -1

            ' The procedure step check runs only after the setpoints and tracks already match.
            ' Because of that, the inner loops can use this object's setpoint and track numbers as
            ' indices into both configurations.
            If Not Procteps.Count = p_comparer.Procteps.Count Then
                Return enIsConfigEqual.Verfahrensschrittanzahl_unterschiedlich
            End If

            For Each this_verfahrensschritt_konfig As AnwKonfiguration.ICProcStep In Procteps
                error_no = this_verfahrensschritt_konfig.No
                If Not this_verfahrensschritt_konfig.WerteID.Equals(p_comparer.Proctep(this_verfahrensschritt_konfig.No).WerteID) Then
                    Return enIsConfigEqual.VerfahrensschrittWerteID_unterschiedlich
                End If
                ' For each procedure step, the enable flag of every setpoint is compared, with the
                ' setpoint's No used as the index. error_no2 holds the number of that setpoint.
                For Each this_sollwert_konfig In Sollwerte
                    error_no2 = this_sollwert_konfig.No
                    If Not this_verfahrensschritt_konfig.SollwertFree(this_sollwert_konfig.No).Equals(p_comparer.Proctep(this_verfahrensschritt_konfig.No).SollwertFree(this_sollwert_konfig.No)) Then
                        Return enIsConfigEqual.Verfahrensschritt_SollwertEnable_unterschiedlich
                    End If
                Next
                ' For each track, both the enable flag and the must-be-on flag are compared. Both
                ' mismatches return Verfahrensschritt_SteuerspurEnable_unterschiedlich, so the
                ' result alone does not tell which of the two flags differed.
                For Each this_steuerspur_konfig In Steuerspuren
                    error_no2 = this_steuerspur_konfig.No
                    If Not this_verfahrensschritt_konfig.SteuerspurFree(this_steuerspur_konfig.No).Equals(p_comparer.Proctep(this_verfahrensschritt_konfig.No).SteuerspurFree(this_steuerspur_konfig.No)) Then
                        Return enIsConfigEqual.Verfahrensschritt_SteuerspurEnable_unterschiedlich
                    End If
                    If Not this_verfahrensschritt_konfig.SteurspurMustOn(this_steuerspur_konfig.No).Equals(p_comparer.Proctep(this_verfahrensschritt_konfig.No).SteurspurMustOn(this_steuerspur_konfig.No)) Then
                        Return enIsConfigEqual.Verfahrensschritt_SteuerspurEnable_unterschiedlich
                    End If

                Next

            Next
            ' Ok is reached only when all counts, names, ranges, functions, WerteIDs, locks and
            ' per-step flags match.
            Return enIsConfigEqual.Ok
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
        End Try

        ' Reached only through the Catch block, because every normal path returns earlier.
        Return enIsConfigEqual.Unerwarteter_Fehler

    End Function

End Class
