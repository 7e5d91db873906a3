' Loads default configuration data from XML nodes into the shared lists of XMLConfig: data fields,
' user data sets, set values (Sollwert), control tracks (Steuerspur) with their mutual locks, and
' process steps. The read methods walk the child nodes of one XML element, fill in missing
' optional attributes from fixed or running defaults, and pass each entry to a small add helper
' that appends to the matching list. The first public function loads the process step catalog for
' the chosen configuration kind and, for the Aufkohlungs case, checks the configuration against
' it. The remaining members look up set values and tracks by number, change their value IDs, and
' query or clear the lock table.
Imports System.Xml

Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRecipeAndConfig

Partial Public Class XMLConfig

#Region "Attributes"

#End Region

  ''' <summary>
  ''' Returns False only for a failed CRC check or, in the Aufkohlungs branch, a failed consistency
  ''' check; every other path returns True, including a failed catalog read or a missing catalog.
  ''' crc_check is ByRef so the caller sees any value the reader writes into it.
  ''' </summary>
  Public Function readStandardTMSProcstepsAndStandardMapping(istAufkohlungsKonfig As Boolean, _
                                                             ecs_sprachkuerzel As String, _
                                                             ByRef crc_check As Boolean, _
                                                             ByRef standard_procstepinfo As XMLProcstepCatalog.ICProcstepInfo, _
                                                             p_read_configurator_relevant_things As Boolean) As Boolean '16.02.2015

    ' The Aufkohlungs branch reads the procsteps through readAufkohlXMLProcsteps into
    ' m_verfahrensschritte, then validates the already loaded track, set value and procstep lists
    ' against them. Those lists must therefore be filled before this call.
    If istAufkohlungsKonfig Then

      'Im Moment nur ob die noch alle gemappt sind und keine neuen dazu gekommen sind (später sicher anders)
      'm_tms_procsteps_XML--------------------------------------------

      'monat02_2010----------------
      m_tms_procsteps_XML.resetProcstepDoc()
      'monat02_2010----------------

      m_tms_procsteps_XML.readAufkohlXMLProcsteps(Me, ecs_sprachkuerzel, crc_check, True, m_verfahrensschritte, p_read_configurator_relevant_things) '16.02.2015

      ' crc_check is passed ByRef to the reader above, so this tests the value the reader left in
      ' it.
      If Not crc_check Then
        'Fehlerausgabe Procstep crc check
        Diagnostics.Debug.WriteLine("Procstep crc Fehler")
        Return False
      End If

      'Prüfen ob die Konfig (Steuerspuren, Sollwerte) mit den (Default-) Verfahrensschritten übereinstimmt--------------
      Dim fehlerhafte_prostep_no As Integer = -1
      Dim fehlerhafte_element_no As Short = -1
      Dim fehler_txt As String = ""
      ' The validator returns an error type and writes the failing procstep number, element number
      ' and message into the ByRef locals; they keep their -1 and empty defaults when it does not
      ' set them.
      Dim fehlertyp As AnwVerfahrensschritt.enCheckKonfigGegenVerfahrensschritteFehler = _
        m_verfahrensschritte.istBezueglichKonfigGueltig(Me, fehlerhafte_prostep_no, ecs_sprachkuerzel, fehler_txt, fehlerhafte_element_no)

      If fehlertyp <> AnwVerfahrensschritt.enCheckKonfigGegenVerfahrensschritteFehler.Erfolgreich Then
        ' Both the failing procstep and the failing element number are reported, so a -1 shows
        ' that the validator did not name that part.
        Se.Monitor.Msg(Se.Monitor.Type.Error, fehler_txt, "ProcstepNo: " & fehlerhafte_prostep_no, "ElementNo: " & fehlerhafte_element_no)
        Diagnostics.Debug.WriteLine("Fehlertyp: " & fehlertyp.ToString)
        If Not fehler_txt Is Nothing Then
          Try
            ' With two string arguments, Debug.WriteLine treats the second one as the category, so
            ' the element number is printed as a category prefix, not appended to the message.
            Diagnostics.Debug.WriteLine(fehler_txt & ", ProcstepNo: " & fehlerhafte_prostep_no, ", ElementNo: " & fehlerhafte_element_no)
          Catch ex As Exception

          End Try
        End If
        ' On failure the Verfahrensschritte stay loaded; nothing is rolled back.
        Return False
      End If

    Else
      'Modul-Konfig-------------------
      '17.02.2015 m_tms_procsteps_XML, m_verfahrensschritte, m_procstep_konfig, m_steuerspur_konfig, 
      'm_sollwert_konfig, m_userdata_konfig und m_datafield_konfig leeren (Nicht TMS gemappte Modulkonfig aus der gleichen Instanz ausschliessen)
      m_verfahrensschritte.Verfahrensschritte.Clear()

      ' The step list and the catalog document are emptied first, so a module configuration never
      ' keeps steps from an earlier load into the same instance.
      m_tms_procsteps_XML.resetProcstepDoc()

      'Im Moment gehen wir immer von TMS gemappt aus: TMS benutzen Option ist noch nicht implementiert
      Diagnostics.Debug.WriteLine("todo -> readStandardTMSProcstepsAndStandardMapping: Option abfragen ob TMS genutzt werden soll")

      ' A Nothing catalog is not an error: the function falls through and returns True with an
      ' empty step list.
      If Not standard_procstepinfo Is Nothing Then '17.02.2015

        ' The catalog is handed over as XML text taken from its document with the CRC. crc_check
        ' is not an argument here, so the test below sees whatever value the caller passed in.
        If m_tms_procsteps_XML.readXMLProcstepsOPT2(standard_procstepinfo.XMLDocWithCrc.OuterXml, ecs_sprachkuerzel, Me, False, p_read_configurator_relevant_things, m_verfahrensschritte) Then '17.02.2015
          'Prozessschritte einlesen okay
          If Not crc_check Then
            'Fehlerausgabe Procstep crc check
            Diagnostics.Debug.WriteLine("Procstep crc Fehler")
            Return False
          End If
        Else

        End If
      Else 'Procstep=Nothing

        'Kein Procstep-Kat zugewiesen
      End If '17.02.2015
    End If

    Return True

  End Function

#Region "datafield_default_data"

  ''' <summary>
  ''' Each child node becomes one ICDatafield appended to m_datafield_konfig. No, Name and Type are
  ''' required; if one is missing, reading its Value throws, and the children already read stay in
  ''' the list. The list is not cleared here, so a second call appends again.
  ''' </summary>
  Private Sub readDatafields(ByRef subarticle As XmlNode)

    For Each Datafield As XmlNode In subarticle.ChildNodes
      ' The locals are declared inside the loop, so every data field starts from the same defaults
      ' and nothing carries over between siblings.
      Dim df_no As UShort = 0
      Dim name As String = ""
      Dim datatype As ICDatafield.enType = ICDatafield.enType.Ushort
      Dim min_val As Double = 0.0
      Dim max_val As Double = 0.0
      Dim dimension As String = ""
      ' This initial value is always overwritten below; an absent Format attribute gives real, not
      ' dec.
      Dim formate As AnwECSRecipeAndConfig.enDisplayFormate = _
            AnwECSRecipeAndConfig.enDisplayFormate.dec
      Dim alignment As ICDatafield.enAlignment = ICDatafield.enAlignment.right
      Dim datafield_length As Byte = 0


      'ID==================================================
      df_no = CUShort(Datafield.Attributes("No").Value)

      name = Datafield.Attributes("Name").Value


      ' The attribute is converted to a Byte and then implicitly to the enum, so a value above 255
      ' or one that is not a number throws.
      datatype = CByte(Datafield.Attributes("Type").Value)

      If Not Datafield.Attributes("Min") Is Nothing Then
        ' Parsed with the invariant culture, so "1.5" reads as 1.5 on any system locale. A value
        ' that does not parse leaves min_val at 0 because TryParse writes 0 on failure.
        Double.TryParse(Datafield.Attributes("Min").Value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, min_val)
      Else
        min_val = 0.0
      End If

      If Not Datafield.Attributes("Max") Is Nothing Then
        Double.TryParse(Datafield.Attributes("Max").Value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, max_val)
      Else
        max_val = 0.0
      End If

      If Not Datafield.Attributes("Dimension") Is Nothing Then
        dimension = Datafield.Attributes("Dimension").Value
      End If

      If Not Datafield.Attributes("Format") Is Nothing Then
        formate = CByte(Datafield.Attributes("Format").Value)
      Else
        ' Without a Format attribute the display format falls back to real.
        formate = enDisplayFormate.real
      End If

      If Not Datafield.Attributes("Alignment") Is Nothing Then
        alignment = CByte(Datafield.Attributes("Alignment").Value)
      Else
        ' Without an Alignment attribute the field is left aligned, although the declaration above
        ' starts at right.
        alignment = ICDatafield.enAlignment.left
      End If

      If Not Datafield.Attributes("Length") Is Nothing Then
        ' The length must fit a Byte: "300" or "abc" fail to parse and leave datafield_length at
        ' 0, the same as an absent attribute.
        Byte.TryParse(Datafield.Attributes("Length").Value, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, datafield_length)
      Else
        datafield_length = 0
      End If

      m_datafield_konfig.Add(New ICDatafield(df_no, name, datatype, alignment, formate, max_val, min_val, datafield_length, dimension))

    Next

  End Sub

#End Region

#Region "userdata_default_data"

  ''' <summary>
  ''' The list is cleared first, so each call replaces all user data sets. Only children named
  ''' exactly "UserDataSet" are used, and every attribute read below is required; a missing one
  ''' throws partway through, leaving the sets added so far.
  ''' </summary>
  Private Sub readUserDataSets(ByRef ud_sets_article As XmlNode)
    '22.10.2014
    m_userdata_konfig.Clear()
    For Each set_val As System.Xml.XmlNode In ud_sets_article.ChildNodes
      If (set_val.Name.Equals("UserDataSet")) Then
        Dim max_val As Double = 0.0
        ' Min and Max must be present, but an unparsable value becomes 0 instead of throwing.
        Double.TryParse(set_val.Attributes("Max").Value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, max_val)

        Dim min_val As Double = 0.0
        Double.TryParse(set_val.Attributes("Min").Value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, min_val)

        ' The No, ValueTypeID, Elements and ElementSize attributes go through CUInt, so a negative
        ' or non-numeric value throws. The DataAttribute flags go through CBool, so they need
        ' Boolean text such as "True" or "false", or a number.
        addUserdataSet(CUInt(set_val.Attributes("No").Value), _
                       set_val.Attributes("Name").Value, _
                       CUInt(set_val.Attributes("ValueTypeID").Value), _
                       ICUserdataSetKonfig.getValueFrom_enDataType_Str(set_val.Attributes("DataType").Value), _
                       CUInt(set_val.Attributes("Elements").Value), _
                       CUInt(set_val.Attributes("ElementSize").Value), _
                       set_val.Attributes("Dimension").Value, _
                       CByte(set_val.Attributes("Format").Value), _
                       min_val, _
                       max_val, _
                       CBool(set_val.Attributes("DataAttribute_Readonly").Value), _
                       CBool(set_val.Attributes("DataAttribute_Hidden").Value), _
                       CBool(set_val.Attributes("DataAttribute_Encrypted").Value))
      End If
    Next
  End Sub

#End Region

#Region "sollwert_default_data"

  ''' <summary>
  ''' A child named "Default" updates the running defaults. They apply only to the set values that
  ''' come after it in document order, and a later Default overrides an earlier one. Example:
  ''' &lt;Default Max="1200"/&gt; followed by an entry without Max gives that entry max 1200, while
  ''' an entry placed before the Default gets 0.
  ''' </summary>
  Private Sub readSetValues(ByRef subarticle As XmlNode)
    '12.01.2010

    Dim default_dimension As String = ""
    Dim default_min As Double = 0.0
    Dim default_max As Double = 0.0
    ' With no Default element and no Format attribute, set values are shown as hex; without Jump
    ' their function is Rampe.
    Dim default_format As AnwECSRecipeAndConfig.enDisplayFormate = AnwECSRecipeAndConfig.enDisplayFormate.hex
    Dim default_jump As AnwKonfiguration.ICSollwertKonfig.enSollwertFunktion = _
          AnwKonfiguration.ICSollwertKonfig.enSollwertFunktion.Rampe

    For Each sollwert As XmlNode In subarticle.ChildNodes
      If sollwert.Name = "Default" Then

        If Not sollwert.Attributes("Dimension") Is Nothing Then
          default_dimension = sollwert.Attributes("Dimension").Value
        End If
        If Not sollwert.Attributes("Min") Is Nothing Then
          ' An unparsable Min in a Default element resets default_min to 0, because TryParse
          ' writes 0 on failure.
          Double.TryParse(sollwert.Attributes("Min").Value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, default_min)
        End If
        If Not sollwert.Attributes("Max") Is Nothing Then
          Double.TryParse(sollwert.Attributes("Max").Value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, default_max)
        End If
        If Not sollwert.Attributes("Format") Is Nothing Then
          default_format = CByte(sollwert.Attributes("Format").Value)
        End If
        If Not sollwert.Attributes("Jump") Is Nothing Then
          default_jump = CByte(sollwert.Attributes("Jump").Value)
        End If

      Else
        Dim no As Short = 0
        Dim name As String = ""
        Dim dimension As String = ""
        Dim min_val As Double = 0.0
        Dim max_val As Double = 0.0
        Dim formate As AnwECSRecipeAndConfig.enDisplayFormate = enDisplayFormate.hex
        Dim sw_funktion As AnwKonfiguration.ICSollwertKonfig.enSollwertFunktion = _
              AnwKonfiguration.ICSollwertKonfig.enSollwertFunktion.Rampe
        Dim werteID As AnwKonfiguration.enAufkohlenKonfigMapping = AnwKonfiguration.enAufkohlenKonfigMapping.undefiniert '04.03.2014


        ' No and Name are required for every non-Default child; CShort throws on a missing
        ' attribute or on a number outside the Short range.
        no = CShort(sollwert.Attributes("No").Value)
        name = sollwert.Attributes("Name").Value

        If Not sollwert.Attributes("Dimension") Is Nothing Then
          dimension = sollwert.Attributes("Dimension").Value
        Else
          dimension = default_dimension
        End If
        If Not sollwert.Attributes("Min") Is Nothing Then
          ' An attribute that is present but cannot be parsed gives 0, not the running default;
          ' the default applies only when the attribute is absent.
          Double.TryParse(sollwert.Attributes("Min").Value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, min_val)
        Else
          min_val = default_min
        End If
        If Not sollwert.Attributes("Max") Is Nothing Then
          Double.TryParse(sollwert.Attributes("Max").Value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, max_val)
        Else
          max_val = default_max
        End If
        If Not sollwert.Attributes("Format") Is Nothing Then
          formate = CByte(sollwert.Attributes("Format").Value)
        Else
          formate = default_format
        End If
        If Not sollwert.Attributes("Jump") Is Nothing Then
          sw_funktion = CByte(sollwert.Attributes("Jump").Value)
        Else
          sw_funktion = default_jump
        End If

        ' A SetvalueID is kept only if it falls in the Aufkohlungs value range. Otherwise a
        ' warning is reported and the entry is still added with undefiniert, so a wrong ID never
        ' drops a set value.
        If Not sollwert.Attributes("SetvalueID") Is Nothing Then
          If AnwKonfiguration.istAufkohlungsSollwertOderSpurValueTypeID(CInt(sollwert.Attributes("SetvalueID").Value)) Then
            werteID = CInt(sollwert.Attributes("SetvalueID").Value)
          Else
            Se.Monitor.Msg(Se.Monitor.Type.Warning, "Wrong ValueTypeID", "SetvalueNo: " & no, "SetVal: " & name, "ValueID: " & CInt(sollwert.Attributes("SetvalueID").Value))
            'Fehler: enthält keine Werte aus dem aufkohlen-Bereich
            werteID = AnwKonfiguration.enAufkohlenKonfigMapping.undefiniert
          End If
        Else
          werteID = AnwKonfiguration.enAufkohlenKonfigMapping.undefiniert
        End If

        ' No duplicate check is made here: two children with the same No both end up in
        ' m_sollwert_konfig, and the lookups below return the first one.
        addSollwert(no, name, dimension, formate, min_val, max_val, sw_funktion, werteID)
      End If
    Next

  End Sub

#End Region

#Region "spur_default_data"

  ''' <summary>
  ''' Three kinds of child are handled: "Default" sets the On/Off strings for the tracks that follow
  ''' it, "Locks" defines a group of tracks that lock each other, and every other child is a track.
  ''' Defaults start as "1" and "0" and change only through a Default element earlier in the
  ''' document.
  ''' </summary>
  Private Sub readTracks(ByRef subarticle As XmlNode)
    '12.01.2010

    Dim default_on As String = "1"
    Dim default_off As String = "0"

    For Each steuerspur As XmlNode In subarticle.ChildNodes
      If steuerspur.Name = "Default" Then
        If Not steuerspur.Attributes("On") Is Nothing Then
          default_on = steuerspur.Attributes("On").Value
        End If

        If Not steuerspur.Attributes("Off") Is Nothing Then
          default_off = steuerspur.Attributes("Off").Value
        End If

      ElseIf steuerspur.Name = "Locks" Then

        ' The range text is expanded into track numbers by HlpBereichString. Each number is then
        ' locked against all other members of the group. Example: the list {1, 2, 3} results in
        ' addSteuerspurLock(1, {2, 3}), (2, {1, 3}) and (3, {1, 2}).
        Dim list_of_locks As New List(Of Short)
        HlpBereichString.verarbeiteBereichStringZuListe(steuerspur.InnerText, list_of_locks)
        For Each lock_no As Short In list_of_locks
          Dim new_list As New List(Of Short)
          ' The comparison is by value, so a number listed twice is left out of its own lock list
          ' every time, and addSteuerspurLock is called once for each occurrence.
          For Each x As Short In list_of_locks
            If x <> lock_no Then new_list.Add(x)
          Next x
          addSteuerspurLock(lock_no, new_list)
        Next

      Else
        Dim no As Short = 0
        Dim name As String = ""
        Dim on_val As String = ""
        Dim off_val As String = ""
        Dim werteID As AnwKonfiguration.enAufkohlenKonfigMapping = AnwKonfiguration.enAufkohlenKonfigMapping.undefiniert '04.03.2014

        ' No and Name are required; a missing attribute throws and stops the loop, keeping the
        ' tracks added before it.
        no = CShort(steuerspur.Attributes("No").Value)
        name = steuerspur.Attributes("Name").Value

        If Not steuerspur.Attributes("On") Is Nothing Then
          on_val = steuerspur.Attributes("On").Value
        Else
          on_val = default_on
        End If
        If Not steuerspur.Attributes("Off") Is Nothing Then
          off_val = steuerspur.Attributes("Off").Value
        Else
          off_val = default_off
        End If

        ' TrackID uses the same range check as SetvalueID: an ID outside the Aufkohlungs range
        ' gives a warning and undefiniert, and the track is still added.
        If Not steuerspur.Attributes("TrackID") Is Nothing Then
          If AnwKonfiguration.istAufkohlungsSollwertOderSpurValueTypeID(CInt(steuerspur.Attributes("TrackID").Value)) Then
            werteID = CInt(steuerspur.Attributes("TrackID").Value)
          Else
            Se.Monitor.Msg(Se.Monitor.Type.Warning, "Wrong ValueTypeID", "TrackNo: " & no, "Track: " & name, "ValueID: " & CInt(steuerspur.Attributes("TrackID").Value))
            'Fehler: enthält keine Werte aus dem aufkohlen-Bereich
            werteID = AnwKonfiguration.enAufkohlenKonfigMapping.undefiniert
          End If
        Else
          werteID = AnwKonfiguration.enAufkohlenKonfigMapping.undefiniert
        End If

        addSteuerspur(no, name, on_val, off_val, werteID)

        ' A per-track Locks attribute is passed on as raw text to the string overload; it is
        ' handled there and is not expanded here.
        If Not (steuerspur.Attributes("Locks") Is Nothing) Then
          addSteuerspurLock(no, steuerspur.Attributes("Locks").Value)
        End If

      End If
    Next

  End Sub

#End Region

#Region "ablauf_default_data"

  ''' <summary>
  ''' Each child becomes one ICProcStep. No and Name are optional and default to 0 and "".
  ''' p_steps_count is used only to size the follower data of steps that have no Follower element.
  ''' </summary>
  Private Sub readProcsteps(ByRef basesubarticle As XmlNode, p_steps_count As UInteger)
    '12.01.2010

    For Each ablauf As XmlNode In basesubarticle
      Dim prostep_no As Short = 0
      Dim prostep_name As String = ""
      Dim enable_on As String = ""
      Dim state_on As String = ""
      Dim setvalue_on As String = ""
      Dim werteID As AnwKonfiguration.enProcessStepWerteID = AnwKonfiguration.enProcessStepWerteID.None '04.03.2014

      Dim lStepfolower As New List(Of UInteger)
      Dim is_initialized As Boolean = False
      Dim init_type As ICProcstepFollower.enRecipeProcstepType =  _
           ICProcstepFollower.enRecipeProcstepType.Undefined

      'eval default_val and Procstep[] name and No. <- message error or default val to "gain a chance"

      'ID==================================================
      If Not ablauf.Attributes("No") Is Nothing Then
        prostep_no = CShort(ablauf.Attributes("No").Value)
      End If
      If Not ablauf.Attributes("Name") Is Nothing Then
        prostep_name = ablauf.Attributes("Name").Value
      End If

      If Not ablauf.Attributes("ProcessStepID") Is Nothing Then
        ' Only IDs in the Aufkohlungs procstep range are kept; an out-of-range ID is reported and
        ' replaced by None. A missing attribute leaves None without a warning.
        If AnwKonfiguration.istAufkohlungsProcstepValueTypeID(CInt(ablauf.Attributes("ProcessStepID").Value)) Then
          werteID = CShort(ablauf.Attributes("ProcessStepID").Value)
        Else
          Se.Monitor.Msg(Se.Monitor.Type.Warning, "Wrong ValueTypeID", "ProcstepNo: " & prostep_no, "ProcstepVal: " & prostep_name, "ValueID: " & CInt(ablauf.Attributes("ProcessStepID").Value))
          'Fehler: enthält keine Werte aus dem aufkohlen-Bereich
          werteID = enProcessStepWerteID.None
        End If
      End If

      ' Child elements other than EnableOn, StateOn, SetValueOn and Follower are ignored. If one
      ' of these appears twice, the last text wins.
      For Each val As XmlNode In ablauf.ChildNodes

        If val.Name = "EnableOn" Then
          enable_on = val.InnerText

        ElseIf val.Name = "StateOn" Then
          state_on = val.InnerText

        ElseIf val.Name = "SetValueOn" Then
          setvalue_on = val.InnerText

        ElseIf val.Name = "Follower" Then
          ' A Follower element must carry ProcStepType; without it reading Value throws. Its inner
          ' text is a range string that HlpBereichString fills into lStepfolower.
          init_type = CByte(val.Attributes("ProcStepType").Value)

          Dim bereich_followers_Str As String = val.InnerText


          HlpBereichString.verarbeiteBereichStringZuListe(bereich_followers_Str, lStepfolower)

          is_initialized = True

        End If
      Next

      ' The step is added before its followers are initialised, because the lookup below finds the
      ' step by number in the list that addProcstep fills.
      addProcstep(prostep_no, prostep_name, enable_on, state_on, setvalue_on, werteID, lStepfolower, init_type) '18.05.2011

      If Not is_initialized Then
        ' Steps without a Follower element get their follower data from initFollower with the
        ' total step count and type Undefined, and not from the empty list passed to addProcstep.
        Proctep(prostep_no).initFollower(p_steps_count, ICProcstepFollower.enRecipeProcstepType.Undefined)
      End If

    Next

  End Sub

#End Region

  ''' <summary>
  ''' Appends one user data set without checking for duplicates; readUserDataSets clears the list
  ''' before its loop.
  ''' </summary>
  Private Sub addUserdataSet(ByVal p_no As UInteger, _
                   ByVal p_name As String, _
                   ByVal p_werteID As UInteger, _
                   ByVal p_datatype As ICUserdataSetKonfig.enDataType, _
                   ByVal p_elements As UInteger, _
                   ByVal p_element_size As UInteger, _
                   ByVal p_dimension As String, _
                   ByVal p_format As AnwECSRecipeAndConfig.enDisplayFormate, _
                   ByVal p_low_range As Double, _
                   ByVal p_high_range As Double, _
                    ByVal p_DataAttributeReadonly As Boolean, _
                    ByVal p_DataAttributeHidden As Boolean, _
                    ByVal p_DataAttributeEncrypted As Boolean)
    '22.10.2014
    m_userdata_konfig.Add(New ICUserdataSetKonfig(p_no, _
                                            p_name, _
                                            p_werteID, _
                                            p_datatype, _
                                            p_elements, _
                                            p_element_size, _
                                            p_dimension, _
                                            p_format, _
                                            p_low_range, _
                                            p_high_range, _
                                            p_DataAttributeReadonly, _
                                            p_DataAttributeHidden, _
                                            p_DataAttributeEncrypted))
  End Sub

  ''' <summary>
  ''' Appends without checking for duplicates; the Sollwert lookup returns the first entry with a
  ''' matching number.
  ''' </summary>
  Private Sub addSollwert(ByVal no As Short, _
                    ByVal name As String, _
                    ByVal dimension As String, _
                    ByVal format As AnwECSRecipeAndConfig.enDisplayFormate, _
                    ByVal lowrange As Double, _
                    ByVal highrange As Double, _
                    ByVal p_function As AnwKonfiguration.ICSollwertKonfig.enSollwertFunktion, _
                    ByVal werteID As AnwKonfiguration.enAufkohlenKonfigMapping)

    '04.03.2014
    m_sollwert_konfig.Add(New AnwKonfiguration.ICSollwertKonfig(no, name, dimension, format, lowrange, highrange, p_function, werteID))

  End Sub

  ''' <summary>
  ''' Appends one track; a duplicate No is not rejected, and Steuerspur returns the first match.
  ''' </summary>
  Private Sub addSteuerspur(ByVal no As Short, _
                      ByVal name As String, _
                      ByVal p_on As String, _
                      ByVal p_off As String, _
                      ByVal werteID As AnwKonfiguration.enAufkohlenKonfigMapping)
    '04.03.2014
    m_steuerspur_konfig.Add(New AnwKonfiguration.ICSteuerspurKonfig(no, name, p_on, p_off, werteID))

  End Sub

  ''' <summary>
  ''' Overload for a ready list of locked track numbers, used by the Locks group element.
  ''' </summary>
  Private Sub addSteuerspurLock(ByVal st_no As Short, _
                                  ByVal p_locks As List(Of Short))

    m_locks.addLock(st_no, p_locks)

  End Sub

  ''' <summary>
  ''' Overload for the raw Locks attribute text of a single track; the text is handed to m_locks
  ''' unchanged.
  ''' </summary>
  Private Sub addSteuerspurLock(ByVal st_no As Short, _
                              ByVal p_lockStr As String)

    m_locks.addLock(st_no, p_lockStr)

  End Sub


  ''' <summary>
  ''' Passes the followers list and type unchanged into the new ICProcStep.
  ''' </summary>
  Private Sub addProcstep(ByVal no As Short, _
                    ByVal name As String, _
                    ByVal enableOn As String, _
                    ByVal stateOn As String, _
                    ByVal setValueOn As String, _
                    ByVal werteID As AnwKonfiguration.enProcessStepWerteID, _
                    p_Follower As List(Of UInteger), _
      p_init_type As ICProcstepFollower.enRecipeProcstepType)

    m_procstep_konfig.Add(New AnwKonfiguration.ICProcStep(no, name, enableOn, stateOn, setValueOn, werteID, p_Follower, p_init_type)) '18.05.2011

  End Sub

  ''' <summary>
  ''' Gibt die sperren dieser Steuerspur zurück
  ''' </summary>
  Public Function getSteuerspurLocks(ByVal steuerspur_no As Short) As List(Of Short)

    ' Delegates directly to the lock table, so the result shows the locks added by readTracks
    ' since the last clearLocks.
    Return m_locks.getLocks(steuerspur_no)

  End Function

  ''' <summary>
  ''' Returns True as soon as any track number in st_no_list locks st_no, per m_locks.checkIfLocked.
  ''' An empty list gives False.
  ''' </summary>
  Public Function checkIfSteuerspurLocked(ByVal st_no As Short, ByVal st_no_list As List(Of Short)) As Boolean

    'Überprüft ob die Steuerspur von anderen aktiven gelockt ist
    For Each t_no As Short In st_no_list
      If m_locks.checkIfLocked(st_no, t_no) Then
        Return True
      End If
    Next

    Return False

  End Function

  Public Sub clearLocks()

    ' Empties the shared lock table; lock queries return nothing locked until readTracks adds
    ' locks again.
    m_locks.clearLocks()

  End Sub

  ''' <summary>
  ''' Searches the set values in list order and returns the result of the first entry whose No
  ''' matches. No match gives False, and any exception is written to the debug output and also gives
  ''' False.
  ''' </summary>
  Public Function setSollwertWerteID(ByVal sw_no As Integer, ByVal werteID As Integer) As Boolean

    '04.03.2014
    Try
      For Each sw_Konfig As AnwKonfiguration.ICSollwertKonfig In m_sollwert_konfig
        If sw_Konfig.No = sw_no Then
          Return sw_Konfig.setWerteIDWhileConvertingOldRecipe(werteID)
        End If
      Next
      Return False

    Catch ex As Exception
      Diagnostics.Debug.WriteLine(ex.ToString)
      Return False
    End Try

  End Function

  ''' <summary>
  ''' Default property, so an XMLConfig instance can be indexed directly by set value number. The
  ''' search is linear and returns Nothing when no entry has that number.
  ''' </summary>
  Default Public ReadOnly Property Sollwert(ByVal no As Integer) As AnwKonfiguration.ICSollwertKonfig
    Get
      For Each sw_Konfig As AnwKonfiguration.ICSollwertKonfig In m_sollwert_konfig
        If sw_Konfig.No = no Then
          Return sw_Konfig
        End If
      Next
      Return Nothing
    End Get
  End Property

  ''' <summary>
  ''' Works like setSollwertWerteID but on the tracks: the first match decides the result, and no
  ''' match or an exception gives False.
  ''' </summary>
  Public Function setSteuerspurWerteID(ByVal tr_no As Integer, ByVal werteID As Integer) As Boolean

    '04.03.2014
    Try
      For Each st_Konfig As AnwKonfiguration.ICSteuerspurKonfig In m_steuerspur_konfig
        If st_Konfig.No = tr_no Then
          Return st_Konfig.setWerteIDWhileConvertingOldRecipe(werteID)
        End If
      Next
      Return False

    Catch ex As Exception
      Diagnostics.Debug.WriteLine(ex.ToString)
      Return False
    End Try

  End Function

  ''' <summary>
  ''' Linear search over the tracks in load order; returns the first with the given number, or
  ''' Nothing.
  ''' </summary>
  Public ReadOnly Property Steuerspur(ByVal no As Integer) As AnwKonfiguration.ICSteuerspurKonfig
    Get
      For Each st_Konfig As AnwKonfiguration.ICSteuerspurKonfig In m_steuerspur_konfig
        If st_Konfig.No = no Then
          Return st_Konfig
        End If
      Next
      Return Nothing
    End Get
  End Property

End Class
