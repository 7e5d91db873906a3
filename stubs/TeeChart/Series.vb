' Stand-in for Steema TeeChart series (Steema.TeeChart.Styles: Series, FastLine, Points, Area, their
' values, pens, marks and pointers). A series keeps the points the code adds and draws itself simply:
' a line, pointers for Points, a filled line for Area.

Namespace Steema.TeeChart.Styles

    Public Enum VerticalAxis
        Left
        Right
    End Enum

    Public Enum HorizontalAxis
        Bottom
    End Enum

    Public Enum PointerStyles
        Rectangle
        VertLine
        HorizLine
    End Enum

    Public Enum ArrowHeadStyles
        None
    End Enum

    Public Enum MarksStyles
        Value
        XValue
    End Enum

    Public Enum TreatNullsStyle
        Ignore
    End Enum

    Public Enum ValueListOrder
        None
        Ascending
    End Enum

    Public Class ValueList
        Friend ReadOnly Values As New List(Of Double)
        ''' <summary>
        ''' Kept only: no axis reads it, so date values are labelled as plain numbers, whereas
        ''' TeeChart labels the axis of a DateTime list as dates.
        ''' </summary>
        Public Property DateTime As Boolean
        Public Property DataMember As String
        Public Property Order As ValueListOrder = ValueListOrder.Ascending

        Public ReadOnly Property Value(ByVal index As Integer) As Double
            Get
                Return Values(index)
            End Get
        End Property
    End Class

    Public Class Series
        Inherits Component
        Friend Owner As Chart
        Private m_visible As Boolean = True
        Private m_over As Boolean

        Public Event Click As EventHandler
        Public Event MouseEnter As EventHandler
        Public Event MouseLeave As EventHandler

        Public Property Color As Color
        ''' <summary>
        ''' Kept only: every point is drawn in the one series Color, whereas TeeChart gives each
        ''' point its own colour when this is True.
        ''' </summary>
        Public Property ColorEach As Boolean
        Public Property Title As String = ""
        Public Property ShowInLegend As Boolean = True
        Public Property TreatNulls As TreatNullsStyle
        Public Property VertAxis As VerticalAxis
        Public Property HorizAxis As HorizontalAxis
        Public ReadOnly Property XValues As New ValueList
        Public ReadOnly Property YValues As New ValueList
        Public ReadOnly Property LinePen As New ChartPen
        Public ReadOnly Property Marks As New SeriesMarks

        Public Property Visible As Boolean
            Get
                Return m_visible
            End Get
            Set(ByVal value As Boolean)
                m_visible = value
                Changed()
            End Set
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return XValues.Values.Count
            End Get
        End Property

        ''' <summary>Adds a point, in x order while XValues.Order is Ascending; returns its index.</summary>
        Public Function Add(ByVal x As Double, ByVal y As Double) As Integer
            Dim i As Integer = Count
            If XValues.Order = ValueListOrder.Ascending Then
                While i > 0 AndAlso XValues.Values(i - 1) > x
                    i -= 1
                End While
            End If
            XValues.Values.Insert(i, x)
            YValues.Values.Insert(i, y)
            Changed()
            Return i
        End Function

        Public Sub Delete(ByVal start As Integer, ByVal quantity As Integer)
            XValues.Values.RemoveRange(start, quantity)
            YValues.Values.RemoveRange(start, quantity)
            Changed()
        End Sub

        Public Sub Clear()
            XValues.Values.Clear()
            YValues.Values.Clear()
            Changed()
        End Sub

        Public Overrides Function ToString() As String
            Return Title
        End Function

        Private Sub Changed()
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub

        Friend ReadOnly Property HAxis As Axis
            Get
                Return Owner?.Axes.Bottom
            End Get
        End Property

        Friend ReadOnly Property VAxis As Axis
            Get
                Return If(Owner Is Nothing, Nothing, If(VertAxis = VerticalAxis.Right, Owner.Axes.Right, Owner.Axes.Left))
            End Get
        End Property

        Friend Function Pixel(ByVal index As Integer) As PointF
            Return New PointF(HAxis.CalcPos(XValues.Values(index)), VAxis.CalcPos(YValues.Values(index)))
        End Function

        Friend Function Pixels() As PointF()
            Return Enumerable.Range(0, Count).Select(AddressOf Pixel).ToArray()
        End Function

        Protected Shared Function Distance(ByVal p As PointF, ByVal a As PointF, ByVal b As PointF) As Double
            Dim dx As Double = b.X - a.X, dy As Double = b.Y - a.Y
            Dim t As Double = If(dx = 0 AndAlso dy = 0, 0, Math.Max(0, Math.Min(1, ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / (dx * dx + dy * dy))))
            Return Math.Sqrt((p.X - a.X - t * dx) ^ 2 + (p.Y - a.Y - t * dy) ^ 2)
        End Function

        ''' <summary>Index of the point nearest to where the drawn line passes under p (client pixels), or -1.</summary>
        Public Overridable Function Clicked(ByVal p As Point) As Integer
            If Owner Is Nothing OrElse Not Owner.PlotRect.Contains(p) Then Return -1
            Dim best As Double = 3 + LinePen.Width / 2, found As Integer = -1
            Dim pts As PointF() = Pixels()
            For i As Integer = 0 To pts.Length - 1
                Dim j As Integer = Math.Min(i + 1, pts.Length - 1)
                Dim d As Double = Distance(p, pts(i), pts(j))
                If d <= best Then
                    best = d
                    found = If(Distance(p, pts(i), pts(i)) <= Distance(p, pts(j), pts(j)), i, j)
                End If
            Next
            Return found
        End Function

        Friend Sub Draw(ByVal g As Graphics, ByVal font As Font)
            Dim pts As PointF() = Pixels()
            DrawShape(g, pts)
            If Not Marks.Visible Then Return
            Using br As New SolidBrush(Color.Black)
                For i As Integer = 0 To pts.Length - 1
                    ' Marks are plain text 6 pixels above each point, always formatted "0.##",
                    ' with no frame, arrow or callout; Transparent, Clip, ArrowLength and the mark
                    ' font have no effect here, unlike TeeChart.
                    Dim text As String = If(Marks.Style = MarksStyles.XValue, XValues.Values(i), YValues.Values(i)).ToString("0.##")
                    Dim size As SizeF = g.MeasureString(text, font)
                    g.DrawString(text, font, br, pts(i).X - size.Width / 2, pts(i).Y - size.Height - 6)
                Next
            End Using
        End Sub

        Friend Overridable Sub DrawShape(ByVal g As Graphics, ByVal pts As PointF())
            If pts.Length < 2 Then Return
            ' LinePen.Visible is not read, so the line is drawn even when it is False, whereas
            ' TeeChart then leaves the line out.
            Using pen As New Pen(Color, LinePen.Width) With {.DashStyle = LinePen.Style}
                g.DrawLines(pen, pts)
            End Using
        End Sub

        Friend Sub SetMouseOver(ByVal over As Boolean)
            If over = m_over Then Return
            m_over = over
            If over Then
                RaiseEvent MouseEnter(Me, EventArgs.Empty)
            Else
                RaiseEvent MouseLeave(Me, EventArgs.Empty)
            End If
        End Sub

        Friend Sub OnClick()
            RaiseEvent Click(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class FastLine
        Inherits Series
    End Class

    Public Class BasePointSeries
        Inherits Series
        Public ReadOnly Property Pointer As New SeriesPointer
    End Class

    ''' <summary>Draws a pointer at each point and no line.</summary>
    Public Class Points
        Inherits BasePointSeries

        Public Overrides Function Clicked(ByVal p As Point) As Integer
            If Owner Is Nothing Then Return -1
            Dim pts As PointF() = Pixels()
            For i As Integer = 0 To pts.Length - 1
                If Math.Abs(p.X - pts(i).X) <= Pointer.HorizSize + 2 AndAlso Math.Abs(p.Y - pts(i).Y) <= Pointer.VertSize + 2 Then Return i
            Next
            Return -1
        End Function

        Friend Overrides Sub DrawShape(ByVal g As Graphics, ByVal pts As PointF())
            If Not Pointer.Visible Then Return
            Dim w As Integer = Pointer.HorizSize, h As Integer = Pointer.VertSize
            Using pen As New Pen(If(Pointer.Pen.Color.IsEmpty, Color, Pointer.Pen.Color), Pointer.Pen.Width), br As New SolidBrush(Color)
                For Each c As PointF In pts
                    Select Case Pointer.Style
                        Case PointerStyles.VertLine
                            g.DrawLine(pen, c.X, c.Y - h, c.X, c.Y + h)
                        Case PointerStyles.HorizLine
                            g.DrawLine(pen, c.X - w, c.Y, c.X + w, c.Y)
                        Case Else
                            If Pointer.Brush.Visible Then g.FillRectangle(br, c.X - w, c.Y - h, 2 * w, 2 * h)
                            g.DrawRectangle(pen, c.X - w, c.Y - h, 2 * w, 2 * h)
                    End Select
                Next
            End Using
        End Sub
    End Class

    ''' <summary>A line with the space down to the bottom of the plot filled, Transparency (percent) applied.</summary>
    Public Class Area
        Inherits BasePointSeries
        Public Property Transparency As Integer
        Public ReadOnly Property AreaBrush As New ChartBrush
        Public ReadOnly Property AreaLines As New ChartPen
        Public ReadOnly Property Brush As New ChartBrush
        Public ReadOnly Property Gradient As New Gradient

        Friend Overrides Sub DrawShape(ByVal g As Graphics, ByVal pts As PointF())
            If pts.Length > 1 Then
                Dim bottom As Single = Owner.PlotRect.Bottom
                Dim poly As New List(Of PointF) From {New PointF(pts(0).X, bottom)}
                poly.AddRange(pts)
                poly.Add(New PointF(pts(pts.Length - 1).X, bottom))
                Using br As New SolidBrush(Color.FromArgb(255 * (100 - Transparency) \ 100, Color))
                    g.FillPolygon(br, poly.ToArray())
                End Using
            End If
            MyBase.DrawShape(g, pts)
        End Sub
    End Class

    Public Class SeriesPointer
        Public Property Style As PointerStyles
        Public Property HorizSize As Integer = 4
        Public Property VertSize As Integer = 4
        Public Property Visible As Boolean = True
        Public Property Draw3D As Boolean
        Public Property Dark3D As Boolean
        Public ReadOnly Property Brush As New ChartBrush
        Public ReadOnly Property Pen As New ChartPen
    End Class

    Public Class Callout
        Inherits SeriesPointer
        Public Property ArrowHead As ArrowHeadStyles
        Public Property ArrowHeadSize As Integer
        Public Property Distance As Integer
        Public Property Length As Integer
    End Class

    ''' <summary>Value labels at the points, drawn while Visible.</summary>
    Public Class SeriesMarks
        Public Property Visible As Boolean
        Public Property Style As MarksStyles
        Public Property Clip As Boolean
        Public Property Transparent As Boolean
        Public Property ArrowLength As Integer
        Public ReadOnly Property Arrow As New ChartPen
        Public ReadOnly Property Brush As New ChartBrush
        Public ReadOnly Property Callout As New Callout
        Public ReadOnly Property Font As New ChartFont
        Public ReadOnly Property Shadow As New Shadow
        Public ReadOnly Property Symbol As New MarksSymbol
    End Class

    Public Class MarksSymbol
        Public ReadOnly Property Brush As New ChartBrush
        Public ReadOnly Property Shadow As New Shadow
    End Class

End Namespace
