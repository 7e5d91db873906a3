Imports System.Xml

''' <summary>
''' Prüfsumme eines XML-Elements im Attribut Crc: CRC-32 über das Element ohne seine Attribute Crc
''' und Version (Version wird erst nach der Prüfsumme gesetzt).
''' </summary>
Public Class XMLCrc

    ''' <summary>
    ''' Ist Crc leer, wird die Prüfsumme eingetragen; sonst wird sie geprüft. False, wenn sie nicht
    ''' stimmt oder node kein Element ist.
    ''' </summary>
    Public Shared Function Crc(ByVal node As XmlNode) As Boolean
        Dim el As XmlElement = TryCast(node, XmlElement)
        If el Is Nothing Then Return False
        Dim kopie As XmlElement = CType(el.CloneNode(True), XmlElement)
        kopie.RemoveAttribute("Crc")
        kopie.RemoveAttribute("Version")
        Dim summe As String = crc32(System.Text.Encoding.UTF8.GetBytes(kopie.OuterXml)).ToString("X8")
        If el.GetAttribute("Crc") = "" Then
            el.SetAttribute("Crc", summe)
            Return True
        End If
        Return el.GetAttribute("Crc") = summe
    End Function

    Private Shared Function crc32(ByVal daten As Byte()) As UInteger
        Dim c As UInteger = &HFFFFFFFFUI
        For Each b As Byte In daten
            c = c Xor b
            For i As Integer = 1 To 8
                c = If((c And 1UI) = 1UI, (c >> 1) Xor &HEDB88320UI, c >> 1)
            Next
        Next
        Return Not c
    End Function

End Class
