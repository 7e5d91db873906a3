' Stand-in for Steema TeeChart tools (Steema.TeeChart.Tools): SeriesRegionTool shades the space under a
' series between two x values, behind or over the series.
Imports Steema.TeeChart.Styles

Namespace Steema.TeeChart.Tools

    Public Class Tool
        Inherits Component
        Private m_chart As Chart
        Public Property Active As Boolean = True

        ''' <summary>Setting it adds the tool to that chart and takes it from the former one.</summary>
        Public Property Chart As Chart
            Get
                Return m_chart
            End Get
            Set(ByVal value As Chart)
                If m_chart IsNot Nothing Then m_chart.Tools.Remove(Me) : m_chart.Invalidate()
                m_chart = value
                If value IsNot Nothing Then value.Tools.Add(Me) : value.Invalidate()
            End Set
        End Property

        Friend Overridable ReadOnly Property Behind As Boolean
            Get
                Return False
            End Get
        End Property

        Friend Overridable Sub Draw(ByVal g As Graphics)
        End Sub
    End Class

    Public Class SeriesRegionTool
        Inherits Tool
        Public Property Series As Series
        Public Property LowerBound As Double
        Public Property UpperBound As Double
        Public Property AutoBound As Boolean = True
        Public Property Color As Color = Color.Silver
        Public Property Transparency As Integer
        Public Property DrawBehindSeries As Boolean

        Public Sub New(ByVal chart As Chart)
            Me.Chart = chart
        End Sub

        Friend Overrides ReadOnly Property Behind As Boolean
            Get
                Return DrawBehindSeries
            End Get
        End Property

        ''' <summary>Fills from the bottom of the plot up to the series, over its points from LowerBound to UpperBound (all with AutoBound).</summary>
        Friend Overrides Sub Draw(ByVal g As Graphics)
            If Series Is Nothing OrElse Series.Owner Is Nothing Then Return
            Dim pts As New List(Of PointF)
            For i As Integer = 0 To Series.Count - 1
                Dim x As Double = Series.XValues.Value(i)
                If AutoBound OrElse (x >= LowerBound AndAlso x <= UpperBound) Then pts.Add(Series.Pixel(i))
            Next
            If pts.Count < 2 Then Return
            Dim bottom As Single = Chart.PlotRect.Bottom
            pts.Insert(0, New PointF(pts(0).X, bottom))
            pts.Add(New PointF(pts(pts.Count - 1).X, bottom))
            Using br As New SolidBrush(Color.FromArgb(255 * (100 - Transparency) \ 100, Color))
                g.FillPolygon(br, pts.ToArray())
            End Using
        End Sub
    End Class

End Namespace
