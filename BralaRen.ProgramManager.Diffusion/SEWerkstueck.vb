''' <summary>
''' Werkstueck: Abschreckung, Korngroesse, repraesentativer Durchmesser, Ziel-Aufkohlungstiefe und Grenzhaerte.
''' Die Haerte haengt vom Kohlenstoffgehalt ab (Haertbarkeit nach Just) und ergibt den Grenzkohlenstoff.
''' </summary>
Public Class SEWerkstueck

    ''' <summary>Grundformen mit ihrem Faktor auf den gleichwertigen Rundquerschnitt (siehe berechneRepraesentativenWerkstoffDurchmesser).</summary>
    Public Enum GrundformTyp
        BARofCIRCLE
        BARofSIXCORNER
        BARofFOURCORNER
        CYLINDRICAL_INFULLbodyD200mm
        RINGofRING
        RINGofHOLLOWBODY
        HOLLOWBODYofHOLLOWBODY
        HOLLOWBODYofRING
        ONESIDECLOSEDHOLLOWBODY
    End Enum

    Public Property Abmessung As Double
    Public Property RepWerkstoffdurchmesser As Double
    Public Property Korngroesse As Integer
    Public Property AbschreckIntensitaet As Double
    ''' <summary>Ziel-Aufkohlungstiefe in mm.</summary>
    Public Property EHT As Double
    ''' <summary>Grenzhaerte in HV.</summary>
    Public Property Grenzhaerte As Double

    Private m_werkstoff As SEWerkstoff
    Private m_grenz_kohlenstoff As Double

    ''' <summary>Kohlenstoffgehalt in %, bei dem nach dem Abschrecken die Grenzhaerte erreicht wird.</summary>
    Public ReadOnly Property GrenzKohlenstoff As Double
        Get
            Return m_grenz_kohlenstoff
        End Get
    End Property

    Public Sub init(abschreckintensitaet As Double, korngroesse As Double, repDurchmesser As Double, aufkohlungstiefe As Double, grenzhaerte As Double)
        Me.AbschreckIntensitaet = abschreckintensitaet
        Me.Korngroesse = CInt(korngroesse)
        Me.RepWerkstoffdurchmesser = repDurchmesser
        Me.Abmessung = repDurchmesser
        Me.EHT = aufkohlungstiefe
        Me.Grenzhaerte = grenzhaerte
    End Sub

    ''' <summary>Bestimmt den Grenzkohlenstoff durch Intervallhalbierung auf der (steigenden) Haertekurve.</summary>
    Public Sub RechneAlles(werkstoff As SEWerkstoff)
        m_werkstoff = werkstoff
        Dim unten As Double = 0, oben As Double = 1.2
        For i As Integer = 1 To 40
            m_grenz_kohlenstoff = (unten + oben) / 2
            If SEDiffusion.Hrc2Hv(Haerte(m_grenz_kohlenstoff)) < Grenzhaerte Then unten = m_grenz_kohlenstoff Else oben = m_grenz_kohlenstoff
        Next
    End Sub

    ''' <summary>
    ''' Haerte in HRC nach dem Abschrecken bei c % Kohlenstoff: Jominy-Haerte nach Just am gleichwertigen
    ''' Stirnabstand der Randzone, begrenzt durch die Martensithaerte 60 * Wurzel(C) + 20.
    ''' </summary>
    Friend Function Haerte(c As Double) As Double
        Dim wc As Double = Math.Sqrt(Math.Min(Math.Max(c, 0), 0.6))
        ' Stirnabstand in mm, der der Randzone des repraesentativen Durchmessers bei dieser Abschreckintensitaet entspricht
        Dim e As Double = Math.Max(0.095 * RepWerkstoffdurchmesser / Math.Sqrt(Math.Max(AbschreckIntensitaet, 0.05)), 0.5)
        With m_werkstoff
            Dim just As Double = 95 * wc - 0.00276 * e * e * wc + 20 * .Cr + 38 * .Mo + 14 * .Mn + 5.5 * .Ni + 6.1 * .Si + 39 * .V + 96 * .P _
                                 - 0.81 * Korngroesse - 12.28 * Math.Sqrt(e) + 0.898 * e - 13
            Return Math.Min(just, 60 * wc + 20)
        End With
    End Function

    ''' <summary>Gleichwertiger Rundquerschnitt: Nennmass (Durchmesser, Schluesselweite, kleinste Kante oder Wandstaerke) mal Formfaktor.</summary>
    Public Shared Function berechneRepraesentativenWerkstoffDurchmesser(nenn As Double, typ As GrundformTyp) As Double
        Select Case typ
            Case GrundformTyp.BARofCIRCLE : Return nenn
            Case GrundformTyp.BARofSIXCORNER : Return 1.1 * nenn
            Case GrundformTyp.RINGofHOLLOWBODY, GrundformTyp.ONESIDECLOSEDHOLLOWBODY : Return 2 * nenn
            Case GrundformTyp.HOLLOWBODYofHOLLOWBODY : Return 1.75 * nenn
            Case Else : Return 1.5 * nenn
        End Select
    End Function

End Class
