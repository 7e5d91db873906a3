Option Explicit On
Option Strict On

Imports System.IO
Imports Se.Monitor
Imports System.Runtime.InteropServices.Marshal
Imports System.Xml


''' <summary>
''' Exportklasse des ECS-Parts für alle Fremdanwendungen.
''' 
''' Enthält alle Informationen die wichtig sind bei einem Export einer ECS-Konfiguration.
''' </summary>
''' <remarks>Verwendet eine anwendungsspezifische Klasse, um die wichtigsten Informationen für den ECS-Export zu speichern.</remarks>
Public Class AnwECSExport

#Region "Enumerationen"
   ''' <summary>
   ''' Mögliche Ergebnisse einer Prüfung
   ''' </summary>
   Public Enum enRezeptEindeutigkeit As Byte
      ist_eindeutig = 1
      rezept_ist_eindeutig = 1
      RezeptPlatzIstEindeutigFrei = 1
      Name_ist_vorhanden = 2
      rezeptname_existiert = 2
      Nr_ist_vorhanden = 3
      rezeptnummer_existiert = 3
      ''' <summary>
      ''' Name UND Nummer sind schon belegt
      ''' </summary>
      Nr_und_Name_sind_vorhanden = 4
      rezeptnummer_UND_rezeptname_existieren = 4
      kein_Name_angegeben = 5
      rezeptname_ist_leer = 5
      Nr_und_Ofengruppe_sind_vorhanden = 6
      Nr_Name_und_Ofengruppe_sind_vorhanden = 7
   End Enum
#End Region

#Region "Fremdklasse"
   Public Class ICGruppe
      Implements System.Collections.Generic.IComparer(Of ICGruppe)

      Private m_name As String
      Private m_referenzofen_id As Integer = ohneReferenzofenID
      Private m_configXML As String = ""
      Private m_config As AnwECSRecipeAndConfig
      ''' <summary>
      ''' true -> Es sind Schleifen ausführbar.
      ''' </summary>
      Private m_allow_loops As Boolean = False

      Public Sub New(ByVal referenzofen_id As Integer, ByVal name As String, ByVal p_config_as_xml As String, _
                     ByRef p_config As AnwECSRecipeAndConfig)

         m_name = name
         m_referenzofen_id = referenzofen_id
         m_configXML = p_config_as_xml
         m_config = p_config
      End Sub

      ''' <summary>
      ''' Gibt an, ob für die Gruppe Schleifen ausführbar sind.
      ''' </summary>
      Public Property AllowLoops() As Boolean
         Get
            Return m_allow_loops
         End Get
         Set(ByVal neu As Boolean)
            m_allow_loops = neu
         End Set
      End Property

      Public Function hatReferenzofenID() As Boolean
         ' -1 (ohneReferenzofenID) is the marker for a group without a reference oven, so an oven
         ' ID of -1 cannot serve as a reference.
         Return (m_referenzofen_id <> ohneReferenzofenID)
      End Function

      Public Property ReferenzofenID() As Integer
         Get
            Return m_referenzofen_id
         End Get
         Set(ByVal value As Integer)
            m_referenzofen_id = value
         End Set
      End Property

      Public ReadOnly Property Name() As String
         Get
            Return m_name
         End Get
      End Property

      Public ReadOnly Property Config() As AnwECSRecipeAndConfig
         Get
            Return m_config
         End Get
      End Property

      Public ReadOnly Property ConfigXML() As String
         Get
            Return m_configXML
         End Get
      End Property

      Public Function Compare(ByVal x As AnwECSExport.ICGruppe, ByVal y As AnwECSExport.ICGruppe) As Integer Implements System.Collections.Generic.IComparer(Of AnwECSExport.ICGruppe).Compare
         Return -1
      End Function
   End Class 'ICGruppe

   Public Class ICOfen
      Private m_id As Integer
      Private m_name As String
      Private m_gruppen As New List(Of String)
      Private m_configXML As String = ""
      Private m_max_num_of_segments As UInt32 = 0
      ''' <summary>
      ''' Es handelt sich um einen 6xxer Ofen.
      ''' </summary>
      Private m_ist_6xxer_Geraet As Boolean = False
      Private m_konfig As AnwECSRecipeAndConfig
      Private m_ftp_user As String = ""
      Private m_ftp_passwort As String = ""
      Private m_ftp_ip As String = ""

      Public Sub New(ByVal id As Integer, ByVal name As String, ByVal p_konfig As AnwECSRecipeAndConfig, _
                     ByVal p_config_as_xml As String, ByVal max_num_of_segments As UInt32, _
                     ByVal ist_6xx_er_Geraet As Boolean, p_ip As String, p_user As String, _
                     p_passwort As String)
         m_id = id
         m_name = name
         m_configXML = p_config_as_xml
         m_konfig = p_konfig
         m_max_num_of_segments = max_num_of_segments
         m_ist_6xxer_Geraet = ist_6xx_er_Geraet
         m_ftp_ip = p_ip
         m_ftp_user = p_user
         m_ftp_passwort = p_passwort
      End Sub

      ReadOnly Property FTP_User() As String
         Get
            Return m_ftp_user
         End Get
      End Property
      ReadOnly Property FTP_Passwort() As String
         Get
            Return m_ftp_passwort
         End Get
      End Property
      ReadOnly Property FTP_IP() As String
         Get
            Return m_ftp_ip
         End Get
      End Property


      ReadOnly Property ist6xxerGeraet() As Boolean
         Get
            Return m_ist_6xxer_Geraet
         End Get
      End Property

      ReadOnly Property MaxNumOfSegments() As UInt32
         Get
            Return m_max_num_of_segments
         End Get
      End Property

      ReadOnly Property Config() As AnwECSRecipeAndConfig
         Get
            Return m_konfig
         End Get
      End Property

      ReadOnly Property ConfigXML() As String
         Get
            Return m_configXML
         End Get
      End Property

      ReadOnly Property Gruppen() As List(Of String)
         Get
            ' Returns the live list; callers can change the oven's membership through it.
            Return m_gruppen
         End Get
      End Property

      Public Function istMitgliedVonOfengruppe(ByVal gruppe As String) As Boolean
         For Each s As String In m_gruppen
            ' Group names are compared exactly and case-sensitively.
            If s.Equals(gruppe) Then
               Return True
            End If
         Next
         Return False
      End Function

      Public Sub addGruppe(ByVal grpname As String)
         ' A group name is stored only once per oven.
         For Each s As String In m_gruppen
            If s = grpname Then
               Exit Sub
            End If
         Next

         m_gruppen.Add(grpname)
      End Sub

      ReadOnly Property ID() As Integer
         Get
            Return m_id
         End Get
      End Property
      ReadOnly Property Name() As String
         Get
            Return m_name
         End Get
      End Property
   End Class 'ICOfen

   Public Class ICRezept
      Private m_rezeptanzeigename As String
      Private m_dateiname As String
      Private m_rezeptname As String
      Private m_ofengruppe As String
      Private m_no As Integer
      Private m_id As Guid
      Private m_bemerkung As String
      Private m_referenzOfenID As Integer
      Private m_erstellt As Date
      Private m_veraendert As Date
      ''' <summary>
      ''' Datenfelder für alle Produktionsparameter die das Rezept enthält.
      ''' </summary>
      Private m_datenfelder As New List(Of HlpIntInfo)
      ''' <summary>
      ''' Es handelt sich um ein Versuchsrezept nicht um ein ECS- Rezept.
      ''' </summary>
      Private m_versuchsrezept As Boolean = False

      Public Sub New(ByVal rezeptanzeigename As String, ByVal dateiname As String, ByVal rezeptname As String, ByVal ofengruppe As String, _
                     ByVal nr As Integer, ByVal id As Guid, ByRef bemerkung As String, ByVal referenzOfenID As Integer, ByVal erstellt As Date, _
                     ByVal veraendert As Date, ByVal p_datenfelder As List(Of HlpIntInfo), ByVal p_versuchsrezept As Boolean)

         m_rezeptanzeigename = rezeptanzeigename
         m_dateiname = dateiname
         m_rezeptname = rezeptname
         m_ofengruppe = ofengruppe
         m_no = nr
         m_bemerkung = bemerkung
         m_id = id
         m_referenzOfenID = referenzOfenID
         m_veraendert = veraendert
         m_erstellt = erstellt

         ' Each entry is rebuilt from Index and Bezeichnung, so the recipe does not share
         ' HlpIntInfo objects with the list that was passed in.
         m_datenfelder.Clear()
         For Each dat As HlpIntInfo In p_datenfelder
            m_datenfelder.Add(New HlpIntInfo(dat.Index, dat.Bezeichnung, False))
         Next

         m_versuchsrezept = p_versuchsrezept
      End Sub

      Public Sub New()

      End Sub

      ''' <summary>
      ''' Copy constructor: data fields are rebuilt, not shared, so the copy can be changed without
      ''' touching the original.
      ''' </summary>
      Public Sub New(ByVal r As ICRezept)
         m_bemerkung = r.m_bemerkung
         m_dateiname = r.m_dateiname
         m_erstellt = r.m_erstellt
         m_id = r.m_id
         m_no = r.m_no
         m_ofengruppe = r.m_ofengruppe
         m_referenzOfenID = r.m_referenzOfenID
         m_rezeptanzeigename = r.m_rezeptanzeigename
         m_rezeptname = r.m_rezeptname
         m_veraendert = r.m_veraendert

         m_datenfelder.Clear()
         For Each dat As HlpIntInfo In r.m_datenfelder
            m_datenfelder.Add(New HlpIntInfo(dat.Index, dat.Bezeichnung, False))
         Next

         m_versuchsrezept = r.m_versuchsrezept
      End Sub

      ''' <summary>
      ''' Rezept ist ein Versuchsrezept.
      ''' </summary>
      ReadOnly Property Versuchsrezept() As Boolean
         Get
            Return m_versuchsrezept
         End Get
      End Property

      Public Sub aendereDaten(ByVal p_Rezeptanzeigename As String, _
                              ByVal p_Rezeptname As String, _
                              ByVal p_Dateiname As String, _
                              ByVal p_Ofengruppe As String, _
                              ByVal p_nr As Short, _
                              ByVal p_bemerkung As String, _
                              ByVal p_refOfenID As Integer, _
                              ByVal p_veraendert As Date, _
                              ByVal p_erstellt As Date, _
                              ByVal p_datenfelder As List(Of HlpIntInfo), _
                              ByVal p_versuchsrezept As Boolean)
         m_dateiname = p_Dateiname
         m_ofengruppe = p_Ofengruppe
         m_no = p_nr
         m_rezeptanzeigename = p_Rezeptanzeigename
         m_rezeptname = p_Rezeptname
         m_bemerkung = p_bemerkung
         m_referenzOfenID = p_refOfenID
         m_veraendert = p_veraendert
         m_erstellt = p_erstellt

         m_datenfelder.Clear()
         For Each dat As HlpIntInfo In p_datenfelder
            m_datenfelder.Add(New HlpIntInfo(dat.Index, dat.Bezeichnung, False))
         Next

         m_versuchsrezept = p_versuchsrezept
      End Sub

      ''' <summary>
      ''' Gibt die Datenklasse die der Parameternummer zugeordnet ist, zurück.
      ''' </summary>
      ''' <param name="no">Parameternummer</param>
      ''' <returns>Wert des Parameters. Bezeichnung ist oft mit enthalten.</returns>
      ''' <remarks>Rückgabewert ist immer das geforderte Element aus der Liste.
      ''' Wenn nichts gefunden wird eine neue Dummy-Klasse mit 
      ''' No und leerer Bezeichnung zurückgeliefert.</remarks>
      Public Function DatenfeldByNo(ByVal no As Integer) As HlpIntInfo
         ' The first field with this index wins. The dummy returned for a missing index is not
         ' added to the list.
         For Each inf As HlpIntInfo In m_datenfelder
            If inf.Index = no Then
               Return inf
            End If
         Next
         'keine Gefunden erzeuge Dummy.
         Return New HlpIntInfo(no, "", False)
      End Function

      ''' <summary>
      ''' Gibt alle Datenklassen die sich auf das Rezept beziehen zurück.
      ''' </summary>
      ''' <returns>Alle Datenklassen / Parameter mit Werten</returns>
      ReadOnly Property Datenfelder() As List(Of HlpIntInfo)
         Get
            ' Returns the live list; changes by the caller change the recipe.
            Return m_datenfelder
         End Get
      End Property

      ''' <summary>
      ''' Liefert false / true, wenn der geprüfte Wert den geforderten Bedingungen entspricht.
      ''' </summary>
      ''' <param name="with_ofengruppe">true / false --> if p_Ofengruppe.equals(m_ofengruppe)</param>
      ''' <param name="p_Ofengruppe">Suchkriterium</param>
      ''' <param name="with_ofen">Suche nach dem Ofen ja/nein</param>
      ''' <param name="ofenID">Nummer des Ofens</param>
      ''' <param name="erstellt_von">untere Grenze, in der der Rezeptwert liegen soll </param>
      ''' <param name="erstellt_bis">obere Grenze, in der der Rezeptwert liegen soll</param>
      ''' <param name="veraendert_von">untere Grenze, in der der Rezeptwert liegen soll</param>
      ''' <param name="veraendert_bis">obere Grenze, in der der Rezeptwert liegen soll</param>
      ''' <param name="with_name">Suche nach dem Namen ja/nein</param>
      ''' <param name="name">Suchkriterium (Teiltext, ohne Beachtung der Groß-/Kleinschreibung)</param>
      ''' <param name="with_bemerkung">Suche nach der Bemerkung ja/nein</param>
      ''' <param name="bemerkung">Suchkriterium (Teiltext, ohne Beachtung der Groß-/Kleinschreibung)</param>
      ''' <param name="ecs_export">Klasse mit der die Suche erfolgt.</param>
      ''' <returns>false / true</returns>
      ''' <remarks>Bei der Suche nach dem Ofen wird geprüft, ob der Ofen der Ofengruppe des Rezeptes angehört.</remarks>
      Public Function entsprichtSuche(ByVal with_ofengruppe As Boolean, _
                                      ByVal p_Ofengruppe As String, _
                                      ByVal with_ofen As Boolean, _
                                      ByVal ofenID As Integer, _
                                      ByVal erstellt_von As Date, _
                                      ByVal erstellt_bis As Date, _
                                      ByVal veraendert_von As Date, _
                                      ByVal veraendert_bis As Date, _
                                      ByVal with_name As Boolean, _
                                      ByVal name As String, _
                                      ByVal with_bemerkung As Boolean, _
                                      ByVal bemerkung As String, _
                                      ByRef ecs_export As AnwECSExport) As Boolean
         ' A negative ofenID cannot be matched against an oven, so asking for an oven filter with
         ' such an ID always yields False.
         If ofenID < 0 Then
            ' Name and remark match as case-insensitive substrings, so an empty search text
            ' matches every recipe. The group must match exactly and case-sensitively.
            Return ((Not with_bemerkung) Or (with_bemerkung And m_bemerkung.ToLower().Contains(bemerkung.ToLower()))) And _
                   ((Not with_name) Or (with_name And m_rezeptname.ToLower().Contains(name.ToLower()))) And _
                   ((Not with_ofengruppe) Or (with_ofengruppe And m_ofengruppe.Equals(p_Ofengruppe))) And _
                   erstellt_von <= m_erstellt And m_erstellt <= erstellt_bis And _
                   veraendert_von <= m_veraendert And m_veraendert <= veraendert_bis And _
                   (Not with_ofen)
         Else
            Return ((Not with_bemerkung) Or (with_bemerkung And m_bemerkung.ToLower().Contains(bemerkung.ToLower()))) And _
                   ((Not with_name) Or (with_name And m_rezeptname.ToLower().Contains(name.ToLower()))) And _
                   ((Not with_ofengruppe) Or (with_ofengruppe And m_ofengruppe.Equals(p_Ofengruppe))) And _
                   erstellt_von <= m_erstellt And m_erstellt <= erstellt_bis And _
                   veraendert_von <= m_veraendert And m_veraendert <= veraendert_bis And _
                   ((Not with_ofen) OrElse (with_ofen AndAlso ecs_export.OfenByID(ofenID).istMitgliedVonOfengruppe(m_ofengruppe)))
         End If
      End Function

      Public Property ReferenzOfenID() As Integer
         Get
            Return m_referenzOfenID
         End Get
         Set(ByVal value As Integer)
            m_referenzOfenID = value
         End Set
      End Property

      Public ReadOnly Property Rezeptname() As String
         Get
            Return m_rezeptname
         End Get
      End Property

      Public ReadOnly Property Rezeptanzeigename() As String
         Get
            Return m_rezeptanzeigename
         End Get
      End Property

      ''' <summary>
      ''' Gibt die Prozessgruppe zurück.
      ''' </summary>
      Public Property Ofengruppe() As String
         Get
            Return m_ofengruppe
         End Get
         Set(ByVal Gruppe As String)
            m_ofengruppe = Gruppe
         End Set
      End Property

      Public ReadOnly Property Dateiname() As String
         Get
            Return m_dateiname
         End Get
      End Property

      Public ReadOnly Property Nr() As Integer
         Get
            Return m_no
         End Get
      End Property

      Public Property ID() As Guid
         Get
            Return m_id
         End Get
         Set(ByVal value As Guid)
            m_id = value
         End Set
      End Property

      Public ReadOnly Property LetzteAenderung() As Date
         Get
            Return m_veraendert
         End Get
      End Property
      Public ReadOnly Property ErstelltAm() As Date
         Get
            Return m_erstellt
         End Get
      End Property
      Public ReadOnly Property LetzteAenderungString() As String
         Get
            ' Fixed day.month.year format with four-digit year, independent of the current
            ' culture.
            Return m_veraendert.ToString("dd.MM.yyyy")
         End Get
      End Property
      Public ReadOnly Property ErstelltAmString() As String
         Get
            Return m_erstellt.ToString("dd.MM.yyyy")
         End Get
      End Property

      Public ReadOnly Property Bemerkung() As String
         Get
            Return m_bemerkung
         End Get
      End Property

      Public Overrides Function ToString() As String
         ' Example: number 5 and name "Test" give "5 / Test".
         Return m_no & " / " & m_rezeptname
      End Function
   End Class 'ICRezept
#End Region

#Region "Konstante"
   Public Shared ReadOnly Property ohneReferenzofenID() As Integer
      Get
         Return -1
      End Get
   End Property
#End Region

#Region "Properties, Memberfeld, Konstruktor"

   Private m_oefen As New List(Of ICOfen)
   Private m_gruppen As New List(Of ICGruppe)
   ''' <summary>
   ''' Alle Gruppen die im System aber nicht in den aktuellen ECS's sind. 
   ''' </summary>
   Private m_alte_gruppen As New List(Of String)
   ''' <summary>
   ''' Listet alle Rezepte (ECS/Fremd).
   ''' </summary>
   Private m_rezepte As New List(Of ICRezept)

   Private m_check_allow_loops_eingelesen As Boolean = False
   Public Sub New()
      m_check_allow_loops_eingelesen = False
   End Sub

   ''' <summary>
   ''' Merkt, dass die Schleifenfreigaben eingelesen wurden.
   ''' </summary>
   ''' <remarks>Sub getAllowLoops....()</remarks>
   Public Sub hatLoopsAktualisiert()
      m_check_allow_loops_eingelesen = True
   End Sub

   ''' <summary>
   ''' Importiert ein einzelnes Rezept in die Klasse.
   ''' </summary>
   ''' <param name="rezept"></param>
   Public Sub importiereRezept(ByVal rezept As ICRezept)
      addRezept(rezept)
   End Sub

   Public Sub importiereRezept(ByVal rezeptanzeigename As String, _
                               ByVal dateiname As String, _
                               ByVal rezeptname As String, _
                               ByVal ofengruppe As String, _
                               ByVal nr As Integer, _
                               ByRef id As Guid, _
                               ByRef bemerkung As String, _
                               ByVal refOfenID As Integer, _
                               ByVal erstellt As Date, _
                               ByVal veraendert As Date, _
                               ByVal rezept_no As Integer, _
                               ByVal rez_guid As Guid, _
                               ByVal p_datenfelder As List(Of HlpIntInfo), _
                               ByVal p_versuchsrezept As Boolean)
      addRezept(rezeptanzeigename, dateiname, rezeptname, ofengruppe, rezept_no, rez_guid, bemerkung, refOfenID, erstellt, veraendert, p_datenfelder, p_versuchsrezept)
   End Sub

   ''' <summary>
   ''' p_anlagengruppe bestimmen ob Schleifen ausgeführt werden dürfen.
   ''' </summary>
   ''' <param name="p_anlagengruppe">Name der Ofengruppe</param>
   ''' <param name="allow"></param>
   Public Sub setAllowLoopsFuerAktuelleAnlagen(ByVal p_anlagengruppe As String, ByVal allow As Boolean)
      ' Only the first group with this exact name is changed. An unknown name is ignored without
      ' notice, and setting does not require the read-in flag.
      For Each gr As ICGruppe In m_gruppen
         If gr.Name.Equals(p_anlagengruppe) Then
            gr.AllowLoops = allow
            Exit Sub
         End If
      Next
   End Sub

   ''' <summary>
   ''' Sind für p_anlagengruppe Schleifen ausführbar.
   ''' </summary>
   ''' <param name="p_anlagengruppe">Name der Ofengruppe</param>
   ''' <returns>true / false</returns>
   Public Function getAllowLoopsBezogenAufAktuelleAnlagen(ByVal p_anlagengruppe As String) As Boolean
      ' Until hatLoopsAktualisiert has been called, every query logs an error and answers False,
      ' whatever the group holds. clearAll does not reset this flag.
      If Not m_check_allow_loops_eingelesen Then
         Msg(Se.Monitor.Type.Fehler, "AnwECSExport.getAllowLoops: failed, p_anlagengruppe: " & p_anlagengruppe)
         ' The value False here means "not read in", not "loops forbidden".
         Return False
      End If

      For Each gr As ICGruppe In m_gruppen
         ' A group name that is not found is answered with False, the same as a group without
         ' loops.
         If gr.Name.Equals(p_anlagengruppe) Then Return gr.AllowLoops
      Next
      Return False
   End Function

   ''' <summary>
   ''' Prüft ob no und name einem Ofen einer aktuellen Anlagengruppe entspricht.
   ''' </summary>
   ''' <param name="no">Id des Ofens wie sie im ECS steht</param>
   ''' <param name="name">Name des Ofens wie er im ECS steht</param>
   ''' <returns>true / false</returns>
   ''' <remarks>Bezieht sich nicht auf die Gruppe sondern nur auf aktuelle Öfen.</remarks>
   Public Function entsprechenParameterEinerAktuellenAnlage(ByVal no As Integer, ByVal name As String) As Boolean
      Try
         Debug.WriteLine("entsprechenParameterEinerAktuellenAnlage -> no: " & no & ", name: " & name & ", oefen: " & m_oefen.Count)
         ' The oven must match on both ID and exact name. Any exception, for example a Nothing
         ' name while ovens exist, is reported as False.
         For Each i As ICOfen In m_oefen
            Debug.WriteLine("id: " & i.ID & ", name: " & i.Name)
            If i.ID = no And name.Equals(i.Name) Then
               Return True
            End If
         Next
         Return False
      Catch ex As Exception
         Debug.WriteLine(ex.ToString)
         Return False
      End Try
   End Function

   ''' <summary>
   ''' Gibt die Rezeptnummer für die übergebene Ofengruppe zurück.
   ''' </summary>
   ''' <param name="ofengruppe"></param>
   ''' <returns>Integerwert der Rezeptnummer</returns>
   ''' <remarks>Diese Rezeptnummer hat das Rezept im ECS.</remarks>
   Public Function getNeueRezeptNrFuerOfengruppe(ByVal ofengruppe As String) As Integer
      ' The next number is one above the highest number used in the group; gaps are not reused.
      ' Example: numbers 1, 2, 5 give 6. A group with no recipes gives 1.
      Dim neue_rez_nr As Integer = 1
      For Each r As ICRezept In m_rezepte
         ' The = operator treats Nothing and "" as equal and is case-sensitive.
         If r.Ofengruppe = ofengruppe Then
            If r.Nr >= neue_rez_nr Then
               neue_rez_nr = r.Nr + 1
            End If
         End If
      Next
      Return neue_rez_nr
   End Function

   ''' <summary>
   ''' Prüft die übergebene Nummer in der Ofengruppe 'p_anlagengruppe' ob sie schon
   ''' an ein Rezept vergeben wurde.
   ''' </summary>
   ''' <param name="p_anlagengruppe">Name der Ofengruppe</param>
   ''' <param name="p_prog_nr">Nr der überprüft wird</param>
   ''' <returns>true / false</returns>
   Public Function istRezeptNrFuerAnlagengruppeBelegt(ByVal p_anlagengruppe As String, _
                                                      ByVal p_prog_nr As UInt32) As Boolean
      For Each r As ICRezept In m_rezepte
         If r.Ofengruppe.Equals(p_anlagengruppe) Then
            ' Integer is compared with UInt32 after widening, so a negative recipe number never
            ' matches.
            If r.Nr = p_prog_nr Then Return True
         End If
      Next
      Return False
   End Function

   ''' <summary>
   ''' Prüft ob Nummer(nr) in der Ofengruppe(ofengruppe) und Name(name) eindeutig sind.
   ''' </summary>
   ''' <param name="nr">Nummer des Rezeptes zu prüfen</param>
   ''' <param name="name">Name des Rezeptes zu prüfen</param>
   ''' <param name="ofengruppe">Ofengruppe des Rezeptes zu prüfen</param>
   ''' <param name="dateiname">Name der Datei des zu prüfenden Rezeptes</param>
   ''' <param name="rezept_guid">id des eigenen Rezeptes, auch wenn die ist_eindeutig nicht zutrifft (False)</param>
   ''' <returns>Enumeration (enRezeptEindeutigkeit)</returns>
   ''' <remarks>rezept_guid wird bearbeitet.</remarks>
   Public Function istRezeptEindeutigFuerEigeneRezepteOPT(ByVal nr As Integer, ByVal name As String, _
                                                          ByVal ofengruppe As String, _
                                                          ByRef dateiname As String, _
                                                          ByRef rezept_guid As Guid) As enRezeptEindeutigkeit


      ' An empty name is rejected before any comparison, so it wins over every clash.
      If name.Equals("") Then Return enRezeptEindeutigkeit.kein_Name_angegeben
      For Each ic As ICRezept In m_rezepte
         ' The caller's own record is skipped by its Guid, so re-checking an unchanged recipe
         ' under its own number does not report a conflict.
         If ic.ID.Equals(rezept_guid) Then 'eigenen Datensatz nicht prüfen, da die Guid immer eindeutig ist.
            Continue For
         End If

         'Ofengruppe und Nummer wurde schon vergeben für ein fremdes Rezept.
         If ic.Ofengruppe.Equals(ofengruppe) Then
            If ic.Nr = nr Then
               If ic.Rezeptname = name Then
                  ' On a clash, the ByRef arguments are overwritten with the Guid and file name of
                  ' the other recipe. The caller's own values are lost after this call.
                  rezept_guid = ic.ID
                  dateiname = ic.Dateiname
                  'Nummer , Gruppe und Name belegt.
                  Return enRezeptEindeutigkeit.Nr_und_Name_sind_vorhanden
               Else
                  rezept_guid = ic.ID
                  dateiname = ic.Dateiname
                  'Nummer belegt Name anders.
                  Return enRezeptEindeutigkeit.Nr_ist_vorhanden
               End If
            End If
         End If
      Next
      Return enRezeptEindeutigkeit.ist_eindeutig
   End Function

   ''' <summary>
   ''' löscht alle Rezepte und die Gruppennamen, die kein ECS verwaltet.
   ''' </summary>
   Public Sub clearRezepteSamtGruppen()
      ' Old group names come only from recipes, so they are cleared together with them. Current
      ' groups, ovens and loop permissions stay.
      m_rezepte.Clear()
      m_alte_gruppen.Clear()
   End Sub

   ''' <summary>
   ''' Löscht alle ECS's, Gruppen und Rezepte.
   ''' </summary>
   ''' <remarks>RÜCKGÄNGIG ist nicht vorgesehen!</remarks>
   Public Sub clearAll()
      ' The loop permissions are stored on the groups and are lost here, while the read-in flag
      ' stays set. Until they are set again, re-added groups answer False.
      m_alte_gruppen.Clear()
      m_oefen.Clear()
      m_gruppen.Clear()
      m_rezepte.Clear()
   End Sub

   ''' <summary>
   ''' löscht ein Rezept aus der Klasse.
   ''' </summary>
   ''' <param name="dateiname"></param>
   Public Sub loescheRezept(ByVal dateiname As String)
      For Each rezept As ICRezept In m_rezepte
         If rezept.Dateiname = dateiname Then
            ' Removing inside For Each is only allowed because Exit Sub follows at once; iterating
            ' further after Remove would throw an InvalidOperationException. Only the first recipe
            ' with this file name is removed, and an unknown name changes nothing.
            m_rezepte.Remove(rezept)
            Exit Sub
         End If
      Next
   End Sub

   ''' <summary>
   ''' Sucht alle Rezepte der Klasse die den Suchkriterien entsprechen.
   ''' </summary>
   ''' <remarks>Verwendet 'ICRezept.entsprichtSuche'.</remarks>
   Default Public ReadOnly Property sucheRezepte(ByVal with_ofengruppe As Boolean, _
                                                 ByVal ofengruppe As String, _
                                                 ByVal with_ofen As Boolean, _
                                                 ByVal ofenID As Integer, _
                                                 ByVal erstellt_von As Date, _
                                                 ByVal erstellt_bis As Date, _
                                                 ByVal veraendert_von As Date, _
                                                 ByVal veraendert_bis As Date, _
                                                 ByVal with_name As Boolean, _
                                                 ByVal name As String, _
                                                 ByVal with_bemerkung As Boolean, _
                                                 ByVal bemerkung As String) As List(Of ICRezept)
      Get
         ' A new list is returned, but it holds the same ICRezept objects as the store.
         Dim alle_rezepte As New List(Of ICRezept)

         For Each ic As ICRezept In m_rezepte
            'alle aus m_rezepte prüfen.
            If ic.entsprichtSuche(with_ofengruppe, _
                                  ofengruppe, _
                                  with_ofen, _
                                  ofenID, _
                                  erstellt_von, _
                                  erstellt_bis, _
                                  veraendert_von, _
                                  veraendert_bis, _
                                  with_name, _
                                  name, _
                                  with_bemerkung, _
                                  bemerkung, _
                                  Me) Then
               alle_rezepte.Add(ic)
            End If
         Next
         ' Logs the total number of recipes, not the number of hits.
         Debug.WriteLine("sucheRezepte -> count: " & m_rezepte.Count)
         Return alle_rezepte
      End Get
   End Property

   ''' <summary>
   ''' Gibt die Anzahl der Rezepte der Klasse zurück.
   ''' </summary>
   Public ReadOnly Property Rezeptanzahl() As Integer
      Get
         Return m_rezepte.Count
      End Get
   End Property

   ''' <summary>
   ''' Gibt eine Liste aller Rezeptklassen.
   ''' </summary>
   Public ReadOnly Property Rezepte() As List(Of ICRezept)
      Get
         ' This is the live list. Adding or removing through it bypasses the replace-by-file-name
         ' rule and the bookkeeping of old group names.
         Return m_rezepte
      End Get
   End Property

   ''' <summary>
   ''' gibt eine Rezeptklasse anhand ihrer Guid zurück.
   ''' </summary>
   ''' <param name="id">Rezeptguid</param>
   ''' <returns>null wenn nicht gefunden sonst die gesuchte Klasse.</returns>
   Public ReadOnly Property RezeptByID(ByVal id As Guid) As ICRezept
      Get
         ' The first recipe with this Guid is returned. Because recipes are keyed by file name,
         ' the same Guid may occur more than once.
         For Each r As ICRezept In m_rezepte
            If r.ID.Equals(id) Then
               Return r
            End If
         Next
         Return Nothing
      End Get
   End Property

   ''' <summary>
   ''' Berechnet, ob ein String in der Liste enthalten ist.
   ''' </summary>
   ''' <param name="strSuch">String der gesucht wird</param>
   ''' <param name="liste">Liste in der gesucht wird</param>
   ''' <returns>true / false |  enthalten / nicht enthalten</returns>
   ''' <remarks>Gross- und Kleinschreibung werden berücksichtigt.</remarks>
   Public Shared Function istStringInStringListe(ByRef strSuch As String, _
                                                 ByRef liste As List(Of String)) As Boolean
      ' A Nothing list counts as not containing the string.
      If Not liste Is Nothing Then
         For Each s As String In liste
            If s = strSuch Then Return True
         Next
      End If
      Return False
   End Function

   ''' <summary>
   ''' Gibt Ofengruppen die sich auf die Ofen- ID beziehen aus dem Bestand zurück.
   ''' </summary>
   ''' <param name="ofenid">ID des Ofens aus dem ECS</param>
   ''' <returns>null wenn nichts gefunden sonst eine List(Of String) mit Gruppennamen.</returns>
   Public Function getOfengruppennamenByOfenID(ByVal ofenid As Integer) As List(Of String)
      ' Returns the oven's own list, not a copy. Changes made by the caller alter the oven's group
      ' membership.
      If Not OfenByID(ofenid) Is Nothing Then
         Return OfenByID(ofenid).Gruppen
      End If
      Return Nothing
   End Function

   ''' <summary>
   ''' Gibt an ob ofengruppe (param) eine aktuelle ECS - Ofengruppe ist.
   ''' </summary>
   ''' <param name="ofengruppe">Gruppenamen zu prüfen</param>
   ''' <returns>true enthalten / false nicht enthalten</returns>
   ''' <remarks>Vergleich über Stringvergleich</remarks>
   Public Function istOfengruppeEineAktuelleECSOfengruppe(ByVal ofengruppe As String) As Boolean
      Dim ret As Boolean = False
      For Each gr As ICGruppe In m_gruppen
         If gr.Name.Equals(ofengruppe) Then
            ' Exact, case-sensitive name match; old groups from recipes do not count.
            ret = True
            Exit For
         End If
      Next
      Return ret
   End Function

   ''' <summary>
   ''' Liefert alle Ofengruppen für alle importierten Oefen.
   ''' </summary>
   ''' <remarks>Die aktuellen Gruppen werden mit ihrer ReferenzofenID geliefert.
   ''' Die restlichen Namen stammen aus 'm_alte_gruppen'.</remarks>
   Public ReadOnly Property OfengruppenListe(Optional ByVal nur_aktuelle_ECS_Gruppen As Boolean = False) As List(Of HlpIntInfo)
      Get
         Dim r_oefen As New List(Of HlpIntInfo)
         ' Current groups come first, each with its reference oven ID, which is -1 when none was
         ' set.
         For Each gr As ICGruppe In m_gruppen
            r_oefen.Add(New HlpIntInfo(gr.ReferenzofenID(), gr.Name, False))
         Next

         If Not nur_aktuelle_ECS_Gruppen Then
            'Alle (alten) Gruppen hinzufügen die nicht in 'm_gruppen' (aktuelle (neue) Ofengruppe - s.o.) sind.
            For Each gr As String In m_alte_gruppen
               r_oefen.Add(New HlpIntInfo(ohneReferenzofenID, gr, False))
            Next
         End If

         Return r_oefen
      End Get
   End Property

   ''' <summary>
   ''' gibt alle Öfen der Gruppe 'gruppe' zurück.
   ''' </summary>
   ''' <param name="gruppe">Ofengruppe deren Öfen angezeigt werden sollen.</param>
   ''' <returns>Liste der Öfen der Gruppe</returns>
   Public ReadOnly Property getOfenListeFromOfengruppe(ByVal gruppe As String) As List(Of HlpIntInfo)
      Get
         Dim R_LIST As New List(Of HlpIntInfo)
         ' Membership is tested with the oven's own group list, which holds every group the
         ' oven has been linked to.
         For Each ofen As ICOfen In m_oefen
            If ofen.istMitgliedVonOfengruppe(gruppe) Then
               R_LIST.Add(New HlpIntInfo(ofen.ID(), ofen.Name(), False))
            End If
         Next
         Return R_LIST
      End Get
   End Property

   ''' <summary>
   ''' Liefert alle importierten Öfen.
   ''' </summary>
   ''' <value>die lange Liste der Öfen (für alle Gruppen!)</value>
   Public ReadOnly Property OfenListe() As List(Of HlpIntInfo)
      Get
         Dim r_liste As New List(Of HlpIntInfo)
         For Each [of] As ICOfen In m_oefen
            r_liste.Add(New HlpIntInfo([of].ID(), [of].Name(), False))
         Next
         Return r_liste
      End Get
   End Property

   ''' <summary>
   ''' Liefert die ReferenzofenID der 'Ofengruppe'.
   ''' </summary>
   ''' <param name="ofengruppe">Ofengruppe die gesucht wird.</param>
   ''' <returns>Wert der ReferenzofenID den die Ofengruppe besitzt.</returns>
   ''' <remarks>Bei mehrfachem Vorkommen wird nur die erste gefundene ReferenzofenID der 
   ''' übergebenen Ofengruppe zurückgegeben.</remarks>
   Public Function getReferenzofenIDByGruppe(ByVal ofengruppe As String) As Integer
      ' Only the first group with this name counts. Names are compared exactly.
      For Each gr As ICGruppe In m_gruppen
         If gr.Name.Equals(ofengruppe) Then
            If Not gr.hatReferenzofenID Then
               Return ohneReferenzofenID
            Else
               Return gr.ReferenzofenID
            End If
         End If
      Next
      Return ohneReferenzofenID
   End Function

   ''' <summary>
   ''' Findet eine Gruppe durch ihre ReferenzofenID.
   ''' </summary>
   ''' <param name="ref_ofenID">ReferenzofenID nach der gesucht wird</param>
   ''' <returns>Gruppe die der Referenzofen hat, null wenn nicht gefunden.</returns>
   ''' <remarks>Die erste Gruppe mit der gefundenen ReferenzofenID wird zurückgegeben.</remarks>
   Public Function getGruppeByReferenzofenID(ByVal ref_ofenID As Integer) As ICGruppe
      For Each gr As ICGruppe In m_gruppen
         ' Groups without a reference oven all hold -1, so asking for -1 returns the first such
         ' group.
         If gr.ReferenzofenID = ref_ofenID Then
            Return gr
         End If
      Next
      Return Nothing
   End Function
   ''' <summary>
   ''' Findet eine Gruppe durch ihre ReferenzofenID und ihrem Gruppennamen.
   ''' </summary>
   ''' <param name="ref_ofenID">ReferenzofenID nach der gesucht wird</param>
   ''' <returns>Gruppe die der Referenzofen hat, null wenn nicht gefunden.</returns>
   ''' <remarks>Die erste passende Gruppe wird zurückgegeben.</remarks>
   Public Function getGruppeByReferenzofenID(ByVal ref_ofenID As Integer, _
                                             ByVal ofengruppe As String) As ICGruppe
      For Each gr As ICGruppe In m_gruppen
         ' Both the reference oven ID and the exact group name must match.
         If gr.ReferenzofenID = ref_ofenID And gr.Name.Equals(ofengruppe) Then
            Return gr
         End If
      Next
      Return Nothing
   End Function


   ''' <summary>
   ''' Liefert die Referenzofen klasse der Gruppe.
   ''' </summary>
   ''' <param name="ofengruppe">Identifiziert die Referenzofen</param>
   ''' <returns>Dem Referenzofen entsprechendste Klasse.</returns>
   ''' <remarks>Rückgabewert kann auch nothing sein.</remarks>
   Public Function ReferenzofenByGruppenname(ByVal ofengruppe As String) As ICOfen
      ' An unknown group gives ohneReferenzofenID, so the lookup below finds no oven unless one
      ' was added with ID -1.
      Dim idInGroup As Integer = getReferenzofenIDByGruppe(ofengruppe)
      Return OfenByID(idInGroup)
   End Function

   ''' <summary>
   ''' Liefert die Klasse eines Ofens, welcher durch die ID angegeben wird.
   ''' </summary>
   ''' <param name="id">Ofen_ID aus der Tabelle "OEFEN"</param>
   ''' <remarks>Rückgabewert kann auch nothing sein.</remarks>
   Public Function OfenByID(ByVal id As Integer) As ICOfen
      For Each [of] As ICOfen In m_oefen
         If [of].ID() = id Then
            Return [of]
         End If
      Next
      Return Nothing
   End Function

   ''' <summary>
   ''' Fügt eine neue Gruppe zur Ofenbeziehungen hinzu und prüft
   ''' gleichzeitig auch den Ofen.
   ''' </summary>
   ''' <param name="ofenID">Ofen ID die aus Tabelle "OEFEN" stammt und zugeordnet ist.</param>
   ''' <param name="ofenName">Name des Ofens aus der Tabelle "OEFEN"[P_Anzeigebezeichnung]</param>
   ''' <param name="isReference">wahr wenn der Ofen der Referenzofen ist</param>
   ''' <param name="grpname">Name der Ofengruppe</param>
   ''' <param name="p_config">hält die Konfiguration der Ofen- Konfigurationsdatei '*.ecs'</param>
   ''' <param name="p_config_as_xml">XML-Stream der Konfiguration '*.ecs'</param>
   ''' <param name="max_num_of_segments">Anzahl der Abschnitte die ein Programm haben kann.</param>
   ''' <param name="ist_6xx_er_Geraet">Es handelt sich um ein PGM602 Steuerung</param>
   ''' <param name="p_ip">IP-Adresse der Konfiguration</param>
   ''' <param name="p_user">User bezogen auf die Konfiguration</param>
   ''' <param name="p_passwort">Passwort bezogen auf die Konfiguration</param>
   ''' <remarks>Es wird nur eine Verknüpfung von Ofen mit Gruppe hergestellt.</remarks>
   Public Sub addGruppenBeziehung(ByVal ofenID As Integer, ByVal ofenName As String, ByVal isReference As Boolean, ByVal grpname As String, ByRef p_config As AnwECSRecipeAndConfig, _
                                  ByVal p_config_as_xml As String, ByVal max_num_of_segments As UInt32, _
                                  ByVal ist_6xx_er_Geraet As Boolean, _
                                  ByVal p_ip As String, ByVal p_user As String, ByVal p_passwort As String)
      Dim isInGrpList As Boolean = False

      Try

         For Each gr As ICGruppe In m_gruppen
            ' An existing group keeps the config it was created with. Its reference oven is
            ' replaced only when this call is for the reference oven; a non-reference call never
            ' clears it.
            If gr.Name = grpname Then
               If isReference Then
                  gr.ReferenzofenID = ofenID
               End If
               isInGrpList = True
               Exit For
            End If
         Next

         If Not isInGrpList Then
            If isReference Then
               ' A new group gets the reference oven only when this call is for the reference
               ' oven; otherwise it starts with ohneReferenzofenID until a later reference call
               ' sets it.
               m_gruppen.Add(New ICGruppe(ofenID, grpname, p_config_as_xml, p_config))
            Else
               m_gruppen.Add(New ICGruppe(ohneReferenzofenID, grpname, p_config_as_xml, p_config))
            End If
         End If

         ' The flag is reused here to mean "oven already known" and must start as False again.
         isInGrpList = False

         For Each o As ICOfen In m_oefen
            If o.ID = ofenID Then
               isInGrpList = True
            End If
         Next

         ' The oven is added only when it is new. The group is then attached to the oven whether
         ' it is new or already known.
         If Not isInGrpList Then
            If Not addOfen(ofenID, ofenName, p_config, p_config_as_xml, max_num_of_segments, ist_6xx_er_Geraet, p_ip, p_user, p_passwort) Then
            End If
         End If
         ' OfenByID cannot return Nothing here, because the oven was either already known or
         ' has just been added by addOfen.
         OfenByID(ofenID).addGruppe(grpname)

      Catch ex As Exception
         ' The log entry lists the arguments and the state flag; the exception is then passed on
         ' to the caller.
         Msg(Se.Monitor.Type.Fehler, "AnwECSExport.addGruppenBeziehung", grpname, CStr(ofenID), ofenName, isReference, isInGrpList.ToString)
         Throw ex
      End Try
   End Sub

   ''' <summary>
   ''' Fügt dem Bestand einen Ofen hinzu, aber parst nicht die 
   ''' Konfiguration selber.
   ''' </summary>
   ''' <param name="id">Ofen_ID aus der Tabelle "OEFEN"</param>
   ''' <param name="name">"P_Anzeigebezeichnung" des Ofens aus der Tabelle "OEFEN"</param>
   ''' <param name="p_config">Konfiguration des Ofens/Gruppe</param>
   ''' <param name="p_config_as_xml">XML Ofenkonfigurationsstream</param>
   ''' <param name="max_num_of_segments">Anzahl der Abschnitte die ein Programm haben darf.</param>
   ''' <param name="ist_6xx_er_Geraet">Es handelt sich um ein PGM602 Steuerung</param>
   ''' <param name="p_ip">IP-Adresse der Konfiguration</param>
   ''' <param name="p_user">User bezogen auf die Konfiguration</param>
   ''' <param name="p_passwort">Passwort bezogen auf die Konfiguration</param>
   ''' <returns>true wenn Ofen hinzugefügt, false wenn schon enthalten</returns>
   Public Function addOfen(ByVal id As Integer, ByVal name As String, ByVal p_config As AnwECSRecipeAndConfig, ByVal p_config_as_xml As String, ByVal max_num_of_segments As UInt32, ByVal ist_6xx_er_Geraet As Boolean, _
                           ByVal p_ip As String, ByVal p_user As String, ByVal p_passwort As String) As Boolean
      ' Oven IDs are kept unique. A second add with the same ID is refused, and the first oven's
      ' data, including its FTP settings, stays.
      For Each o As ICOfen In m_oefen
         If o.ID = id Then
            Return False
         End If
      Next

      ' The config, the XML and the FTP values are stored as given; they are not parsed here.
      m_oefen.Add(New ICOfen(id, name, p_config, p_config_as_xml, max_num_of_segments, ist_6xx_er_Geraet, p_ip, p_user, p_passwort))
      Return True
   End Function

   ''' <summary>
   ''' Fügt einen Gruppenname(gruppenname) in 'm_alte_gruppen' hinzu,
   ''' wenn er weder in 'm_gruppen', noch in 'm_alte_gruppen' vorhanden ist.
   ''' </summary>
   ''' <param name="gruppenname">Name der Ofengruppe die gesucht wird.</param>
   ''' <remarks>Wird nur intern aufgerufen.</remarks>
   Private Sub addAlteOfenGruppennamenAusRezeptenWennNotwendig(ByVal gruppenname As String)
      ' m_alte_gruppen is only checked against m_gruppen at the time a recipe is added. A group
      ' created later by addGruppenBeziehung can therefore appear in both lists.
      For Each gr As ICGruppe In m_gruppen
         If gr.Name = gruppenname Then
            Exit Sub
         End If
      Next

      For Each gr As String In m_alte_gruppen
         If gr = gruppenname Then
            Exit Sub
         End If
      Next

      m_alte_gruppen.Add(gruppenname)
   End Sub

   ''' <summary>
   ''' Fügt ein Rezept dem Bestand hinzu.
   ''' </summary>
   ''' <param name="rezept">Rezept, dessen Daten übernommen werden</param>
   Public Sub addRezept(ByVal rezept As ICRezept)
      addRezept(rezept.Rezeptanzeigename, rezept.Dateiname, rezept.Rezeptname, rezept.Ofengruppe, rezept.Nr, rezept.ID, rezept.Bemerkung, rezept.ReferenzOfenID, rezept.ErstelltAm, rezept.LetzteAenderung, rezept.Datenfelder, rezept.Versuchsrezept)
   End Sub

   ''' <summary>
   ''' Fügt ein Rezept dem Bestand hinzu.
   ''' Wenn das Rezept neu ist, dann wird es zu 'm_rezepte' hinzugefügt.
   ''' Hat es schon existiert wird es überschrieben.
   ''' </summary>
   ''' <param name="rezeptanzeigename">Der Name der zur Anzeige verwendet wird. Als Trennzeichen wird ' / ' verwendet</param>
   ''' <param name="dateiname">Dateiname des Rezeptes</param>
   ''' <param name="rezeptname">Der Rezeptname aus dem Dateinamen</param>
   ''' <param name="ofengruppe">Kürzel der Ofengruppe</param>
   ''' <param name="nr">Rezeptnummer für die Steuerung</param>
   ''' <param name="id">Rezeptguid</param>
   ''' <param name="bemerkung">Bemerkung</param>
   ''' <param name="refOfenID">ReferenzofenID</param>
   ''' <param name="erstellt">Erstellungsdatum des Rezeptes</param>
   ''' <param name="veraendert">Datum der letzten Änderung</param>
   Public Sub addRezept(ByVal rezeptanzeigename As String, ByVal dateiname As String, ByVal rezeptname As String, ByVal ofengruppe As String, _
                        ByVal nr As Integer, ByRef id As Guid, ByRef bemerkung As String, _
                        ByVal refOfenID As Integer, ByVal erstellt As Date, ByVal veraendert As Date, ByVal p_datenfelder As List(Of HlpIntInfo), ByVal p_versuchsrezept As Boolean)
      ' The group name is recorded before the replace/add decision, so it is recorded even when an
      ' existing recipe is only overwritten.
      addAlteOfenGruppennamenAusRezeptenWennNotwendig(ofengruppe)

      ' A recipe is identified by its file name, not its Guid. The same file name replaces the old
      ' data; a new file name appends, even if the Guid is already present.
      For Each r As ICRezept In m_rezepte
         If r.Dateiname.Equals(dateiname) Then
            Debug.WriteLine("addRezept (Replaced!!!) -> aendereDaten No: " & r.Nr & ", nr: " & nr & ", Name: " & r.Rezeptname & ", Guid: " & id.ToString() & ", oG: " & ofengruppe)
            ' aendereDaten takes veraendert before erstellt, the reverse of the ICRezept
            ' constructor. The Guid is not passed, so a replaced recipe keeps the ID it was first
            ' added with. nr is narrowed to Short here, so a replacement number must lie within
            ' -32768..32767.
            r.aendereDaten(rezeptanzeigename, rezeptname, dateiname, ofengruppe, CType(nr, Int16), bemerkung, refOfenID, veraendert, erstellt, p_datenfelder, p_versuchsrezept)
            Exit Sub
         End If
      Next

      m_rezepte.Add(New ICRezept(rezeptanzeigename, dateiname, rezeptname, ofengruppe, nr, id, bemerkung, refOfenID, erstellt, veraendert, p_datenfelder, p_versuchsrezept))
   End Sub
#End Region

End Class
