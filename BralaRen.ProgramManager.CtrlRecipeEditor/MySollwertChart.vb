Public Class MySollwertChart
    Inherits Steema.TeeChart.TChart

    ''' <summary>
    ''' Legt die Größe der Grafik und die Postion relativ zu der übergeordneten TabControlPanel fest
    ''' </summary>
    Public Sub setSizeAndPostion(ByVal both As Boolean, ByVal panel As DevComponents.DotNetBar.TabControlPanel)
        If (both = True) Then
            Me.Location = New System.Drawing.Point(13, 43)
            ' With both set, this chart takes the upper half. The division yields a Double
            ' that is rounded to Integer, e.g. panel height 500 gives (500 - 97) / 2 = 201.5,
            ' rounded to 202.
            Me.Size = New System.Drawing.Size(panel.Width - 27, ((panel.Height - 67 - 30) / 2))
        Else
            Me.Location = New System.Drawing.Point(13, 43)
            Me.Size = New System.Drawing.Size(panel.Width - 27, (panel.Height - 59 - 30))
        End If

    End Sub
    ''' <summary>
    ''' Initialisiert die Darstellung der Grafik
    ''' </summary>
    Public Sub initChart()

        'Header deaktivieren
        Me.Header.Visible = False

        Me.Chart.Aspect.ApplyZOrder = False
        Me.Chart.Aspect.Chart3DPercent = 0

        Me.Legend.Alignment = Steema.TeeChart.LegendAlignments.Bottom

        Me.BackColor = Drawing.Color.White

        Me.Panel.Gradient.Visible = True

        Me.Panel.Transparent = False

    End Sub

    ''' <summary>
    ''' Initialisiert alle Text innerhalb der Grafik
    ''' </summary>
    Public Sub initTexte(ByVal ecs_sprachkuerzel As String)
        Dim sprache As BralaRen.ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff = BralaRen.ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff.getInstance
        Me.Axes.Bottom.Title.Text = sprache.translateText(213, ecs_sprachkuerzel, "Zeit [Stunden]")
    End Sub
    ''' <summary>
    ''' Liefert das Bild für die Ausgabe zurück
    ''' </summary>
    Public Function getImageForPrinting() As Bitmap
        'Größe merken
        Dim oldSize As System.Drawing.Size = Me.Size
        ' The chart is resized before Me.Bitmap is read, so the print image is always rendered
        ' at 1060 x 625 whatever the size on screen.
        Me.Size = New Size(1060, 625)
        Dim oldBackColor As Drawing.Color = Me.BackColor
        Me.BackColor = Drawing.Color.White
        Dim hasGradient As Boolean = Me.Panel.Gradient.Visible
        ' Printing uses plain white without gradient; size, colour and gradient are all
        ' restored below after the image is taken.
        Me.Panel.Gradient.Visible = False


        Dim printBitmap As New Bitmap(1060, 625)
        Dim g As Graphics
        g = Graphics.FromImage(printBitmap)
        g.DrawImage(Me.Bitmap, 0, 0, printBitmap.Width + 1, printBitmap.Height + 1)
        g.Dispose()

        'Daten wiederherstellen
        Me.Size = oldSize
        Me.BackColor = oldBackColor
        Me.Panel.Gradient.Visible = hasGradient

        Return printBitmap
    End Function


End Class
