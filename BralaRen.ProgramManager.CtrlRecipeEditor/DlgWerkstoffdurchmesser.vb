' A dialog that computes a representative material diameter from a nominal diameter and a
' selectable basic shape type, keeping the result within the configured low and high range. The
' constructor resolves the configuration entry once and caches its number, limits and the previous
' value. On load, the list is filled and its first entry selected, which runs the calculation.
' Every later selection change or button click reruns it. The caller reads the result through the
' read-only property after OK.
Imports BralaRen.ProgramManager.Diffusion
Imports BralaRen.ProgramManager.ProgramManagerCommon
Public Class DlgWerkstoffdurchmesser
  ''' <summary>
  ''' The values are distinct powers of two, so they can be combined bitwise.
  ''' </summary>
  Enum enEAccessType
    change = 1
    insert = 2
    delete = 4
    move = 8
    copy = 16
  End Enum

  ''' <summary>
  ''' Referenzgröße für max. zulässigen Werkstoffdurchmesser
  ''' siehe: HighRange des Konfigurationswertes
  ''' </summary>
  ''' <remarks></remarks>
  Private _max_repraes_werkstoffdurchmesser As Double

  ''' <summary>
  ''' Referenzgröße für min. zulässigen Werkstoffdurchmesser
  ''' siehe: LowRange des Konfigurationswertes
  ''' </summary>
  ''' <remarks></remarks>
  Private _min_repraes_werkstoffdurchmesser As Double

  ''' <summary>
  ''' der alte repraesentative Werkstoffdurchmesser
  ''' </summary>
  ''' <remarks></remarks>
  Private _alter_repraes_werkstoffdurchmesser As Double

  ''' <summary>
  ''' das aktuelle Rezept
  ''' </summary>
  ''' <remarks></remarks>
  Private _recipe As AnwRezept

  ''' <summary>
  ''' Referenzvariable auf Userdata.No des Konfigurationswertes
  ''' ... um im Programm konsistenter mit dem Wert umzugehen
  ''' </summary>
  ''' <remarks></remarks>
  Private _ud_no_repraes_werkstoffdurchmesser As UInteger

  ''' <summary>
  ''' Konstruktor verwendet das uebergebene Rezept und den darin konfigurierten repraesentativen Werkstoffdurchmesser
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub New(ByVal p_recipe As AnwRezept, ByVal alter_repraes_werkstoffdurchmesser As Double)

    ' Dieser Aufruf ist für den Designer erforderlich.
    InitializeComponent()

    ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    _recipe = p_recipe
    ' The entry is found by its value ID only here. Every later lookup, for limits and display
    ' format, goes through the cached number.
    _ud_no_repraes_werkstoffdurchmesser = _recipe.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Repraesentativer_Werkstoffdurchmesser).No
    _min_repraes_werkstoffdurchmesser = _recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByNo(_ud_no_repraes_werkstoffdurchmesser).LowRange
    _max_repraes_werkstoffdurchmesser = _recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByNo(_ud_no_repraes_werkstoffdurchmesser).HighRange
    _alter_repraes_werkstoffdurchmesser = alter_repraes_werkstoffdurchmesser
  End Sub
  Private Sub DlgWerkstoffdurchmesser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Forces a fixed size at load, whatever size the designer set.
    Me.Size = New System.Drawing.Size(584, 385)

    Dim m_oDORDANOR As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

    Me.lbo_koerpertyp.Items.Clear()
    ' Adds one list entry per enum value, storing the value as the index and the translated shape
    ' name as the text.
    For Each striTemp As BralaRen.ProgramManager.Diffusion.SEWerkstueck.GrundformTyp In System.Enum.GetValues(GetType(BralaRen.ProgramManager.Diffusion.SEWerkstueck.GrundformTyp))
      Me.lbo_koerpertyp.Items.Add(New BralaRen.ProgramManager.ProgramManagerCommon.HlpIntInfo(striTemp, FGBerechnungsdatenFlexGrid.getGrundformTypTranslation(striTemp, m_oDORDANOR), False))
    Next

    ' Each caption is fetched by text ID and the registry's language code, with a German text
    ' passed alongside.
    Me.Text = m_oDORDANOR.translateText(3806, AnwECSRegistry.Sprachkuerzel(), "Programm-Manager") & "  -  " & My.Application.Info.CompanyName
    Me.OK_Button.Text = m_oDORDANOR.translateText(301, AnwECSRegistry.Sprachkuerzel(), "OK")
    Me.Cancel_Button.Text = m_oDORDANOR.translateText(300, AnwECSRegistry.Sprachkuerzel(), "Abbrechen")
    Me.lb_repraesentativer_werkstdurch.Text = m_oDORDANOR.translateText(826, AnwECSRegistry.Sprachkuerzel(), "Repräsentativer Werkstoffdurchmesser [mm]")
    ' Stays empty until the selection handler fills it with the diameter caption for the chosen
    ' shape.
    Me.lb_nenndurchmesser.Text = ""
    ' Prefills the input with the previous value, formatted like the configuration entry.
    Me.tb_nenndurchmesser.Text = AnwKonfiguration.korrigiereDisplayFormat(Me._recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByNo(Me._ud_no_repraes_werkstoffdurchmesser).Format, Me._alter_repraes_werkstoffdurchmesser.ToString)
    ' The Clear above leaves the index at -1, so setting it to 0 raises SelectedIndexChanged and
    ' runs the first calculation.
    Me.lbo_koerpertyp.SelectedIndex = 0
  End Sub

  Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
    Me.DialogResult = Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub

  Private Sub lbo_koerpertyp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbo_koerpertyp.SelectedIndexChanged
    ' The calculation ignores sender and e, so Nothing is passed for both.
    bt_werkstoffdurchmesser_berechnen_Click(Nothing, Nothing)
    Dim m_oDORDANOR As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
    Me.lb_nenndurchmesser.Text = FGBerechnungsdatenFlexGrid.getGrundformTypDurchmesserTranslation(CType(CType(Me.lbo_koerpertyp.SelectedItem, BralaRen.ProgramManager.ProgramManagerCommon.HlpIntInfo).Index, _
                                                                             BralaRen.ProgramManager.Diffusion.SEWerkstueck.GrundformTyp), m_oDORDANOR)
  End Sub
  ''' <summary>
  ''' READ ONLY ... liest berechneten Werkstoffdurchmesser aus 
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property BerechneterRepraesentativerWerkstoffdurchmesser() As Double
    Get
      ' The text is converted implicitly to Double. It holds the last computed, clamped and
      ' formatted value, or the previous value after a failed calculation.
      Return Me.tb_repraesentativer_durchmesser.Text
    End Get
  End Property

  Private Sub bt_werkstoffdurchmesser_berechnen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_werkstoffdurchmesser_berechnen.Click
    ' hier wird der repräsentative Werkstoffdurchmesser berechnet
    ' ggf. werden erlaubte Grenzwerte bei unten/oben-Unterschreitung/Überschreitung an zul. Grenzwerte angepasst
    Try
      ' Reformats the user's input to the configured display format before it is parsed, so the
      ' parsed number matches the shown text.
      Me.tb_nenndurchmesser.Text = AnwKonfiguration.korrigiereDisplayFormat(Me._recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByNo(Me._ud_no_repraes_werkstoffdurchmesser).Format, Me.tb_nenndurchmesser.Text)
      Dim repraes_werkstoffdurchmesser As Double
      Dim typ As Diffusion.SEWerkstueck.GrundformTyp = CType(CType(Me.lbo_koerpertyp.SelectedItem, BralaRen.ProgramManager.ProgramManagerCommon.HlpIntInfo).Index, _
                                                                             BralaRen.ProgramManager.Diffusion.SEWerkstueck.GrundformTyp)
      ' CDbl throws on text that is not numeric, which sends control to the Catch block.
      repraes_werkstoffdurchmesser = BralaRen.ProgramManager.Diffusion.SEWerkstueck.berechneRepraesentativenWerkstoffDurchmesser(CDbl(Me.tb_nenndurchmesser.Text), typ)
      Debug.WriteLine("ber. wert: " & CStr(repraes_werkstoffdurchmesser) & "; typ: " & typ.ToString)

      ' Resets the colour first, so a red marking from an earlier out-of-range or failed run is
      ' cleared when the new value fits.
      Me.lb_repraesentativer_werkstdurch.ForeColor = Color.Black
      ' Example: with a high range of 100 and a computed 120, the value becomes 100 and the
      ' caption turns red. The formatted string is converted back to Double.
      If repraes_werkstoffdurchmesser > Me._max_repraes_werkstoffdurchmesser Then
        repraes_werkstoffdurchmesser = AnwKonfiguration.korrigiereDisplayFormat(Me._recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByNo(Me._ud_no_repraes_werkstoffdurchmesser).Format, Me._max_repraes_werkstoffdurchmesser.ToString)
        Me.lb_repraesentativer_werkstdurch.ForeColor = Color.Red
      End If
      ' Checked after the maximum, so if the maximum were below the minimum, the minimum would
      ' win.
      If repraes_werkstoffdurchmesser < Me._min_repraes_werkstoffdurchmesser Then
        repraes_werkstoffdurchmesser = AnwKonfiguration.korrigiereDisplayFormat(Me._recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByNo(Me._ud_no_repraes_werkstoffdurchmesser).Format, Me._min_repraes_werkstoffdurchmesser.ToString)
        Me.lb_repraesentativer_werkstdurch.ForeColor = Color.Red
      End If
      ' Only the clamped value reaches the result field, which the property reads.
      Me.tb_repraesentativer_durchmesser.Text = AnwKonfiguration.korrigiereDisplayFormat(Me._recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByNo(Me._ud_no_repraes_werkstoffdurchmesser).Format, repraes_werkstoffdurchmesser.ToString)
    Catch ex As Exception
      ' Any failure in parsing, lookup or calculation ends here. The caption is marked red and
      ' both fields fall back to the previous value passed to the constructor.
      Debug.WriteLine(ex.ToString)
      Debug.WriteLine("Me.tb_nenndurchmesser.Text = " & Me.tb_nenndurchmesser.Text)
      Me.lb_repraesentativer_werkstdurch.ForeColor = Color.Red
      Me.tb_nenndurchmesser.Text = AnwKonfiguration.korrigiereDisplayFormat(Me._recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByNo(Me._ud_no_repraes_werkstoffdurchmesser).Format, Me._alter_repraes_werkstoffdurchmesser.ToString)
      Me.tb_repraesentativer_durchmesser.Text = AnwKonfiguration.korrigiereDisplayFormat(Me._recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByNo(Me._ud_no_repraes_werkstoffdurchmesser).Format, Me._alter_repraes_werkstoffdurchmesser.ToString)
    End Try
  End Sub
End Class
