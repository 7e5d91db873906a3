' Lets the user set one temperature setpoint of a program section in one of two ways: as a target
' temperature plus hours, minutes and seconds, or as a gradient per minute starting from the
' previous segment's temperature. The constructor fills both input groups from the previous
' segment and the recipe configuration. The radio buttons choose which group is editable, and a
' switch converts the values of the group left behind into the chosen one. OK writes the
' temperature and the resulting section time into the HlpProgrammabschnitt passed in. The shared
' flag m_eingabe_gesperrt is set around programmatic control changes, so the change handlers and
' conversions ignore the dialog's own updates. The chosen mode is kept in My.Settings.
Imports BralaRen.ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff
Imports BralaRen.ProgramManager.ProgramManagerCommon

Public Class DlgVfsGradientenOderTemperatur

    ''' <summary>
    ''' The section being edited. Only OK_Button_Click writes into it, so Cancel and Abort leave it
    ''' unchanged.
    ''' </summary>
    Private m_programmabschnitt As HlpProgrammabschnitt
    ''' <summary>
    ''' Setpoint number. The recipe configuration is indexed with it directly, while the section's
    ''' Sollwert array is written at this number minus one.
    ''' </summary>
    Private m_temp_No As Short
    ''' <summary>
    ''' Start temperature of the section, taken from the previous segment. Each gradient/time
    ''' conversion and the OK calculation measure the temperature change from this value.
    ''' </summary>
    Private m_before_temperatur As Double = 0 ' in 0.1 Grad
    ''' <summary>
    ''' Last accepted gradient. It is restored into tb_gradient when the text does not parse, and
    ''' its sign decides which way di_gradient jumps when it reaches zero.
    ''' </summary>
    Private m_last_gradient As Double = 0 ' in 0.1 Grad
    Private m_last_temperatur As Double = 0 ' in 0.1 Grad

    ''' <summary>
    ''' While True, the change handlers and both conversion routines return at once. It is set
    ''' around programmatic updates to stop controls from feeding values back into each other.
    ''' </summary>
    Private m_eingabe_gesperrt As Boolean = False

    Private m_ECS_Sprachkuerzel As String

    Public Sub New(ByVal p_zielNo As Short, _
                   ByVal fensterbezeichnung As String, _
                   ByRef p_programmabschnitt As HlpProgrammabschnitt, _
                   ByRef p_recipe As AnwRezept, _
                   ByVal ecs_sprachkuerzel As String, _
                   ByVal ist_AufkohlProgramm As Boolean, _
                   ByVal temperatur_sollwert_no As Integer, _
                   ByVal before_temperatur As Double, _
                   ByVal before_segment_abschnittszeit As Long)


        ' Locked before InitializeComponent so that change events raised by the designer code are
        ' ignored.
        m_eingabe_gesperrt = True

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_eingabe_gesperrt = False
        m_ECS_Sprachkuerzel = ecs_sprachkuerzel

        Me.Tag = p_zielNo

        ' Übersetzungen rein
        Dim m_trans As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

        Me.Text = m_trans.translateText(3806, m_ECS_Sprachkuerzel, "Programm-Manager") & _
                    "  -  " & My.Application.Info.CompanyName
        lb_fenster.Text = fensterbezeichnung
        m_programmabschnitt = p_programmabschnitt

        ' Locked again while the defaults are loaded. Setting a radio button below raises
        ' CheckedChanged, which still enables or disables the groups but skips the conversion
        ' because of the lock.
        m_eingabe_gesperrt = True


        ' Restores the mode used last time; only the radio button that should be selected is set.
        If My.Settings.GradientenEingabeBevorzugen Then
            rb_gradienten.Checked = My.Settings.GradientenEingabeBevorzugen
        Else
            rb_temperatur_abschnittszeit.Checked = Not My.Settings.GradientenEingabeBevorzugen
        End If


        ' Minutes and seconds step by 15. Their ValueChanged handlers wrap the values 60 and -1
        ' around.
        ii_stunden.Increment = 1
        ii_minuten.Increment = 15
        ii_sekunden.Increment = 15
        ii_stunden.DisplayFormat = "00"
        ii_minuten.DisplayFormat = "00"
        ii_sekunden.DisplayFormat = "00"

        ' Prüfen, ob es einen Vorgänger gibt, dafür ist before_segment_abschnittszeit größer oder gleich 0
        If before_segment_abschnittszeit >= 0 Then
            ' Splits the previous segment's time into hours, minutes and seconds. For example,
            ' 3725 s gives 1 h, then floor(125 / 60) = 2 min, leaving 5 s.
            Dim l_h As Long = Math.Floor(before_segment_abschnittszeit / 3600)
            Dim l_m As Long = Math.Floor((before_segment_abschnittszeit - (l_h * 3600)) / 60)
            If (l_m < 0) Then
                l_m = 0
            End If
            Dim l_s As Long = before_segment_abschnittszeit - (l_h * 3600) - (l_m * 60)
            If (l_s < 0) Then
                l_s = 0
            End If

            ii_stunden.Value = l_h
            ii_minuten.Value = l_m
            ii_sekunden.Value = l_s
        Else
            ii_stunden.Value = 0
            ii_minuten.Value = 0
            ii_sekunden.Value = 0
        End If

        m_temp_No = temperatur_sollwert_no
        ' Both temperature inputs take range, step and decimal places from the same configuration
        ' entry, so values copied between them fit either control.
        ii_temperatur.init(p_recipe.KonfigDeprecatedDontUseIt(m_temp_No).LowRange, p_recipe.KonfigDeprecatedDontUseIt(m_temp_No).HighRange, AnwECSRecipeAndConfig.getNachkommastellen(p_recipe.KonfigDeprecatedDontUseIt(m_temp_No).Format), HorizontalAlignment.Right)
        ii_temperatur.Increment = AnwKonfiguration.SollwertInkrementBySollwert(p_recipe.KonfigDeprecatedDontUseIt(m_temp_No))

        ii_temperatur_abschnittszeit.init(p_recipe.KonfigDeprecatedDontUseIt(m_temp_No).LowRange, p_recipe.KonfigDeprecatedDontUseIt(m_temp_No).HighRange, AnwKonfiguration.SollwertInkrementBySollwert(p_recipe.KonfigDeprecatedDontUseIt(m_temp_No)), AnwECSRecipeAndConfig.getNachkommastellen(p_recipe.KonfigDeprecatedDontUseIt(m_temp_No).Format))


        ' Both temperature inputs start at the previous segment's temperature. A conversion made
        ' before any edit therefore sees a temperature change of zero.
        m_before_temperatur = before_temperatur
        m_last_temperatur = m_before_temperatur
        ii_temperatur.Value = m_before_temperatur
        ii_temperatur_abschnittszeit.ValueDbl = m_before_temperatur
        Debug.WriteLine("before: " & m_before_temperatur & ", val: " & ii_temperatur_abschnittszeit.ValueDbl)


        ' The gradient spinner covers -50 to 50 in steps of 0.1. di_gradient_ValueChanged keeps it
        ' away from 0 and from both limits.
        di_gradient.DisplayFormat = AnwECSRecipeAndConfig.TransformRecipeDisplayformat2ControlInputFormat(AnwECSRecipeAndConfig.enDisplayFormate.F2)
        di_gradient.Increment = 0.1
        di_gradient.MaxValue = 50
        di_gradient.MinValue = -50
        If rb_gradienten.Checked Then
            di_gradient.Value = 0.83
            tb_gradient.Text = 0.83  ' Problem, wenn das Ding sofort mit 0.00 besetzt wird, dann kann man keine negativen Gradienten eingeben
        Else
            di_gradient.Value = 3.0
            tb_gradient.Text = 3 ' Problem, wenn das Ding sofort mit 0.00 besetzt wird, dann kann man keine negativen Gradienten eingeben
        End If
        ' Seeds m_last_gradient, so a failed parse of tb_gradient falls back to this default.
        m_last_gradient = di_gradient.Value

        ' Unlocked only once all defaults are in place; from here on, user edits drive the
        ' handlers.
        m_eingabe_gesperrt = False


    End Sub

    ''' <summary>
    ''' Replaces the captions with texts looked up by fixed text ids for the chosen language. This
    ''' overwrites the caption passed to the constructor in lb_fenster and fixes the window size.
    ''' </summary>
    Private Sub DlgVfsGradientenOderTemperatur_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Übersetzungen rein
        Dim m_trans As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

        OK_Button.Text = m_trans.translateText(301, m_ECS_Sprachkuerzel, "OK")
        Cancel_Button.Text = m_trans.translateText(303, m_ECS_Sprachkuerzel, "Zurück")
        bt_abbrechen.Text = m_trans.translateText(300, m_ECS_Sprachkuerzel, "Abbrechen")
        Me.Text = m_trans.translateText(3806, m_ECS_Sprachkuerzel, "Programm-Manager") & _
            "  -  " & My.Application.Info.CompanyName
        Me.lb_fenster.Text = m_trans.translateText(2909, m_ECS_Sprachkuerzel, "Temperatur- und Abschnittszeiteingabe")


        Me.lb_temperatur.Text = m_trans.translateText(211, m_ECS_Sprachkuerzel, "Temperatur [°C]")
        Me.lb_temperatur_abschnittszeit.Text = m_trans.translateText(211, m_ECS_Sprachkuerzel, "Temperatur [°C]")
        Me.lb_gradient.Text = m_trans.translateText(400, m_ECS_Sprachkuerzel, "Gradient")
        Me.gp_gradienten.Text = m_trans.translateText(3000, m_ECS_Sprachkuerzel, "Gradienten-Eingabe")
        Me.gp_temperatur_abschnittszeit.Text = m_trans.translateText(2909, m_ECS_Sprachkuerzel, "Temperatur- und Abschnittszeiteingabe")


        Me.Size = New Size(593, 399)

    End Sub

    Private Sub DlgVfsGradientenOderTemperatur_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
    End Sub

    ''' <summary>
    ''' Mirrors the temperature into the other group's field. The lock stops that control's handler
    ''' from copying the value straight back.
    ''' </summary>
    Private Sub ii_gradienten_temperatur_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ii_temperatur.ValueChanged

        If m_eingabe_gesperrt Then
            Exit Sub
        End If

        m_eingabe_gesperrt = True

        ii_temperatur_abschnittszeit.ValueDbl = ii_temperatur.Value

        m_eingabe_gesperrt = False

    End Sub

    ''' <summary>
    ''' The same mirror in the opposite direction, from the time group's temperature into
    ''' ii_temperatur.
    ''' </summary>
    Private Sub ii_temperatur_abschnittszeit_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ii_temperatur_abschnittszeit.ValueChanged

        If m_eingabe_gesperrt Then
            Exit Sub
        End If

        m_eingabe_gesperrt = True

        ii_temperatur.Value = ii_temperatur_abschnittszeit.ValueDbl

        m_eingabe_gesperrt = False

    End Sub

    ''' <summary>
    ''' On each edit the text is parsed and clamped one step inside the limits, so 60 is remembered
    ''' as 49.9 and -60 as -49.9. Only m_last_gradient takes the clamped value; the text stays as
    ''' typed until tb_gradient_Leave.
    ''' </summary>
    Private Sub tb_gradient_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb_gradient.TextChanged
        ' wird nur beim Editieren aufgerufen
        If m_eingabe_gesperrt Then
            Exit Sub
        End If

        Dim l_gradient As Double
        Try
            l_gradient = CType(tb_gradient.Text, Double)
            If l_gradient > di_gradient.MaxValue Then
                l_gradient = di_gradient.MaxValue - di_gradient.Increment
            End If
            If l_gradient < di_gradient.MinValue Then
                l_gradient = di_gradient.MinValue + di_gradient.Increment
            End If
            m_last_gradient = l_gradient
        Catch ex As Exception
            ' Text that cannot be converted is replaced by the last accepted gradient. That raises
            ' TextChanged once more, and this time the parse succeeds.
            tb_gradient.Text = m_last_gradient
        End Try

    End Sub

    Private Sub di_gradient_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles di_gradient.ValueChanged
        If m_eingabe_gesperrt Then
            Exit Sub
        End If

        ' Der Wert 0 für den Gradienten ist verboten, da sonst die Zeit unendlich groß oder gar undefiniert wäre

        '   Beispiel: 

        ' Ausgangswert 0.05, also + 0.05
        ' - soll bei 0 auf -0.05 springen
        ' + soll bei 0 auf + 0.05 springen

        ' Ausgangswert -0.05, also - 0.05
        ' + soll bei 0 auf -0.05 springen
        ' - soll bei 0 auf 0.05 springen

        If di_gradient.Value = 0 Then
            ' Abtasten, ob gerade das + oder das - gedrückt wurde
            If m_last_gradient > 0 Then
                ' The sign of m_last_gradient picks the jump. A positive last value gives -0.1 and
                ' any other gives +0.1, with the Increment of 0.1. The reassignment raises
                ' ValueChanged again, but the new value matches none of the cases.
                di_gradient.Value = -di_gradient.Increment
            Else
                di_gradient.Value = di_gradient.Increment
            End If
            m_last_gradient = di_gradient.Value
        End If

        ' Reaching a limit moves the value one whole unit back inside, so 50 becomes 49 and -50
        ' becomes -49.
        If di_gradient.Value = di_gradient.MaxValue Then
            di_gradient.Value = di_gradient.MaxValue - 1
            m_last_gradient = di_gradient.Value
        End If
        If di_gradient.Value = di_gradient.MinValue Then
            di_gradient.Value = di_gradient.MinValue + 1
            m_last_gradient = di_gradient.Value
        End If

    End Sub

    Private Sub ii_stunden_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ii_stunden.ValueChanged
        If m_eingabe_gesperrt Then
            Exit Sub
        End If

    End Sub

    Private Sub ii_minuten_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ii_minuten.ValueChanged
        If m_eingabe_gesperrt Then
            Exit Sub
        End If

        ' Wraps the minutes: 60 becomes 0 and -1 becomes 59. Stepping past either end cycles
        ' around without carrying into the hours, so 45 plus one step of 15 shows 00.
        If ii_minuten.Value = 60 Then
            ii_minuten.Value = 0
        End If
        If ii_minuten.Value = -1 Then
            ii_minuten.Value = 59
        End If

        If ii_minuten.Value = 60 Then
            ii_minuten.Value = 59
        End If
        If ii_minuten.Value = -1 Then
            ii_minuten.Value = 0
        End If

    End Sub

    Private Sub ii_sekunden_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ii_sekunden.ValueChanged
        If m_eingabe_gesperrt Then
            Exit Sub
        End If
        ' Same wrap for seconds: 60 becomes 0 and -1 becomes 59.
        If ii_sekunden.Value = 60 Then
            ii_sekunden.Value = 0
        End If
        If ii_sekunden.Value = -1 Then
            ii_sekunden.Value = 59
        End If

        If ii_sekunden.Value = 60 Then
            ii_sekunden.Value = 59
        End If
        If ii_sekunden.Value = -1 Then
            ii_sekunden.Value = 0
        End If

    End Sub

    ''' <summary>
    ''' Converts temperature and time into a gradient per minute. Going from 800 to 850 in 1 h 0 min
    ''' 0 s gives 50 / (3600 / 60) = 0.833…, shown as 0.83.
    ''' </summary>
    Private Sub uebertrageTemperaturAbschnittszeitEingabeNachGradientenEingabe()
        If m_eingabe_gesperrt Then
            Exit Sub
        End If
        Debug.WriteLine("uebertrageTemperaturAbschnittszeitEingabeNachGradientenEingabe")

        m_eingabe_gesperrt = True

        Dim abschnittszeitSekunden As Integer = ii_sekunden.Value + (ii_minuten.Value * 60) + (ii_stunden.Value * 3600)

        ' Wenn Abschnittszeitsekunden == 0, wird der Gradient als 0 angesehen
        If abschnittszeitSekunden = 0 Then
            ' With the lock set, the spinner's zero avoidance does not run. So di_gradient stays
            ' at 0 and tb_gradient keeps its previous text.
            di_gradient.Value = 0
        Else
            ' The tiny offset before Math.Round, which rounds halves to even, lifts exact halves
            ' upward. For example, 0.125 becomes 0.13 instead of 0.12.
            Dim gradient As Double = ((ii_temperatur.Value - m_before_temperatur) / (abschnittszeitSekunden / 60)) + 0.000000005
            gradient = Math.Round(gradient, 2)

            tb_gradient.Text = gradient
            di_gradient.Value = gradient
        End If

        checkObGradientNullIstAndSetOKButton()

        m_eingabe_gesperrt = False
    End Sub

    ''' <summary>
    ''' Converts tb_gradient into a section time: seconds = 60 * |change / gradient|. A change of 50
    ''' at 0.83 gives about 3614.46, stored as 3614 and shown as 1 h 0 min 14 s. Abs keeps the time
    ''' positive for a falling temperature.
    ''' </summary>
    Private Sub uebertrageGradientenEingabeNachTemperaturAbschnittszeitEingabe()

        If m_eingabe_gesperrt Then
            Exit Sub
        End If
        Debug.WriteLine("uebertrageGradientenEingabeNachTemperaturAbschnittszeitEingabe")

        m_eingabe_gesperrt = True

        ' A gradient of 0 would make the time endless, so it becomes 0.01, as OK makes it.
        If CType(tb_gradient.Text, Double) = 0 Then
            tb_gradient.Text = 0.01
        End If

        ' Subtracts the same small offset that the opposite conversion adds before rounding.
        Dim abschnittszeitSekunden As Long = 60 * Math.Abs((ii_temperatur.Value - m_before_temperatur) / (CType(tb_gradient.Text, Double) - 0.000000005))
        ii_stunden.Value = Math.Floor(abschnittszeitSekunden / 3600)
        ii_minuten.Value = Math.Floor((abschnittszeitSekunden - (ii_stunden.Value * 3600)) / 60)
        ii_sekunden.Value = (abschnittszeitSekunden - (ii_stunden.Value * 3600) - (ii_minuten.Value * 60))

        checkObGradientNullIstAndSetOKButton()

        m_eingabe_gesperrt = False
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' wenn der Gradient 0 ist, so würde die Zeit unendlich groß werden
        If CType(tb_gradient.Text, Double) = 0 Then
            tb_gradient.Text = 0.01
        End If

        'Hier werden die Daten eingetragen
        m_programmabschnitt.Sollwert(m_temp_No - 1) = ii_temperatur.Value

        m_programmabschnitt.AbschnittszeitSekunden = ii_stunden.Value * 3600 + ii_minuten.Value * 60 + ii_sekunden.Value
        ' The temperature always comes from ii_temperatur, which the mirror handlers keep equal to
        ' the other field. The time comes from the h/m/s fields in time mode. In gradient mode it
        ' is recomputed as whole minutes: a change of 50 at 0.83 gives Round(60.24) = 60, so 3600
        ' s.
        If rb_temperatur_abschnittszeit.Checked Then
            m_programmabschnitt.AbschnittszeitSekunden = ii_stunden.Value * 3600 + ii_minuten.Value * 60 + ii_sekunden.Value
        Else
            m_programmabschnitt.AbschnittszeitSekunden = Math.Abs(Math.Round((ii_temperatur.Value - m_before_temperatur) / CType(tb_gradient.Text, Double)) * 60)

        End If
        ' korrigieren: wenn die Abschnittszeit bei 0:0:0 steht
        If m_programmabschnitt.AbschnittszeitSekunden = 0 Then
            ' A zero time is stored as one minute.
            m_programmabschnitt.AbschnittszeitSekunden = 60
        End If

        'diese Sollwert wurde eingegeben
        m_programmabschnitt.addSollwertNoEingabe(m_temp_No)

        'OK
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Both radio handlers run the same code and read only the radios' states, so either one
    ''' raising the event has the same effect. The selected group is enabled and the choice is
    ''' stored in My.Settings. The values of the group left behind are then converted into the
    ''' selected one.
    ''' </summary>
    Private Sub rb_temperatur_abschnittszeit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rb_temperatur_abschnittszeit.CheckedChanged
        gp_temperatur_abschnittszeit.Enabled = rb_temperatur_abschnittszeit.Checked
        gp_gradienten.Enabled = rb_gradienten.Checked
        My.Settings.GradientenEingabeBevorzugen = rb_gradienten.Checked
        If rb_gradienten.Checked Then
            uebertrageTemperaturAbschnittszeitEingabeNachGradientenEingabe()
        Else
            uebertrageGradientenEingabeNachTemperaturAbschnittszeitEingabe()
        End If
    End Sub

    ''' <summary>
    ''' Identical to rb_temperatur_abschnittszeit_CheckedChanged, so selecting either radio button
    ''' has the same effect.
    ''' </summary>
    Private Sub rb_gradienten_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rb_gradienten.CheckedChanged
        gp_temperatur_abschnittszeit.Enabled = rb_temperatur_abschnittszeit.Checked
        gp_gradienten.Enabled = rb_gradienten.Checked
        My.Settings.GradientenEingabeBevorzugen = rb_gradienten.Checked
        If rb_gradienten.Checked Then
            uebertrageTemperaturAbschnittszeitEingabeNachGradientenEingabe()
        Else
            uebertrageGradientenEingabeNachTemperaturAbschnittszeitEingabe()
        End If
    End Sub

    Private Function checkObGradientNullIstAndSetOKButton() As Boolean
        Dim abschnittszeitSekunden As Long = 60 * Math.Abs(ii_temperatur.Value - m_before_temperatur) / (CType(tb_gradient.Text, Double) - 0.000000005)
    End Function

    ''' <summary>
    ''' On leaving the box, the gradient is rounded to two decimals and clamped as in
    ''' tb_gradient_TextChanged, so 0.8349 becomes 0.83. The result is written back under the lock
    ''' so TextChanged does not run again.
    ''' </summary>
    Private Sub tb_gradient_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tb_gradient.Leave
        ' auf 2 Nachkommastellen begrenzen 
        Dim l_gradient As Double = CType(tb_gradient.Text, Double)

        l_gradient = Math.Round(l_gradient, 2)

        If l_gradient > di_gradient.MaxValue Then
            l_gradient = di_gradient.MaxValue - di_gradient.Increment
        End If
        If l_gradient < di_gradient.MinValue Then
            l_gradient = di_gradient.MinValue + di_gradient.Increment
        End If
        m_eingabe_gesperrt = True
        tb_gradient.Text = l_gradient
        m_last_gradient = l_gradient
        m_eingabe_gesperrt = False

    End Sub

    ''' <summary>
    ''' Closes without writing into the section, like Cancel_Button_Click. The caller can tell the
    ''' two apart only by Abort versus Cancel in DialogResult.
    ''' </summary>
    Private Sub bt_abbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_abbrechen.Click
        'Abbrechen
        DialogResult = DialogResult.Abort
        Me.Close()
    End Sub

    Private Sub gp_gradienten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gp_gradienten.Click
        rb_gradienten.Checked = True

    End Sub

    Private Sub gp_temperatur_abschnittszeit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gp_temperatur_abschnittszeit.Click
        rb_temperatur_abschnittszeit.Checked = True
    End Sub

End Class
