' Stand-in for Steema TeeChart (Steema.TeeChart: TChart, Chart, Axes, Axis, Legend, titles, panel and
' aspect settings). A plain renderer: each visible series is drawn as a simple line (points, area) over
' its axes; the settings the code makes are kept. GetAxisLabel is raised for each axis label drawn.
Imports Steema.TeeChart.Styles
Imports Steema.TeeChart.Tools

Namespace Steema.TeeChart

    Public Enum LegendAlignments
        Bottom
    End Enum

    ''' <summary>
    ''' Empty here: none of TeeChart's colour helpers exist on it.
    ''' </summary>
    Public NotInheritable Class ColorUtils
    End Class

    Public Class GetAxisLabelEventArgs
        Inherits EventArgs
        Public Property LabelText As String
    End Class

    Public Class TChart
        Inherits System.Windows.Forms.Panel

        Public Event GetAxisLabel(ByVal sender As Object, ByVal e As GetAxisLabelEventArgs)

        Public ReadOnly Property Chart As Chart
        Public ReadOnly Property Header As New ChartTitle
        Public ReadOnly Property Footer As New ChartTitle With {.Visible = False}
        Public ReadOnly Property Legend As New Legend
        Public ReadOnly Property Panel As New ChartPanel
        Public ReadOnly Property Printer As New ChartPrinter

        Public Sub New()
            Chart = New Chart(Me)
            DoubleBuffered = True
            ResizeRedraw = True
        End Sub

        Public ReadOnly Property Axes As Axes
            Get
                Return Chart.Axes
            End Get
        End Property

        Public ReadOnly Property Series As SeriesCollection
            Get
                Return Chart.Series
            End Get
        End Property

        Public ReadOnly Property Aspect As Aspect
            Get
                Return Chart.Aspect
            End Get
        End Property

        ''' <summary>The chart drawn at its present size.</summary>
        Public ReadOnly Property Bitmap As System.Drawing.Bitmap
            Get
                Dim b As New System.Drawing.Bitmap(Math.Max(1, Width), Math.Max(1, Height))
                Using g As Graphics = Graphics.FromImage(b)
                    g.Clear(If(BackColor.A = 255, BackColor, Color.White))
                    Draw(g)
                End Using
                Return b
            End Get
        End Property

        Friend Sub OnGetAxisLabel(ByVal axis As Axis, ByVal e As GetAxisLabelEventArgs)
            RaiseEvent GetAxisLabel(axis, e)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Draw(e.Graphics)
        End Sub

        ' Series under the mouse get MouseEnter, MouseLeave and Click, as the code's handlers expect.
        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            For Each s As Series In Series.ToList()
                s.SetMouseOver(s.Visible AndAlso s.Clicked(e.Location) >= 0)
            Next
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            For Each s As Series In Series.ToList()
                s.SetMouseOver(False)
            Next
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            For Each s As Series In Series.ToList()
                If s.Visible AndAlso s.Clicked(e.Location) >= 0 Then s.OnClick()
            Next
        End Sub

        Private Sub Draw(ByVal g As Graphics)
            Dim fh As Integer = Font.Height
            Dim top As Integer = 4, bottom As Integer = Height - 4
            Dim center As New StringFormat With {.Alignment = StringAlignment.Center}
            Using br As New SolidBrush(ForeColor)
                If Header.Visible AndAlso Header.Text <> "" Then
                    g.DrawString(Header.Text, Font, br, New RectangleF(0, top, Width, fh), center)
                    top += fh + 4
                End If
                If Footer.Visible AndAlso Footer.Text <> "" Then
                    bottom -= fh
                    g.DrawString(Footer.Text, Font, br, New RectangleF(0, bottom, Width, fh), center)
                End If
                ' Alignment, TopLeftPos, VertMargin, AutoSize and ResizeChart are kept only: the
                ' legend is always one centred row above the footer, whereas TeeChart places it by
                ' its Alignment.
                If Legend.Visible Then bottom = DrawLegend(g, br, bottom)
            End Using
            Dim ax As Axes = Chart.Axes
            Dim plot As Rectangle = Rectangle.FromLTRB(8 + ax.Left.Space(fh), top + fh \ 2 + ax.Top.Space(fh),
                                                       Width - 8 - ax.Right.Space(fh), bottom - ax.Bottom.Space(fh))
            If plot.Width < 10 OrElse plot.Height < 10 Then Return
            Chart.PlotRect = plot
            For Each a As Axis In ax.All
                a.Prepare()
            Next
            For Each a As Axis In ax.All
                If a.Shown Then a.Draw(g, Font, ForeColor)
            Next
            g.SetClip(plot)
            g.SmoothingMode = SmoothingMode.AntiAlias
            For Each t As Tool In Chart.Tools.Where(Function(x) x.Active AndAlso x.Behind)
                t.Draw(g)
            Next
            For Each s As Series In Series
                If s.Visible Then s.Draw(g, Font)
            Next
            For Each t As Tool In Chart.Tools.Where(Function(x) x.Active AndAlso Not x.Behind)
                t.Draw(g)
            Next
            g.ResetClip()
            g.SmoothingMode = SmoothingMode.None
            g.DrawRectangle(Pens.Gray, plot)
        End Sub

        ''' <summary>One centred row: colour mark and title of each visible series shown in the legend.</summary>
        Private Function DrawLegend(ByVal g As Graphics, ByVal br As Brush, ByVal bottom As Integer) As Integer
            Dim items As List(Of Series) = Series.Where(Function(s) s.Visible AndAlso s.ShowInLegend AndAlso s.Title <> "").ToList()
            If items.Count = 0 Then Return bottom
            Dim widths As List(Of Single) = items.Select(Function(s) 24 + g.MeasureString(s.Title, Font).Width).ToList()
            Dim x As Single = Math.Max(4, (Width - widths.Sum()) / 2)
            Dim y As Integer = bottom - Font.Height
            For i As Integer = 0 To items.Count - 1
                Using p As New Pen(items(i).Color, 3)
                    g.DrawLine(p, x, y + Font.Height \ 2, x + 16, y + Font.Height \ 2)
                End Using
                g.DrawString(items(i).Title, Font, br, x + 20, y)
                x += widths(i)
            Next
            Return y - 4
        End Function
    End Class

    ''' <summary>The chart's content: axes, series, tools; TChart draws it.</summary>
    Public Class Chart
        Friend ReadOnly Parent As TChart
        Friend ReadOnly Tools As New List(Of Tool)
        Friend PlotRect As Rectangle
        Public ReadOnly Property Axes As Axes
        Public ReadOnly Property Series As SeriesCollection
        Public ReadOnly Property Aspect As New Aspect

        Friend Sub New(ByVal parent As TChart)
            Me.Parent = parent
            Axes = New Axes(Me)
            Series = New SeriesCollection(Me)
        End Sub

        Public ReadOnly Property Chart As Chart
            Get
                Return Me
            End Get
        End Property

        Friend Sub Invalidate()
            Parent.Invalidate()
        End Sub
    End Class

    Public Class SeriesCollection
        Inherits System.Collections.ObjectModel.Collection(Of Series)
        Private ReadOnly m_chart As Chart
        Private Shared ReadOnly Palette() As Color = {Color.Red, Color.Green, Color.Yellow, Color.Blue, Color.Orange, Color.Purple, Color.Teal, Color.Brown}

        Friend Sub New(ByVal chart As Chart)
            m_chart = chart
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Series)
            MyBase.InsertItem(index, item)
            item.Owner = m_chart
            If item.Color.IsEmpty Then item.Color = Palette(index Mod Palette.Length)
            m_chart.Invalidate()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            Me(index).Owner = Nothing
            MyBase.RemoveItem(index)
            m_chart.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each s As Series In Me
                s.Owner = Nothing
            Next
            MyBase.ClearItems()
            m_chart.Invalidate()
        End Sub

        ''' <summary>Removes all series, disposing them when asked.</summary>
        Public Overloads Sub Clear(ByVal disposeSeries As Boolean)
            Dim old As List(Of Series) = Me.ToList()
            Clear()
            If disposeSeries Then old.ForEach(Sub(s) s.Dispose())
        End Sub
    End Class

    Public Class Axes
        Public ReadOnly Property Left As Axis
        Public ReadOnly Property Top As Axis
        Public ReadOnly Property Right As Axis
        Public ReadOnly Property Bottom As Axis

        Friend Sub New(ByVal chart As Chart)
            Left = New Axis(chart, False, False)
            Top = New Axis(chart, True, True)
            Right = New Axis(chart, False, True)
            Bottom = New Axis(chart, True, False)
        End Sub

        ''' <summary>0 left, 1 top, 2 right, 3 bottom.</summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As Axis
            Get
                Return All(index)
            End Get
        End Property

        Friend ReadOnly Property All As Axis()
            Get
                Return {Left, Top, Right, Bottom}
            End Get
        End Property
    End Class

    ''' <summary>
    ''' An axis keeps its range. While automatic, the range is that of the visible series on it;
    ''' Minimum and Maximum then return it.
    ''' </summary>
    Public Class Axis
        Private ReadOnly m_chart As Chart
        Friend ReadOnly Horizontal, OtherSide As Boolean
        Private m_min As Double, m_max As Double = 1
        Private m_drawMin As Double, m_drawMax As Double = 1
        Public Property AutomaticMinimum As Boolean = True
        Public Property AutomaticMaximum As Boolean = True
        Public Property Increment As Double
        Public Property Visible As Boolean = True
        Public ReadOnly Property Title As New ChartTitle
        Public ReadOnly Property Labels As New AxisLabels

        Friend Sub New(ByVal chart As Chart, ByVal horizontal As Boolean, ByVal otherSide As Boolean)
            m_chart = chart
            Me.Horizontal = horizontal
            Me.OtherSide = otherSide
        End Sub

        Public Property Automatic As Boolean
            Get
                Return AutomaticMinimum AndAlso AutomaticMaximum
            End Get
            Set(ByVal value As Boolean)
                AutomaticMinimum = value
                AutomaticMaximum = value
            End Set
        End Property

        Public Property Minimum As Double
            Get
                Return If(AutomaticMinimum, DataRange(m_min, m_max).Key, m_min)
            End Get
            Set(ByVal value As Double)
                m_min = value
                m_chart.Invalidate()
            End Set
        End Property

        Public Property Maximum As Double
            Get
                Return If(AutomaticMaximum, DataRange(m_min, m_max).Value, m_max)
            End Get
            Set(ByVal value As Double)
                m_max = value
                m_chart.Invalidate()
            End Set
        End Property

        Private Function SeriesOnAxis() As IEnumerable(Of Series)
            Return m_chart.Series.Where(Function(s) s.Visible AndAlso (s.HAxis Is Me OrElse s.VAxis Is Me))
        End Function

        ''' <summary>Smallest and largest value of the visible series on this axis, or the given pair without data.</summary>
        Private Function DataRange(ByVal min As Double, ByVal max As Double) As KeyValuePair(Of Double, Double)
            Dim values As List(Of Double) = SeriesOnAxis().SelectMany(Function(s) If(Horizontal, s.XValues, s.YValues).Values).ToList()
            If values.Count > 0 Then min = values.Min() : max = values.Max()
            Return New KeyValuePair(Of Double, Double)(min, max)
        End Function

        Friend ReadOnly Property Shown As Boolean
            Get
                Return Visible AndAlso (Not OtherSide OrElse SeriesOnAxis().Any())
            End Get
        End Property

        ''' <summary>Pixels the axis takes beside the plot: labels and title.</summary>
        Friend Function Space(ByVal fontHeight As Integer) As Integer
            If Not Shown Then Return 0
            Return If(Horizontal, fontHeight + 4, 46) + If(String.IsNullOrEmpty(Title.Text), 0, fontHeight + 2)
        End Function

        Friend Sub Prepare()
            m_drawMin = Minimum
            m_drawMax = Maximum
            If m_drawMax <= m_drawMin Then m_drawMax = m_drawMin + 1
        End Sub

        ''' <summary>Pixel position of a value on the last drawn plot.</summary>
        Friend Function CalcPos(ByVal value As Double) As Single
            Dim r As Rectangle = m_chart.PlotRect
            Dim f As Double = (value - m_drawMin) / (m_drawMax - m_drawMin)
            Dim p As Double = If(Horizontal, r.Left + f * r.Width, r.Bottom - f * r.Height)
            Return CSng(Math.Max(-100000.0, Math.Min(100000.0, p)))
        End Function

        ''' <summary>The given increment, doubled while labels would crowd; else a step of 1, 2 or 5 times a power of ten.</summary>
        Private Function LabelStep(ByVal length As Integer) As Double
            Dim most As Double = Math.Max(1, length / If(Horizontal, 70, 22))
            Dim range As Double = m_drawMax - m_drawMin
            Dim st As Double = Increment
            If st <= 0 Then
                Dim raw As Double = range / most
                Dim p As Double = Math.Pow(10, Math.Floor(Math.Log10(raw)))
                st = If(raw <= p, p, If(raw <= 2 * p, 2 * p, If(raw <= 5 * p, 5 * p, 10 * p)))
            End If
            While range / st > most
                st *= 2
            End While
            Return st
        End Function

        Friend Sub Draw(ByVal g As Graphics, ByVal font As Font, ByVal color As Color)
            Dim r As Rectangle = m_chart.PlotRect
            Dim labels As New List(Of KeyValuePair(Of Double, String))
            If Me.Labels.Items.List.Count > 0 Then
                labels.AddRange(Me.Labels.Items.List)
            Else
                Dim st As Double = LabelStep(If(Horizontal, r.Width, r.Height))
                Dim first As Double = Math.Ceiling(m_drawMin / st - 0.000000001)
                For k As Integer = 0 To CInt(Math.Floor(m_drawMax / st + 0.000000001) - first)
                    Dim v As Double = (first + k) * st
                    If Math.Abs(v) < st * 0.000000001 Then v = 0
                    Dim e As New GetAxisLabelEventArgs With {.LabelText = v.ToString(Me.Labels.ValueFormat)}
                    m_chart.Parent.OnGetAxisLabel(Me, e)
                    labels.Add(New KeyValuePair(Of Double, String)(v, e.LabelText))
                Next
            End If
            Dim fh As Integer = font.Height
            Using br As New SolidBrush(color), grid As New Pen(Drawing.Color.Gainsboro)
                For Each l As KeyValuePair(Of Double, String) In labels
                    If l.Key < m_drawMin OrElse l.Key > m_drawMax Then Continue For
                    Dim p As Single = CalcPos(l.Key)
                    Dim size As SizeF = g.MeasureString(l.Value, font)
                    If Horizontal Then
                        If Not OtherSide Then g.DrawLine(grid, p, r.Top, p, r.Bottom)
                        g.DrawString(l.Value, font, br, p - size.Width / 2, If(OtherSide, r.Top - fh - 2, r.Bottom + 2))
                    Else
                        If Not OtherSide Then g.DrawLine(grid, r.Left, p, r.Right, p)
                        g.DrawString(l.Value, font, br, If(OtherSide, r.Right + 3, r.Left - 3 - size.Width), p - size.Height / 2)
                    End If
                Next
                If String.IsNullOrEmpty(Title.Text) Then Return
                Dim ts As SizeF = g.MeasureString(Title.Text, font)
                If Horizontal Then
                    g.DrawString(Title.Text, font, br, r.Left + (r.Width - ts.Width) / 2, If(OtherSide, r.Top - 2 * fh - 4, r.Bottom + fh + 4))
                Else
                    Dim state As GraphicsState = g.Save()
                    g.TranslateTransform(If(OtherSide, r.Right + 48, r.Left - 48 - fh), r.Top + (r.Height + ts.Width) / 2)
                    g.RotateTransform(-90)
                    g.DrawString(Title.Text, font, br, 0, 0)
                    g.Restore(state)
                End If
            End Using
        End Sub
    End Class

    Public Class AxisLabels
        Public Property ValueFormat As String = "#,##0.###"
        ''' <summary>
        ''' Not read: axis labels are always formatted with ValueFormat, unlike TeeChart, which uses
        ''' this format for date axes.
        ''' </summary>
        Public Property DateTimeFormat As String
        Public ReadOnly Property Font As New ChartFont
        Public ReadOnly Property Items As New AxisLabelsItems
    End Class

    ''' <summary>Custom labels; while there are any, the axis shows these instead of its own.</summary>
    Public Class AxisLabelsItems
        Friend ReadOnly List As New List(Of KeyValuePair(Of Double, String))

        Public Sub Add(ByVal value As Double, ByVal text As String)
            List.Add(New KeyValuePair(Of Double, String)(value, text))
        End Sub

        Public Sub Clear()
            List.Clear()
        End Sub
    End Class

    ''' <summary>Header, footer and axis titles.</summary>
    Public Class ChartTitle
        Public Property Visible As Boolean = True
        Public Property Lines As String() = {}
        Public ReadOnly Property Font As New ChartFont

        Public Property Text As String
            Get
                Return String.Join(vbCrLf, Lines)
            End Get
            Set(ByVal value As String)
                Lines = If(value Is Nothing, {}, value.Split({vbCrLf}, StringSplitOptions.None))
            End Set
        End Property
    End Class

    Public Class Legend
        Public Property Visible As Boolean = True
        Public Property Alignment As LegendAlignments
        Public Property AutoSize As Boolean = True
        Public Property ResizeChart As Boolean = True
        Public Property TopLeftPos As Integer
        Public Property VertMargin As Integer
        Public ReadOnly Property Font As New ChartFont
    End Class

    ''' <summary>
    ''' Kept only: the background is the control's BackColor, and Transparent, Brush and Gradient
    ''' change nothing, unlike TeeChart, which paints the panel with them.
    ''' </summary>
    Public Class ChartPanel
        Public Property Transparent As Boolean
        Public ReadOnly Property Brush As New ChartBrush
        Public ReadOnly Property Gradient As New Gradient
    End Class

    ''' <summary>
    ''' Kept only: the chart is always drawn flat, so ZOffset, ApplyZOrder and Chart3DPercent change
    ''' nothing, whereas TeeChart uses them for its 3D view.
    ''' </summary>
    Public Class Aspect
        Public Property ZOffset As Double
        Public Property ApplyZOrder As Boolean = True
        Public Property Chart3DPercent As Integer
    End Class

    Public Class ChartPrinter
        Public Property Proportional As Boolean = True
    End Class

    ''' <summary>
    ''' No title, label, legend or mark reads these: all text is drawn in the control's Font and
    ''' ForeColor, unlike TeeChart, which draws each text with its own font settings.
    ''' </summary>
    Public Class ChartFont
        Public Property Name As String
        Public Property Size As Integer = 8
        Public Property Color As Color = Color.Black
        Public ReadOnly Property Brush As New ChartBrush
        Public ReadOnly Property Shadow As New Shadow
    End Class

    ''' <summary>
    ''' Only Visible is read, for the fill of a Points pointer; Color, Solid and Gradient are kept
    ''' only and fills take the series Color, whereas TeeChart paints with these brush settings.
    ''' </summary>
    Public Class ChartBrush
        Public Property Color As Color
        Public Property Visible As Boolean = True
        Public Property Solid As Boolean = True
        Public ReadOnly Property Gradient As New Gradient
    End Class

    ''' <summary>
    ''' Visible and Transparency are never read; Color is used only for pointer outlines and Width
    ''' and Style for series lines and outlines, unlike TeeChart, which applies every pen setting.
    ''' </summary>
    Public Class ChartPen
        Public Property Color As Color
        Public Property Width As Integer = 1
        Public Property Style As DashStyle
        Public Property Visible As Boolean = True
        Public Property Transparency As Integer
    End Class

    ''' <summary>
    ''' Kept only: no gradient is ever drawn here, even when Visible is True, unlike TeeChart.
    ''' </summary>
    Public Class Gradient
        Public Property Visible As Boolean
        Public Property Direction As LinearGradientMode
        Public Property StartColor As Color
        Public Property MiddleColor As Color
        Public Property EndColor As Color
        Public Property UseMiddle As Boolean
    End Class

    Public Class Shadow
        Public Property Visible As Boolean
        Public ReadOnly Property Brush As New ChartBrush
    End Class

End Namespace
