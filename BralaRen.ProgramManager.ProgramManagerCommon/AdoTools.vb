Imports System.Globalization

Public Class AdoTools

    ''' <summary>
    ''' Liest eine Zahl invariant, sonst in der aktuellen Kultur; sonst den Standardwert.
    ''' </summary>
    Public Shared Function DoubleValueFromString(ByVal s As String, ByVal standard As Double) As Double
        Dim d As Double
        If Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
        If Double.TryParse(s, d) Then Return d
        Return standard
    End Function

End Class
