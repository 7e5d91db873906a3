' Shades sections of a TeeChart chart, where each section is a SeriesRegionTool bound to the
' reference series. Sections are opened and closed by alternating x values passed to
' nextAbschnittXValue. A new section starts at the given x with a provisional upper bound of
' c_max_upperbound, and a later, different x closes it. m_region_aktiv carries that open or closed
' state between calls. resetAlleAbschnitte removes every region from the chart, empties the list
' and swaps the series that later sections are bound to.
Imports Steema.TeeChart.Drawing

Public Class HlpChartAbschnitte
    Private m_abschnitte As New List(Of ICChartAbschnitt)
    ''' <summary>
    ''' Provisional end of an open section, so its shading runs to x = 5000 until setAbschnittsEnde
    ''' sets the real end.
    ''' </summary>
    Private Const c_max_upperbound As Double = 5000
    Private m_chart As Steema.TeeChart.Chart
    Private m_series As Steema.TeeChart.Styles.Series
    ''' <summary>
    ''' True while the last section is open, so the next x value closes it instead of starting a new
    ''' one.
    ''' </summary>
    Private m_region_aktiv As Boolean = False

    Private Class ICChartAbschnitt

        Private m_region As Steema.TeeChart.Tools.SeriesRegionTool

        Public Sub New(ByRef p_chart As Steema.TeeChart.Chart, ByRef p_series As Steema.TeeChart.Styles.Series, _
                       ByVal lowerBound As Double)
            m_region = New Steema.TeeChart.Tools.SeriesRegionTool(p_chart)
            m_region.Series = p_series
            m_region.LowerBound = lowerBound
            m_region.UpperBound = c_max_upperbound
            ' AutoBound is switched off so the tool keeps the fixed bounds given here instead of
            ' computing its own.
            m_region.AutoBound = False
            m_region.Color = System.Drawing.Color.Silver
            m_region.Transparency = 70
            m_region.DrawBehindSeries = True
        End Sub

        ''' <summary>
        ''' Deactivates the region before disposing it, then detaches it from its chart so it no
        ''' longer draws.
        ''' </summary>
        Public Sub clear()
            Me.m_region.Active = False
            Me.m_region.Dispose()
            Me.m_region.Chart = Nothing
        End Sub

        Public ReadOnly Property LowerBound() As Double
            Get
                Return Me.m_region.LowerBound
            End Get
        End Property

        Public Property UpperBound() As Double
            Get
                Return Me.m_region.UpperBound
            End Get
            Set(ByVal value As Double)
                Me.m_region.UpperBound = value
            End Set
        End Property
    End Class

    Public Sub New(ByRef p_chart As Steema.TeeChart.Chart, ByRef p_series As Steema.TeeChart.Styles.Series)
        m_chart = p_chart
        m_series = p_series
    End Sub

    Private Sub setReferenceSeries(ByRef p_series As Steema.TeeChart.Styles.Series)
        m_series = p_series
    End Sub

    Public Sub resetAlleAbschnitte(ByRef p_reference_series As Steema.TeeChart.Styles.Series)
        For Each abschnitt As ICChartAbschnitt In Me.m_abschnitte
            abschnitt.clear()
        Next

        Me.m_abschnitte.Clear()
        m_region_aktiv = False

        setReferenceSeries(p_reference_series)
    End Sub

    Public ReadOnly Property AbschnitteAnzahl As Integer
        Get
            Return m_abschnitte.Count
        End Get
    End Property

    ''' <summary>
    ''' Example: calls with 10, 10, 25 open a section at 10, ignore the repeated 10 because it
    ''' equals the open section's lower bound, and close the section at 25. The call after that
    ''' opens a new section.
    ''' </summary>
    Public Sub nextAbschnittXValue(ByVal x_value As Double)
        Dim anz As Integer

        If m_region_aktiv = False Then
            anz = Me.m_abschnitte.Count
            addAbschnitt(x_value)
            If anz = Me.m_abschnitte.Count Then
                Throw New Exception("Anzahl hat sich nicht erhöht")
            End If
            m_region_aktiv = True
        Else

            If m_abschnitte.Count > 0 Then
                If x_value <> m_abschnitte(m_abschnitte.Count - 1).LowerBound Then
                    Me.setAbschnittsEnde(x_value)
                    m_region_aktiv = False
                End If
            Else
                System.Diagnostics.Debug.WriteLine("nextAbschnittXValue. x_value=" & CStr(x_value) & ", lowerB: " & CStr(Me.m_abschnitte(m_abschnitte.Count - 1).LowerBound) & _
                                          ", abschnitt: " & CStr(m_abschnitte.Count))
            End If
        End If


    End Sub

    Private Sub addAbschnitt(ByVal x_value_anfang As Double)
        m_abschnitte.Add(New ICChartAbschnitt(m_chart, m_series, x_value_anfang))
    End Sub

    Public Sub gibAbschnittBoundsAus()
    End Sub

    Private Sub setAbschnittsEnde(ByVal x_value_ende As Double)
        If m_abschnitte.Count > 0 Then
            Me.m_abschnitte(m_abschnitte.Count - 1).UpperBound = x_value_ende
        Else
            Throw New Exception("ChartAbschnitte.setAbschnittsEnde: no section exists...")
        End If
    End Sub
End Class
