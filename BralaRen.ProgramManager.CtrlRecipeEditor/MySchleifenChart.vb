' Draws program loops as horizontal bars on a TeeChart. initChart builds eight thick FastLine
' series and scales the step axis; initTexte labels a fixed 0–9 vertical axis with loop numbers;
' addLoopPoints fills the series of one loop from its start step to its end step. drehIndexRum
' maps a loop number to both its series index and its row, so loop 1 sits on the top row.
' initChart must run before addLoopPoints, because addLoopPoints checks the loop number against
' Series.Count and writes into the series that initChart created. removeAllPoins empties the bars
' but keeps the series.
Imports BralaRen.ProgramManager.ProgramManagerCommon

Public Class MySchleifenChart
    Inherits Steema.TeeChart.TChart


    Public Sub setSizeAndPostion(ByVal panel As DevComponents.DotNetBar.TabControlPanel)

    End Sub
    ''' <summary>
    ''' Initialisiert die Grafik und legt die Serien an
    ''' </summary>
    Public Sub initChart(ByVal p_maxProgrammschritte As Short, ByVal ecs_sprachkuerzel As String)

        'Legend und Header deaktivieren
        Me.Series.Clear(True)
        Me.Chart.Aspect.ApplyZOrder = False
        Me.Chart.Aspect.Chart3DPercent = 0
        Me.Legend.Visible = False
        Me.Header.Visible = False
        Me.Footer.Visible = True
        Me.Footer.Font.Size = 8
        Me.Footer.Font.Color = Drawing.Color.Black


        Me.BackColor = Drawing.Color.White

        Me.Panel.Gradient.Visible = True

        Me.Panel.Transparent = False


        '---
        '--- X-Bottom-Achse festlegen
        '---
        Me.Axes.Bottom.Automatic = False
        Me.Axes.Bottom.Minimum = 0
        Me.Axes.Bottom.Maximum = p_maxProgrammschritte

        ' Tick spacing grows with the step count so the labels stay readable. For example, 150
        ' steps takes the >100 branch and puts a tick every 10 steps.
        If (p_maxProgrammschritte > 200) Then
            Me.Axes.Bottom.Increment = 20
        ElseIf (p_maxProgrammschritte > 100) Then
            Me.Axes.Bottom.Increment = 10
        ElseIf (p_maxProgrammschritte > 50) Then
            Me.Axes.Bottom.Increment = 5
        Else
            Me.Axes.Bottom.Increment = 1
        End If



        ' A pen width of 30 turns each two-point line into a thick bar that fills its row.
        Dim strichbreite As Int16 = 30

        'Serien Farben zuordnen & Klick-Display-flags
        Me.Series.Add(New Steema.TeeChart.Styles.FastLine())
        ' These colors are only provisional. addLoopPoints recolors the series it fills with
        ' getSeriesColor(no), and series k ends up holding loop 8 - k, so series 7 shows loop 1 in
        ' red.
        CType(Me.Series(0), Steema.TeeChart.Styles.FastLine).LinePen.Width = strichbreite
        Me.Series(0).Color() = Me.getSeriesColor(1)
        Me.Series.Add(New Steema.TeeChart.Styles.FastLine())
        CType(Me.Series(1), Steema.TeeChart.Styles.FastLine).LinePen.Width = strichbreite
        Me.Series(1).Color() = Me.getSeriesColor(2)
        Me.Series.Add(New Steema.TeeChart.Styles.FastLine())
        CType(Me.Series(2), Steema.TeeChart.Styles.FastLine).LinePen.Width = strichbreite
        Me.Series(2).Color() = Me.getSeriesColor(3)
        Me.Series.Add(New Steema.TeeChart.Styles.FastLine())
        CType(Me.Series(3), Steema.TeeChart.Styles.FastLine).LinePen.Width = strichbreite
        Me.Series(3).Color() = Me.getSeriesColor(4)
        Me.Series.Add(New Steema.TeeChart.Styles.FastLine())
        CType(Me.Series(4), Steema.TeeChart.Styles.FastLine).LinePen.Width = strichbreite
        Me.Series(4).Color() = Me.getSeriesColor(5)
        Me.Series.Add(New Steema.TeeChart.Styles.FastLine())
        CType(Me.Series(5), Steema.TeeChart.Styles.FastLine).LinePen.Width = strichbreite
        Me.Series(5).Color() = Me.getSeriesColor(6)
        Me.Series.Add(New Steema.TeeChart.Styles.FastLine())
        CType(Me.Series(6), Steema.TeeChart.Styles.FastLine).LinePen.Width = strichbreite
        Me.Series(6).Color() = Me.getSeriesColor(7)
        Me.Series.Add(New Steema.TeeChart.Styles.FastLine())
        CType(Me.Series(7), Steema.TeeChart.Styles.FastLine).LinePen.Width = strichbreite
        Me.Series(7).Color() = Me.getSeriesColor(8)

    End Sub
    ''' <summary>
    ''' Maps 1..8 to 8..1 (9 - index). The result is used as the Y row of a loop, and minus one as
    ''' its series index, so loop 3 lands on row 6 in series 5.
    ''' </summary>
    Private Function drehIndexRum(ByVal index As Integer) As Integer
        Return 0 - index + 9
    End Function
    ''' <summary>
    ''' Initialisiert alle Text innerhalb der Grafik
    ''' </summary>
    Public Sub initTexte(ByVal ecs_sprachkuerzel As String)
        Dim sprache As BralaRen.ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff = BralaRen.ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff.getInstance

        Me.Footer.Text = sprache.translateText(1307, ecs_sprachkuerzel, "Abschnitt") & " " & sprache.translateText(700, ecs_sprachkuerzel, "Nr") & "."
        ' The fixed range 0..9 leaves an empty row above and below the eight loop rows.
        Me.Axes.Left.Automatic = False
        Me.Axes.Left.Minimum = 0
        Me.Axes.Left.Maximum = 9
        Me.Axes.Left.Increment = 1
        Me.Axes.Left.Labels.Items.Clear()

        ' Only rows 1..8 get labels. Row i reads number 9 - i, so the top row 8 shows "Nr. 1",
        ' which is the row addLoopPoints uses for loop 1.
        For i As Integer = CInt(Me.Axes.Left.Minimum) + 1 To Me.Axes.Left.Maximum - 1
            Me.Axes.Left.Labels.Items.Add(i, sprache.translateText(700, ecs_sprachkuerzel, "Nr.") & " " & Math.Abs(drehIndexRum(i)).ToString())

        Next


    End Sub


    ''' <summary>
    ''' fügt zu einer Zeichenkette einen Abschnitt von Punkten hinzu
    ''' </summary>
    ''' <param name="no"> gibt an zu welcher Serie die Punkte hinzugefügt werde sollen (1 bis Anzahl der Serien)</param>
    ''' <param name="von"> gibt den X-Wert an, bei dem der Abschnitt beginnt</param>
    ''' <param name="bis"> gibt den X-Wert an, bei dem der Abschnitt endet</param>
    Public Sub addLoopPoints(ByVal no As Short, ByVal von As Short, ByVal bis As Short)
        ' Calls with a non-positive start, an end before the start, or a loop number outside
        ' 1..Series.Count change nothing. Clearing first makes each call replace the earlier bar
        ' of that loop instead of adding to it.
        If (von > 0 And bis >= von And no > 0 And no <= Me.Series.Count()) Then
            Me.Series(drehIndexRum(no) - 1).Clear()
            Me.Series(drehIndexRum(no) - 1).Color = Me.getSeriesColor(no)

            Me.Series(drehIndexRum(no) - 1).Add(von, drehIndexRum(no))
            If (von = bis) Then ' einziger Punkt muss augenscheinlich behandelt werden
                ' With von = bis = 5 the points are 5 and 5.1, so the bar still has a visible
                ' length.
                Me.Series(drehIndexRum(no) - 1).Add(bis + 0.1, drehIndexRum(no))
            Else
                Me.Series(drehIndexRum(no) - 1).Add(bis, drehIndexRum(no))
            End If

        End If

    End Sub
    ''' <summary>
    ''' entfernt alle Punkte aus den Serien
    ''' </summary>
    Public Sub removeAllPoins()
        ' Removes the points only. Series, pen widths and colors stay, so addLoopPoints can be
        ' called again without running initChart first.
        Dim fast_line As Steema.TeeChart.Styles.Series
        For Each fast_line In Me.Series
            fast_line.Clear()
        Next
    End Sub
    ''' <summary>
    ''' liefert die richtige Farbe für jede Serie
    ''' </summary>
    Private Function getSeriesColor(ByVal no As Int32) As Drawing.Color
        ' Only numbers 1..8 have colors; any other number returns the default Color value.
        Dim returnColor As Drawing.Color
        If (no = 1) Then
            returnColor = System.Drawing.Color.Red
        ElseIf (no = 2) Then
            returnColor = System.Drawing.Color.Yellow
        ElseIf (no = 3) Then
            returnColor = System.Drawing.Color.Green
        ElseIf (no = 4) Then
            returnColor = System.Drawing.Color.Blue
        ElseIf (no = 5) Then
            returnColor = System.Drawing.Color.Turquoise
        ElseIf (no = 6) Then
            returnColor = System.Drawing.Color.Orange
        ElseIf (no = 7) Then
            returnColor = System.Drawing.Color.Pink
        ElseIf (no = 8) Then
            returnColor = System.Drawing.Color.Brown
        Else

        End If
        Return returnColor
    End Function

End Class
