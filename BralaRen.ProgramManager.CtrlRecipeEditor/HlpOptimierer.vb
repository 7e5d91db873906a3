''' <summary>
''' Collects pairs of a control setpoint and a slope measure and selects values from them. It can
''' return the pair with the lowest setpoint, or a low and high setpoint range around the entry with
''' the smallest slope. Entries are compared by list position, so the order of addWert calls
''' matters. getHighRange builds on getLowRange.
''' </summary>
Public Class HlpOptimierer
    Public Class ICResult
        Private m_CSteuerung_Sollwert As Double
        Private m_steigungsmass As Double

        Sub New(ByVal CSteuerung_Sollwert As Double, ByVal steigungsmass As Double)
            m_CSteuerung_Sollwert = CSteuerung_Sollwert
            m_steigungsmass = steigungsmass
        End Sub

        Property CSteuerung_Sollwert As Double
            Get
                Return m_CSteuerung_Sollwert
            End Get
            Set(ByVal value As Double)
                m_CSteuerung_Sollwert = value
            End Set
        End Property

        Property Steigungsmass As Double
            Get
                Return m_steigungsmass
            End Get
            Set(ByVal value As Double)
                m_steigungsmass = value
            End Set
        End Property


    End Class

    Private m_werte As New List(Of ICResult)

    Sub New()

    End Sub

    Public Sub addWert(ByVal PvAt As Double, ByVal steigungsmass As Double)
        m_werte.Add(New ICResult(PvAt, steigungsmass))
    End Sub

    Public Sub removeAllElements()
        If m_werte.Count > 0 Then
            m_werte.RemoveRange(0, m_werte.Count)
        End If
    End Sub

    ''' <summary>
    ''' Starts from a fixed pair (200, 100), so only setpoints below 200 replace it. An empty list,
    ''' or one with no setpoint below 200, returns that pair. Example: 150, 120, 180 give 120 with
    ''' its slope.
    ''' </summary>
    Public Function getLowestValue() As ICResult
        Dim best_result As New ICResult(200, 100)

        For x As Integer = 0 To m_werte.Count - 1
            If m_werte.Item(x).CSteuerung_Sollwert < best_result.CSteuerung_Sollwert Then
                best_result.CSteuerung_Sollwert = m_werte(x).CSteuerung_Sollwert
                best_result.Steigungsmass = m_werte(x).Steigungsmass
            End If
        Next

        Return best_result
    End Function

    ''' <summary>
    ''' Finds the first entry with the smallest slope, then returns a neighbour's setpoint. That is
    ''' the previous entry if the best is last, its own setpoint if it is first, and otherwise the
    ''' neighbour with the smaller slope. Example: slopes 5, 2, 3 at setpoints 10, 20, 30 give 30.
    ''' </summary>
    Public Function getLowRange(ByVal absolutes_minimum As Double) As Double
        If m_werte.Count < 2 Then Return absolutes_minimum
        Dim best_result As Double = -1
        Dim best_PvAt As Double = -1
        Dim best_Index As Integer = -1

        For x As Integer = 0 To m_werte.Count - 1
            If best_result = -1 Then
                best_result = m_werte(x).Steigungsmass
                best_PvAt = best_PvAt
                best_Index = x
            End If

            If m_werte(x).Steigungsmass < best_result Then
                best_result = m_werte(x).Steigungsmass
                best_PvAt = m_werte(x).CSteuerung_Sollwert
                best_Index = x
            End If
        Next

        If best_Index = m_werte.Count - 1 Then
            Return m_werte(best_Index - 1).CSteuerung_Sollwert
        ElseIf best_Index = 0 Then
            Return m_werte(0).CSteuerung_Sollwert
        ElseIf m_werte(best_Index - 1).Steigungsmass < m_werte(best_Index + 1).Steigungsmass Then
            Return m_werte(best_Index - 1).CSteuerung_Sollwert
        Else
            Return m_werte(best_Index + 1).CSteuerung_Sollwert
        End If
    End Function


    ''' <summary>
    ''' Returns the first setpoint, in list order, that exceeds the low range by at least 0.0001.
    ''' With setpoints 10, 20, 30 and a low range of 20 this is 30. If none qualifies, the last
    ''' entry's setpoint is returned.
    ''' </summary>
    Public Function getHighRange(ByVal absolutes_minimum As Double, ByVal absolutes_maximum As Double) As Double
        If m_werte.Count < 2 Then Return absolutes_maximum

        Dim lowRange As Double = getLowRange(absolutes_minimum)

        For x As Integer = 0 To m_werte.Count - 1
            If m_werte(x).CSteuerung_Sollwert - 0.0001 >= lowRange And lowRange <= m_werte(x).CSteuerung_Sollwert + 0.0001 Then
                Return m_werte(x).CSteuerung_Sollwert
            End If
        Next

        System.Diagnostics.Debug.WriteLine("HlpOptimierer.getHighRange() wahrscheinlich Fehler-> letzter Abschnitt wird genommen weil low-Range nicht gefunden: " & CStr(lowRange))
        Return m_werte.Item(m_werte.Count - 1).CSteuerung_Sollwert
    End Function
End Class
