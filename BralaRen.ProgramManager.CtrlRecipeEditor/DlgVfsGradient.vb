''' <summary>
''' A dialog for setting a target temperature and a gradient in °C/min for one program section, then
''' writing the temperature setpoint and a derived section duration into the section object it was
''' given. The constructor sets up the temperature input from the recipe's configuration for that
''' setpoint and starts it at the previous temperature. The gradient input runs from -50 to 50 in
''' steps of 0.25 and starts at 3. The gradient handler keeps the value away from zero so that OK
''' can divide by it. Only OK changes the section; Cancel and the abort button just close the dialog
''' with Cancel or Abort.
''' </summary>
Public Class DlgVfsGradient
    Private m_programmabschnitt As HlpProgrammabschnitt
    ''' <summary>
    ''' Setpoint number used to look up the recipe configuration; OK writes the value to Sollwert at
    ''' index m_temp_No - 1.
    ''' </summary>
    Private m_temp_No As Short

    ''' <summary>
    ''' Start temperature of the section; OK measures the temperature difference from this value.
    ''' </summary>
    Private m_before_temperatur As Double = 0.0

    ''' <summary>
    ''' Sign of the last gradient; the zero handler uses it to decide which way to step past zero.
    ''' It is set only here at start and when zero is hit.
    ''' </summary>
    Private m_last_gradient As Double = 0.0
    Private m_last_temperatur As Double = 0.0

    Private m_ECS_Sprachkuerzel As String

    Public Sub New(ByVal p_zielNo As Short, ByVal fensterbezeichnung As String, ByRef p_programmabschnitt As HlpProgrammabschnitt, ByRef p_recipe As AnwRezept, ByVal ecs_sprachkuerzel As String, ByVal temperatur_sollwert_no As Int32, ByVal before_temperatur As Double)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        m_ECS_Sprachkuerzel = ecs_sprachkuerzel

        Me.Tag = p_zielNo

        '------------------------------------------------
        'titel aus config
        '------------------------------------------------
        Dim con As ProgramManagerCommon.ECS_Sprachzugriff = ProgramManagerCommon.ECS_Sprachzugriff.getInstance()
        Me.Text = con.translateText(3806, m_ECS_Sprachkuerzel, "Programm-Manager") & "  -  " & My.Application.Info.CompanyName

        '-------------------------------------------
        'gradient-typ
        'ein|ausgang
        '-------------------------------------------
        Me.lb_fenster.Text = fensterbezeichnung

        Me.m_programmabschnitt = p_programmabschnitt

        '------------------------------------------
        'temperatur
        '------------------------------------------
        Me.m_temp_No = temperatur_sollwert_no
        Me.ii_temperatur.init(CInt(p_recipe.KonfigDeprecatedDontUseIt(m_temp_No).LowRange), _
                              CInt(p_recipe.KonfigDeprecatedDontUseIt(m_temp_No).HighRange), _
                              ProgramManagerCommon.AnwECSRecipeAndConfig.getNachkommastellen(p_recipe.KonfigDeprecatedDontUseIt(m_temp_No).Format), _
                              HorizontalAlignment.Right)

        Me.ii_temperatur.Increment = CInt(AnwKonfiguration.SollwertInkrementBySollwert(p_recipe.KonfigDeprecatedDontUseIt(m_temp_No)))
        Me.m_before_temperatur = before_temperatur
        Me.m_last_temperatur = m_before_temperatur
        ' CInt rounds to the nearest integer (midpoint values go to the even number), so the shown
        ' value can differ from m_before_temperatur.
        Me.ii_temperatur.Value = CInt(m_before_temperatur)

        '-------------------------------------------------------
        'GRADIENT      -50/+50
        '-------------------------------------------------------
        Me.di_gradient.init(-50, 50, 2, HorizontalAlignment.Right)
        Me.di_gradient.Increment = 0.25
        Me.di_gradient.Value = 3
        Me.m_last_gradient = Me.di_gradient.Value

    End Sub

#Region "eigene Schnittstelle"

#End Region

#Region "Form-EVENTS"

    Private Sub OK_Button_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles OK_Button.Click
        m_programmabschnitt.Sollwert(m_temp_No - 1) = ii_temperatur.Value
        ' Minutes are rounded before converting to seconds, so the duration is always whole
        ' minutes. For example, 20 to 80 °C at 3 °C/min gives 60/3 = 20, so 1200 s. Abs makes the
        ' result positive even when the gradient's sign does not match the direction of change.
        m_programmabschnitt.AbschnittszeitSekunden = Math.Abs(Math.Round((ii_temperatur.Value - m_before_temperatur) / di_gradient.Value) * 60)
        ' A zero result occurs when the temperatures are equal or when the difference is small;
        ' for example, 20 to 21 at 3 gives 0.33, which rounds to 0. Such cases get a minimum of 60
        ' s.
        If m_programmabschnitt.AbschnittszeitSekunden = 0 Then
            m_programmabschnitt.AbschnittszeitSekunden = 60
        End If
        m_programmabschnitt.addSollwertNoEingabe(m_temp_No)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        '------------------------------------------------------------------
        'beenden
        '------------------------------------------------------------------
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

#End Region

#Region "local-Implementation"

    Private Sub DlgVfsGradient_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Size = New System.Drawing.Size(400, 200)

        Dim ecs_sprache As ProgramManagerCommon.ECS_Sprachzugriff = ProgramManagerCommon.ECS_Sprachzugriff.getInstance()
        lb_gradient.Text = ecs_sprache.translateText(400, m_ECS_Sprachkuerzel, "Gradient") & " [°C/min]"

        lb_temperatur.Text = ecs_sprache.translateText(1003, m_ECS_Sprachkuerzel, "Temperatur") & " [°C]"

        '------------------------------------------------------
        'button
        '------------------------------------------------------
        Me.OK_Button.Text = ecs_sprache.translateText(301, m_ECS_Sprachkuerzel, "OK")
        Me.Cancel_Button.Text = ecs_sprache.translateText(303, m_ECS_Sprachkuerzel, "Zurück")
        Me.bt_abbrechen.Text = ecs_sprache.translateText(300, m_ECS_Sprachkuerzel, "Abbrechen")
    End Sub

    Private Sub ii_temperatur_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ii_temperatur.ValueChanged

    End Sub

    Private Sub di_gradient_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles di_gradient.ValueChanged
        ' Zero is never kept, because OK divides by the gradient. Stepping down from 0.25 lands on
        ' 0 and jumps to -0.25; from a negative value it jumps to +0.25. The new value is nonzero,
        ' so the event this assignment raises changes nothing.
        If di_gradient.Value = 0 Then
            If m_last_gradient > 0 Then
                'was negatives ist gewollt
                di_gradient.Value = -di_gradient.Increment
            Else
                di_gradient.Value = di_gradient.Increment
            End If
            m_last_gradient = di_gradient.Value
        End If
    End Sub

    Private Sub DlgVfsGradient_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
    End Sub
#End Region

    Private Sub bt_abbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_abbrechen.Click
        ' Abort is a separate result from Cancel_Button's Cancel, so the two close paths can be
        ' told apart.
        Me.DialogResult = DialogResult.Abort
        Me.Close()
    End Sub
End Class
