Imports Schritt = BralaRen.ProgramManager.Diffusion.SEProzess.ProzessSchritt

''' <summary>
''' Simulation der Gasaufkohlung in Minutenschritten: Kohlenstoffuebergang an der Oberflaeche (Uebergangskoeffizient
''' aus CO und H2, Russ- und Carbidgrenze) und Diffusion in die Tiefe nach dem 2. Fickschen Gesetz (explizite
''' finite Differenzen, 0 bis 20 mm in 0.1-mm-Schritten, D nach Tibbetts, geteilt durch den Legierungsfaktor).
''' </summary>
Public Class SEDiffusion

    ''' <summary>Letzter Tiefenknoten; Knoten i liegt in i/10 mm Tiefe.</summary>
    Public Const MAXC As Integer = 200
    Private Const DX As Double = 0.01        ' Knotenabstand in cm
    Private Const A1 As Double = 727         ' °C; darunter kein Austenit, keine Aufkohlung
    Private Const MAX_MINUTEN As Integer = 14400

    ''' <summary>Fertig, Beendet, Berechnung_Fertig, Simulation_Beendet und simuliert bedeuten dasselbe.</summary>
    Public Enum enSimulationsStatus
        Init
        Laeuft
        Fertig
        Beendet = Fertig
        Berechnung_Fertig = Fertig
        Simulation_Beendet = Fertig
        simuliert = Fertig
    End Enum

    Private ReadOnly m_hintergrund As Boolean
    Private m_werkstueck As SEWerkstueck
    Private m_prozess As SEProzess
    Private m_legierungsfaktor, m_carbidgrenze, m_cpegel_max As Double
    Private m_c(MAXC) As Double
    Private m_minute, m_index, m_schritt_beginn As Integer
    Private m_temperatur, m_cpegel, m_co, m_h2, m_at, m_eht As Double
    Private m_status As enSimulationsStatus = enSimulationsStatus.Init
    Private m_optimiert As Boolean

    ''' <param name="hintergrund">True fuer Rechnungen ohne Anzeige; dann gibt es keine Debug-Ausgaben.</param>
    Public Sub New(hintergrund As Boolean)
        m_hintergrund = hintergrund
    End Sub

    Public Sub initDiffBerechnung(werkstoff As SEWerkstoff, werkstueck As SEWerkstueck, prozess As SEProzess, legierungsfaktor As Double, carbidgrenze As Double, cPegelHighRange As Double)
        werkstueck.RechneAlles(werkstoff)
        m_werkstueck = werkstueck
        m_prozess = prozess
        m_legierungsfaktor = legierungsfaktor
        m_carbidgrenze = carbidgrenze
        m_cpegel_max = cPegelHighRange
        For i As Integer = 0 To MAXC
            m_c(i) = werkstoff.C
        Next
        m_minute = 0 : m_index = 0 : m_schritt_beginn = 0 : m_cpegel = 0
        m_temperatur = 20
        If prozess.ProzessSchritteAnzahl > 0 Then
            With prozess.ProzessSchrittBySegIndex(0)
                If .Temp_Typ = Schritt.Temperatursteuerung.HALTEN Then m_temperatur = .Temp_Strg
                m_co = .CO : m_h2 = .H2
            End With
        End If
        m_status = enSimulationsStatus.Laeuft
        berechneTiefen()
    End Sub

    ''' <summary>
    ''' Ist der laufende Schritt zu Ende, schreibt der Aufruf dessen Dauer und wechselt zum naechsten Schritt, ohne
    ''' eine Minute zu rechnen; nach dem letzten Schritt ist die Simulation fertig. Sonst wird eine Minute gerechnet.
    ''' </summary>
    Public Sub berechneEineMinute(Optional debug As Boolean = False)
        If m_status <> enSimulationsStatus.Laeuft Then Return
        If m_index >= m_prozess.ProzessSchritteAnzahl Then
            m_status = enSimulationsStatus.Fertig
            Return
        End If
        Dim s As Schritt = m_prozess.ProzessSchrittBySegIndex(m_index)
        If istSchrittZuEnde(s) Then
            s.DauerInMinuten = m_minute - m_schritt_beginn
            m_index += 1
            m_schritt_beginn = m_minute
            If m_index >= m_prozess.ProzessSchritteAnzahl Then m_status = enSimulationsStatus.Fertig
            Return
        End If

        Select Case s.Temp_Typ
            Case Schritt.Temperatursteuerung.HEIZEN
                m_temperatur += s.Temp_Strg
                If s.Ende_Typ = Schritt.EndeSteuerung.Temperatur Then m_temperatur = Math.Min(m_temperatur, s.Ende)
            Case Schritt.Temperatursteuerung.KUEHLEN
                m_temperatur -= s.Temp_Strg
                If s.Ende_Typ = Schritt.EndeSteuerung.Temperatur Then m_temperatur = Math.Max(m_temperatur, s.Ende)
            Case Else
                m_temperatur = s.Temp_Strg
        End Select
        m_co = s.CO : m_h2 = s.H2
        m_cpegel = berechneCPegel(s)
        diffundiere()
        m_minute += 1
        berechneTiefen()
        If debug And Not m_hintergrund Then Diagnostics.Debug.WriteLine("Min " & m_minute & ", Schritt " & m_index & ", T " & m_temperatur & ", Cp " & m_cpegel & ", RandC " & m_c(0) & ", AT " & m_at & ", EHT " & m_eht)
    End Sub

    ''' <summary>Rechnet bis zum Ende (hoechstens 14400 Minuten) und gibt die Gesamtdauer in Minuten zurueck.</summary>
    Public Function berechneGesamteSimulation() As Integer
        Do While m_status = enSimulationsStatus.Laeuft And m_minute < MAX_MINUTEN
            berechneEineMinute()
        Loop
        Return m_minute
    End Function

    Private Function istSchrittZuEnde(s As Schritt) As Boolean
        Select Case s.Ende_Typ
            Case Schritt.EndeSteuerung.AUS : Return True
            Case Schritt.EndeSteuerung.Zeit : Return m_minute - m_schritt_beginn >= s.Ende
            Case Schritt.EndeSteuerung.Temperatur
                If s.Temp_Typ = Schritt.Temperatursteuerung.KUEHLEN Then Return m_temperatur <= s.Ende
                Return m_temperatur >= s.Ende
            Case Else : Return m_at >= s.Ende / 100 * m_werkstueck.EHT
        End Select
    End Function

    ''' <summary>C-Pegel der Atmosphaere in % C; Keine behaelt den bisherigen Pegel, NichtAktiv hat keine Atmosphaere.</summary>
    Private Function berechneCPegel(s As Schritt) As Double
        Dim russgrenze As Double = berechneRussgrenze(m_temperatur, 100)
        Dim volle_kapazitaet As Double = russgrenze * m_carbidgrenze / 100 / m_legierungsfaktor
        Dim cp As Double
        Select Case s.CPegel_Typ
            Case Schritt.C_Pegel_Steuerung.NichtAktiv : Return 0
            Case Schritt.C_Pegel_Steuerung.CPegel : cp = s.CPegel_Strg
            Case Schritt.C_Pegel_Steuerung.Russgrenze : cp = russgrenze * s.CPegel_Strg / 100
            Case Schritt.C_Pegel_Steuerung.RandC : cp = s.CPegel_Strg / m_legierungsfaktor
            Case Schritt.C_Pegel_Steuerung.AutoC : cp = Math.Min(russgrenze * s.CPegel_Strg / 100, volle_kapazitaet)
            Case Schritt.C_Pegel_Steuerung.VolleKapazitaet : cp = volle_kapazitaet
            Case Else : cp = m_cpegel
        End Select
        If m_cpegel_max > 0 Then cp = Math.Min(cp, m_cpegel_max)
        Return cp
    End Function

    ''' <summary>Diffusionskoeffizient in cm²/s (Tibbetts) bei c % C, geteilt durch den Legierungsfaktor.</summary>
    Private Function diffusionskoeffizient(c As Double) As Double
        Return 0.47 * Math.Exp(-1.6 * c - (37000 - 6600 * c) / (1.987 * (m_temperatur + 273.15))) / m_legierungsfaktor
    End Function

    ''' <summary>
    ''' Eine Minute Uebergang und Diffusion. Der Randknoten nimmt beta * (C_Gleichgewicht - C_Rand) auf; das
    ''' Gleichgewicht ist C-Pegel * Legierungsfaktor, hoechstens die Carbidgrenze. Die Minute wird so fein geteilt,
    ''' dass das explizite Verfahren stabil bleibt.
    ''' </summary>
    Private Sub diffundiere()
        If m_temperatur < A1 Then Return
        Dim beta As Double = If(m_cpegel > 0, berechneUebergangskoeffizient(m_h2, m_co), 0)
        Dim c_gleich As Double = Math.Min(m_cpegel * m_legierungsfaktor, berechneRussgrenze(m_temperatur, m_carbidgrenze))
        Dim d_max As Double = diffusionskoeffizient(Math.Max(Math.Max(m_c(0), c_gleich), m_c(MAXC)))
        Dim n As Integer = CInt(Math.Ceiling(Math.Max(Math.Max(60 * d_max / (DX * DX) / 0.4, 60 * beta / DX), 1)))
        Dim dt As Double = 60 / n
        Dim fluss(MAXC - 1) As Double
        For k As Integer = 1 To n
            For i As Integer = 0 To MAXC - 1
                fluss(i) = -diffusionskoeffizient((m_c(i) + m_c(i + 1)) / 2) * (m_c(i + 1) - m_c(i)) / DX
            Next
            m_c(0) += dt * (beta * (c_gleich - m_c(0)) - fluss(0)) / (DX / 2)
            For i As Integer = 1 To MAXC - 1
                m_c(i) += dt * (fluss(i - 1) - fluss(i)) / DX
            Next
            m_c(MAXC) += dt * fluss(MAXC - 1) / (DX / 2)
        Next
    End Sub

    ''' <summary>AT: Tiefe, in der der Grenzkohlenstoff unterschritten wird; EHT: Tiefe, in der die Grenzhaerte unterschritten wird.</summary>
    Private Sub berechneTiefen()
        m_at = tiefe(Function(i) m_c(i), m_werkstueck.GrenzKohlenstoff)
        m_eht = tiefe(Function(i) Hrc2Hv(getHaerteverlauf(i)), m_werkstueck.Grenzhaerte)
    End Sub

    ''' <summary>Erste Tiefe in mm, in der wert(i) unter grenze faellt, zwischen den Knoten linear interpoliert.</summary>
    Private Shared Function tiefe(wert As Func(Of Integer, Double), grenze As Double) As Double
        If wert(0) < grenze Then Return 0
        For i As Integer = 1 To MAXC
            If wert(i) < grenze Then Return (i - 1 + (wert(i - 1) - grenze) / (wert(i - 1) - wert(i))) / 10
        Next
        Return MAXC / 10
    End Function

    ''' <summary>Kohlenstoffgehalt in % in i/10 mm Tiefe.</summary>
    Public Function getCProfil(i As Integer) As Double
        Return m_c(i)
    End Function

    ''' <summary>Haerte in HRC in i/10 mm Tiefe.</summary>
    Public Function getHaerteverlauf(i As Integer) As Double
        If m_werkstueck Is Nothing Then Return 0
        Return m_werkstueck.Haerte(m_c(i))
    End Function

    ''' <summary>Betrag der Steigung des Haerteverlaufs in HV/mm in der Tiefe eht (mm).</summary>
    Public Function berechneSteigungsMass(eht As Double) As Double
        Dim i As Integer = Math.Min(Math.Max(CInt(Math.Round(eht * 10)), 1), MAXC - 1)
        Return Math.Abs(Hrc2Hv(getHaerteverlauf(i + 1)) - Hrc2Hv(getHaerteverlauf(i - 1))) / 0.2
    End Function

    ''' <summary>
    ''' prozent % der Russgrenze in % C: Kohlenstoffsaettigung des Austenits, die Acm-Linie des Fe-C-Diagramms
    ''' linear zwischen eutektoidem (727 °C, 0.77 %) und eutektischem Punkt (1148 °C, 2.11 %).
    ''' </summary>
    Public Shared Function berechneRussgrenze(temperatur As Double, prozent As Double) As Double
        Return Math.Max(0.77 + (temperatur - A1) * (2.11 - 0.77) / (1148 - A1), 0) * prozent / 100
    End Function

    ''' <summary>
    ''' Stoffuebergangskoeffizient beta in cm/s, proportional zu CO- mal H2-Anteil (Neumann/Person), bezogen auf
    ''' 1.25e-5 cm/s fuer Endogas mit 20 % CO und 40 % H2.
    ''' </summary>
    Public Shared Function berechneUebergangskoeffizient(h2 As Double, co As Double) As Double
        Return 0.0000125 * co * h2 / (20 * 40)
    End Function

    ''' <summary>Umwertung HRC in HV nach den Tabellen der ASTM E140, zwischen den Stuetzstellen linear.</summary>
    Public Shared Function Hrc2Hv(hrc As Double) As Double
        Dim hrcs() As Double = {20, 25, 30, 35, 40, 45, 50, 55, 60, 65, 68}
        Dim hvs() As Double = {238, 266, 302, 345, 392, 446, 513, 595, 697, 832, 940}
        Dim k As Integer = 1
        Do While k < hrcs.Length - 1 AndAlso hrc > hrcs(k)
            k += 1
        Loop
        Return hvs(k - 1) + (hrc - hrcs(k - 1)) * (hvs(k) - hvs(k - 1)) / (hrcs(k) - hrcs(k - 1))
    End Function

    Public ReadOnly Property SimulationsStatus As enSimulationsStatus
        Get
            Return m_status
        End Get
    End Property

    ''' <summary>0-basierter Index des laufenden Schritts; nach dem letzten Schritt gleich der Schrittanzahl.</summary>
    Public ReadOnly Property AktuellerSegmentIndex As Integer
        Get
            Return m_index
        End Get
    End Property

    Public ReadOnly Property AktuelleSimulationsMinute As Integer
        Get
            Return m_minute
        End Get
    End Property

    Public ReadOnly Property AktuellerTemperaturWert As Double
        Get
            Return m_temperatur
        End Get
    End Property

    Public ReadOnly Property AktuellerCPegelWert As Double
        Get
            Return m_cpegel
        End Get
    End Property

    Public ReadOnly Property AktuellerRandCWert As Double
        Get
            Return m_c(0)
        End Get
    End Property

    Public ReadOnly Property AktuellerATWert As Double
        Get
            Return m_at
        End Get
    End Property

    Public ReadOnly Property AktuellerEHTWert As Double
        Get
            Return m_eht
        End Get
    End Property

    Public ReadOnly Property AktuellerCOWert As Double
        Get
            Return m_co
        End Get
    End Property

    Public ReadOnly Property AktuellerH2Wert As Double
        Get
            Return m_h2
        End Get
    End Property

    ''' <summary>Nach einer Aenderung am Rezept muss erneut optimiert werden.</summary>
    Public Sub optimiereBerechnungErneut()
        m_optimiert = False
    End Sub

    Public Sub OptimierungIstAbgeschlossenOderErfolgtJetzt()
        m_optimiert = True
    End Sub

    Public ReadOnly Property istOptimiertOderMussNichtOptimiertWerden As Boolean
        Get
            Return m_optimiert
        End Get
    End Property

    Public Sub gibDebugInfosAus()
        Diagnostics.Debug.WriteLine("SEDiffusion: Status " & m_status.ToString & ", Minute " & m_minute & ", Schritt " & m_index & ", Legierungsfaktor " & m_legierungsfaktor & ", Carbidgrenze " & m_carbidgrenze & ", Grenz-C " & If(m_werkstueck Is Nothing, 0, m_werkstueck.GrenzKohlenstoff))
    End Sub

End Class
