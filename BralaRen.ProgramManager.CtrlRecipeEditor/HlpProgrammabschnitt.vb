' Holds one recipe program section: section and process step numbers, the step label, duration in
' seconds, two flags, fixed-size setpoint and control track arrays, and the setpoint numbers
' marked as entered. An instance is built either as a copy of another, or from a number, label and
' recipe whose configuration fills the step's defaults. After a recipe is loaded,
' addSollwertNosEingabeNachRezeptLaden rebuilds the entered list by walking that step's elements.
' Sollwerte and Steuerspuren return the arrays themselves, so callers change this section's values
' through them.
Imports BralaRen.ProgramManager.ProgramManagerCommon

Public Class HlpProgrammabschnitt
    Private m_abschnittsnr As Short
    Private m_procstep_no As Short
    Private m_verfahrensschrittbezeichnung As String
    Private m_abschnittszeit_sec As Long
    Private m_ist_Temperatur_Halteschritt As Boolean = False
    Private m_abschnittszeit_darf_geaendert_werden As Boolean = False
    ''' <summary>
    ''' Upper bound 50 gives 51 setpoints with indices 0 to 50, and the control tracks below have
    ''' 301, indices 0 to 300.
    ''' </summary>
    Private m_sollwerte(50) As Double
    Private m_steuerspuren(300) As Boolean

    ''' <summary>
    ''' Additions are not checked for duplicates, and removeSollwertNoEingabe removes only the first
    ''' match.
    ''' </summary>
    Private m_sollwert_eingaben_no As New List(Of Short)


    Public Sub New(ByRef abschnitt As HlpProgrammabschnitt)
        Copy(abschnitt)
    End Sub

    ''' <summary>
    ''' Copies element by element into this instance's own arrays, so the two sections never share
    ''' array storage. Both sides have arrays of the same fixed size, so the indices line up.
    ''' </summary>
    Public Sub Copy(ByRef abschnitt As HlpProgrammabschnitt)
        Dim x As Integer

        m_abschnittsnr = abschnitt.m_abschnittsnr
        m_procstep_no = abschnitt.m_procstep_no
        m_verfahrensschrittbezeichnung = abschnitt.m_verfahrensschrittbezeichnung
        m_abschnittszeit_sec = abschnitt.m_abschnittszeit_sec
        m_ist_Temperatur_Halteschritt = abschnitt.m_ist_Temperatur_Halteschritt
        m_abschnittszeit_darf_geaendert_werden = abschnitt.m_abschnittszeit_darf_geaendert_werden

        x = 0
        For Each wert As Double In abschnitt.m_sollwerte
            m_sollwerte(x) = wert
            x += 1
        Next

        x = 0
        For Each spur As Boolean In abschnitt.m_steuerspuren
            m_steuerspuren(x) = spur
            x += 1
        Next

        m_sollwert_eingaben_no.Clear()
        For Each spur As Short In abschnitt.m_sollwert_eingaben_no
            Me.m_sollwert_eingaben_no.Add(spur)
        Next

    End Sub

    ''' <summary>
    ''' All values are reset first. Without a recipe the section stays all zero and False, otherwise
    ''' the configuration fills the defaults for procstep_no.
    ''' </summary>
    Public Sub New(ByVal p_abschnittsnr As Short, ByVal p_verfahrensschrittbez As String, ByRef p_recipe As AnwRezept, _
                   ByVal procstep_no As Short)
        m_abschnittsnr = p_abschnittsnr
        m_verfahrensschrittbezeichnung = p_verfahrensschrittbez
        m_procstep_no = procstep_no

        init()

        If Not p_recipe Is Nothing Then
            p_recipe.KonfigDeprecatedDontUseIt.initProgrammabschnittFuerTMSVerfahrensschritt(Me, p_recipe.KonfigDeprecatedDontUseIt.Proctep(procstep_no))
        End If
    End Sub

    ''' <summary>
    ''' The label set by the configuration is overwritten only when p_verfahrensschrittbez is
    ''' supplied.
    ''' </summary>
    Public Sub initMitProcstepDefaultValues(ByVal procstep_no As Short, ByRef p_konfig As XMLConfig, Optional ByVal p_verfahrensschrittbez As String = Nothing)
        p_konfig.initProgrammabschnittFuerTMSVerfahrensschritt(Me, p_konfig.Proctep(procstep_no))

        If Not p_verfahrensschrittbez Is Nothing Then
            m_verfahrensschrittbezeichnung = p_verfahrensschrittbez
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the entered list from scratch. Starting at the step's first element, each element
    ''' adds its setpoints and names the next element number, until an element of type Ende is
    ''' reached.
    ''' </summary>
    Public Sub addSollwertNosEingabeNachRezeptLaden(ByRef p_konfig As XMLConfig, ByVal ist_AK_Rezept As Boolean)
        Dim elem As AnwVerfahrensschritt.VElement
        Dim autoDiff_geaendert As Boolean = False

        m_sollwert_eingaben_no.Clear()
        elem = p_konfig.TMSVerfahrensschritt(Me.m_procstep_no).FirstElement
        Do While elem.Typ <> AnwVerfahrensschritt.enVElementTyp.Ende
            elem.addAufkohlSollwerteBeiLadevorgang(Me, p_konfig, ist_AK_Rezept)
            elem = p_konfig.TMSVerfahrensschritt(Me.m_procstep_no)(elem.getNextElementNoBeiLadevorgang(Me, p_konfig, autoDiff_geaendert))
        Loop


        ' When the walk reported an AutoDiff change, the Aufkohlanteil setpoint number is marked
        ' as entered in place of the Prozent_von_At one.
        If autoDiff_geaendert Then
            System.Diagnostics.Debug.WriteLine("addSollwertNosEingabeNachRezeptLaden. korrigiere AutoDiff")
            Me.addSollwertNoEingabe(p_konfig.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Aufkohlanteil))
            Me.removeSollwertNoEingabe(p_konfig.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At))
        End If
    End Sub

    Public Property ProcstepNo() As Short
        Get
            Return m_procstep_no
        End Get
        Set(ByVal Value As Short)
            m_procstep_no = Value
        End Set
    End Property

    Public Property Verfahrensschrittbezeichnung() As String
        Get
            Return m_verfahrensschrittbezeichnung
        End Get
        Set(ByVal Value As String)
            m_verfahrensschrittbezeichnung = Value
        End Set
    End Property

    Public Property AbschnittszeitDarfGeaendertWerden() As Boolean
        Get
            Return m_abschnittszeit_darf_geaendert_werden
        End Get
        Set(ByVal Value As Boolean)
            m_abschnittszeit_darf_geaendert_werden = Value
        End Set
    End Property

    Public Property istHalteschritt() As Boolean
        Get
            Return m_ist_Temperatur_Halteschritt
        End Get
        Set(ByVal Value As Boolean)
            m_ist_Temperatur_Halteschritt = Value
        End Set
    End Property

    Public ReadOnly Property AbschnittsNo() As Integer
        Get
            Return m_abschnittsnr
        End Get
    End Property

    Public ReadOnly Property Sollwerte() As Double()
        Get
            Return m_sollwerte
        End Get
    End Property

    Public ReadOnly Property Steuerspuren() As Boolean()
        Get
            Return m_steuerspuren
        End Get
    End Property

    Public Property AbschnittszeitSekunden() As Long
        Get
            Return m_abschnittszeit_sec
        End Get
        Set(ByVal Value As Long)
            m_abschnittszeit_sec = Value
        End Set
    End Property

    ''' <summary>
    ''' val and bval keep their defaults 0 and False, so every setpoint and control track is
    ''' cleared.
    ''' </summary>
    Public Sub init()
        Dim val As Double
        Dim bval As Boolean

        For x As Integer = 0 To m_sollwerte.Length - 1
            m_sollwerte(x) = val
        Next

        For x As Integer = 0 To m_steuerspuren.Length - 1
            m_steuerspuren(x) = bval
        Next
    End Sub

    Public Sub initSollwerte(ByVal p_sollwerte() As Double)
        Dim x As Integer

        If p_sollwerte.Rank <> m_sollwerte.Rank Then Throw New Exception("HlpProgrammabschnitt.initSollwerte -> p_sollwerte.Rank <> Me.m_sollwerte.Rank")

        ' Copies only as many elements as both arrays hold, so a 10-element source sets indices 0
        ' to 9 and leaves 10 to 50 unchanged.
        For x = 0 To Math.Min(p_sollwerte.Length, m_sollwerte.Length) - 1
            m_sollwerte(x) = p_sollwerte(x)
        Next
    End Sub

    Public Sub initSteuerspuren(ByVal p_steuerspuren() As Boolean)
        Dim x As Integer

        If p_steuerspuren.Rank <> m_steuerspuren.Rank Then Throw New Exception("HlpProgrammabschnitt.initSteuerspuren -> p_steuerspuren.Rank <> Me.m_steuerspuren.Rank")

        For x = 0 To Math.Min(p_steuerspuren.Length, m_steuerspuren.Length) - 1
            m_steuerspuren(x) = p_steuerspuren(x)
        Next
    End Sub

    ''' <summary>
    ''' Default indexer that shows a setpoint of 0 as an empty string and converts any other value
    ''' to text. An index outside 0 to 50 throws.
    ''' </summary>
    Default Public ReadOnly Property SollwertText(ByVal sollwert_index As Short) As String
        Get
            If m_sollwerte(sollwert_index) = 0 Then Return ""
            Return m_sollwerte(sollwert_index)
        End Get
    End Property

    Public Property Sollwert(ByVal sollwert_index As Integer) As Double
        Get
            Return m_sollwerte(sollwert_index)
        End Get
        Set(ByVal Value As Double)
            m_sollwerte(sollwert_index) = Value
        End Set
    End Property

    Public Property Steuerspur(ByVal steuerspur_index As Integer) As Boolean
        Get
            Return m_steuerspuren(steuerspur_index)
        End Get
        Set(ByVal Value As Boolean)
            m_steuerspuren(steuerspur_index) = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return "Value: " & m_verfahrensschrittbezeichnung
    End Function

    Public Sub addSollwertNoEingabe(ByVal sollwert_no As Short)
        Me.m_sollwert_eingaben_no.Add(sollwert_no)
    End Sub

    Public Sub removeSollwertNoEingabe(ByVal sollwert_no As Short)
        Me.m_sollwert_eingaben_no.Remove(sollwert_no)
    End Sub

    Public ReadOnly Property wurdeSollwertEingegeben(ByVal sollwert_no As Short) As Boolean
        Get
            Dim value As Short
            For Each value In Me.m_sollwert_eingaben_no
                If value = sollwert_no Then Return True
            Next
            Return False
        End Get
    End Property

End Class
