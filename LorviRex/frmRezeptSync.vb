' Shows a prompt asking the user to close the wizard so that programs can be synchronized, and
' closes it automatically when the user does not respond. The texts are translated on load for the
' language code passed to the constructor. Shown starts a 30-step countdown, and each Timer1 tick
' lowers it. The caller reads the result from DialogResult: OK (close button or timeout) means
' close the wizard, and Cancel means not now.
Imports Se.Monitor

Public Class frmRezeptSync

    Private m_iCountDown As Integer
    Private m_dordanor_sprachkuerzel As String = ""

    Public Sub New(ByVal p_dordanor_sprachkuerzel As String)
        MyBase.New()
        Try
            ' This call is required by the Windows Form Designer.
            InitializeComponent()
            ' Switching TopMost on and then off raises the form above other windows once, without
            ' keeping it pinned on top.
            Me.TopMost = True
            Me.TopMost = False
        Catch ex As Exception
            Write(ex)
        End Try
        m_dordanor_sprachkuerzel = p_dordanor_sprachkuerzel

    End Sub
    Private Sub frmRezeptSync_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Size = New System.Drawing.Size(540, 225)
        Dim dordanor As BralaRen.ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff = BralaRen.ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff.getInstance
        Me.Text = "Program-Manager  -  " & My.Application.Info.CompanyName

        Dim strMeldung As String = dordanor.translateText(9999999, m_dordanor_sprachkuerzel, "Die zentrale Rezeptverwaltung möchte die Programme synchronisieren") & ". " & dordanor.translateText(9999999, m_dordanor_sprachkuerzel, "Dafür muss dieser Wizard geschlossen sein") & ". " & dordanor.translateText(9999999, m_dordanor_sprachkuerzel, "Möchten Sie den Wizard nun schließen") & "? " & dordanor.translateText(9999999, m_dordanor_sprachkuerzel, "Wenn Sie nicht reagieren, wird sich der Wizard von selbst schließen") & "!"

        Me.lb_SyncInfo.Text = strMeldung

        bt_Jetzt_nicht.Text = dordanor.translateText(9999999, m_dordanor_sprachkuerzel, "Jetzt nicht")
        bt_wizard_schliessen.Text = dordanor.translateText(9999999, m_dordanor_sprachkuerzel, "Programm schließen")

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' The count is shown before it is decremented. The first tick displays 30, and the
            ' tick that displays 1 brings the count to 0 and closes the form, so that takes 30
            ' ticks.
            bt_wizard_schliessen.Text = String.Format("Wizard schliessen ({0:D})", m_iCountDown)
            m_iCountDown -= 1
            Me.Refresh()
            If m_iCountDown = 0 Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Catch ex As Exception
            ' The timer is stopped first so that a failing tick cannot throw and log again on
            ' every later tick.
            Timer1.Enabled = False
            Write(ex)
        End Try
    End Sub

    Private Sub frmRezeptSync_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' The countdown is set here rather than in Load, so that it starts only once the form is
        ' visible.
        m_iCountDown = 30
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Jetzt_nicht.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_wizard_schliessen.Click
        ' This is the same result as when the countdown expires.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
