Public Class DlgVfsSollwert
    ''' <summary>
    ''' Section whose setpoint array receives the accepted value when OK is clicked; the constructor
    ''' receives it ByRef, and the dialog writes into it directly rather than returning the value.
    ''' </summary>
    Private m_programmabschnitt As HlpProgrammabschnitt
    ''' <summary>
    ''' Setpoint number as passed in, 1-based: it indexes the recipe configuration directly but is
    ''' reduced by one when writing into the section's Sollwert array.
    ''' </summary>
    Private m_sollwert_no As Short
    Private m_displayformat As BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRecipeAndConfig.enDisplayFormate
    ''' <summary>
    ''' Inclusive bounds copied from the configuration's LowRange and HighRange; only the exponent
    ''' path checks against them, in the Leave handler.
    ''' </summary>
    Private m_real_sollwert_minimum As Double = 0.0
    Private m_real_sollwert_maximum As Double = 0.0
    ''' <summary>
    ''' Value restored into the exponent box when input is rejected; it starts as the caller's
    ''' previous setpoint and is replaced with the box's value each time the box gains focus.
    ''' </summary>
    Private m_old_value As Double = 0.0
    ''' <summary>
    ''' Set when the Leave handler rejects input, so the next OK click does not commit; that click
    ''' clears the flag and returns, and a later OK commits the restored text.
    ''' </summary>
    Private m_eingabe_falsch As Boolean = False

    Private m_ECS_Sprachkuerzel As String
    ''' <summary>
    ''' True for the TN_EN and TN_3_EN formats; it decides which of the two input boxes is shown,
    ''' accepts focus and supplies the value on OK.
    ''' </summary>
    Private m_ist_Exponentendarstellung As Boolean = False

    Public Sub New(ByVal p_zielNo As Short, ByVal fensterbezeichnung As String, _
                   ByVal p_sollwert_no As Short, ByRef p_recipe As AnwRezept, ByVal displayformat As ProgramManagerCommon.AnwECSRecipeAndConfig.enDisplayFormate, ByRef p_programmabschnitt As HlpProgrammabschnitt, _
                   ByVal p_ecs_sprachkuerzel As String, ByVal ist_AufkohlProgramm As Boolean, ByVal ist_Initabschnitt As Boolean, ByVal before_sollwert As Double)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.m_ECS_Sprachkuerzel = p_ecs_sprachkuerzel

        Me.Tag = p_zielNo

        ' The numeric box is configured from the setpoint's configuration entry (low range, high
        ' range, increment) and from the decimal places of the display format.
        Me.tb_sollwert.init(p_recipe.KonfigDeprecatedDontUseIt(p_sollwert_no).LowRange, p_recipe.KonfigDeprecatedDontUseIt(p_sollwert_no).HighRange, _
                  AnwKonfiguration.SollwertInkrementBySollwert(p_recipe.KonfigDeprecatedDontUseIt(p_sollwert_no)), ProgramManagerCommon.AnwECSRecipeAndConfig.getNachkommastellen(displayformat))
        Me.lb_maximum.Text = " <= " & p_recipe.KonfigDeprecatedDontUseIt(p_sollwert_no).HighRange
        Me.lb_minimum.Text = p_recipe.KonfigDeprecatedDontUseIt(p_sollwert_no).LowRange & " <= "

        Me.m_old_value = before_sollwert
        Me.m_displayformat = displayformat
        ' Exponent formats use the free-text box, which is filled with the previous value passed
        ' through korrigiereDisplayFormat; other formats load the value into the numeric box
        ' instead.
        Me.m_ist_Exponentendarstellung = displayformat = ProgramManagerCommon.AnwECSRecipeAndConfig.enDisplayFormate.TN_EN Or displayformat = ProgramManagerCommon.AnwECSRecipeAndConfig.enDisplayFormate.TN_3_EN
        If Me.m_ist_Exponentendarstellung Then
            Me.tb_sollwert_exponent.Text = AnwKonfiguration.korrigiereDisplayFormat(Me.m_displayformat, Me.m_old_value)
        Else
            tb_sollwert.ValueDbl = before_sollwert
            If tb_sollwert.ValueDbl = p_recipe.KonfigDeprecatedDontUseIt(p_sollwert_no).LowRange Then
            End If
        End If
        m_real_sollwert_minimum = p_recipe.KonfigDeprecatedDontUseIt(p_sollwert_no).LowRange
        m_real_sollwert_maximum = p_recipe.KonfigDeprecatedDontUseIt(p_sollwert_no).HighRange

        ' Exactly one box is visible and reachable by Tab, so the user cannot edit the box whose
        ' value OK ignores.
        Me.tb_sollwert_exponent.Visible = Me.m_ist_Exponentendarstellung
        Me.tb_sollwert_exponent.TabStop = Me.m_ist_Exponentendarstellung
        Me.tb_sollwert.Visible = Not (Me.m_ist_Exponentendarstellung)
        Me.tb_sollwert.TabStop = Not (Me.m_ist_Exponentendarstellung)

        Me.m_sollwert_no = p_sollwert_no
        Me.m_programmabschnitt = p_programmabschnitt

        Dim sprachzugriff As ProgramManagerCommon.ECS_Sprachzugriff = ProgramManagerCommon.ECS_Sprachzugriff.getInstance()

        Me.Text = sprachzugriff.translateText(3806, m_ECS_Sprachkuerzel, "Programm-Manager") & "  -  " _
                            & My.Application.Info.CompanyName


        ' A name made only of spaces counts as empty, so the caption falls back to the window
        ' label alone; otherwise it reads, for example, "Temp °C / Abschnitt 2".
        If p_recipe.KonfigDeprecatedDontUseIt(p_sollwert_no).Name.Trim(Chr(32)).Equals("") Then
            Me.lb_fenster.Text = fensterbezeichnung
        Else
            Me.lb_fenster.Text = p_recipe.KonfigDeprecatedDontUseIt(p_sollwert_no).Name & " " & p_recipe.KonfigDeprecatedDontUseIt(p_sollwert_no).Dimension & " / " & fensterbezeichnung
        End If


    End Sub



    Private Sub DlgVfsSollwert_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' The fixed size set on load overrides whatever size the designer gave the form.
        Me.Size = New System.Drawing.Size(423, 159)

        Dim sprachzugriff As ProgramManagerCommon.ECS_Sprachzugriff = ProgramManagerCommon.ECS_Sprachzugriff.getInstance()


        ' Button captions come from the language service using the stored language code; the last
        ' argument is the German fallback text.
        Me.OK_Button.Text = sprachzugriff.translateText(301, m_ECS_Sprachkuerzel, "OK")
        Me.Cancel_Button.Text = sprachzugriff.translateText(303, m_ECS_Sprachkuerzel, "Zurück")
        Me.bt_abbrechen.Text = sprachzugriff.translateText(300, m_ECS_Sprachkuerzel, "Abbrechen")

    End Sub
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If m_ist_Exponentendarstellung = False Then
            ' With setpoint number 3 the value goes to Sollwert(2).
            m_programmabschnitt.Sollwert(m_sollwert_no - 1) = tb_sollwert.ValueDbl
        Else
            If m_eingabe_falsch = True Then
                Debug.WriteLine("Me.m_eingabe_falsch = False")
                m_eingabe_falsch = False
                Return
            Else
                ' CDbl parses using the current culture; at this point the text has already been
                ' normalised or reset by the Leave handler.
                m_programmabschnitt.Sollwert(m_sollwert_no - 1) = CDbl(Me.tb_sollwert_exponent.Text)
            End If
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub DlgVfsSollwert_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    End Sub

    Private Sub bt_abbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_abbrechen.Click
        ' Abort is separate from Cancel, so the caller can tell "Zurück" (Cancel) from "Abbrechen"
        ' (Abort).
        Me.DialogResult = Windows.Forms.DialogResult.Abort

        Me.Close()
    End Sub

    Private Sub tb_sollwert_exponent_enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb_sollwert_exponent.Enter
        ' Capturing the value on entry means a rejected edit reverts to what the box showed when
        ' focus arrived; because invalid input is always replaced by this value, it stays inside
        ' the range.
        m_old_value = CDbl(AnwKonfiguration.korrigiereDisplayFormat(Me.m_displayformat, Me.tb_sollwert_exponent.Text))

        ' Clears the red marking left by an earlier rejected entry as soon as the user returns to
        ' the box.
        Me.tb_sollwert_exponent.ForeColor = System.Drawing.SystemColors.WindowText
    End Sub

    Private Sub tb_sollwert_exponent_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb_sollwert_exponent.Leave
        Try
            Dim strig_after_convert_value As String = AnwKonfiguration.korrigiereDisplayFormat(Me.m_displayformat, Me.tb_sollwert_exponent.Text)


            Dim double_after_convert_value As Double = 0.0
            ' With range 0 to 100, typing 150 fails the maximum check and the text reverts in red;
            ' typing exactly 100 passes, because both bounds are inclusive.
            If Double.TryParse(strig_after_convert_value, double_after_convert_value) Then
                If double_after_convert_value < Me.m_real_sollwert_minimum Then
                    Me.tb_sollwert_exponent.Text = AnwKonfiguration.korrigiereDisplayFormat(Me.m_displayformat, CStr(Me.m_old_value))
                    m_eingabe_falsch = True
                    Me.tb_sollwert_exponent.ForeColor = System.Drawing.Color.Red
                    Return
                End If
                If double_after_convert_value > Me.m_real_sollwert_maximum Then
                    Me.tb_sollwert_exponent.Text = AnwKonfiguration.korrigiereDisplayFormat(Me.m_displayformat, CStr(Me.m_old_value))
                    m_eingabe_falsch = True
                    Me.tb_sollwert_exponent.ForeColor = System.Drawing.Color.Red
                    Return
                End If

                ' Accepted input is written back in its normalised form, so OK later parses the
                ' formatted text rather than what was typed.
                Me.tb_sollwert_exponent.Text = strig_after_convert_value
                m_eingabe_falsch = False
                Me.tb_sollwert_exponent.ForeColor = System.Drawing.SystemColors.WindowText
            Else
                Me.tb_sollwert_exponent.Text = AnwKonfiguration.korrigiereDisplayFormat(Me.m_displayformat, CStr(Me.m_old_value))
                m_eingabe_falsch = True
                Me.tb_sollwert_exponent.ForeColor = System.Drawing.Color.Red
            End If
        Catch ex As Exception
            ' Any exception during normalisation also restores the old value and blocks the next
            ' OK, but unlike the other rejections it leaves the text colour unchanged.
            Me.tb_sollwert_exponent.Text = AnwKonfiguration.korrigiereDisplayFormat(Me.m_displayformat, CStr(Me.m_old_value))
            m_eingabe_falsch = True
        End Try
    End Sub


End Class
