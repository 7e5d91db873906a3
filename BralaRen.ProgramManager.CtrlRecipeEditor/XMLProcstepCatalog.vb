' Keeps an in-memory list of process-step entries and loads and saves them as one XML file under a
' ProcstepCatalog root. Each entry holds its step XML, with the root attributes removed, together
' with its state, group, name, user, ID, recipe type and timestamps. readCatalog turns each step
' element's root attributes into ICProcstepInfo fields. writeCatalogWithoutCheckingForLastUpdate
' first marks failing Activ entries Invalid, then writes every entry back with those fields as
' attributes and sets Crc and Version on the root. The Crc from the last create, read or write is
' kept so hasCatalogBeenUpdatedFromOutside can compare it with the file. addProcstepToCatalog
' refuses, and changeProcstepState prevents, a second Activ entry in the same group.
Imports Se.Monitor
Imports System.IO
Imports System.Xml
Imports System.Text

Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports ECS2000.resources
Imports BralaRen.ProgramManager.CtrlRecipeEditor.AnwRezept
Imports System.Security.Principal

Public Class XMLProcstepCatalog

    ''' <summary>
    ''' Stored as a byte in each step's State attribute. readCatalog converts any byte back with
    ''' CType, so a file value of 7 gives a State outside these four members.
    ''' </summary>
    Public Enum ProcstepCatalogState As Byte
        Undefined = 0
        Activ = 1
        Inactiv = 2
        Invalid = 3
    End Enum

    ''' <summary>
    ''' Result codes of addProcstepToCatalog. OK is 1, and 0 is returned only when the list did not
    ''' grow after Add.
    ''' </summary>
    Public Enum addProcstepError As Byte
        Unerwarteter_Fehler = 0
        OK = 1
        Es_gibt_schon_einen_aktiven_Procstep_fuer_diese_Anlage = 2
        GUID_schon_vorhanden = 3
        Ist_bezueglich_Konfig_fehlerhaft = 4
        Keine_Konfig_und_damit_fehlerhafter_Status = 5
        Status_nicht_akzeptabel_da_Konfig_Check_fehlschlaegt = 6
    End Enum

#Region "class ICProcstepInfo"
    ''' <summary>
    ''' One catalog entry. The step XML in m_doc is kept with its root attributes stripped, and the
    ''' metadata lives in fields. XMLDocWithInfos rebuilds those fields as root attributes for the
    ''' catalog file. XMLDocWithCrc rebuilds the stand-alone form with Crc and Version.
    ''' </summary>
    Public Class ICProcstepInfo
        ''' <summary>
        ''' m_doc stays Nothing with this constructor, so the XMLDoc properties, getCrcStr and the
        ''' check and replace methods fail until XMLDocWithoutCrcOrInfos is assigned. ID, timestamps
        ''' and user come from the field initializers and the current Windows identity.
        ''' </summary>
        Public Sub New(ByVal state As ProcstepCatalogState)
            m_state = state
            m_user = WindowsIdentity.GetCurrent().Name
        End Sub

        ''' <summary>
        ''' Copies fields from ps but takes over the same XmlDocument object rather than cloning it.
        ''' The attribute removal on the first line therefore also strips the root attributes of
        ''' ps's own document.
        ''' </summary>
        Public Sub New(ByVal ps As ICProcstepInfo)
            clearProcstepXMLAttributes(ps.m_doc)
            m_doc = ps.m_doc

            m_created = ps.Created
            m_id = ps.ID
            m_modified = ps.m_modified
            m_state = ps.State
            m_state_modified = ps.StateModified
            m_user = ps.User
            m_rezept_typ = ps.m_rezept_typ

            m_groupname = ps.m_groupname
            m_name = ps.m_name
        End Sub

        ''' <summary>
        ''' Used by readCatalog and the create methods. Nothing for groupname or name becomes an
        ''' empty string, so the GroupName.Equals calls in the catalog methods never see Nothing
        ''' from this path.
        ''' </summary>
        Public Sub New(ByVal state As ProcstepCatalogState, _
                       ByVal state_modified As DateTime, _
                       ByVal modified As DateTime, _
                       ByVal created As DateTime, _
                       ByVal user As String, _
                       ByVal id As Guid, _
                       ByVal doc As XmlDocument, _
                       ByVal rezept_typ As AnwKonfiguration.enRezeptTyp, _
                       ByVal groupname As String, _
                       ByVal name As String)

            m_state = state
            m_state_modified = state_modified
            m_modified = modified
            m_created = created
            m_user = user
            m_id = id
            m_doc = doc
            m_rezept_typ = rezept_typ

            If groupname Is Nothing Then
                m_groupname = ""
            Else
                m_groupname = groupname
            End If

            If name Is Nothing Then
                m_name = ""
            Else
                m_name = name
            End If

        End Sub

        ''' <summary>
        ''' Round-trips the step through XMLProcstep. It serializes the XMLDocWithCrc form, parses
        ''' it, replaces step ps_no, and loads the result back into m_doc. Any failing stage returns
        ''' False and leaves Modified unchanged.
        ''' </summary>
        Public Function replaceSingleProcstepIfNoCarborizing(ByVal ps_no As UInteger, _
                                                             ByVal ps_name As String, _
                                                             ByVal e_list As List(Of AnwVerfahrensschritt.VElement), _
                                                             ByVal ecs_sprachkuerzel As String, _
                                                             ByVal ignoriereFehlerhafteElemente As Boolean) As Boolean

            Dim ps As New XMLProcstep()

            If Not ps.readXMLProcstepsOPT2(Me.XMLDocWithCrc.OuterXml(), ecs_sprachkuerzel, _
                                     Nothing, True, True, Nothing) Then
                Debug.WriteLine("ps.readXMLProcsteps -> failed")
                Return False
            End If

            If Not ps.replaceSingleProcstep(ps_no, ps_name, e_list, ignoriereFehlerhafteElemente) Then
                Debug.WriteLine("ps.replaceSingleProcstep -> failed")
                Return False
            End If

            ' LoadXml replaces the content of the existing m_doc object, so every other entry that
            ' shares this document sees the new XML too. The attributes produced by getXMLString
            ' are then removed to restore the stripped form.
            m_doc.LoadXml(ps.getXMLString())
            If Not clearProcstepXMLAttributes(m_doc) Then
                Debug.WriteLine("clearProcstepXMLAttributes -> failed")
                Return False
            End If

            m_modified = DateTime.Now
            Return True

        End Function

        ''' <summary>
        ''' Setting a document stamps Modified. Reading returns the live object, so edits through it
        ''' change this entry without stamping anything.
        ''' </summary>
        Public Property XMLDocWithoutCrcOrInfos() As XmlDocument
            Get
                Return m_doc
            End Get
            Set(ByVal Value As XmlDocument)
                m_doc = Value
                m_modified = DateTime.Now
            End Set
        End Property
        Private m_doc As XmlDocument

        ''' <summary>
        ''' The group is the unit for Activ uniqueness. It is compared with case-sensitive
        ''' String.Equals in changeProcstepState, getActivProcstepInfoOfUnit and
        ''' addProcstepToCatalog.
        ''' </summary>
        Public Property GroupName() As String
            Get
                Return m_groupname
            End Get
            Set(ByVal Value As String)
                m_groupname = Value
            End Set
        End Property
        Private m_groupname As String = ""

        Public Property Name() As String
            Get
                Return m_name
            End Get
            Set(ByVal Value As String)
                m_name = Value
            End Set
        End Property
        Private m_name As String = ""

        ''' <summary>
        ''' Written as a byte in the RecipeType attribute. Entries created by createNewEmptyProcstep
        ''' and createNewEmptyProcstepToCatalog start as Standard.
        ''' </summary>
        Public Property RezeptTyp() As AnwKonfiguration.enRezeptTyp
            Get
                Return m_rezept_typ
            End Get
            Set(ByVal Value As AnwKonfiguration.enRezeptTyp)
                m_rezept_typ = Value
            End Set
        End Property
        Private m_rezept_typ As AnwKonfiguration.enRezeptTyp = AnwKonfiguration.enRezeptTyp.Standard

        ''' <summary>
        ''' Maps each known state to a translated text with a German fallback. A state outside the
        ''' enum, such as a byte 7 read from a file, throws "Invalid State: 7".
        ''' </summary>
        Public Function StateStr(ByVal ecs_sprachkuerzel As String) As String

            Dim spr_z As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

            Select Case (m_state)
                Case ProcstepCatalogState.Activ
                    Return spr_z.translateText(3748, ecs_sprachkuerzel, "Aktiv")
                Case ProcstepCatalogState.Inactiv
                    Return spr_z.translateText(3754, ecs_sprachkuerzel, "Inaktiv")
                Case ProcstepCatalogState.Invalid
                    Return spr_z.translateText(3753, ecs_sprachkuerzel, "Ungültig")
                Case ProcstepCatalogState.Undefined
                    Return spr_z.translateText(3755, ecs_sprachkuerzel, "Undefiniert")
                Case Else
                    Throw New Exception("Invalid State: " & CByte(m_state))
            End Select

        End Function

        ''' <summary>
        ''' The setter stamps StateModified only; Modified is left as it was.
        ''' </summary>
        Public Property State() As ProcstepCatalogState
            Get
                Return m_state
            End Get
            Set(ByVal Value As ProcstepCatalogState)
                m_state = Value
                m_state_modified = DateTime.Now()
            End Set
        End Property
        Private m_state As ProcstepCatalogState = ProcstepCatalogState.Undefined

        ''' <summary>
        ''' Set only by the State setter or a constructor.
        ''' </summary>
        Public ReadOnly Property StateModified() As DateTime
            Get
                Return m_state_modified
            End Get
        End Property
        Private m_state_modified As DateTime = DateTime.Now()

        ''' <summary>
        ''' Stamped by the XMLDocWithoutCrcOrInfos, User and ID setters and by a successful
        ''' replaceSingleProcstepIfNoCarborizing. The GroupName, Name and RezeptTyp setters do not
        ''' change it.
        ''' </summary>
        Public ReadOnly Property Modified() As DateTime
            Get
                Return m_modified
            End Get
        End Property
        Private m_modified As DateTime = DateTime.Now()

        Public ReadOnly Property Created() As DateTime
            Get
                Return m_created
            End Get
        End Property
        Private m_created As DateTime = DateTime.Now()

        Public Property User() As String
            Get
                Return m_user
            End Get
            Set(ByVal Value As String)
                m_user = Value
                m_modified = DateTime.Now()
            End Set
        End Property
        Private m_user As String = ""

        Public Property ID() As Guid
            Get
                Return m_id
            End Get
            Set(ByVal Value As Guid)
                m_id = Value
                m_modified = DateTime.Now()
            End Set
        End Property
        ''' <summary>
        ''' Each instance made with the single-state constructor gets a fresh Guid here. The other
        ''' constructors overwrite it.
        ''' </summary>
        Private m_id As Guid = Guid.NewGuid()

        ''' <summary>
        ''' Takes the first child of the document as the step root. The return value is always True,
        ''' so callers' failure branches only matter if this changes.
        ''' </summary>
        Private Shared Function clearProcstepXMLAttributes(ByRef xml_doc As XmlDocument) As Boolean
            xml_doc.FirstChild.Attributes.RemoveAll()
            Return True
        End Function

        ''' <summary>
        ''' Returns a new document on each access. Edits to the result do not reach m_doc.
        ''' </summary>
        Public ReadOnly Property XMLDocWithCrc() As XmlDocument
            Get
                Return removeProcstepAttributesAndInsertCrc(m_doc)
            End Get
        End Property

        Public ReadOnly Property XMLDocWithInfos() As XmlDocument
            Get
                Return buildProcstepXMLAttributsWithInfos(Me)
            End Get
        End Property

        ''' <summary>
        ''' Works on a parsed copy, so m_doc keeps its stripped form. Prepend puts each attribute
        ''' first, so adding them in reverse yields the order Created, Modified, StateModified, ID,
        ''' Name, User, State, RecipeType, GroupName. readCatalog reads these names back, and all
        ''' but Name are required there.
        ''' </summary>
        Private Shared Function buildProcstepXMLAttributsWithInfos(ByVal ps As ICProcstepInfo) As XmlDocument

            Dim ps_doc As XmlDocument = New XmlDocument()
            ps_doc.LoadXml(ps.XMLDocWithoutCrcOrInfos.OuterXml())

            ps_doc.FirstChild.Attributes.RemoveAll()

            'att_... in invers order added !
            Dim att_gruppe As XmlAttribute = ps_doc.CreateAttribute("GroupName")
            att_gruppe.Value = ps.GroupName
            ps_doc.FirstChild.Attributes.Prepend(att_gruppe)

            Dim att_rezepttyp As XmlAttribute = ps_doc.CreateAttribute("RecipeType")
            ' The byte is converted implicitly to its decimal text, so Standard or Activ are
            ' stored as their numeric values, such as "1" for Activ.
            att_rezepttyp.Value = CByte(ps.RezeptTyp)
            ps_doc.FirstChild.Attributes.Prepend(att_rezepttyp)

            Dim att_state As XmlAttribute = ps_doc.CreateAttribute("State")
            att_state.Value = CByte(ps.State)
            ps_doc.FirstChild.Attributes.Prepend(att_state)

            Dim att_user As XmlAttribute = ps_doc.CreateAttribute("User")
            att_user.Value = ps.User
            ps_doc.FirstChild.Attributes.Prepend(att_user)

            Dim att_bezeichnung As XmlAttribute = ps_doc.CreateAttribute("Name")
            att_bezeichnung.Value = ps.Name
            ps_doc.FirstChild.Attributes.Prepend(att_bezeichnung)

            Dim att_id As XmlAttribute = ps_doc.CreateAttribute("ID")
            att_id.Value = ps.ID.ToString
            ps_doc.FirstChild.Attributes.Prepend(att_id)

            Dim att_state_modified As XmlAttribute = ps_doc.CreateAttribute("StateModified")
            att_state_modified.Value = AnwRezept.ICRezept.DateTime2String(ps.StateModified)
            ps_doc.FirstChild.Attributes.Prepend(att_state_modified)

            Dim att_modified As XmlAttribute = ps_doc.CreateAttribute("Modified")
            att_modified.Value = AnwRezept.ICRezept.DateTime2String(ps.Modified)
            ps_doc.FirstChild.Attributes.Prepend(att_modified)

            Dim att_created As XmlAttribute = ps_doc.CreateAttribute("Created")
            att_created.Value = AnwRezept.ICRezept.DateTime2String(ps.Created)
            ps_doc.FirstChild.Attributes.Prepend(att_created)

            Return ps_doc

        End Function

        ''' <summary>
        ''' Builds a copy with only an empty Crc attribute on the root, lets XMLCrc.Crc work on it,
        ''' and only then adds Version. This is the same order used for the catalog root in
        ''' createEmptyCatalog and writeCatalogWithoutCheckingForLastUpdate.
        ''' </summary>
        Private Shared Function removeProcstepAttributesAndInsertCrc(ByRef xml_doc As XmlDocument) As XmlDocument

            Dim ps_doc As XmlDocument = New XmlDocument()
            ps_doc.LoadXml(xml_doc.OuterXml())

            ps_doc.FirstChild.Attributes.RemoveAll()

            Dim att_crc As XmlAttribute = ps_doc.CreateAttribute("Crc")
            att_crc.Value = ""
            ps_doc.FirstChild.Attributes.Prepend(att_crc)

            XMLCrc.Crc(ps_doc.FirstChild())
            ps_doc.DocumentElement.SetAttribute("Version", AktuelleVersion())
            Return ps_doc

        End Function

        ''' <summary>
        ''' Parses the Crc form of this step into a fresh AnwVerfahrensschritt and checks it against
        ''' p_konfig. The result of readXMLProcstepsOPT2 is not tested. Only the Erfolgreich result
        ''' counts as valid; every other check result returns False.
        ''' </summary>
        Public Function checkProcstepRegardingConfig(ByVal p_konfig As XMLConfig) As Boolean

            Dim ps As New XMLProcstep()
            Dim [as] As New AnwVerfahrensschritt()

            ps.readXMLProcstepsOPT2(Me.XMLDocWithCrc.OuterXml(), _
                              AnwECSRegistry.Sprachkuerzel, _
                              p_konfig, _
                              False, False, _
                              [as])

            Dim x = [as].istBezueglichKonfigGueltig(p_konfig, 0, "ENG", "", -1)

            If Not (x = AnwVerfahrensschritt.enCheckKonfigGegenVerfahrensschritteFehler.Erfolgreich) Then
                Debug.WriteLine("checkProcstepRegardingConfig faild! -> " & x.ToString())
                Return False
            End If

            Return True

        End Function

        ''' <summary>
        ''' Converts the AnwKonfiguration with FromXMLConfig and delegates to the XMLConfig
        ''' overload. addProcstepToCatalog and the invalidation pass call this form.
        ''' </summary>
        Public Function checkProcstepRegardingConfig(ByVal p_konfig As AnwKonfiguration) As Boolean
            Return checkProcstepRegardingConfig(p_konfig.FromXMLConfig())
        End Function

        ''' <summary>
        ''' Repeats the Crc part of removeProcstepAttributesAndInsertCrc without setting Version,
        ''' and returns only the Crc attribute value that XMLCrc.Crc left on the root. The Boolean
        ''' result of XMLCrc.Crc is ignored here.
        ''' </summary>
        Public Function getCrcStr() As String
            Dim ps_doc As XmlDocument = New XmlDocument()
            ps_doc.LoadXml(m_doc.OuterXml())
            ps_doc.FirstChild.Attributes.RemoveAll()
            Dim att_crc As XmlAttribute = ps_doc.CreateAttribute("Crc")
            att_crc.Value = ""
            ps_doc.FirstChild.Attributes.Prepend(att_crc)

            XMLCrc.Crc(ps_doc.FirstChild())

            Return ps_doc.FirstChild.Attributes("Crc").Value

        End Function

    End Class
#End Region

    ''' <summary>
    ''' Path used by readCatalog, createEmptyCatalog and the write method, and re-read by
    ''' hasCatalogBeenUpdatedFromOutside.
    ''' </summary>
    Private m_filename_inc_path As String
    Private m_catalog As List(Of ICProcstepInfo)
    ''' <summary>
    ''' Crc attribute of the catalog root as of the last successful create, read or write. It stays
    ''' empty until one of them succeeds.
    ''' </summary>
    Private m_crc_on_last_update As String
    Private Const c_xml_base_element As String = "ProcstepCatalog"

    Public Sub New()
        m_filename_inc_path = ""
        m_catalog = New List(Of ICProcstepInfo)()
        m_crc_on_last_update = ""
    End Sub

    ''' <summary>
    ''' Written as the Version attribute on every saved catalog root and on each XMLDocWithCrc.
    ''' readCatalog does not check it.
    ''' </summary>
    Public Shared ReadOnly Property AktuelleVersion() As String
        Get
            Return "1.0"
        End Get
    End Property

    Public Shared ReadOnly Property StandardPathAndFilename() As String
        Get
            Return AnwECSRegistry.PfadRezeptverwaltung & "\" & "procstepcatalog.xml"
        End Get
    End Property

    Public Property FilenameIncPath() As String
        Get
            Return m_filename_inc_path
        End Get
        Set(ByVal Value As String)
            m_filename_inc_path = Value
        End Set
    End Property

    Public ReadOnly Property CrcOnLastUpdateString() As String
        Get
            Return m_crc_on_last_update
        End Get
    End Property

    ''' <summary>
    ''' Renames only the first entry with that ID and does not stamp Modified. Returns False when no
    ''' entry matches.
    ''' </summary>
    Public Function changeProcstepName(ByVal p_id As Guid, _
                                       ByVal ps_name As String) As Boolean

        For Each ps In m_catalog
            If ps.ID.Equals(p_id) Then
                ps.Name = ps_name
                Return True
            End If
        Next

        Return False

    End Function

    Public Function changeProcstepState(ByVal id As Guid, _
                                        ByVal groupname As String, _
                                        ByVal new_state As XMLProcstepCatalog.ProcstepCatalogState) As Boolean

        ' When activating, every entry of the same group is set Inactiv, the target itself just
        ' before it gets new_state. If the ID is not found, the whole group ends up Inactiv and
        ' False is returned.
        For Each ps In m_catalog
            If new_state = ProcstepCatalogState.Activ And ps.GroupName.Equals(groupname) Then
                ps.State = ProcstepCatalogState.Inactiv
            End If
            If ps.ID.Equals(id) Then
                ps.State = new_state
                ' Assigning the function name sets the return value. It starts as False and is
                ' only set here, so a missing ID returns False.
                changeProcstepState = True
            End If
        Next

        Return changeProcstepState

    End Function

    ''' <summary>
    ''' Returns the first Activ entry of the group in list order, or Nothing. With only the add and
    ''' state-change methods in use, there is at most one such entry.
    ''' </summary>
    Public Function getActivProcstepInfoOfUnit(ByVal groupname As String) As ICProcstepInfo

        For Each ps In m_catalog
            If ps.State = ProcstepCatalogState.Activ And ps.GroupName.Equals(groupname) Then
                Return ps
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Only Activ entries are checked. Each failure, whether from a missing reference furnace, an
    ''' invalid configuration or a failed step check, sets the entry Invalid and adds one to the
    ''' returned count. Example: two Activ entries whose groups have no furnace give 2.
    ''' </summary>
    Public Function invalidateAllProcstepsIfCheckRegardingConfigFails(ByVal ecs_export As AnwECSExport) As UShort

        Dim invalidate_counter As UShort = 0

        For Each ps In m_catalog

            'only activ needs to be checked
            If Not ps.State = ProcstepCatalogState.Activ Then
                Continue For
            End If

            'check if ofen exists
            If ecs_export.OfenByID(ecs_export.getReferenzofenIDByGruppe(ps.GroupName)) Is Nothing Then
                Debug.WriteLine("# invalidateAllProcstepsIfCheckRegardingConfigFails: Anlage nicht vorhanden! Grp: " & ps.GroupName)
                ps.State = ProcstepCatalogState.Invalid
                invalidate_counter += 1
                Continue For
            End If

            'check if configuration is valid an (if required) convert it
            Dim needConvert As Boolean = False
            Dim konfig As New AnwKonfiguration()
            Debug.WriteLine("todo invalidateAllProcstepsIfCheckRegardingConfigFails -> ps.RezeptTyp=AnwKonfiguration.RezeptTyp.Aufkohlen")
            ' The configuration comes from the group's reference furnace. The currently Activ
            ' entry of that group, which may be ps itself, is passed along. needConvert is filled
            ' by the call and not used afterwards.
            If Not konfig.initKonfigAndBuildTMSStep((ecs_export.OfenByID(ecs_export.getReferenzofenIDByGruppe(ps.GroupName)).ConfigXML), _
                                                   False, _
                                                   AnwECSRegistry.Sprachkuerzel, _
                                                   needConvert, _
                                                   getActivProcstepInfoOfUnit(ps.GroupName), _
                                                   True, _
                                                   True) Then
                ps.State = ProcstepCatalogState.Invalid
                invalidate_counter += 1
                Debug.WriteLine("# invalidateAllProcstepsIfCheckRegardingConfigFails: Konfig ungültig! Grp: " & ps.GroupName)
                Continue For
            End If

            If Not ps.checkProcstepRegardingConfig(konfig) Then
                Debug.WriteLine("# invalidateAllProcstepsIfCheckRegardingConfigFails: checkProcstepRegardingConfig! Grp: " & ps.GroupName)
                ps.State = ProcstepCatalogState.Invalid
                invalidate_counter += 1
                Continue For
            End If

        Next

        Return invalidate_counter

    End Function

    ''' <summary>
    ''' new_ps is taken ByRef but not reassigned. A copy made with the copy constructor is stored,
    ''' which also strips the root attributes of new_ps's shared document. Example: an Activ step
    ''' with no p_konfig returns Keine_Konfig_und_damit_fehlerhafter_Status before any other test.
    ''' </summary>
    Public Function addProcstepToCatalog(ByRef new_ps As ICProcstepInfo, _
                                         Optional ByVal p_konfig As AnwKonfiguration = Nothing, _
                                         Optional ByVal ignoreConfigCheck As Boolean = False) As addProcstepError

        If p_konfig Is Nothing And new_ps.State = ProcstepCatalogState.Activ Then
            Return addProcstepError.Keine_Konfig_und_damit_fehlerhafter_Status
        End If

        ' A failed configuration check is accepted only when ignoreConfigCheck is set and the
        ' step is already marked Invalid. A step without a configuration is not checked.
        If p_konfig IsNot Nothing AndAlso Not new_ps.checkProcstepRegardingConfig(p_konfig) Then
            If Not ignoreConfigCheck Then
                Return addProcstepError.Ist_bezueglich_Konfig_fehlerhaft
            End If
            If Not new_ps.State = ProcstepCatalogState.Invalid Then
                Return addProcstepError.Status_nicht_akzeptabel_da_Konfig_Check_fehlschlaegt
            End If
        End If

        ' The ID and group tests run entry by entry, so whichever conflict is met first in list
        ' order decides the returned code.
        For Each ps In m_catalog

            If ps.ID.Equals(new_ps.ID) Then
                Return addProcstepError.GUID_schon_vorhanden
            End If

            If new_ps.State = ProcstepCatalogState.Activ Then
                If new_ps.GroupName.Equals(ps.GroupName) And ps.State = ProcstepCatalogState.Activ Then
                    Return addProcstepError.Es_gibt_schon_einen_aktiven_Procstep_fuer_diese_Anlage
                End If
            End If

        Next

        Dim c As Integer = m_catalog.Count
        m_catalog.Add(New ICProcstepInfo(new_ps))
        If m_catalog.Count > c Then
            Return addProcstepError.OK
        End If

        Return addProcstepError.Unerwarteter_Fehler

    End Function
    ''' <summary>
    ''' index is unsigned, so only the upper bound needs testing. Removal shifts the positions of
    ''' all later entries down by one.
    ''' </summary>
    Public Function removeProcstepFromCatalog(ByVal index As UShort) As Boolean

        If index >= m_catalog.Count Then
            Return False
        End If

        Dim c As Integer = m_catalog.Count
        m_catalog.RemoveAt(index)
        Return (m_catalog.Count = c - 1)

    End Function

    ''' <summary>
    ''' The position is counted alongside the For Each. The method returns right after RemoveAt, so
    ''' the enumeration is not continued over the changed list.
    ''' </summary>
    Public Function removeProcstepFromCatalog(ByVal id As Guid) As Boolean

        Dim index As Integer = -1

        For Each ps In m_catalog
            index += 1
            If ps.ID.Equals(id) Then
                Dim c As Integer = m_catalog.Count
                m_catalog.RemoveAt(index)
                Return (m_catalog.Count = c - 1)
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' n keeps the matching position because Exit For leaves the loop before n increments. Unlike
    ''' addProcstepToCatalog, the given object itself is stored, without a copy and without state or
    ''' group checks.
    ''' </summary>
    Public Function replaceProcstepInCatalogByID(ByVal ps As XMLProcstepCatalog.ICProcstepInfo) As Boolean

        Dim fy_found As Boolean = False
        Dim n As Integer = 0
        For n = 0 To m_catalog.Count - 1
            If m_catalog(n).ID.Equals(ps.ID) Then
                fy_found = True
                Exit For
            End If
        Next
        If Not fy_found Then
            Return False
        Else
            m_catalog(n) = ps
            Return True
        End If

    End Function

    ''' <summary>
    ''' Without an argument, the file goes to StandardPathAndFilename. A temporary catalog does the
    ''' work, so no existing instance is changed.
    ''' </summary>
    Public Shared Function createEmptyCatalogWithStandardPathAndFilename(Optional ByVal new_path_and_filename As String = Nothing) As Boolean
        Dim ic As New XMLProcstepCatalog()
        If new_path_and_filename Is Nothing Then
            Return ic.createEmptyCatalog(StandardPathAndFilename)
        End If
        Return ic.createEmptyCatalog(new_path_and_filename)
    End Function

    ''' <summary>
    ''' With new_path, the catalog file name is appended, and the directory must already exist or
    ''' False is returned. Example: new_path "D:\Rez" creates "D:\Rez\procstepcatalog.xml" only if
    ''' that file is missing. An existing file returns True without being read.
    ''' </summary>
    Public Shared Function installProcstepCatalogIfItNotExists(Optional ByVal new_path As String = Nothing) As Boolean

        If new_path Is Nothing Then
            If Not System.IO.File.Exists(StandardPathAndFilename()) Then
                Return createEmptyCatalogWithStandardPathAndFilename()
            End If
            Return True
        Else
            If System.IO.Directory.Exists(new_path) Then
                If Not System.IO.File.Exists(new_path & "\" & "procstepcatalog.xml") Then
                    Return createEmptyCatalogWithStandardPathAndFilename(new_path & "\" & "procstepcatalog.xml")
                End If
                Return True
            Else
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' The path and the cleared list are set before anything can fail, so a False return still
    ''' leaves this instance empty and pointing at the new path. The saved root holds only Crc and
    ''' Version and no step elements.
    ''' </summary>
    Public Function createEmptyCatalog(ByVal filename_inc_path As String) As Boolean

        m_filename_inc_path = filename_inc_path
        m_catalog.Clear()

        Dim xml_doc As XmlDocument = New XmlDocument()
        Dim xml_element As XmlElement = xml_doc.CreateElement(c_xml_base_element)
        xml_doc.AppendChild(xml_element)

        xml_element.SetAttribute("Crc", "")

        If Not XMLCrc.Crc(xml_doc.FirstChild) Then
            Return False
        End If

        xml_element.SetAttribute("Version", AktuelleVersion())
        m_crc_on_last_update = xml_doc.FirstChild.Attributes("Crc").Value
        xml_doc.Save(m_filename_inc_path)

        Return System.IO.File.Exists(m_filename_inc_path)

    End Function

    ''' <summary>
    ''' The root must be the document's first child. A file that begins with an XML declaration
    ''' therefore fails the name test and returns False. Any exception, such as a missing required
    ''' attribute, is logged and also returns False.
    ''' </summary>
    Public Function readCatalog(ByVal filename_inc_path As String) As Boolean

        Try

            Dim xmlDoc As XmlDocument = New XmlDocument()
            xmlDoc.Load(filename_inc_path)

            m_catalog.Clear()

            If xmlDoc.FirstChild.Name.Equals(c_xml_base_element) Then

                ' GetElementsByTagName finds step elements at any depth under the root, in
                ' document order.
                For Each node As XmlNode In xmlDoc.GetElementsByTagName(XMLProcstep.XMLProcstepElementBezeichnung)

                    ' CType on the byte does not check the enum range, so an unknown state value
                    ' is kept as it is. It only fails later, in StateStr.
                    Dim state As ProcstepCatalogState = CType(CByte(node.Attributes("State").Value), ProcstepCatalogState)
                    Dim groupname As String = node.Attributes("GroupName").Value

                    Dim dt As DateTime = New DateTime()

                    ' A date that cannot be parsed clears the whole list, so the caller never sees
                    ' a partial catalog from this branch. TryParse uses the current culture's
                    ' formats.
                    If Not DateTime.TryParse(node.Attributes("StateModified").Value, dt) Then
                        m_catalog.Clear()
                        Debug.WriteLine("Konnte Datum nicht auslesen!")
                        Return False
                    End If
                    Dim state_modified As DateTime = dt

                    If Not DateTime.TryParse(node.Attributes("Modified").Value, dt) Then
                        m_catalog.Clear()
                        Debug.WriteLine("Konnte Datum nicht auslesen!")
                        Return False
                    End If
                    Dim modified As DateTime = dt

                    If Not DateTime.TryParse(node.Attributes("Created").Value, dt) Then
                        m_catalog.Clear()
                        Debug.WriteLine("Konnte Datum nicht auslesen!")
                        Return False
                    End If
                    Dim created As DateTime = dt

                    Dim name As String = ""
                    ' Name is the only optional attribute; files without it give an empty name.
                    If Not node.Attributes("Name") Is Nothing Then
                        name = node.Attributes("Name").Value
                    End If

                    Dim user As String = node.Attributes("User").Value
                    Dim id As Guid = New Guid(node.Attributes("ID").Value)

                    Dim rezept_typ As AnwKonfiguration.enRezeptTyp = CType(CByte(node.Attributes("RecipeType").Value), AnwKonfiguration.enRezeptTyp)

                    Dim doc As XmlDocument = New XmlDocument()
                    ' Each entry gets its own document built from the element text. Its root
                    ' attributes stay in place until a copy constructor or
                    ' replaceSingleProcstepIfNoCarborizing strips them.
                    doc.LoadXml(node.OuterXml)
                    m_catalog.Add(New ICProcstepInfo(state, _
                                                     state_modified, _
                                                     modified, _
                                                     created, _
                                                     user, _
                                                     id, _
                                                     doc, _
                                                     rezept_typ, _
                                                     groupname, _
                                                     name))

                Next

                m_crc_on_last_update = xmlDoc.FirstChild.Attributes("Crc").Value
                m_filename_inc_path = filename_inc_path

                Return True

            Else

                Return False

            End If

        Catch oE As Exception
            Debug.WriteLine(oE.ToString())
            Se.Monitor.Write(oE)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The name refers to the external-change test it skips. Callers wanting that test call
    ''' hasCatalogBeenUpdatedFromOutside first. Before writing, the invalidation pass may change
    ''' Activ entries to Invalid in memory, and those states are what get saved.
    ''' </summary>
    Public Function writeCatalogWithoutCheckingForLastUpdate(ByVal ecs_export As AnwECSExport, _
                                                             Optional ByVal set_filename_inc_path As String = "") As Boolean

        Try

            If invalidateAllProcstepsIfCheckRegardingConfigFails(ecs_export) < 0 Then

                Return False

            End If

        Catch oE As Exception
            Debug.WriteLine(oE.ToString())
            Se.Monitor.Write(oE)
            Return False
        End Try

        ' An empty target path means the file the catalog was last read from or written to.
        If set_filename_inc_path.Equals("") Then
            set_filename_inc_path = m_filename_inc_path
        End If

        ' The root starts with an empty Crc attribute so that XMLCrc.Crc has it in place before
        ' Version is added.
        Dim sb As StringBuilder = New StringBuilder("<" & c_xml_base_element & " Crc=""" & """" & ">")
        For Each ps In m_catalog
            sb.Append(ps.XMLDocWithInfos.OuterXml)
        Next
        sb.Append("</" & c_xml_base_element & ">")

        Dim doc As XmlDocument = New XmlDocument()
        doc.LoadXml(sb.ToString())

        If Not XMLCrc.Crc(doc.FirstChild) Then

            Return False

        End If

        doc.DocumentElement.SetAttribute("Version", AktuelleVersion())
        doc.Save(set_filename_inc_path)

        ' The stored Crc and path are updated only when the file exists after Save. A failed save
        ' leaves both unchanged.
        If System.IO.File.Exists(set_filename_inc_path) Then
            m_crc_on_last_update = doc.FirstChild.Attributes("Crc").Value
            m_filename_inc_path = set_filename_inc_path
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Reads the file into a separate instance and compares its root Crc with the one recorded
    ''' here. A file that cannot be read returns False, the same as an unchanged file.
    ''' </summary>
    Public Function hasCatalogBeenUpdatedFromOutside() As Boolean

        Dim cat As New XMLProcstepCatalog()
        If Not cat.readCatalog(m_filename_inc_path) Then
            Return False
        End If

        Return Not cat.CrcOnLastUpdateString.Equals(m_crc_on_last_update)

    End Function

    ''' <summary>
    ''' Besides the range test, the entry's root must be a step element; otherwise Nothing is
    ''' returned. The Guid overload skips that name test.
    ''' </summary>
    Public Function getProcstepAsXMLStringWithCrc(ByVal index As UShort) As String
        If index >= m_catalog.Count Then
            Return Nothing
        End If
        If Not m_catalog(index).XMLDocWithoutCrcOrInfos().FirstChild.Name.Equals(XMLProcstep.XMLProcstepElementBezeichnung) Then
            Return Nothing
        End If
        Return m_catalog(index).XMLDocWithCrc.OuterXml
    End Function

    Public Function getProcstepAsXMLStringWithCrc(ByVal id As Guid) As String
        For Each ps In m_catalog
            If ps.ID.Equals(id) Then
                Return ps.XMLDocWithCrc.OuterXml()
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' CUShort throws OverflowException if the list ever holds more than 65535 entries.
    ''' </summary>
    Public Function getProcstepCount() As UShort
        Return CUShort(m_catalog.Count())
    End Function

    Public Function getProcstepInfos(ByVal index As UShort) As ICProcstepInfo
        If index >= m_catalog.Count Then
            Return Nothing
        End If
        Return m_catalog(index)
    End Function

    Public Function getProcstepInfos(ByVal id As Guid) As ICProcstepInfo
        For Each ps In m_catalog
            If ps.ID.Equals(id) Then
                Return ps
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the internal list itself, so adding or removing through it changes the catalog
    ''' directly, bypassing the ID and Activ checks.
    ''' </summary>
    Public Function getProcstepInfoList() As List(Of XMLProcstepCatalog.ICProcstepInfo)
        Return m_catalog
    End Function

    Public Function replaceSingleProcstepIfNoCarborizing(ByVal id As Guid, _
                                                         ByVal ps_no As UInteger, _
                                                         ByVal ps_name As String, _
                                                         ByVal e_list As List(Of AnwVerfahrensschritt.VElement), _
                                                         ByVal ecs_sprachkuerzel As String, _
                                                         ByVal ignoriereFehlerhafteElemente As Boolean) As Boolean
        ' id must be in the catalog. Otherwise getProcstepInfos yields Nothing and this call
        ' raises NullReferenceException.
        Return getProcstepInfos(id).replaceSingleProcstepIfNoCarborizing(ps_no, ps_name, e_list, ecs_sprachkuerzel, ignoriereFehlerhafteElemente)

    End Function

    ''' <summary>
    ''' Adds the new entry as Inactiv without the duplicate or configuration checks of
    ''' addProcstepToCatalog. The generated ID is handed back through the ByRef id. The result is
    ''' always True.
    ''' </summary>
    Public Function createNewEmptyProcstepToCatalog(ByVal ecs_konfig As AnwECSRecipeAndConfig, _
                                                    ByVal bezeichnung As String, _
                                                    ByRef id As Guid, _
                                                    ByVal groupname As String) As Boolean
        id = Guid.NewGuid

        m_catalog.Add(New ICProcstepInfo(ProcstepCatalogState.Inactiv, _
                                         DateTime.Now, _
                                         DateTime.Now, _
                                         DateTime.Now, _
                                         WindowsIdentity.GetCurrent().Name, _
                                         id, _
                                         XMLProcstep.createEmptyProcstepFromKonfig(ecs_konfig), _
                                         AnwKonfiguration.enRezeptTyp.Standard, _
                                         groupname, _
                                         bezeichnung))
        Return True
    End Function

    ''' <summary>
    ''' Builds the same Inactiv Standard entry but does not add it. The caller can pass it to
    ''' addProcstepToCatalog to get the checks.
    ''' </summary>
    Public Shared Function createNewEmptyProcstep(ByVal ecs_konfig As AnwECSRecipeAndConfig, _
                                                  ByVal bezeichnung As String, _
                                                  ByVal groupname As String) As ICProcstepInfo
        Return New ICProcstepInfo(ProcstepCatalogState.Inactiv, _
                                  DateTime.Now, _
                                  DateTime.Now, _
                                  DateTime.Now, _
                                  WindowsIdentity.GetCurrent().Name, _
                                  Guid.NewGuid(), _
                                  XMLProcstep.createEmptyProcstepFromKonfig(ecs_konfig), _
                                  AnwKonfiguration.enRezeptTyp.Standard, _
                                  groupname, _
                                  bezeichnung)

    End Function

End Class
