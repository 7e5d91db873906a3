' Loads, saves and backs up a material database kept as one XML file, material.xml, in the
' recipe-management folder, and holds the materials in memory as ICWerkstoff objects.
' readXMLMaterial fills the instance list m_werkstoffliste from the file and accepts it only when
' XMLCrc.Crc approves the Materials root; appendWerkstoff builds the same Info, Norms, Names,
' Internals and Rates layout when writeXMLMaterial saves. initWerkstoffe is the start-up path: it
' reads, and on failure has createXMLDateiMitDefaultWerkstoffDBWennNotwendig replace the file with
' the default document from the settings before reading again. The static copy methods back the
' file up or restore it. ICWerkstoff keeps eleven element rates, two dates and per-language texts,
' and can check or clamp its rates against ranges from an XMLConfig.
Imports System.IO
Imports System.Xml
Imports Monitor = Se.Monitor
Imports ECS2000.Config
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.Diffusion

''' <summary>
''' Gegenstück zu Aufkohlungsdaten der Klasse ICRezept
''' </summary>
Public Class XMLMaterial

    ''' <summary>
    ''' Materials of the last readXMLMaterial call on this instance. readXMLMaterial clears the list
    ''' before loading, so after a failed load it is empty or holds only the materials parsed before
    ''' the error. The Werkstoffe property hands out this same list object, so changes made through
    ''' it are what writeXMLMaterial(String) later saves.
    ''' </summary>
    Private m_werkstoffliste As List(Of ICWerkstoff) = New List(Of ICWerkstoff)

#Region "Statische Eigenschaften"

    ''' <summary>
    ''' Written as the Version attribute of the Materials root by every save path in this class.
    ''' readXMLMaterial does not read the attribute back.
    ''' </summary>
    Public Shared ReadOnly Property AktuelleVersion() As String
        Get
            Return "1.0"
        End Get
    End Property

    ''' <summary>
    ''' Full path of the database file, built from the folder in
    ''' AnwECSRegistry.PfadRezeptverwaltung, a backslash and StandardDateiname, for example
    ''' &lt;folder&gt;\material.xml. Both &amp; and + join strings here. Every load and save without
    ''' an explicit path uses this value.
    ''' </summary>
    Public Shared ReadOnly Property StandardPfadUndDateiname() As String
        Get
            Return AnwECSRegistry.PfadRezeptverwaltung & "\" + StandardDateiname
        End Get
    End Property

    ''' <summary>
    ''' File name alone; the backup and restore methods append it to a caller-given folder so that
    ''' copies keep the same name.
    ''' </summary>
    Public Shared ReadOnly Property StandardDateiname() As String
        Get
            Return "material.xml"
        End Get
    End Property

#End Region

#Region "Load/Save Ergebnismanager"

    ''' <summary>
    ''' Loads p_werkstoffe from the default file and reports the result in crc_check, True only when
    ''' the last read attempt loaded a file that passed the CRC check. p_werkstoffe must already be
    ''' an instance, because its readXMLMaterial is called directly.
    ''' </summary>
    Public Shared Sub initWerkstoffe(ByRef p_werkstoffe As XMLMaterial, ByRef crc_check As Boolean)

        Try
            ' readXMLMaterial catches its own errors and reports them as crc_check = False, so the
            ' normal failure path is the If below, not the Catch.
            p_werkstoffe.readXMLMaterial(crc_check)
            If crc_check = False Then
                ' Rewrites material.xml from the built-in default only if the default file is
                ' missing or fails its check, then reads again. A file that fails the check is
                ' replaced as a whole, so the materials it held are no longer in material.xml
                ' afterwards.
                createXMLDateiMitDefaultWerkstoffDBWennNotwendig()
                ' Zweiter Ladeversuch
                p_werkstoffe.readXMLMaterial(crc_check)
                If crc_check = False Then
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)
            ' Reached when something outside readXMLMaterial's own handler throws, for example
            ' while the default file is being rewritten. The repeat here has no Catch of its own,
            ' so a second exception from it propagates to the caller of initWerkstoffe.
            createXMLDateiMitDefaultWerkstoffDBWennNotwendig()
            ' Dritter Ladeversuch
            p_werkstoffe.readXMLMaterial(crc_check)
            If crc_check = False Then
                Exit Sub
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Makes sure a readable, check-passing material.xml exists. It first loads the current default
    ''' file into a throwaway instance; only when that fails or the file is absent does it build a
    ''' new document from the XML text in My.Settings.MaterialStandard, run XMLCrc.Crc on its first
    ''' node, set Version and save it over the default path.
    ''' </summary>
    Public Shared Sub createXMLDateiMitDefaultWerkstoffDBWennNotwendig()

        Dim crc_check As Boolean
        Dim default_werkstoffe As XMLMaterial
        Try

            crc_check = False
            default_werkstoffe = New XMLMaterial
            ' A throwaway instance is used so that loading here never touches the list of the
            ' instance a caller is working with.
            default_werkstoffe.readXMLMaterial(crc_check, StandardPfadUndDateiname)

            ' Or evaluates both sides, so File.Exists is always called here; crc_check is already
            ' False when the file is missing, since readXMLMaterial reports a failed Load that
            ' way.
            If crc_check = False Or Not File.Exists(StandardPfadUndDateiname) Then

                Monitor.Msg(Monitor.Type.Prog, "createXMLDateiMitDefaultWerkstoffDBWennNotwendig", _
                            crc_check, File.Exists(StandardPfadUndDateiname))

                ' The document is built from the settings string rather than from any earlier
                ' file, so the result holds exactly the default materials.
                Dim xdoc_to_save = New XmlDocument

                ' 1. Laden des Konfigurationsdokuments (im Quelltext einspeichert)
                xdoc_to_save.LoadXml(My.Settings.MaterialStandard)
                ' Run on the document's first node before Version is set, the same order
                ' writeXMLMaterial uses on its root.
                XMLCrc.Crc(xdoc_to_save.FirstChild)
                ' 3. Setzen der Version
                Dim element = xdoc_to_save.DocumentElement
                element.SetAttribute("Version", XMLMaterial.AktuelleVersion)
                ' 4. Speichern unter Dateinamen
                xdoc_to_save.Save(StandardPfadUndDateiname)

            End If
        Catch ex As Exception
            Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)
            ' Same rebuild as above, but without the check: any exception during the check or the
            ' first rebuild leads to an unconditional rewrite of the default file. An exception
            ' thrown here leaves this method.
            Dim xdoc_to_save = New XmlDocument

            ' 1. Laden des Konfigurationsdokuments (im Quelltext einspeichert)
            xdoc_to_save.LoadXml(My.Settings.MaterialStandard)
            XMLCrc.Crc(xdoc_to_save.FirstChild)
            ' 3. Setzen der Version
            Dim element = xdoc_to_save.DocumentElement
            element.SetAttribute("Version", XMLMaterial.AktuelleVersion)
            ' 4. Speichern unter Dateinamen
            xdoc_to_save.Save(StandardPfadUndDateiname)

        End Try

    End Sub

    ''' <summary>
    ''' Checks whether the file at pfad_plus_dateiname can be loaded and passes the CRC check,
    ''' without touching any list a caller holds. Returns the same answer in crc_check and as the
    ''' result; a missing or malformed file gives False through readXMLMaterial's own handler.
    ''' </summary>
    Public Shared Function testXMLMaterial(ByVal pfad_plus_dateiname As String, ByRef crc_check As Boolean) As Boolean

        Try
            Dim werkstoffe_to_test = New XMLMaterial
            ' Passing the path explicitly keeps readXMLMaterial from falling back to the default
            ' file.
            werkstoffe_to_test.readXMLMaterial(crc_check, pfad_plus_dateiname)

            If crc_check = False Then Return False

            ' Werkstoffe returns the temporary instance's own list, so Clear empties the parsed
            ' materials before the instance is dropped.
            Dim temp_liste = werkstoffe_to_test.Werkstoffe
            temp_liste.Clear()

            Return True
        Catch ex As Exception
            Monitor.Write(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Parses the file at pfad_plus_dateiname, or the default file when it is Nothing, into
    ''' m_werkstoffliste. crc_check ends True only when loading and the CRC check succeed and no
    ''' exception occurs while parsing; any exception is logged and turns it False. Callers read
    ''' crc_check, not an exception, to learn the outcome.
    ''' </summary>
    Public Sub readXMLMaterial(ByRef crc_check As Boolean, Optional ByVal pfad_plus_dateiname As String = Nothing)
        Try
            ' Set first so that each early exit below leaves a definite answer, False from the
            ' check or the Catch, True otherwise.
            crc_check = True
            ' Cleared before loading, so a failed load never mixes old and new materials.
            m_werkstoffliste.Clear()
            Dim doc As XmlDocument = New XmlDocument
            ' With no resolver, Load does not fetch external resources such as DTDs that the file
            ' refers to.
            doc.XmlResolver = Nothing
            If Not pfad_plus_dateiname Is Nothing Then
                doc.Load(pfad_plus_dateiname)
            Else
                doc.Load(StandardPfadUndDateiname)
            End If

            ' Crc Prüfsumme testen
            crc_check = XMLCrc.Crc(doc.GetElementsByTagName("Materials")(0))
            ' When the check fails, the method returns with an empty list, so no material from a
            ' rejected file is ever added.
            If crc_check = False Then Exit Sub

            ' Walks every Materials element in the document; only direct children named Material
            ' become entries, and other children are skipped.
            For Each articleXML As XmlNode In doc.GetElementsByTagName("Materials")
                For Each subarticleXML As XmlNode In articleXML.ChildNodes

                    ' Every Material yields one ICWerkstoff, even one without Info or Rates, which
                    ' then has ID 0, both dates DateTime.MinValue and all rates 0.
                    If subarticleXML.Name = "Material" Then
                        Dim id As Integer = 0
                        ' VB keeps the value of a local declared without an initializer across
                        ' loop iterations. id, the two dates and the eleven rates are therefore
                        ' reset for each Material. An attribute missing from this Material falls
                        ' back to DateTime.MinValue and 0.
                        Dim modified, created As DateTime
                        Dim C, Si, Mn, P, S, Cr, Mo, Ni, V, Al, Cu As Double
                        modified = DateTime.MinValue : created = DateTime.MinValue
                        C = 0 : Si = 0 : Mn = 0 : P = 0 : S = 0 : Cr = 0 : Mo = 0 : Ni = 0 : V = 0 : Al = 0 : Cu = 0

                        ' Fresh lists for each Material, so texts never carry over from the
                        ' previous one.
                        Dim normen, namen, internals As List(Of HlpStringInfo)

                        normen = New List(Of HlpStringInfo)
                        namen = New List(Of HlpStringInfo)
                        internals = New List(Of HlpStringInfo)

                        ' Children are matched by name, so their order in the file does not
                        ' matter. A repeated Info or Rates element overwrites the values from the
                        ' earlier one; repeated Norms, Names or Internals add to the same list.
                        For Each subsubarticleXML As XmlNode In subarticleXML.ChildNodes
                            If subsubarticleXML.Name = "Info" Then
                                For Each iAttribute As XmlAttribute In subsubarticleXML.Attributes
                                    If iAttribute.Name = "ID" Then
                                        ' CInt throws on a value that is not numeric, which ends
                                        ' the whole load through the Catch with crc_check = False
                                        ' and a partly filled list.
                                        id = CInt(iAttribute.Value)
                                    End If
                                    If iAttribute.Name = "Created" Then
                                        ' Parsed with the current culture. When TryParse fails it
                                        ' sets the date to DateTime.MinValue and the load goes on,
                                        ' so a bad date does not fail the file.
                                        DateTime.TryParse(iAttribute.Value, created)
                                    End If
                                    If iAttribute.Name = "Modified" Then
                                        DateTime.TryParse(iAttribute.Value, modified)
                                    End If
                                Next
                            End If

                            If subsubarticleXML.Name = "Rates" Then
                                For Each r As XmlAttribute In subsubarticleXML.Attributes
                                    If r.Name = "C" Then
                                        ' Invariant culture means the file always uses a dot as
                                        ' decimal separator, matching appendWerkstoff, which
                                        ' writes with the same culture. A value TryParse rejects
                                        ' becomes 0, for example C="0,15" reads as 0 rather than
                                        ' 0.15.
                                        Double.TryParse(r.Value, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, C)
                                    End If
                                    If r.Name = "Si" Then
                                        Double.TryParse(r.Value, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Si)
                                    End If
                                    If r.Name = "Mn" Then
                                        Double.TryParse(r.Value, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Mn)
                                    End If
                                    If r.Name = "P" Then
                                        Double.TryParse(r.Value, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, P)
                                    End If
                                    If r.Name = "S" Then
                                        Double.TryParse(r.Value, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, S)
                                    End If
                                    If r.Name = "Cr" Then
                                        Double.TryParse(r.Value, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Cr)
                                    End If
                                    If r.Name = "Mo" Then
                                        Double.TryParse(r.Value, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Mo)
                                    End If
                                    If r.Name = "Ni" Then
                                        Double.TryParse(r.Value, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Ni)
                                    End If
                                    If r.Name = "V" Then
                                        Double.TryParse(r.Value, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, V)
                                    End If
                                    If r.Name = "Al" Then
                                        Double.TryParse(r.Value, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Al)
                                    End If
                                    If r.Name = "Cu" Then
                                        Double.TryParse(r.Value, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Cu)
                                    End If
                                Next
                            End If

                            If subsubarticleXML.Name = "Norms" Then
                                ' readXMLTexte fills the list with (SprachID, text) pairs; the
                                ' loops below then copy each pair into the new material.
                                readXMLTexte(normen, subsubarticleXML)
                            End If
                            If subsubarticleXML.Name = "Names" Then
                                readXMLTexte(namen, subsubarticleXML)
                            End If
                            If subsubarticleXML.Name = "Internals" Then
                                readXMLTexte(internals, subsubarticleXML)
                            End If
                        Next

                        Dim newStoff As ICWerkstoff
                        ' The constructor takes the rates in the order C, Si, Mn, P, S, Cr, Mo,
                        ' Ni, V, Al, Cu, the same order as the local variables, so the call must
                        ' keep that order.
                        newStoff = New ICWerkstoff(id, created, modified, C, Si, Mn, P, S, Cr, Mo, Ni, V, Al, Cu)
                        ' Normen
                        For Each info As HlpStringInfo In normen
                            newStoff.addNorm(info.Bezeichnung1, info.Bezeichnung2)
                        Next
                        ' Namen
                        For Each info As HlpStringInfo In namen
                            newStoff.addName(info.Bezeichnung1, info.Bezeichnung2)
                        Next
                        ' Interne Bezeichnungen
                        For Each info As HlpStringInfo In internals
                            newStoff.addInternal(info.Bezeichnung1, info.Bezeichnung2)
                        Next
                        ' Werkstoff registrieren
                        m_werkstoffliste.Add(newStoff)
                    End If
                Next
            Next
        Catch ex As Exception
            ' The exception is logged instead of rethrown; crc_check = False is the only signal
            ' the caller gets.
            Monitor.Write(ex)
            crc_check = False
        End Try

    End Sub

    ''' <summary>
    ''' Saves the list passed in, not m_werkstoffliste, to dateiname_plus_pfad or to the default
    ''' file when it is Nothing. The instance's own list is not changed. There is no Catch, so an
    ''' exception from Save reaches the caller, and an existing file is overwritten.
    ''' </summary>
    Public Sub writeXMLMaterial(ByRef p_Werkstoffe As List(Of ICWerkstoff), Optional ByVal dateiname_plus_pfad As String = Nothing)

        Dim doc = New XmlDocument()

        Dim xml_base As XmlElement = doc.CreateElement("Materials")
        doc.AppendChild(xml_base)
        ' alle Werkstoffe durchlaufen
        For Each ws As ICWerkstoff In p_Werkstoffe
            appendWerkstoff(xml_base, ws, doc)
        Next
        ' The Crc attribute is set on the root before XMLCrc.Crc runs on it, and Version is added
        ' afterwards; readXMLMaterial checks the same Materials element when the file is loaded
        ' again.
        xml_base.SetAttribute("Crc", "")
        XMLCrc.Crc(doc.FirstChild)
        xml_base.SetAttribute("Version", XMLMaterial.AktuelleVersion)

        ' With Nothing the file goes to StandardPfadUndDateiname, so a forgotten path overwrites
        ' the live database.
        If Not dateiname_plus_pfad Is Nothing Then
            doc.Save(dateiname_plus_pfad)
        Else
            doc.Save(StandardPfadUndDateiname)
        End If

    End Sub

    ''' <summary>
    ''' Saves this instance's own list, for example after edits made through Werkstoffe, in the same
    ''' layout and with the same CRC and Version steps as the other overload. A path of Nothing also
    ''' selects the default file here.
    ''' </summary>
    Public Sub writeXMLMaterial(ByVal dateiname_plus_pfad As String)

        Dim doc As XmlDocument = New XmlDocument()

        Dim xml_base As XmlElement = doc.CreateElement("Materials")
        doc.AppendChild(xml_base)
        ' alle Werkstoffe durchlaufen
        For Each ws As ICWerkstoff In m_werkstoffliste
            appendWerkstoff(xml_base, ws, doc)
        Next
        xml_base.SetAttribute("Crc", "")
        XMLCrc.Crc(doc.FirstChild)
        xml_base.SetAttribute("Version", XMLMaterial.AktuelleVersion)

        If Not dateiname_plus_pfad Is Nothing Then
            doc.Save(dateiname_plus_pfad)
        Else
            doc.Save(StandardPfadUndDateiname)
        End If

    End Sub

#End Region

#Region "Eigenschaften"

    ''' <summary>
    ''' Returns the live list itself, not a copy; adding, removing or sorting through it changes
    ''' what this instance will save.
    ''' </summary>
    Public ReadOnly Property Werkstoffe() As List(Of ICWerkstoff)
        Get
            Return Me.m_werkstoffliste
        End Get
    End Property

#End Region

#Region "XML Import/Export Hilfsmethoden"

    ''' <summary>
    ''' Adds one (SprachID, text) pair to liste for each Text child of subsubarticle that has a
    ''' SprachID attribute; the text is the element's inner text. Other children, and Text elements
    ''' without SprachID or with an empty one, are skipped. Entries are appended, so earlier
    ''' contents of liste stay.
    ''' </summary>
    Private Sub readXMLTexte(ByRef liste As List(Of HlpStringInfo), ByRef subsubarticle As XmlNode)
        Dim sprachID As String
        For Each ss As XmlNode In subsubarticle.ChildNodes
            If ss.Name = "Text" Then
                sprachID = ""
                For Each attribute As XmlAttribute In ss.Attributes
                    If attribute.Name = "SprachID" Then
                        sprachID = attribute.Value
                    End If
                Next ' Attribute
                ' An entry without a language code could never be found by the language lookups of
                ' ICWerkstoff, so it is not added.
                If Not sprachID.Equals("") Then
                    liste.Add(New HlpStringInfo(sprachID, ss.InnerText))
                End If
            End If
        Next ' Text
    End Sub

#End Region

#Region "spezielle statische Methoden"

    ''' <summary>
    ''' Copies a backup over material.xml in neuerPfad, overwriting it, but only after the backup
    ''' passed testXMLMaterial. The copy is not loaded, so lists in memory keep their contents until
    ''' readXMLMaterial runs again. Returns False when the backup is missing or fails the test, or
    ''' when the copy throws, for example when the target folder cannot be written.
    ''' </summary>
    Public Shared Function stelleWerkstoffDBWiederher(ByVal alterPfad_inkl_Dateiname As String, ByVal neuerPfad As String) As Boolean

        Try
            If File.Exists(alterPfad_inkl_Dateiname) Then
                Dim crc_check As Boolean = True
                If testXMLMaterial(alterPfad_inkl_Dateiname, crc_check) Then
                    ' True is overwrite, so an existing material.xml in neuerPfad is replaced; the
                    ' folder is joined with a backslash and StandardDateiname.
                    File.Copy(alterPfad_inkl_Dateiname, neuerPfad + "\" + StandardDateiname, True)
                    Return True
                End If
            End If
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Copies the current default file to the full path neuerPfad_inkl_dateiname. Returns whether
    ''' the target exists after the copy; False when the default file is missing or the copy throws,
    ''' for example when overwrite is False and the target already exists.
    ''' </summary>
    Public Shared Function sichereWerkstoffDBMitNeuemDateinamen(ByVal neuerPfad_inkl_dateiname As String, ByVal overwrite As Boolean) As Boolean
        Try
            If File.Exists(StandardPfadUndDateiname) Then
                File.Copy(StandardPfadUndDateiname, neuerPfad_inkl_dateiname, overwrite)
                ' The result comes from checking the target after the copy rather than from the
                ' copy call itself.
                Return File.Exists(neuerPfad_inkl_dateiname)
            End If
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Backs up the current default file into the folder neuerPfad under the name material.xml.
    ''' Returns False when the default file or the folder is missing, or when the copy throws, for
    ''' example because overwrite is False and a backup already exists there.
    ''' </summary>
    Public Shared Function sichereWerkstoffDB(ByVal neuerPfad As String, ByVal overwrite As Boolean) As Boolean
        Try
            If File.Exists(StandardPfadUndDateiname) Then
                ' The folder is not created; a missing folder gives False without an attempt to
                ' copy.
                If Directory.Exists(neuerPfad) Then
                    File.Copy(StandardPfadUndDateiname, neuerPfad + "\" + StandardDateiname, overwrite)
                    Return File.Exists(neuerPfad + "\" + StandardDateiname)
                End If
            End If
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
        End Try
        Return False
    End Function

#End Region

#Region "Private Methode WriteXMLMaterial"

    ''' <summary>
    ''' Appends one Material element for p_ws under xml_base. Children are written in the order
    ''' Info, Norms, Names, Internals, Rates; readXMLMaterial matches them by name, so the order is
    ''' not needed for reading. Each text list becomes Text elements with SprachID and inner text,
    ''' and empty lists still produce empty Norms, Names or Internals elements.
    ''' </summary>
    Private Sub appendWerkstoff(ByRef xml_base As XmlElement, ByRef p_ws As ICWerkstoff, ByRef baseDoc As XmlDocument)

        Dim xml_werkstoff As XmlElement = baseDoc.CreateElement("Material")

        Dim xml_info As XmlElement = baseDoc.CreateElement("Info")
        xml_info.SetAttribute("ID", p_ws.ID.ToString)
        ' Dates are formatted by AnwRezept.ICRezept.DateTime2String and read back with
        ' DateTime.TryParse; a string that fails to parse becomes DateTime.MinValue on the next
        ' load.
        xml_info.SetAttribute("Modified", AnwRezept.ICRezept.DateTime2String(p_ws.Modified))
        xml_info.SetAttribute("Created", AnwRezept.ICRezept.DateTime2String(p_ws.Created))
        xml_werkstoff.AppendChild(xml_info)

        Dim xml_norms As XmlElement = baseDoc.CreateElement("Norms")
        Dim xml_names As XmlElement = baseDoc.CreateElement("Names")
        Dim xml_internals As XmlElement = baseDoc.CreateElement("Internals")

        For Each info As HlpStringInfo In p_ws.Normen
            Dim xml_text As XmlElement = baseDoc.CreateElement("Text")
            xml_text.SetAttribute("SprachID", info.Bezeichnung1)
            xml_text.InnerText = info.Bezeichnung2
            xml_norms.AppendChild(xml_text)
        Next
        xml_werkstoff.AppendChild(xml_norms)

        For Each info As HlpStringInfo In p_ws.Namen
            Dim xml_text As XmlElement = baseDoc.CreateElement("Text")
            xml_text.SetAttribute("SprachID", info.Bezeichnung1)
            xml_text.InnerText = info.Bezeichnung2
            xml_names.AppendChild(xml_text)
        Next
        xml_werkstoff.AppendChild(xml_names)

        For Each info As HlpStringInfo In p_ws.Internals
            Dim xml_text As XmlElement = baseDoc.CreateElement("Text")
            xml_text.SetAttribute("SprachID", info.Bezeichnung1)
            xml_text.InnerText = info.Bezeichnung2
            xml_internals.AppendChild(xml_text)
        Next
        xml_werkstoff.AppendChild(xml_internals)

        ' Rates are written with the invariant culture, so 0.15 is stored as "0.15" whatever the
        ' machine culture is, which is what readXMLMaterial expects.
        Dim xml_rates As XmlElement = baseDoc.CreateElement("Rates")
        xml_rates.SetAttribute("C", p_ws.C.ToString(Globalization.CultureInfo.InvariantCulture))
        xml_rates.SetAttribute("Si", p_ws.Si.ToString(Globalization.CultureInfo.InvariantCulture))
        xml_rates.SetAttribute("Mn", p_ws.Mn.ToString(Globalization.CultureInfo.InvariantCulture))
        xml_rates.SetAttribute("P", p_ws.P.ToString(Globalization.CultureInfo.InvariantCulture))
        xml_rates.SetAttribute("S", p_ws.S.ToString(Globalization.CultureInfo.InvariantCulture))

        xml_rates.SetAttribute("Cr", p_ws.Cr.ToString(Globalization.CultureInfo.InvariantCulture))
        xml_rates.SetAttribute("Mo", p_ws.Mo.ToString(Globalization.CultureInfo.InvariantCulture))
        xml_rates.SetAttribute("Ni", p_ws.Ni.ToString(Globalization.CultureInfo.InvariantCulture))

        xml_rates.SetAttribute("V", p_ws.V.ToString(Globalization.CultureInfo.InvariantCulture))
        xml_rates.SetAttribute("Al", p_ws.Al.ToString(Globalization.CultureInfo.InvariantCulture))
        xml_rates.SetAttribute("Cu", p_ws.Cu.ToString(Globalization.CultureInfo.InvariantCulture))

        xml_werkstoff.AppendChild(xml_rates)

        xml_base.AppendChild(xml_werkstoff)

    End Sub

#End Region

#Region "interne Klasse"
    ''' <summary>
    ''' One material: an ID, created and modified dates, eleven element rates, and three lists of
    ''' per-language texts for norms, names and internal designations. Rates can only be set as a
    ''' group through the constructor, setAnteile or kappeMaxWerteNachKonfig; texts are looked up by
    ''' language code, ignoring case.
    ''' </summary>
    Public Class ICWerkstoff
        ' Infos
        Private m_id As Integer
        Private m_created As DateTime
        Private m_modified As DateTime
        ' Anteile
        Private m_C As Double
        Private m_Si As Double
        Private m_Mn As Double
        Private m_P As Double
        Private m_S As Double
        Private m_Cr As Double
        Private m_Mo As Double
        Private m_Ni As Double
        Private m_V As Double
        Private m_Al As Double
        Private m_Cu As Double
        ' Texte
        Private m_norms As New List(Of HlpStringInfo)
        Private m_names As New List(Of HlpStringInfo)
        Private m_internals As New List(Of HlpStringInfo)

        ''' <summary>
        ''' The parameter order C, Si, Mn, P, S, Cr, Mo, Ni, V, Al, Cu is the one readXMLMaterial
        ''' uses; the text lists start empty.
        ''' </summary>
        Public Sub New(ByVal id As Integer, ByVal created As DateTime, ByVal modified As DateTime, ByVal pC As Double, ByVal pSi As Double, ByVal pMn As Double, ByVal pP As Double, ByVal pS As Double, ByVal pCr As Double, ByVal pMo As Double, ByVal pNi As Double, ByVal pV As Double, ByVal pAl As Double, ByVal pCu As Double)
            m_id = id
            m_modified = modified
            m_created = created
            m_Al = pAl
            m_C = pC
            m_Cr = pCr
            m_Cu = pCu
            m_Mn = pMn
            m_Mo = pMo
            m_Ni = pNi
            m_P = pP
            m_S = pS
            m_Si = pSi
            m_V = pV
        End Sub

        ''' <summary>
        ''' Builds a copy of pWs under a new ID: Copy first takes over every value, including pWs's
        ''' ID, and the next line then replaces the ID.
        ''' </summary>
        Public Sub New(ByVal id As Integer, ByRef pWs As ICWerkstoff)
            Me.Copy(pWs)
            m_id = id
        End Sub

        ''' <summary>
        ''' Takes over ID, created and modified dates, all rates and all texts from pWs. The texts
        ''' are rebuilt as new HlpStringInfo entries, so later text edits on one material do not
        ''' show up in the other.
        ''' </summary>
        Public Sub Copy(ByRef pWs As ICWerkstoff)
            m_id = pWs.ID
            m_created = pWs.m_created
            Me.setAnteile(pWs.m_C, pWs.m_Si, pWs.m_Mn, pWs.m_P, pWs.m_S, pWs.m_Cr, pWs.m_Mo, pWs.m_Ni, pWs.m_V, pWs.m_Al, pWs.m_Cu, pWs.m_modified)

            Me.uebernehmeTexte(pWs)

        End Sub

        ''' <summary>
        ''' Returns True when all eleven rates lie within their configured ranges, with both bounds
        ''' inclusive; for example C = 0.2 with range 0.1 to 0.25 passes, 0.3 fails. Which range set
        ''' is used, SollwertKonfigByWerteID or UserdataKonfigByWerteID, is decided once by how the
        ''' Al entry is classified and then applied to all eleven elements. Any exception gives
        ''' False.
        ''' </summary>
        Public Function sindGrenzwerteEingehalten(ByVal p_ref_konfig As XMLConfig) As Boolean
            Try
                ' And does not short-circuit, so all 22 range lookups run even after a failed
                ' comparison; a lookup that throws lands in the Catch and gives False.
                If p_ref_konfig.istValueTypeIDAufkohlungsSollwert(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al) Then
                    Return ((m_Al >= p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al).LowRange) And _
                            (m_Al <= p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al).HighRange) And _
                            (m_C >= p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C).LowRange) And _
                            (m_C <= p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C).HighRange) And _
                            (m_Cr >= p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr).LowRange) And _
                            (m_Cr <= p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr).HighRange) And _
                            (m_Cu >= p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu).LowRange) And _
                            (m_Cu <= p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu).HighRange) And _
                            (m_Mn >= p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn).LowRange) And _
                            (m_Mn <= p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn).HighRange) And _
                            (m_Mo >= p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo).LowRange) And _
                            (m_Mo <= p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo).HighRange) And _
                            (m_Ni >= p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni).LowRange) And _
                            (m_Ni <= p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni).HighRange) And _
                            (m_P >= p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P).LowRange) And _
                            (m_P <= p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P).HighRange) And _
                            (m_S >= p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S).LowRange) And _
                            (m_S <= p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S).HighRange) And _
                            (m_Si >= p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si).LowRange) And _
                            (m_Si <= p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si).HighRange) And _
                            (m_V >= p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V).LowRange) And _
                            (m_V <= p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V).HighRange))
                Else
                    ' Same eleven inclusive checks against the user-data ranges, used when the Al
                    ' entry is not classified as a setpoint.
                    Return ((m_Al >= p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al).LowRange) And _
                            (m_Al <= p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al).HighRange) And _
                            (m_C >= p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C).LowRange) And _
                            (m_C <= p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C).HighRange) And _
                            (m_Cr >= p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr).LowRange) And _
                            (m_Cr <= p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr).HighRange) And _
                            (m_Cu >= p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu).LowRange) And _
                            (m_Cu <= p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu).HighRange) And _
                            (m_Mn >= p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn).LowRange) And _
                            (m_Mn <= p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn).HighRange) And _
                            (m_Mo >= p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo).LowRange) And _
                            (m_Mo <= p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo).HighRange) And _
                            (m_Ni >= p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni).LowRange) And _
                            (m_Ni <= p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni).HighRange) And _
                            (m_P >= p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P).LowRange) And _
                            (m_P <= p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P).HighRange) And _
                            (m_S >= p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S).LowRange) And _
                            (m_S <= p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S).HighRange) And _
                            (m_Si >= p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si).LowRange) And _
                            (m_Si <= p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si).HighRange) And _
                            (m_V >= p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V).LowRange) And _
                            (m_V <= p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V).HighRange))
                End If
            Catch ex As Exception
                ' Any exception, for example from a range lookup, is logged and makes the check
                ' fail.
                Debug.WriteLine(ex.ToString)
                Monitor.Write(ex)
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Clamps each of the eleven rates into its configured range and returns True when at least
        ''' one value changed. Unlike sindGrenzwerteEingehalten, each element chooses its own range
        ''' set by its own classification. Example: Mn = 2.5 with HighRange 2.0 becomes 2.0 and the
        ''' result is True. The modified date is not touched, and exceptions are not caught here.
        ''' </summary>
        Public Function kappeMaxWerteNachKonfig(ByVal p_ref_konfig As XMLConfig) As Boolean

            Dim LaEingaben As Boolean = False

            ' The lower bound is applied before the upper one, so if a configured LowRange exceeds
            ' HighRange, a value below LowRange ends at HighRange.
            If p_ref_konfig.istValueTypeIDAufkohlungsSollwert(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al) = True Then

                If m_Al < p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al).LowRange Then
                    m_Al = p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al).LowRange
                    LaEingaben = True
                End If

                If m_Al > p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al).HighRange Then
                    m_Al = p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al).HighRange
                    LaEingaben = True
                End If
            Else
                If m_Al < p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al).LowRange Then
                    m_Al = p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al).LowRange
                    LaEingaben = True
                End If

                If m_Al > p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al).HighRange Then
                    m_Al = p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al).HighRange
                    LaEingaben = True
                End If
            End If

            If p_ref_konfig.istValueTypeIDAufkohlungsSollwert(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C) = True Then
                If m_C < p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C).LowRange Then
                    m_C = p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C).LowRange
                    LaEingaben = True
                End If

                If m_C > p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C).HighRange Then
                    m_C = p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C).HighRange
                    LaEingaben = True
                End If
            Else
                If m_C < p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C).LowRange Then
                    m_C = p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C).LowRange
                    LaEingaben = True
                End If

                If m_C > p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C).HighRange Then
                    m_C = p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C).HighRange
                    LaEingaben = True
                End If
            End If

            If p_ref_konfig.istValueTypeIDAufkohlungsSollwert(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr) = True Then
                If m_Cr < p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr).LowRange Then
                    m_Cr = p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr).LowRange
                    LaEingaben = True
                End If

                If m_Cr > p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr).HighRange Then
                    m_Cr = p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr).HighRange
                    LaEingaben = True
                End If
            Else
                If m_Cr < p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr).LowRange Then
                    m_Cr = p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr).LowRange
                    LaEingaben = True
                End If

                If m_Cr > p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr).HighRange Then
                    m_Cr = p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr).HighRange
                    LaEingaben = True
                End If
            End If

            If p_ref_konfig.istValueTypeIDAufkohlungsSollwert(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu) = True Then
                If m_Cu < p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu).LowRange Then
                    m_Cu = p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu).LowRange
                    LaEingaben = True
                End If

                If m_Cu > p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu).HighRange Then
                    m_Cu = p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu).HighRange
                    LaEingaben = True
                End If

            Else
                If m_Cu < p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu).LowRange Then
                    m_Cu = p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu).LowRange
                    LaEingaben = True
                End If

                If m_Cu > p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu).HighRange Then
                    m_Cu = p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu).HighRange
                    LaEingaben = True
                End If

            End If

            If p_ref_konfig.istValueTypeIDAufkohlungsSollwert(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn) = True Then
                If m_Mn < p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn).LowRange Then
                    m_Mn = p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn).LowRange
                    LaEingaben = True
                End If

                If m_Mn > p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn).HighRange Then
                    m_Mn = p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn).HighRange
                    LaEingaben = True
                End If
            Else
                If m_Mn < p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn).LowRange Then
                    m_Mn = p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn).LowRange
                    LaEingaben = True
                End If

                If m_Mn > p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn).HighRange Then
                    m_Mn = p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn).HighRange
                    LaEingaben = True
                End If

            End If

            If p_ref_konfig.istValueTypeIDAufkohlungsSollwert(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo) = True Then
                If m_Mo < p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo).LowRange Then
                    m_Mo = p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo).LowRange
                    LaEingaben = True
                End If

                If m_Mo > p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo).HighRange Then
                    m_Mo = p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo).HighRange
                    LaEingaben = True
                End If
            Else
                If m_Mo < p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo).LowRange Then
                    m_Mo = p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo).LowRange
                    LaEingaben = True
                End If

                If m_Mo > p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo).HighRange Then
                    m_Mo = p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo).HighRange
                    LaEingaben = True
                End If
            End If

            If p_ref_konfig.istValueTypeIDAufkohlungsSollwert(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni) = True Then
                If m_Ni < p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni).LowRange Then
                    m_Ni = p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni).LowRange
                    LaEingaben = True
                End If

                If m_Ni > p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni).HighRange Then
                    m_Ni = p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni).HighRange
                    LaEingaben = True
                End If
            Else
                If m_Ni < p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni).LowRange Then
                    m_Ni = p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni).LowRange
                    LaEingaben = True
                End If

                If m_Ni > p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni).HighRange Then
                    m_Ni = p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni).HighRange
                    LaEingaben = True
                End If
            End If

            If p_ref_konfig.istValueTypeIDAufkohlungsSollwert(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P) = True Then
                If m_P < p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P).LowRange Then
                    m_P = p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P).LowRange
                    LaEingaben = True
                End If

                If m_P > p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P).HighRange Then
                    m_P = p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P).HighRange
                    LaEingaben = True
                End If
            Else
                If m_P < p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P).LowRange Then
                    m_P = p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P).LowRange
                    LaEingaben = True
                End If

                If m_P > p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P).HighRange Then
                    m_P = p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P).HighRange
                    LaEingaben = True
                End If
            End If

            If p_ref_konfig.istValueTypeIDAufkohlungsSollwert(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S) = True Then
                If m_S < p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S).LowRange Then
                    m_S = p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S).LowRange
                    LaEingaben = True
                End If

                If m_S > p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S).HighRange Then
                    m_S = p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S).HighRange
                    LaEingaben = True
                End If
            Else
                If m_S < p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S).LowRange Then
                    m_S = p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S).LowRange
                    LaEingaben = True
                End If

                If m_S > p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S).HighRange Then
                    m_S = p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S).HighRange
                    LaEingaben = True
                End If
            End If

            If p_ref_konfig.istValueTypeIDAufkohlungsSollwert(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si) = True Then
                If m_Si < p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si).LowRange Then
                    m_Si = p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si).LowRange
                    LaEingaben = True
                End If

                If m_Si > p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si).HighRange Then
                    m_Si = p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si).HighRange
                    LaEingaben = True
                End If
            Else
                If m_Si < p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si).LowRange Then
                    m_Si = p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si).LowRange
                    LaEingaben = True
                End If

                If m_Si > p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si).HighRange Then
                    m_Si = p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si).HighRange
                    LaEingaben = True
                End If
            End If


            If p_ref_konfig.istValueTypeIDAufkohlungsSollwert(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V) = True Then
                If m_V < p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V).LowRange Then
                    m_V = p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V).LowRange
                    LaEingaben = True
                End If

                If m_V > p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V).HighRange Then
                    m_V = p_ref_konfig.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V).HighRange
                    LaEingaben = True
                End If
            Else
                If m_V < p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V).LowRange Then
                    m_V = p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V).LowRange
                    LaEingaben = True
                End If

                If m_V > p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V).HighRange Then
                    m_V = p_ref_konfig.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V).HighRange
                    LaEingaben = True
                End If
            End If

            ' False means every rate was already inside its range and nothing was changed.
            Return LaEingaben
        End Function

        ''' <summary>
        ''' Replaces all rates and the modified date in one call; ID, created date and texts stay.
        ''' Parameter order matches the constructor's, with modified last.
        ''' </summary>
        Public Sub setAnteile(ByVal pC As Double, ByVal pSi As Double, ByVal pMn As Double, ByVal pP As Double, ByVal pS As Double, ByVal pCr As Double, ByVal pMo As Double, ByVal pNi As Double, ByVal pV As Double, ByVal pAl As Double, ByVal pCu As Double, ByVal modified As DateTime)
            m_Al = pAl
            m_C = pC
            m_Cr = pCr
            m_Cu = pCu
            m_Mn = pMn
            m_Mo = pMo
            m_Ni = pNi
            m_P = pP
            m_S = pS
            m_Si = pSi
            m_V = pV

            m_modified = modified
        End Sub

        ''' <summary>
        ''' Replaces this material's three text lists with copies of p_ws's entries. Each list is
        ''' cleared before it is filled, so texts already here that p_ws lacks are gone afterwards.
        ''' </summary>
        Public Sub uebernehmeTexte(ByRef p_ws As ICWerkstoff)

            m_norms.Clear()
            For Each stringInfo As HlpStringInfo In p_ws.Normen
                m_norms.Add(New HlpStringInfo(stringInfo.Bezeichnung1, stringInfo.Bezeichnung2))
            Next

            m_names.Clear()
            For Each stringInfo As HlpStringInfo In p_ws.Namen
                m_names.Add(New HlpStringInfo(stringInfo.Bezeichnung1, stringInfo.Bezeichnung2))
            Next

            m_internals.Clear()
            For Each stringInfo As HlpStringInfo In p_ws.Internals
                m_internals.Add(New HlpStringInfo(stringInfo.Bezeichnung1, stringInfo.Bezeichnung2))
            Next

        End Sub

        Public ReadOnly Property Ni() As Double
            Get
                Return m_Ni
            End Get
        End Property

        Public ReadOnly Property P() As Double
            Get
                Return m_P
            End Get
        End Property

        Public ReadOnly Property S() As Double
            Get
                Return m_S
            End Get
        End Property

        Public ReadOnly Property Si() As Double
            Get
                Return m_Si
            End Get
        End Property

        Public ReadOnly Property V() As Double
            Get
                Return m_V
            End Get
        End Property

        Public ReadOnly Property C() As Double
            Get
                Return m_C
            End Get
        End Property

        Public ReadOnly Property Al() As Double
            Get
                Return m_Al
            End Get
        End Property

        Public ReadOnly Property Cr() As Double
            Get
                Return m_Cr
            End Get
        End Property

        Public ReadOnly Property Cu() As Double
            Get
                Return m_Cu
            End Get
        End Property

        Public ReadOnly Property Mn() As Double
            Get
                Return m_Mn
            End Get
        End Property

        Public ReadOnly Property Mo() As Double
            Get
                Return m_Mo
            End Get
        End Property

        ''' <summary>
        ''' Read-only; a new ID can only be given by building a material with New(id, pWs).
        ''' </summary>
        Public ReadOnly Property ID() As Integer
            Get
                Return m_id
            End Get
        End Property

        Public ReadOnly Property Created() As DateTime
            Get
                Return m_created
            End Get
        End Property

        Public ReadOnly Property Modified() As DateTime
            Get
                Return m_modified
            End Get
        End Property

        ''' <summary>
        ''' Appends without checking for an existing entry of the same language, so a repeated code
        ''' gives two entries, and the Norm, Name and Intern lookups return the first one.
        ''' </summary>
        Public Sub addNorm(ByVal sprachID As String, ByVal text As String)
            m_norms.Add(New HlpStringInfo(sprachID, text))
        End Sub

        Public Sub addName(ByVal sprachID As String, ByVal text As String)
            m_names.Add(New HlpStringInfo(sprachID, text))
        End Sub

        Public Sub addInternal(ByVal sprachID As String, ByVal text As String)
            m_internals.Add(New HlpStringInfo(sprachID, text))
        End Sub

        ''' <summary>
        ''' Default property, so material("de") reads or writes the norm for that language code. Get
        ''' returns the text of the first entry whose code matches ignoring case, or "" when there
        ''' is none. Set changes the text of that first matching entry, or appends a new entry when
        ''' no code matches.
        ''' </summary>
        Default Public Property Norm(ByVal sprachkuerzel As String) As String
            Get
                For Each stringInfo As HlpStringInfo In m_norms
                    If stringInfo.Bezeichnung1.ToLower.Equals(sprachkuerzel.ToLower) Then
                        Return stringInfo.Bezeichnung2
                    End If
                Next
                Return ""
            End Get
            Set(ByVal value As String)
                ' The match ignores case, so setting for "DE" updates an entry stored as "de" and
                ' keeps its stored code.
                For Each stringInfo As HlpStringInfo In m_norms
                    If stringInfo.Bezeichnung1.ToLower.Equals(sprachkuerzel.ToLower) Then
                        stringInfo.Bezeichnung2 = value
                        Exit Property
                    End If
                Next
                Me.m_norms.Add(New HlpStringInfo(sprachkuerzel, value))
            End Set
        End Property

        ''' <summary>
        ''' Name for a language code, with the same lookup and update rules as Norm: first
        ''' case-insensitive match, "" when absent, append on Set when no entry matches.
        ''' </summary>
        Public Property Name(ByVal sprachkuerzel As String) As String
            Get
                For Each stringInfo As HlpStringInfo In m_names
                    If stringInfo.Bezeichnung1.ToLower.Equals(sprachkuerzel.ToLower) Then
                        Return stringInfo.Bezeichnung2
                    End If
                Next
                Return ""
            End Get
            Set(ByVal value As String)
                For Each stringInfo As HlpStringInfo In m_names
                    If stringInfo.Bezeichnung1.ToLower.Equals(sprachkuerzel.ToLower) Then
                        stringInfo.Bezeichnung2 = value
                        Exit Property
                    End If
                Next
                Me.m_names.Add(New HlpStringInfo(sprachkuerzel, value))
            End Set
        End Property

        ''' <summary>
        ''' Internal designation for a language code, with the same lookup and update rules as Norm
        ''' and Name.
        ''' </summary>
        Public Property Intern(ByVal sprachkuerzel As String) As String
            Get
                For Each stringInfo As HlpStringInfo In m_internals
                    If stringInfo.Bezeichnung1.ToLower.Equals(sprachkuerzel.ToLower) Then
                        Return stringInfo.Bezeichnung2
                    End If
                Next
                Return ""
            End Get
            Set(ByVal value As String)
                For Each stringInfo As HlpStringInfo In m_internals
                    If stringInfo.Bezeichnung1.ToLower.Equals(sprachkuerzel.ToLower) Then
                        stringInfo.Bezeichnung2 = value
                        Exit Property
                    End If
                Next
                Me.m_internals.Add(New HlpStringInfo(sprachkuerzel, value))
            End Set
        End Property

        ''' <summary>
        ''' Returns the live list; entries added or removed through it change what appendWerkstoff
        ''' writes.
        ''' </summary>
        Public ReadOnly Property Normen() As List(Of HlpStringInfo)
            Get
                Return m_norms
            End Get
        End Property

        Public ReadOnly Property Namen() As List(Of HlpStringInfo)
            Get
                Return m_names
            End Get
        End Property

        Public ReadOnly Property Internals() As List(Of HlpStringInfo)
            Get
                Return m_internals
            End Get
        End Property

        ''' <summary>
        ''' Short text for logs, for example "ID: 5, C: 0.2, created: " followed by the date in
        ''' yyyy-MM-ddTHH:mm:sszzz form; the C value is turned into text with the current culture,
        ''' so the decimal separator can differ by machine.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return "ID: " & m_id & ", C: " & m_C & ", created: " & m_created.ToString("yyyy-MM-ddTHH:mm:sszzz")
        End Function

        ''' <summary>
        ''' Orders materials by their name in the language from AnwECSRegistry.Sprachkuerzel.
        ''' Nothing sorts before any material and two Nothing entries are equal. A material without
        ''' a name in that language gets "" from Name and so sorts before materials that have one.
        ''' </summary>
        Public Class NameComparer
            Inherits Comparer(Of ICWerkstoff)

            Public Overloads Overrides Function Compare(ByVal x As ICWerkstoff, ByVal y As ICWerkstoff) As Integer

                ' And evaluates both tests, which is harmless here because Is Nothing cannot
                ' throw.
                If x Is Nothing And y Is Nothing Then
                    Return 0
                ElseIf x Is Nothing Then
                    Return -1
                ElseIf y Is Nothing Then
                    Return 1
                End If

                ' Less-than uses VB's string comparison, while the equality test below uses
                ' String.Equals, which is ordinal and case-sensitive; names that differ only in
                ' case and are not less than each other fall to the final branch and give 1.
                If x.Name(BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel) < y.Name(BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel) Then
                    Return -1
                ElseIf x.Name(BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel).Equals(y.Name(BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel)) Then
                    Return 0
                Else
                    Return 1
                End If

            End Function
        End Class
        ''' <summary>
        ''' Orders materials by their norm text in the current language code, with the same Nothing
        ''' handling, "" for a missing text and comparison steps as NameComparer.
        ''' </summary>
        Public Class NormComparer
            Inherits Comparer(Of ICWerkstoff)

            Public Overloads Overrides Function Compare(ByVal x As ICWerkstoff, ByVal y As ICWerkstoff) As Integer

                If x Is Nothing And y Is Nothing Then
                    Return 0
                ElseIf x Is Nothing Then
                    Return -1
                ElseIf y Is Nothing Then
                    Return 1
                End If

                If x.Norm(BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel) < y.Norm(BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel) Then
                    Return -1
                ElseIf x.Norm(BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel).Equals(y.Norm(BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel)) Then
                    Return 0
                Else
                    Return 1
                End If

            End Function
        End Class
        ''' <summary>
        ''' Orders materials by their internal designation in the current language code, with the
        ''' same Nothing handling, "" for a missing text and comparison steps as NameComparer.
        ''' </summary>
        Public Class InternComparer
            Inherits Comparer(Of ICWerkstoff)

            Public Overloads Overrides Function Compare(ByVal x As ICWerkstoff, ByVal y As ICWerkstoff) As Integer

                If x Is Nothing And y Is Nothing Then
                    Return 0
                ElseIf x Is Nothing Then
                    Return -1
                ElseIf y Is Nothing Then
                    Return 1
                End If

                If x.Intern(BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel) < y.Intern(BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel) Then
                    Return -1
                ElseIf x.Intern(BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel).Equals(y.Intern(BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel)) Then
                    Return 0
                Else
                    Return 1
                End If

            End Function
        End Class
    End Class
#End Region

End Class
