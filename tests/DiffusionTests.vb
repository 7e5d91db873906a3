Imports BralaRen.ProgramManager.Diffusion
Imports Schritt = BralaRen.ProgramManager.Diffusion.SEProzess.ProzessSchritt

' Diffusion, the carburising simulation: surface transfer, diffusion, end conditions, soot limit, hardness conversion.
Public Class DiffusionTests

  ' 16MnCr5 case-hardening steel, 30 mm part, oil quench, limit hardness 550 HV.
  Private Shared Function Starte(prozess As SEProzess, zielTiefe As Double) As SEDiffusion
    ' The first value, 0.16, is the carbon level that the deep end of the profile keeps; the check
    ' at getCProfil(200) relies on it.
    Dim werkstoff As New SEWerkstoff
    werkstoff.init(0.16, 1.15, 0.25, 0.95, 0.1, 0.02, 0, 0.03, 0.1, 0.02, 0.02)
    Dim werkstueck As New SEWerkstueck
    werkstueck.init(0.5, 7, 30, zielTiefe, 550)
    Dim diff As New SEDiffusion(True)
    ' The alloy factor and the carbide limit are computed from the same material and then handed
    ' to the calculation together with it.
    diff.initDiffBerechnung(werkstoff, werkstueck, prozess, werkstoff.berechneLegierungsfaktor(), werkstoff.berechneCarbidgrenze(), 0)
    Return diff
  End Function

  Private Shared Function Startschritt(temp As Double) As Schritt
    Return New Schritt(2, Schritt.Temperatursteuerung.HALTEN, temp, Schritt.C_Pegel_Steuerung.VolleKapazitaet, 0, Schritt.EndeSteuerung.AUS, 0, 40, 20, 1, False, False, 0)
  End Function

  Private Shared Function Aufkohlen(minuten As Integer) As SEDiffusion
    Dim prozess As New SEProzess
    ' The steps are added under the keys 2 and 3, but ProzessSchrittBySegIndex(1) returns the
    ' second of them. Segment indices therefore count from 0, starting at the start step.
    prozess.addProzessSchritt(2, Startschritt(930))
    prozess.addProzessSchritt(3, New Schritt(3, Schritt.Temperatursteuerung.HALTEN, 930, Schritt.C_Pegel_Steuerung.CPegel, 1.0, Schritt.EndeSteuerung.Zeit, minuten, 40, 20, 2, False, False, 0))
    Dim diff As SEDiffusion = Starte(prozess, 1.0)
    diff.berechneGesamteSimulation()
    Assert.Equal(SEDiffusion.enSimulationsStatus.Fertig, diff.SimulationsStatus)
    ' The step ends on time, so both the minute counter and the step's duration equal the given
    ' minutes; for example, 240 gives 240.
    Assert.Equal(minuten, diff.AktuelleSimulationsMinute)
    Assert.Equal(minuten, prozess.ProzessSchrittBySegIndex(1).DauerInMinuten)
    Return diff
  End Function

  <Fact> Public Sub CarburisingAt930RaisesSurfaceCarbonFallingProfileDeeperCaseWithTime()
    Dim vier_h As SEDiffusion = Aufkohlen(240)
    Dim acht_h As SEDiffusion = Aufkohlen(480)
    ' The surface moves from 0.16 % towards the potential (1.0 % times the alloy factor of about 1.09).
    Assert.InRange(vier_h.AktuellerRandCWert, 0.85, 1.09)
    Assert.True(acht_h.AktuellerRandCWert > vier_h.AktuellerRandCWert)
    ' The profile has one point per 0.1 mm, as the message's i / 10 shows. Points 1 to 25 cover
    ' 0.1 to 2.5 mm, and each must be strictly below the point before it.
    For i As Integer = 1 To 25
      Assert.True(vier_h.getCProfil(i) < vier_h.getCProfil(i - 1), "C profile must fall at " & i / 10 & " mm")
    Next
    ' Index 200 is 20 mm deep, beyond the carburised zone, where the carbon stays at the steel's
    ' 0.16 % to three decimals.
    Assert.Equal(0.16, vier_h.getCProfil(200), 3)
    ' Case depth at the limit carbon: about 0.5 mm per square-root hour at 930 °C, growing with the root of time.
    Assert.InRange(vier_h.AktuellerATWert, 0.7, 1.2)
    ' Case depth grows with the square root of time, so doubling the time gives about 1.41,
    ' checked within 1.3 to 1.5.
    Assert.InRange(acht_h.AktuellerATWert / vier_h.AktuellerATWert, 1.3, 1.5)
    ' The hardness profile is in HRC and is converted to HV here. The surface must be above 700 HV
    ' and the core below the 550 HV limit.
    Assert.True(SEDiffusion.Hrc2Hv(vier_h.getHaerteverlauf(0)) > 700 And SEDiffusion.Hrc2Hv(vier_h.getHaerteverlauf(200)) < 550)
  End Sub

  <Fact> Public Sub StepEndingOnPercentOfCaseDepthEndsWhenReached()
    Dim prozess As New SEProzess
    prozess.addProzessSchritt(2, Startschritt(20))
    prozess.addProzessSchritt(3, New Schritt(3, Schritt.Temperatursteuerung.HEIZEN, 5, Schritt.C_Pegel_Steuerung.NichtAktiv, 0, Schritt.EndeSteuerung.Temperatur, 930, 40, 20, 2, False, False, 0))
    prozess.addProzessSchritt(4, New Schritt(4, Schritt.Temperatursteuerung.HALTEN, 930, Schritt.C_Pegel_Steuerung.CPegel, 1.0, Schritt.EndeSteuerung.PvAT, 50, 40, 20, 3, False, False, 0))
    Dim diff As SEDiffusion = Starte(prozess, 1.6)
    ' The loop calculates minute by minute until the segment index passes 2, the last step.
    Do While diff.AktuellerSegmentIndex < 3
      diff.berechneEineMinute()
    Loop
    ' Heating 20 -> 930 °C at 5 K/min ends on temperature after 182 min; the holding step ends at 50 % of 1.6 mm.
    Assert.Equal(182, prozess.ProzessSchrittBySegIndex(1).DauerInMinuten)
    ' 50 % of 1.6 mm is 0.8 mm; the upper bound leaves room for the growth of the last calculated
    ' minute.
    Assert.InRange(diff.AktuellerATWert, 0.8, 0.82)
    Assert.Equal(diff.AktuelleSimulationsMinute - 182, prozess.ProzessSchrittBySegIndex(2).DauerInMinuten)
    Assert.Equal(SEDiffusion.enSimulationsStatus.Fertig, diff.SimulationsStatus)
  End Sub

  <Fact> Public Sub SootLimitRisesWithTemperature()
    Assert.Equal(0.77, SEDiffusion.berechneRussgrenze(727, 100), 3)
    Assert.True(SEDiffusion.berechneRussgrenze(950, 100) > SEDiffusion.berechneRussgrenze(900, 100))
    ' The second argument scales the limit linearly: 90 gives 0.9 times the limit at 100.
    Assert.Equal(0.9 * SEDiffusion.berechneRussgrenze(930, 100), SEDiffusion.berechneRussgrenze(930, 90), 6)
  End Sub

  <Fact> Public Sub Hrc2HvGivesTabulatedPair()
    ' HRC 60 gives 697 HV and HRC 50 gives 513 HV.
    Assert.Equal(697.0, SEDiffusion.Hrc2Hv(60), 3)
    Assert.Equal(513.0, SEDiffusion.Hrc2Hv(50), 3)
  End Sub

End Class
