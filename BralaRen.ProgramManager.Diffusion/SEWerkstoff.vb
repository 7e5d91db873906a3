''' <summary>
''' Zusammensetzung des Stahls in Masse-% und die daraus abgeleiteten Kennwerte fuer die Aufkohlung.
''' </summary>
Public Class SEWerkstoff

    Public C, Mn, Si, Cr, Ni, Mo, V, Al, Cu, P, S As Double

    Public Sub init(c As Double, mn As Double, si As Double, cr As Double, ni As Double, mo As Double, v As Double, al As Double, cu As Double, p As Double, s As Double)
        Me.C = c : Me.Mn = mn : Me.Si = si : Me.Cr = cr : Me.Ni = ni : Me.Mo = mo
        Me.V = v : Me.Al = al : Me.Cu = cu : Me.P = p : Me.S = s
    End Sub

    ''' <summary>
    ''' Verhaeltnis des Randkohlenstoffs im legierten Stahl zu dem im unlegierten Stahl beim selben C-Pegel
    ''' (Gunnarson: log(C_unlegiert / C_legiert) = 0.055 Si - 0.013 Mn - 0.040 Cr + 0.014 Ni - 0.013 Mo).
    ''' </summary>
    Public Function berechneLegierungsfaktor() As Double
        Return 10 ^ (-0.055 * Si + 0.013 * Mn + 0.04 * Cr - 0.014 * Ni + 0.013 * Mo)
    End Function

    ''' <summary>
    ''' Carbidgrenze in % der Russgrenze: nur der Anteil der Carbidbildner Mn, Cr und Mo am Legierungsfaktor.
    ''' </summary>
    Public Function berechneCarbidgrenze() As Double
        Return 100 * 10 ^ -(0.013 * Mn + 0.04 * Cr + 0.013 * Mo)
    End Function

End Class
