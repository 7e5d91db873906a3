''' <summary>
''' Geordnete Prozessschritte eines Aufkohlprogramms, je Rezeptabschnitt einer.
''' </summary>
Public Class SEProzess

    Public Enum en_addProzessSchritt
        Ok
        keine_Ende_Steuerung
    End Enum

    ''' <summary>
    ''' Steps in list order are the simulation order: the diffusion class walks them by index from 0
    ''' up to Count, and clone swaps in a whole new list.
    ''' </summary>
    Private m_schritte As New List(Of ProzessSchritt)

    ''' <summary>
    ''' Hands out the live list rather than a snapshot, so adding or clearing steps while a caller
    ''' enumerates makes the List enumerator throw.
    ''' </summary>
    Public ReadOnly Property ProzessSchritte As IEnumerable(Of ProzessSchritt)
        Get
            Return m_schritte
        End Get
    End Property

    Public ReadOnly Property ProzessSchritteAnzahl As Integer
        Get
            Return m_schritte.Count
        End Get
    End Property

    ''' <summary>Schritt am 0-basierten Abschnittsindex.</summary>
    Public Function ProzessSchrittBySegIndex(index As Integer) As ProzessSchritt
        ' An index outside 0 to Count-1 throws from the List indexer, so callers check against
        ' ProzessSchritteAnzahl first.
        Return m_schritte(index)
    End Function

    Public Function get_ProzessSchrittBySegIndex(index As Integer) As ProzessSchritt
        Return ProzessSchrittBySegIndex(index)
    End Function

    ''' <summary>
    ''' After clearing, the next value-based addProzessSchritt builds the start step again, because
    ''' that depends only on Count being 0.
    ''' </summary>
    Public Sub clearProzessSchritte()
        m_schritte.Clear()
    End Sub

    Public Sub clone(quelle As SEProzess)
        ' Replaces the list rather than appending, and copies each step, so durations the
        ' simulation writes into DauerInMinuten land on the copies and leave the source process
        ' unchanged.
        m_schritte = quelle.m_schritte.Select(Function(s) s.kopie()).ToList()
    End Sub

    ''' <summary>
    ''' This overload takes a finished step: it sets ColumnGridIndex and skips the start-step and
    ''' ramp logic of the value-based overload.
    ''' </summary>
    Public Sub addProzessSchritt(colIndex As Integer, schritt As ProzessSchritt)
        schritt.ColumnGridIndex = colIndex
        m_schritte.Add(schritt)
    End Sub

    ''' <summary>
    ''' Baut einen Schritt aus den Werten eines Rezeptabschnitts. Wie im Programmgrid ist der erste Schritt der
    ''' Startabschnitt (Halten, volle Kapazitaet, keine Ende-Steuerung); ein Temperaturwechsel endet auf der
    ''' Temperatur. Ein Halteschritt endet auf der Abschnittszeit oder, wenn seine Zeit berechnet wird, auf
    ''' % von AT; die so simulierte Zeit steht danach in DauerInMinuten (ZeitIstMitEigenemAbschnittszeitglied).
    ''' </summary>
    Public Function addProzessSchritt(dauerMin As Double, temp As Double, pvat As Double, russgrenze As Double, cpegel As Double, randC As Double, co As Double, h2 As Double,
                                      spurCPegelManuell As Boolean, spurRandC As Boolean, spurRussgrenze As Boolean, autodiff As Boolean,
                                      segZeitRechnen As Boolean, pvatAltBerechnet As Boolean, ohneWerteID As Boolean) As en_addProzessSchritt
        Dim s As New ProzessSchritt(h2, co, 0)
        s.DauerInMinuten = dauerMin
        ' The start step ends on AUS, so the simulation closes it at once with duration 0; its
        ' hold temperature and gas values only seed the initial state.
        If m_schritte.Count = 0 Then
            s.initTemperaturSteuerung(ProzessSchritt.Temperatursteuerung.HALTEN, temp)
            s.initCPegelSteuerung(ProzessSchritt.C_Pegel_Steuerung.VolleKapazitaet, 0, False, False)
            s.initEndeSteuerung(ProzessSchritt.EndeSteuerung.AUS, 0)
            m_schritte.Add(s)
            Return en_addProzessSchritt.Ok
        End If

        Dim letzter As ProzessSchritt = m_schritte.Last()
        ' Start temperature for the new step: a previous hold's set point, or a previous ramp's
        ' target. This relies on ramps always ending on Temperatur.
        Dim vorher As Double = If(letzter.Temp_Typ = ProzessSchritt.Temperatursteuerung.HALTEN, letzter.Temp_Strg, letzter.Ende)
        ' The rate is in K/min, rounded to 5 places. For example, 850 to 930 °C over 40 min gives
        ' 2 K/min. A zero duration falls back to 3 K/min.
        Dim rate As Double = If(dauerMin = 0, 3.0, Math.Round(Math.Abs(temp - vorher) / dauerMin, 5))
        ' Equal temperatures make a hold, whatever the duration.
        If temp > vorher Then
            s.initTemperaturSteuerung(ProzessSchritt.Temperatursteuerung.HEIZEN, rate)
        ElseIf temp < vorher Then
            s.initTemperaturSteuerung(ProzessSchritt.Temperatursteuerung.KUEHLEN, rate)
        Else
            s.initTemperaturSteuerung(ProzessSchritt.Temperatursteuerung.HALTEN, temp)
        End If

        ' Precedence: no-values, then manual C-level, soot limit, surface C, auto. Keine makes the
        ' simulation keep the previous level.
        If ohneWerteID Then
            s.initCPegelSteuerung(ProzessSchritt.C_Pegel_Steuerung.NichtAktiv, 0, False, False)
        ElseIf spurCPegelManuell Then
            s.initCPegelSteuerung(ProzessSchritt.C_Pegel_Steuerung.CPegel, cpegel, False, False)
        ElseIf spurRussgrenze Then
            s.initCPegelSteuerung(ProzessSchritt.C_Pegel_Steuerung.Russgrenze, russgrenze, False, False)
        ElseIf spurRandC Then
            s.initCPegelSteuerung(ProzessSchritt.C_Pegel_Steuerung.RandC, randC, False, False)
        ElseIf autodiff Then
            ' AutoC reuses the soot-limit percentage; during simulation it is additionally capped
            ' at full capacity.
            s.initCPegelSteuerung(ProzessSchritt.C_Pegel_Steuerung.AutoC, russgrenze, False, False)
        Else
            s.initCPegelSteuerung(ProzessSchritt.C_Pegel_Steuerung.Keine, 0, False, False)
        End If

        If s.Temp_Typ <> ProzessSchritt.Temperatursteuerung.HALTEN Then
            s.initEndeSteuerung(ProzessSchritt.EndeSteuerung.Temperatur, CSng(temp))
        ElseIf pvatAltBerechnet Or (autodiff And Not segZeitRechnen) Then
            s.initEndeSteuerung(ProzessSchritt.EndeSteuerung.ZeitIstMitEigenemAbschnittszeitglied, CSng(pvat))
        ElseIf segZeitRechnen Then
            s.initEndeSteuerung(ProzessSchritt.EndeSteuerung.Zeit, CSng(dauerMin))
        Else
            ' The step is not added, so the next call still measures its start temperature from
            ' the earlier last step.
            Return en_addProzessSchritt.keine_Ende_Steuerung
        End If
        m_schritte.Add(s)
        Return en_addProzessSchritt.Ok
    End Function

    ''' <summary>
    ''' Ein Prozessschritt: Temperatur-, C-Pegel- und Ende-Steuerung. Werte: Temperatur in °C (beim Heizen und
    ''' Kuehlen die Rate in K/min), C-Pegel in % C, Russgrenze und AutoC in % der Russgrenze, Randkohlenstoff in
    ''' % C; Ende: Zeit in min, Temperatur in °C, AT/PvAT in % der Ziel-Aufkohlungstiefe.
    ''' </summary>
    Public Class ProzessSchritt

        Public Enum Temperatursteuerung
            HEIZEN
            KUEHLEN
            HALTEN
        End Enum

        ''' <summary>Russ = Russgrenze, Randkohlenstoff = RandC und ProzentVonAt = AutoC sind dieselben Steuerungen.</summary>
        Public Enum C_Pegel_Steuerung
            Keine
            NichtAktiv
            CPegel
            Russgrenze
            RandC
            AutoC
            VolleKapazitaet
            Pegelverlauf
            Russ = Russgrenze
            Randkohlenstoff = RandC
            ProzentVonAt = AutoC
        End Enum

        ''' <summary>AT und PvAT enden beide auf Ende % der Ziel-Aufkohlungstiefe.</summary>
        Public Enum EndeSteuerung
            AUS
            Zeit
            Temperatur
            AT
            ZeitIstMitEigenemAbschnittszeitglied
            PvAT = AT
        End Enum

        Public Property ColumnGridIndex As Integer
        Public Property Verfahrensschritt_No As Integer
        ''' <summary>
        ''' Assigning a Double duration rounds it to a whole minute. The simulation overwrites this
        ''' with the minutes it actually ran.
        ''' </summary>
        Public Property DauerInMinuten As Integer
        Public Property Temp_Typ As Temperatursteuerung
        Public Property Temp_Strg As Double
        Public Property CPegel_Typ As C_Pegel_Steuerung
        Public Property CPegel_Strg As Double
        Public Property Ende_Typ As EndeSteuerung
        Public Property Ende As Double
        Public Property Spur_Haerteverlauf As Boolean
        Public Property Spur_AufkohlZuDiff As Boolean
        Public Property H2 As Double
        Public Property CO As Double

        ''' <summary>
        ''' Control types stay at their enum defaults (HEIZEN, Keine, AUS) until the init methods
        ''' run.
        ''' </summary>
        Public Sub New(h2 As Double, co As Double, procstepNo As Integer)
            Me.H2 = h2
            Me.CO = co
            Verfahrensschritt_No = procstepNo
        End Sub

        Public Sub New(colIndex As Integer, temp_typ As Temperatursteuerung, temp As Double, cpegel_typ As C_Pegel_Steuerung, cwert As Double,
                       ende_typ As EndeSteuerung, endwert As Double, h2 As Double, co As Double, procstepNo As Integer,
                       spurHaerteverlauf As Boolean, spurAufkohlZuDiff As Boolean, dauerInMinuten As Integer)
            Me.New(h2, co, procstepNo)
            ColumnGridIndex = colIndex
            initTemperaturSteuerung(temp_typ, temp)
            initCPegelSteuerung(cpegel_typ, cwert, spurHaerteverlauf, spurAufkohlZuDiff)
            initEndeSteuerung(ende_typ, CSng(endwert))
            Me.DauerInMinuten = dauerInMinuten
        End Sub

        Public Sub initTemperaturSteuerung(typ As Temperatursteuerung, wert As Double)
            Temp_Typ = typ
            Temp_Strg = wert
        End Sub

        Public Sub initCPegelSteuerung(typ As C_Pegel_Steuerung, wert As Double, steuerHaerteverlauf As Boolean, steuerAufkohlZuDiff As Boolean)
            CPegel_Typ = typ
            CPegel_Strg = wert
            Spur_Haerteverlauf = steuerHaerteverlauf
            Spur_AufkohlZuDiff = steuerAufkohlZuDiff
        End Sub

        ''' <summary>
        ''' The end value passes through Single, so it keeps only single precision.
        ''' </summary>
        Public Sub initEndeSteuerung(typ As EndeSteuerung, wert As Single)
            Ende_Typ = typ
            Ende = wert
        End Sub

        Friend Function kopie() As ProzessSchritt
            ' Every property is a value type, so this shallow copy is fully independent of the
            ' original.
            Return DirectCast(MemberwiseClone(), ProzessSchritt)
        End Function

    End Class

End Class
