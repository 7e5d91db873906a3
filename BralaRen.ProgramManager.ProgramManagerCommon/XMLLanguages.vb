Imports System.Xml

''' <summary>
''' Die Sprachen, die das Programm anbietet, aus der Datei Languages.xml neben der Anwendung.
''' </summary>
Public Class XMLLanguages

    ''' <summary>
    ''' One entry per Language element of the file, filled from its attributes ID, ECSKuerzel,
    ''' Culture and UICulture.
    ''' </summary>
    Public Class ICSprache
        Public Property ID As Integer
        Public Property ECSKuerzel As String
        Public Property Culture As String
        Public Property UICulture As String
    End Class

    ''' <summary>
    ''' Set only after the whole file was read, so a failed read leaves it Nothing and the next call
    ''' tries again.
    ''' </summary>
    Private Shared _instance As XMLLanguages
    Private ReadOnly _sprachen As New List(Of ICSprache)

    Public Shared ReadOnly Property Dateiname As String
        Get
            Return IO.Path.Combine(IO.Path.GetDirectoryName(GetType(XMLLanguages).Assembly.Location), "Languages.xml")
        End Get
    End Property

    ''' <summary>
    ''' Liest die Datei beim ersten Aufruf. Nothing, wenn sie nicht lesbar ist.
    ''' </summary>
    Public Shared Function getInstance() As XMLLanguages
        If _instance Is Nothing Then
            Try
                Dim doc As New XmlDocument
                doc.Load(Dateiname)
                Dim neu As New XMLLanguages
                ' Only Language elements directly under the root are read. A missing attribute or
                ' a non-numeric ID throws and abandons the whole load, so no partial list is
                ' cached.
                For Each n As XmlNode In doc.DocumentElement.SelectNodes("Language")
                    neu._sprachen.Add(New ICSprache With {.ID = CInt(n.Attributes("ID").Value), .ECSKuerzel = n.Attributes("ECSKuerzel").Value, _
                                                         .Culture = n.Attributes("Culture").Value, .UICulture = n.Attributes("UICulture").Value})
                Next
                _instance = neu
            Catch ex As Exception
                Se.Monitor.Write(ex)
                Debug.WriteLine(ex.ToString)
            End Try
        End If
        Return _instance
    End Function

    ''' <summary>
    ''' Returns the cached list itself, so changes made by a caller affect every later lookup.
    ''' </summary>
    Public ReadOnly Property Sprachen As List(Of ICSprache)
        Get
            Return _sprachen
        End Get
    End Property

    ''' <summary>
    ''' ECS-Kürzel der Sprache der aktuellen UI-Kultur (gleiche Kultur, sonst gleiche Sprache), sonst das der ersten Sprache.
    ''' </summary>
    Public Shared Function getSprachkuerzelFromCurrentCulture() As String
        Dim inst As XMLLanguages = getInstance()
        ' "ENG" is returned when the file is unreadable or lists no languages.
        If inst Is Nothing OrElse inst._sprachen.Count = 0 Then Return "ENG"
        Dim kultur As Globalization.CultureInfo = Globalization.CultureInfo.CurrentUICulture
        For Each s As ICSprache In inst._sprachen
            If s.UICulture.Equals(kultur.Name, StringComparison.OrdinalIgnoreCase) Then Return s.ECSKuerzel
        Next
        For Each s As ICSprache In inst._sprachen
            ' Reached only without an exact match. For example, UICulture "de-AT" gives "de",
            ' which matches a current culture "de-DE".
            If s.UICulture.Split("-"c)(0).Equals(kultur.TwoLetterISOLanguageName, StringComparison.OrdinalIgnoreCase) Then Return s.ECSKuerzel
        Next
        ' Falls back to the first Language element in file order.
        Return inst._sprachen(0).ECSKuerzel
    End Function

End Class
