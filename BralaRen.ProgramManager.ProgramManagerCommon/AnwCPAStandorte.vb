Imports System.Xml

''' <summary>
''' Standorte des zentralen Programm-Assemblers (Service-Center) mit ihren Anlagen und
''' Anlagengruppen, gespeichert in ServiceCenter.xml im ECS-Konfigurationspfad.
''' </summary>
Public Class AnwCPAStandorte

    ''' <summary>
    ''' One location as read from a Location element of the file. The constructor fills its three
    ''' lists, and schreibeAlleStandorteInXMLDatei writes them back under the same element and
    ''' attribute names, so a saved file reads back into the same structure.
    ''' </summary>
    Public Class ICStandort
        ''' <summary>
        ''' Access entry of a location. Typ is stored in the file by its enum name and read back
        ''' with Enum.Parse, which here is case-sensitive and also accepts a numeric text.
        ''' </summary>
        Public Class ICECSZugriffsConfig
            Public Enum enECSZugriffsConfigTyp
                Master
                Slave
            End Enum
            Public Property Rechnerbezeichnung As String
            Public Property Typ As enECSZugriffsConfigTyp
        End Class

        Public Class ICAnlage
            Public Property Bezeichnung As String
            ''' <summary>Nummer der Anlage am Standort</summary>
            Public Property No As Short
            ''' <summary>Nummer der Anlage in der Gesamtkonfiguration</summary>
            Public Property ZentraleNo As Short
        End Class

        ''' <summary>
        ''' UnitNos and ReferenzNo hold location-local unit numbers (ICAnlage.No), not central ones.
        ''' getZentraleUnitNosInAnlagengruppeFuerGesamtkonfigVorhanden translates them through the
        ''' units of the same location.
        ''' </summary>
        Public Class ICAnlagengruppe
            Public Property Bezeichnung As String
            Public Property ReferenzNo As Short
            Public Property UnitNos As New List(Of Short)
        End Class

        Public Property ID As Guid
        Public Property Bezeichnung As String = ""
        Public ReadOnly Property ECSAccessConfigs As New List(Of ICECSZugriffsConfig)
        Public ReadOnly Property Anlagen As New List(Of ICAnlage)
        Public ReadOnly Property Anlagengruppen As New List(Of ICAnlagengruppe)

        ''' <summary>
        ''' Case-sensitive exact comparison, limited to the groups of this location.
        ''' </summary>
        Public Function isAnlagengruppeAvailable(ByVal bezeichnung As String) As Boolean
            Return Anlagengruppen.Exists(Function(g) g.Bezeichnung = bezeichnung)
        End Function
    End Class

    Public ReadOnly Property Standorte As New List(Of ICStandort)

    ''' <summary>
    ''' Built anew on every access from the ECS configuration path, so the constructor and the
    ''' writer use the same file as long as that path does not change in between.
    ''' </summary>
    Public Shared ReadOnly Property Dateiname As String
        Get
            Return AnwECSRegistry.getECSConfigurationsPfad() & "\ServiceCenter.xml"
        End Get
    End Property

    ''' <summary>Liest ServiceCenter.xml, wenn vorhanden.</summary>
    Public Sub New()
        ' A missing file leaves Standorte empty. Any other problem is not caught here and leaves
        ' the constructor with an exception: malformed XML, an ID that is not a GUID, or a No that
        ' is not a Short.
        If Not IO.File.Exists(Dateiname) Then Return
        Dim doc As New XmlDocument
        doc.Load(Dateiname)
        For Each loc As XmlElement In doc.DocumentElement.SelectNodes("Location")
            Dim st As New ICStandort With {.ID = New Guid(loc.GetAttribute("ID")), .Bezeichnung = loc.GetAttribute("Name")}
            For Each e As XmlElement In loc.SelectNodes("Access")
                st.ECSAccessConfigs.Add(New ICStandort.ICECSZugriffsConfig With {.Rechnerbezeichnung = e.GetAttribute("Computer"), _
                    .Typ = CType([Enum].Parse(GetType(ICStandort.ICECSZugriffsConfig.enECSZugriffsConfigTyp), e.GetAttribute("Type")), ICStandort.ICECSZugriffsConfig.enECSZugriffsConfigTyp)})
            Next
            For Each e As XmlElement In loc.SelectNodes("Unit")
                st.Anlagen.Add(New ICStandort.ICAnlage With {.Bezeichnung = e.GetAttribute("Name"), .No = CShort(e.GetAttribute("No")), .ZentraleNo = CShort(e.GetAttribute("CentralNo"))})
            Next
            For Each e As XmlElement In loc.SelectNodes("Group")
                Dim g As New ICStandort.ICAnlagengruppe With {.Bezeichnung = e.GetAttribute("Name"), .ReferenzNo = CShort(e.GetAttribute("RefUnitNo"))}
                ' The Units attribute is a range string, as in the recipe files, e.g. "1-3,5", and
                ' is expanded into the group's list of unit numbers.
                HlpBereichString.verarbeiteBereichStringZuListe(e.GetAttribute("Units"), g.UnitNos)
                st.Anlagengruppen.Add(g)
            Next
            Standorte.Add(st)
        Next
    End Sub

    ''' <summary>
    ''' Default property that returns Nothing for an unknown ID. The add methods below therefore
    ''' need the ID of a loaded location, or they fail with a NullReferenceException.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal id As Guid) As ICStandort
        Get
            Return Standorte.Find(Function(s) s.ID = id)
        End Get
    End Property

    ''' <summary>
    ''' Changes only the in-memory list and does not check for duplicates. Nothing reaches the file
    ''' until schreibeAlleStandorteInXMLDatei runs.
    ''' </summary>
    Public Sub addStandortAnlage(ByVal id As Guid, ByVal bezeichnung As String, ByVal no As Short, ByVal zentrale_no As Short)
        Item(id).Anlagen.Add(New ICStandort.ICAnlage With {.Bezeichnung = bezeichnung, .No = no, .ZentraleNo = zentrale_no})
    End Sub

    Public Sub addStandortAnlagengruppe(ByVal id As Guid, ByVal bezeichnung As String, ByVal referenz_no As Short, ByVal unit_nos As List(Of Short))
        ' The passed list is copied, so later changes by the caller do not alter the stored group.
        Item(id).Anlagengruppen.Add(New ICStandort.ICAnlagengruppe With {.Bezeichnung = bezeichnung, .ReferenzNo = referenz_no, .UnitNos = New List(Of Short)(unit_nos)})
    End Sub

    ''' <summary>
    ''' Clears the units and groups of every location but keeps the locations and their access
    ''' entries, and the result is always True. Together with the two add methods and the writer,
    ''' this lets units and groups be rebuilt while the locations stay.
    ''' </summary>
    Public Function deleteAlleAnlagenUndAnlagengruppe() As Boolean
        For Each st As ICStandort In Standorte
            st.Anlagen.Clear()
            st.Anlagengruppen.Clear()
        Next
        Return True
    End Function

    ''' <summary>Jede Gruppenbezeichnung aller Standorte einmal.</summary>
    Public Function getAlleAnlagengruppenFuerGesamtKonfig() As List(Of ICStandort.ICAnlagengruppe)
        ' Locations are walked in list order, so for a name used at several locations the group of
        ' the first such location is returned. Its UnitNos and ReferenzNo stay local to that
        ' location, and the returned objects are the stored ones, not copies.
        Dim alle As New List(Of ICStandort.ICAnlagengruppe)
        For Each st As ICStandort In Standorte
            For Each g As ICStandort.ICAnlagengruppe In st.Anlagengruppen
                If Not alle.Exists(Function(a) a.Bezeichnung = g.Bezeichnung) Then alle.Add(g)
            Next
        Next
        Return alle
    End Function

    ''' <summary>
    ''' Die zentralen Nummern aller Anlagen der Gruppe bezeichnung an allen Standorten; ref_no wird
    ''' die zentrale Nummer der ersten Referenzanlage.
    ''' </summary>
    Public Function getZentraleUnitNosInAnlagengruppeFuerGesamtkonfigVorhanden(ByVal bezeichnung As String, ByRef ref_no As Short) As List(Of Short)
        ' ref_no is only written while it is still -1, so the caller must set it to -1 first.
        ' Example: location 1 has units 1 and 2 with central numbers 10 and 11, and group "A" with
        ' UnitNos {1,2} and ReferenzNo 2. Location 2 has unit 1 with central number 20, and group
        ' "A" with UnitNos {1} and ReferenzNo 1. The result is {10,11,20}, and ref_no becomes 11.
        Dim nos As New List(Of Short)
        For Each st As ICStandort In Standorte
            For Each g As ICStandort.ICAnlagengruppe In st.Anlagengruppen.Where(Function(a) a.Bezeichnung = bezeichnung)
                For Each an As ICStandort.ICAnlage In st.Anlagen
                    ' A central number already collected is skipped, so a unit in several matching
                    ' groups appears once.
                    If g.UnitNos.Contains(an.No) AndAlso Not nos.Contains(an.ZentraleNo) Then nos.Add(an.ZentraleNo)
                    If an.No = g.ReferenzNo AndAlso ref_no = -1 Then ref_no = an.ZentraleNo
                Next
            Next
        Next
        Return nos
    End Function

    ''' <summary>
    ''' Builds the whole document from memory and overwrites the file, so anything not held in
    ''' Standorte is lost. Any exception is passed to Se.Monitor.Write and reported as False.
    ''' </summary>
    Public Function schreibeAlleStandorteInXMLDatei() As Boolean
        Try
            Dim doc As New XmlDocument
            Dim root As XmlElement = doc.CreateElement("ServiceCenter")
            doc.AppendChild(root)
            For Each st As ICStandort In Standorte
                Dim loc As XmlElement = doc.CreateElement("Location")
                loc.SetAttribute("ID", st.ID.ToString) : loc.SetAttribute("Name", st.Bezeichnung)
                For Each c As ICStandort.ICECSZugriffsConfig In st.ECSAccessConfigs
                    Dim e As XmlElement = doc.CreateElement("Access")
                    e.SetAttribute("Computer", c.Rechnerbezeichnung) : e.SetAttribute("Type", c.Typ.ToString)
                    loc.AppendChild(e)
                Next
                For Each an As ICStandort.ICAnlage In st.Anlagen
                    Dim e As XmlElement = doc.CreateElement("Unit")
                    e.SetAttribute("Name", an.Bezeichnung) : e.SetAttribute("No", an.No.ToString) : e.SetAttribute("CentralNo", an.ZentraleNo.ToString)
                    loc.AppendChild(e)
                Next
                For Each g As ICStandort.ICAnlagengruppe In st.Anlagengruppen
                    Dim e As XmlElement = doc.CreateElement("Group")
                    ' erstelleBereichsString turns the unit list back into the range string that
                    ' the constructor expands.
                    e.SetAttribute("Name", g.Bezeichnung) : e.SetAttribute("RefUnitNo", g.ReferenzNo.ToString) : e.SetAttribute("Units", HlpBereichString.erstelleBereichsString(g.UnitNos))
                    loc.AppendChild(e)
                Next
                root.AppendChild(loc)
            Next
            doc.Save(Dateiname)
            Return True
        Catch ex As Exception
            Se.Monitor.Write(ex)
            Return False
        End Try
    End Function

End Class
