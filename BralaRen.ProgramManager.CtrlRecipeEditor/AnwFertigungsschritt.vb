''' <summary>
''' Speichert ein Set von Einzelrezepten, welche zusammen einen Fertigungsschritt bilden können.
''' </summary>
Partial Public Class AnwFertigungsschritt
    Implements IComparer(Of AnwFertigungsschritt)

    ''' <summary>
    ''' resetToInit assigns a fresh Guid here, so every new step gets its own ID. Clone and
    ''' loadFromXML overwrite it with the source's ID, and Compare uses it to decide equality.
    ''' </summary>
    Private _id As Guid = Guid.Empty
    ' perm
    Private _no As UInt32
    ' perm
    Private _bezeichnung As String = ""
    ' perm
    Private _anlagengruppe As String = "" ' perm
    Private _standorte As New List(Of Guid) ' perm
    ''' <summary>
    ''' Holds the parts in insertion order. addTeilRezeptID keeps their IDs unique, but the list
    ''' returned by TeilRezepte can be changed directly without that check.
    ''' </summary>
    Private _teilrezepte As New List(Of ICTeilrezept)
    ' perm & temp
    Private _versuchsrezept As Boolean = False ' perm
    ''' <summary>
    ''' Marks which entry of _teilrezepte is the init segment, and Guid.Empty means none.
    ''' isValidToSave refuses to save unless one part's ID matches this value.
    ''' </summary>
    Private _rezept_fuer_initabschnitt As Guid = Guid.Empty
    ' perm
    Private _rezept_fuer_userdaten As Guid = Guid.Empty
    ' perm
    Private _erstellt As Date = Nothing ' perm
    ''' <summary>
    ''' saveToXML writes Modified from the current time, not from this field, so setting Geaendert
    ''' affects only the object in memory and GeaendertStr.
    ''' </summary>
    Private _geaendert As Date = Nothing ' perm
    Private _ecs_user As String = "" ' perm

    ''' <summary>
    ''' addFertigungsschrittToXML fills this with the current Windows identity name, and loadFromXML
    ''' reads it back from the WinUser attribute.
    ''' </summary>
    Private _windows_user As String = ""

    ' perm
    Private _dateiname_inkl_pfad As String = ""
    ' perm
    Private _xml_doc As New System.Xml.XmlDocument

    ''' <summary>
    ''' Erzeugt ein neues Objekt
    ''' </summary>
    Public Sub New()
        ' Every field initializer is overwritten here, so the new object starts with a new ID and
        ' with Erstellt and Geaendert set to the moment of construction.
        resetToInit()
    End Sub

    ''' <summary>
    ''' Erzeugt ein Objekt als Kopie.
    ''' </summary>
    Public Sub New(ByVal fs As AnwFertigungsschritt)
        ' Clone starts with resetToInit, so the copy gets the source's ID rather than a new one.
        Clone(fs)
    End Sub

    ''' <summary>
    ''' Kopiert den uebergebenen Schritt in das akutelle Objekt.
    ''' </summary>
    Public Sub Clone(ByVal fs As AnwFertigungsschritt)
        ' Clearing first means the two user names, which are not copied below, stay empty in the
        ' copy.
        resetToInit()

        _id = fs.ID
        _no = fs.Nr
        _bezeichnung = fs.Bezeichnung
        _anlagengruppe = fs.Anlagengruppe

        ' This check runs after the fields above are assigned, so on this exception the target
        ' keeps the values already copied.
        If fs.Anlagengruppe Is Nothing Then
            Throw New Exception("Illegal Furnacegroup!")
        End If

        _versuchsrezept = fs.Versuchsrezept
        _rezept_fuer_initabschnitt = fs._rezept_fuer_initabschnitt
        _rezept_fuer_userdaten = fs._rezept_fuer_userdaten
        _erstellt = fs.Erstellt
        _geaendert = fs.Geaendert
        _dateiname_inkl_pfad = fs.DateinameInklPfad
        ' Kopiert wirklich die Werte, egal ob es nur eine Referenz ist oder nicht.
        Debug.WriteLine("Clone.XML: " & fs._xml_doc.OuterXml)

        ' Reparsing the outer XML gives the copy its own document, so later saves on one object do
        ' not change the other's. An empty document is replaced instead, because LoadXml rejects
        ' an empty string.
        If Not fs._xml_doc.OuterXml.Equals("") Then
            _xml_doc.LoadXml(fs._xml_doc.OuterXml)
        Else
            _xml_doc = New System.Xml.XmlDocument
        End If

        ' Only the list is new; the ICTeilrezept objects are shared with the source, and since
        ' they have no setters neither object can change them.
        _teilrezepte.Clear()
        For Each trz As ICTeilrezept In fs._teilrezepte
            _teilrezepte.Add(trz)
        Next

        ' Bereich kopieren
        _standorte.Clear()
        For Each loc_id As Guid In fs._standorte
            _standorte.Add(loc_id)
        Next
    End Sub

    ''' <summary>
    ''' Setzt alle Werte auf den Initialwert zurück.
    ''' </summary>
    Public Sub resetToInit()
        ' A new Guid is drawn on every reset, so two objects reset independently do not share an
        ' ID.
        _id = Guid.NewGuid
        _no = 0
        _bezeichnung = ""
        _anlagengruppe = ""
        _standorte.Clear()
        _teilrezepte.Clear()
        _versuchsrezept = False
        _rezept_fuer_initabschnitt = Guid.Empty
        _rezept_fuer_userdaten = Guid.Empty
        _erstellt = Date.Now
        _geaendert = Date.Now
        _ecs_user = ""
        _windows_user = ""
        _dateiname_inkl_pfad = ""
        _xml_doc = New System.Xml.XmlDocument()
    End Sub

    ''' <summary>
    ''' Liefert einen String für einen InfoText zurück.
    ''' </summary>
    Public Function InfoText() As String
        ' For example, Nr 7, group "G1" and name "Step" give "7 / G1 / Step".
        Return Me.Nr & " / " & Me.Anlagengruppe & " / " & Me.Bezeichnung
    End Function

    Public Function isPossibleToBuild() As Boolean
        Debug.WriteLine("isPossibleToBuild -> TODO!")
        Return False
    End Function

    ''' <summary>
    ''' The checks run in a fixed order and the first failure is returned: missing or empty group,
    ''' then the locations, then the init segment. An exception outside the location loop yields
    ''' Unknown_Error.
    ''' </summary>
    Public Function isValidToSave(ByVal p_alle_standorte As AnwCPAStandorte) As enIsValid
        Try
            If _anlagengruppe Is Nothing Then
                Return enIsValid.No_Valid_FurniceGroup
            End If

            If _anlagengruppe.Equals("") Then
                Return enIsValid.No_Valid_FurniceGroup
            End If

            Try
                ' With no locations the loop does nothing and this check passes.
                For Each loc_id As Guid In StandortIDs
                    ' Any exception from the lookup or the availability call is mapped to
                    ' Invalid_ServiceCenter_ID by the inner Catch, not to Unknown_Error.
                    If Not p_alle_standorte.Item(loc_id).isAnlagengruppeAvailable(Anlagengruppe) Then
                        Return enIsValid.FurniceGroup_Doesnt_Match_To_ServiceCenter
                    End If
                Next
            Catch ex As Exception
                Se.Monitor.Write(ex)
                Debug.WriteLine(ex.ToString)
                Return enIsValid.Invalid_ServiceCenter_ID
            End Try

            ' The init part must be among the parts. If _rezept_fuer_initabschnitt is Guid.Empty
            ' and no part has that ID, the result is No_Init_Segment.
            Dim init_ab_ok As Boolean = False
            For Each rz As ICTeilrezept In _teilrezepte
                Dim id As Guid = rz.ID
                If id.Equals(_rezept_fuer_initabschnitt) Then
                    init_ab_ok = True
                End If
            Next

            If Not init_ab_ok Then
                Return enIsValid.No_Init_Segment
            End If

            Return enIsValid.Ok
        Catch ex As Exception
            Return enIsValid.Unknown_Error
        End Try
    End Function

    Public Sub loadFromFile(ByVal p_dateiname_inkl_pfad As String)
        ' The file is loaded into the object's own document. Afterwards XMLDoc returns it, and a
        ' following saveToXML finds an existing AssembledRecipe and keeps the stored creation
        ' time.
        _xml_doc.Load(p_dateiname_inkl_pfad)

        loadFromXML(_xml_doc, p_dateiname_inkl_pfad)
    End Sub

    ''' <summary>
    ''' Reads the production step that saveToXML wrote. A wrong checksum or a missing element throws.
    ''' </summary>
    Private Sub loadFromXML(ByVal p_xml_doc As System.Xml.XmlDocument, ByVal p_dateiname_inkl_pfad As String)
        ' The file name is used only in the error message; this method does not set
        ' DateinameInklPfad.
        If Not ProgramManagerCommon.XMLCrc.Crc(p_xml_doc.DocumentElement) Then Throw New System.Exception("Crc error: " & p_dateiname_inkl_pfad)
        ' Only the first AssembledRecipe below the root is read.
        Dim ar As System.Xml.XmlElement = CType(p_xml_doc.DocumentElement.SelectSingleNode("AssembledRecipe"), System.Xml.XmlElement)
        _standorte.Clear()
        _teilrezepte.Clear()
        _id = New Guid(ar.GetAttribute("ID"))
        ' CType converts the attribute text, so a non-numeric or negative value throws.
        _no = CType(ar.GetAttribute("No"), UInt32)
        _bezeichnung = ar.GetAttribute("Name")
        _windows_user = ar.GetAttribute("WinUser")
        _ecs_user = ar.GetAttribute("ECSUser")
        _erstellt = Date.Parse(ar.GetAttribute("Created"))
        _geaendert = Date.Parse(ar.GetAttribute("Modified"))
        _anlagengruppe = ar.GetAttribute("RecipeGroup")
        ' saveToXML writes this from Boolean.ToString, so the stored text is "True" or "False",
        ' which CBool accepts.
        _versuchsrezept = CBool(ar.GetAttribute("Experimental"))
        For Each loc As System.Xml.XmlElement In ar.SelectNodes("Locations/Location")
            _standorte.Add(New Guid(loc.GetAttribute("ID")))
        Next
        For Each part As System.Xml.XmlElement In ar.SelectNodes("Parts/Part")
            _teilrezepte.Add(New ICTeilrezept(New Guid(part.GetAttribute("ID")), part.GetAttribute("Filename")))
            ' The markers are compared with the exact text "True" that addFertigungsschrittToXML
            ' writes. A part without the attribute leaves the field as it was.
            If part.GetAttribute("Init") = "True" Then _rezept_fuer_initabschnitt = New Guid(part.GetAttribute("ID"))
            If part.GetAttribute("Userdata") = "True" Then _rezept_fuer_userdaten = New Guid(part.GetAttribute("ID"))
        Next
    End Sub

    Public ReadOnly Property XMLDoc() As System.Xml.XmlDocument
        Get
            ' Returns the live document, not a copy, so changes the caller makes show up in the
            ' next saveToXML.
            Return _xml_doc
        End Get
    End Property

    ''' <summary>
    ''' Appends a new AssembledRecipe element under the root. The root must already exist, and
    ''' saveToXML creates it before calling when it is missing.
    ''' </summary>
    Private Sub addFertigungsschrittToXML(ByVal is_first_one As Boolean, ByVal p_ecs_user As String)
        ' Windows User
        _windows_user = Security.Principal.WindowsIdentity.GetCurrent.Name
        _ecs_user = p_ecs_user

        Dim AssembledRecipesNode As System.Xml.XmlNode = _xml_doc.SelectSingleNode("AssembledRecipes")

        Dim newElemAr As System.Xml.XmlElement = _xml_doc.CreateElement("AssembledRecipe")
        newElemAr.SetAttribute("ID", _id.ToString)
        newElemAr.SetAttribute("No", Me.Nr)
        newElemAr.SetAttribute("Name", Me.Bezeichnung)
        newElemAr.SetAttribute("WinUser", _windows_user)
        newElemAr.SetAttribute("ECSUser", p_ecs_user)

        ' A first save stamps Created with the current time. Later saves keep Erstellt, which
        ' loadFromXML restored from the file.
        If is_first_one Then
            newElemAr.SetAttribute("Created", AnwRezept.ICRezept.DateTime2String(Date.Now))
        Else
            newElemAr.SetAttribute("Created", AnwRezept.ICRezept.DateTime2String(Me.Erstellt))
        End If

        newElemAr.SetAttribute("Modified", AnwRezept.ICRezept.DateTime2String(Date.Now))

        newElemAr.SetAttribute("RecipeGroup", _anlagengruppe)
        newElemAr.SetAttribute("Experimental", _versuchsrezept.ToString)
        Dim locNode As System.Xml.XmlElement = _xml_doc.CreateElement("Locations")
        Dim newElemLe As System.Xml.XmlElement
        For Each loc_id As Guid In _standorte
            newElemLe = _xml_doc.CreateElement("Location")
            newElemLe.SetAttribute("ID", loc_id.ToString)
            locNode.AppendChild(newElemLe)
        Next
        newElemAr.AppendChild(locNode)

        Dim TeilrezeptNode As System.Xml.XmlElement = _xml_doc.CreateElement("Parts")
        Dim newElemPart As System.Xml.XmlElement
        For Each part As ICTeilrezept In _teilrezepte
            newElemPart = _xml_doc.CreateElement("Part")
            newElemPart.SetAttribute("ID", part.ID.ToString)
            newElemPart.SetAttribute("Filename", part.Filename)
            ' Each part ID is compared with the two marker fields. With unique IDs, at most one
            ' part is flagged as init and one as user data.
            If part.ID.Equals(_rezept_fuer_initabschnitt) Then
                newElemPart.SetAttribute("Init", "True")
            End If
            If part.ID.Equals(_rezept_fuer_userdaten) Then
                newElemPart.SetAttribute("Userdata", "True")
            End If

            TeilrezeptNode.AppendChild(newElemPart)
        Next
        newElemAr.AppendChild(TeilrezeptNode)

        ' AssembledRecipesNode comes from an XPath on the document, so it is Nothing if the root
        ' is missing.
        AssembledRecipesNode.AppendChild(newElemAr)
    End Sub

    Private Sub clearAllAndaddHeaderToXml()
        ' RemoveAll drops every node, including any XML declaration, before the root with an empty
        ' Crc attribute is added.
        _xml_doc.RemoveAll()
        Dim tmpElemHeader As System.Xml.XmlElement = _xml_doc.CreateElement("AssembledRecipes")
        tmpElemHeader.SetAttribute("Crc", "")
        _xml_doc.AppendChild(tmpElemHeader)
    End Sub

    ''' <summary>
    ''' Returns Nothing when validation fails, when the checksum step fails or when an exception
    ''' occurs. Otherwise it returns the same document object that XMLDoc holds.
    ''' </summary>
    Public Function saveToXML(ByVal p_ecs_user As String, ByVal p_alle_standorte As AnwCPAStandorte) As System.Xml.XmlDocument
        Dim chk_result As enIsValid

        Try
            chk_result = isValidToSave(p_alle_standorte)

            If chk_result <> enIsValid.Ok Then
                Debug.WriteLine("saveToXML -> Invalid: " & chk_result.ToString)
                Return Nothing
            End If

            Debug.WriteLine("saveToXML -> AssembledRecipe: " & _xml_doc.SelectNodes("AssembledRecipes/AssembledRecipe").Count & ", AssembledRecipes: " & _xml_doc.SelectNodes("AssembledRecipes").Count)

            ' A document with no root or no step yet gets a first save, with the current time as
            ' Created. A document that already holds a step keeps Erstellt.
            If _xml_doc.SelectNodes("AssembledRecipes/AssembledRecipe").Count = 0 Then
                Debug.WriteLine("saveToXML.Erstes Rezept -> völlig leer")
                If _xml_doc.SelectNodes("AssembledRecipes").Count = 0 Then
                    Me.clearAllAndaddHeaderToXml()
                    Me.addFertigungsschrittToXML(True, p_ecs_user)
                Else
                    Debug.WriteLine("saveToXML.Erstes Rezept -> Kopf vorhanden")
                    Me.addFertigungsschrittToXML(True, p_ecs_user)
                End If
            Else
                If _xml_doc.SelectNodes("AssembledRecipes").Count = 0 Then
                    Debug.WriteLine("saveToXML.völlig leer")
                    Me.clearAllAndaddHeaderToXml()
                    Me.addFertigungsschrittToXML(True, p_ecs_user)
                Else
                    Debug.WriteLine("saveToXML.Rezept vorhanden")
                    Me.addFertigungsschrittToXML(False, p_ecs_user)
                End If
            End If

            ' The checksum call always starts from the same empty Crc attribute that
            ' clearAllAndaddHeaderToXml writes.
            _xml_doc.DocumentElement.SetAttribute("Crc", "")

            'Insert crc...
            If Not ProgramManagerCommon.XMLCrc.Crc(_xml_doc.DocumentElement) Then
                Debug.WriteLine("Error writing crc")
                Return Nothing
            End If

            Return _xml_doc
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            Return Nothing
        End Try
    End Function

    Public ReadOnly Property ID() As Guid
        Get
            Return _id
        End Get
    End Property

    Public Property Anlagengruppe() As String
        Get
            Return _anlagengruppe
        End Get
        Set(ByVal Value As String)
            ' Nothing is rejected here while an empty string is accepted; isValidToSave treats
            ' both as No_Valid_FurniceGroup.
            If Value Is Nothing Then
                Throw New Exception("Illegal Furnacegroup!")
            End If

            _anlagengruppe = Value
        End Set
    End Property

    Public Property Nr() As UInt32
        Get
            Return _no
        End Get
        Set(ByVal Value As UInt32)
            _no = Value
        End Set
    End Property

    Public ReadOnly Property Bemerkung() As String
        Get
            Return ""
        End Get
    End Property

    Public Property Bezeichnung() As String
        Get
            Return _bezeichnung
        End Get
        Set(ByVal Value As String)
            _bezeichnung = Value
        End Set
    End Property

    ''' <summary>
    ''' Adding an ID that is already present does nothing, so the list holds each location once.
    ''' </summary>
    Public Sub addStandortID(ByVal p_id As Guid)
        For Each loc_id As Guid In _standorte
            If loc_id.Equals(p_id) Then
                Return
            End If
        Next

        _standorte.Add(p_id)
    End Sub
    Public Sub removeStandortID(ByVal p_id As Guid)
        ' Removes the first match only, and does nothing if the ID is absent.
        _standorte.Remove(p_id)
    End Sub
    Public Sub clearStandortIDs()
        _standorte.Clear()
    End Sub

    Public Function istStandortVorhanden(ByVal p_loc_id As Guid) As Boolean
        For Each loc_id As Guid In _standorte
            If loc_id.Equals(p_loc_id) Then
                Return True
            End If
        Next

        Return False
    End Function

    Public ReadOnly Property StandortIDs() As List(Of Guid)
        Get
            ' The live list is returned. isValidToSave iterates it, and additions made through it
            ' bypass the duplicate check.
            Return _standorte
        End Get
    End Property

    ''' <summary>
    ''' A duplicate ID is ignored even with a different file name; the first file name stays.
    ''' </summary>
    Public Sub addTeilRezeptID(ByVal p_id As Guid, ByVal p_filename As String)
        For Each trz As ICTeilrezept In _teilrezepte
            If trz.ID.Equals(p_id) Then
                Return
            End If
        Next

        _teilrezepte.Add(New ICTeilrezept(p_id, p_filename))
    End Sub

    Public Sub removeTeilRezeptID(ByVal p_id As Guid)
        ' The markers are cleared before the part is removed. After removing the init part,
        ' isValidToSave returns No_Init_Segment until a new init part is set.
        If p_id.Equals(_rezept_fuer_initabschnitt) Then
            _rezept_fuer_initabschnitt = Guid.Empty
        End If

        If p_id.Equals(_rezept_fuer_userdaten) Then
            _rezept_fuer_userdaten = Guid.Empty
        End If

        ' Counts positions until the first matching ID.
        Dim ind As Integer = 0
        For Each trz As ICTeilrezept In _teilrezepte
            Dim trz_id As Guid = trz.ID
            If trz_id.Equals(p_id) Then
                Exit For
            End If
            ind += 1
        Next

        ' If the ID is not in the list, ind equals Count and nothing is removed.
        If ind < _teilrezepte.Count Then
            _teilrezepte.RemoveAt(ind)
        End If
    End Sub

    Public Sub clearTeilRezeptIDs()
        _teilrezepte.Clear()
    End Sub

    Public ReadOnly Property TeilRezepte() As List(Of ICTeilrezept)
        Get
            Return _teilrezepte
        End Get
    End Property

    Public ReadOnly Property DateinameOnly() As String
        Get
            ' Keeps the text after the last backslash, so "C:\data\step.xml" gives "step.xml".
            ' Without a backslash, LastIndexOf gives -1 and nothing is removed.
            Return _dateiname_inkl_pfad.Remove(0, _dateiname_inkl_pfad.LastIndexOf("\") + 1)
        End Get
    End Property

    Public Property DateinameInklPfad() As String
        Get
            Return _dateiname_inkl_pfad
        End Get
        Set(ByVal value As String)
            _dateiname_inkl_pfad = value
        End Set
    End Property

    Public Function getDateiNummerOnly() As Integer
        ' Lower-cases the file name and removes the extension wherever it appears. The rest must
        ' be an integer for CInt: "12" plus the extension gives 12, and any other text throws.
        Return CInt(DateinameOnly.ToLower.Replace(AnwFertigungsschrittVerwaltung.FertigungsschrittDateiendung(), ""))
    End Function
    Public ReadOnly Property GeaendertStr() As String
        Get
            ' zzz appends the UTC offset, such as +01:00, after a day-month-year date separated by
            ' dashes.
            Return _geaendert.ToString("dd-MM-yyyy HH:mm:sszzz")
        End Get
    End Property
    Public ReadOnly Property ErstelltStr() As String
        Get
            Return _erstellt.ToString("dd-MM-yyyy HH:mm:sszzz")
        End Get
    End Property

    Public Property Geaendert() As Date
        Get
            Return _geaendert
        End Get
        Set(ByVal value As Date)
            _geaendert = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only; only resetToInit, Clone and loadFromXML set it.
    ''' </summary>
    Public ReadOnly Property Erstellt() As Date
        Get
            Return _erstellt
        End Get
    End Property

    Public ReadOnly Property ECSUser() As String
        Get
            Return _ecs_user
        End Get
    End Property

    Public Property Versuchsrezept() As Boolean
        Get
            Return _versuchsrezept
        End Get
        Set(ByVal Value As Boolean)
            _versuchsrezept = Value

        End Set
    End Property

    ''' <summary>
    ''' Nothing here ties this ID to _teilrezepte; isValidToSave makes that check at save time.
    ''' </summary>
    Public Property TeilRezeptIDFuerInitAbschnitt() As Guid
        Get
            Return _rezept_fuer_initabschnitt
        End Get
        Set(ByVal Value As Guid)
            _rezept_fuer_initabschnitt = Value
        End Set
    End Property

    Public Property TeilRezeptIDFuerUserdaten() As Guid
        Get
            Return _rezept_fuer_userdaten
        End Get
        Set(ByVal Value As Guid)
            _rezept_fuer_userdaten = Value
        End Set
    End Property

    ''' <summary>
    ''' Only equal IDs give 0, whatever the numbers. Otherwise a larger Nr gives 1, a smaller
    ''' Nr gives -1, and two steps with the same Nr are ordered by their IDs.
    ''' </summary>
    Public Function Compare(ByVal x As AnwFertigungsschritt, ByVal y As AnwFertigungsschritt) As Integer Implements System.Collections.Generic.IComparer(Of AnwFertigungsschritt).Compare
        ' Equal IDs give 0 first, so a step compared with itself or its clone is equal even if Nr
        ' differs.
        If x.ID.Equals(y.ID) Then
            Return 0
        End If

        ' For example, Nr 3 against Nr 5 gives -1. For Nr 4 against Nr 4, Guid.CompareTo decides,
        ' so the order is fixed for the same pair of IDs.
        If x.Nr > y.Nr Then
            Return 1
        ElseIf x.Nr < y.Nr Then
            Return -1
        Else
            Return x.ID.CompareTo(y.ID)
        End If
    End Function

    ''' <summary>
    ''' Speichert die Werte für ein Teilrezept
    ''' </summary>
    Public Class ICTeilrezept
        ''' <summary>
        ''' Only the constructor sets these fields, so a part's ID and file name never change after
        ''' creation.
        ''' </summary>
        Private _id As Guid
        Private _filename As String = ""

        ''' <summary>
        ''' Erzeugt ein neues Objekt
        ''' </summary>
        Public Sub New(ByVal p_id As Guid, ByVal p_filename As String)
            _id = p_id
            _filename = p_filename
        End Sub

        ''' <summary>
        ''' Liefert die ID zurück.
        ''' </summary>
        Public ReadOnly Property ID() As Guid
            Get
                Return _id
            End Get

        End Property

        ''' <summary>
        ''' Liefert den Dateinamen zurück.
        ''' </summary>
        ''' <remarks>Der Dateipfad ist nur relativ.</remarks>
        Public ReadOnly Property Filename() As String
            Get
                Return _filename
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Unknown_Error is 0, so a default value of this type reads as an unknown error, not as Ok.
    ''' </summary>
    Public Enum enIsValid As Byte
        Unknown_Error = 0
        Ok = 1
        No_Init_Segment = 2
        No_Valid_FurniceGroup = 3
        FurniceGroup_Doesnt_Match_To_ServiceCenter = 4
        Invalid_ServiceCenter_ID = 5
    End Enum
End Class
