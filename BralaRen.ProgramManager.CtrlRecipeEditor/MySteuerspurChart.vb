Public Class MySteuerspurChart
    Inherits Steema.TeeChart.TChart

    ''' <summary>
    ''' Legt die Größe der Grafik und die Postion relativ zu der übergeordneten TabControlPanel fest
    ''' </summary>
    Public Sub setSizeAndPostion(ByVal both As Boolean, ByVal panel As DevComponents.DotNetBar.TabControlPanel)
        If (both = True) Then
            ' With both set, this chart sits below MySollwertChart: panel height 500 gives
            ' (433 / 2) + 51 - 15 = 252.5, which CInt rounds to 252, below the upper chart
            ' ending at 43 + 202 = 245.
            Me.Location = New System.Drawing.Point(13, CInt(((panel.Height - 67) / 2) + 51 - 15)) ' - 15 -> Reineigenschaft des Charts
            ' Same height formula as MySollwertChart, so both halves match.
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
        ' Rendered at the fixed print size before Me.Bitmap is read; size, colour and gradient
        ' are restored after.
        Me.Size = New Size(1060, 625)
        Dim oldBackColor As Drawing.Color = Me.BackColor
        Me.BackColor = Drawing.Color.White
        Dim hasGradient As Boolean = Me.Panel.Gradient.Visible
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
