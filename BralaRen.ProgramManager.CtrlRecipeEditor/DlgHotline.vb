' Shows a contact dialog whose labels, group boxes, caption and OK button are translated on load
' using the language code given to the constructor, while the address and communication fields are
' filled from resource strings. The e-mail and homepage links read the same resource keys again
' when clicked, so the shown text and the opened target come from the same entry.
Imports System.Windows.Forms

Public Class DlgHotline
    ''' <summary>
    ''' Stays empty until the constructor sets it, and is read only in the Load handler.
    ''' </summary>
    Private m_ecs_sprachkuerzel As String = ""

    ''' <summary>
    ''' The language code is stored after InitializeComponent, and Load runs later, so Load always
    ''' sees the passed code.
    ''' </summary>
    Public Sub New(ByVal ecs_sprachkuerzel As String)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.m_ecs_sprachkuerzel = ecs_sprachkuerzel
    End Sub

    Private Sub DlgHotline_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    End Sub

    ''' <summary>
    ''' Setting DialogResult before Close lets a caller of ShowDialog receive OK.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each translateText call passes a numeric text id, the stored language code and a literal
    ''' text.
    ''' </summary>
    Private Sub DlgHotline_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' -------------------------------------------------
        ' Sprachzugriff
        ' -------------------------------------------------
        Dim ecs_sprache As ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff = ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff.getInstance()

        ' -------------------------------------------------
        ' Label: kommunikation | adresse
        ' -------------------------------------------------
        Me.lb_telefon.Text = ecs_sprache.translateText(3400, Me.m_ecs_sprachkuerzel, "Telefon")
        Me.lb_internet.Text = ecs_sprache.translateText(3401, Me.m_ecs_sprachkuerzel, "Internet")
        Me.lb_fax.Text = ecs_sprache.translateText(3402, Me.m_ecs_sprachkuerzel, "Fax")
        Me.lb_email.Text = ecs_sprache.translateText(3403, Me.m_ecs_sprachkuerzel, "email")

        Me.gp_adresse.Text = ecs_sprache.translateText(3404, Me.m_ecs_sprachkuerzel, "Adresse")
        Me.gp_kommunikation.Text = ecs_sprache.translateText(3405, Me.m_ecs_sprachkuerzel, "Kommunikation")

        ' -------------------------------------------------
        ' Caption
        ' -------------------------------------------------
        Me.Text = ecs_sprache.translateText(1820, Me.m_ecs_sprachkuerzel, "Hotline")

        ' -------------------------------------------------
        ' Button: OK
        ' -------------------------------------------------
        Me.OK_Button.Text = ecs_sprache.translateText(301, Me.m_ecs_sprachkuerzel, "OK")

        ' Field contents come from resource keys and are not translated, so they stay the same in
        ' every language.
        tb_fax.Text = ECS2000.ResourcesAccess.GetTextFromResourceOfFile("str204")
        tb_firma.Text = ECS2000.ResourcesAccess.GetTextFromResourceOfFile("str200")
        tb_land.Text = ECS2000.ResourcesAccess.GetTextFromResourceOfFile("str208")
        tb_ort.Text = ECS2000.ResourcesAccess.GetTextFromResourceOfFile("str202")
        tb_strasse.Text = ECS2000.ResourcesAccess.GetTextFromResourceOfFile("str201")
        tb_telefon.Text = ECS2000.ResourcesAccess.GetTextFromResourceOfFile("str203")

        Me.ll_email.Text = ECS2000.ResourcesAccess.GetTextFromResourceOfFile("str205")
        Me.ll_homepage.Text = ECS2000.ResourcesAccess.GetTextFromResourceOfFile("str206")

        ' The size is set last, so it replaces the designer size whenever the dialog loads.
        Me.Size = New System.Drawing.Size(580, 463)
    End Sub

    Private Sub ll_email_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles ll_email.LinkClicked
        Try
            ' The "MailTo:" prefix makes the shell open the mail handler with the resource address
            ' as recipient; any failure is passed to Se.Monitor.Write instead of reaching the
            ' user.
            System.Diagnostics.Process.Start("MailTo:" & ECS2000.ResourcesAccess.GetTextFromResourceOfFile("str205"))
        Catch ex As Exception
            Se.Monitor.Write(ex)
        End Try
    End Sub

    Private Sub ll_homepage_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles ll_homepage.LinkClicked
        Try
            ' The resource text is handed to the shell unchanged, so it opens with whatever
            ' program is registered for it.
            System.Diagnostics.Process.Start(ECS2000.ResourcesAccess.GetTextFromResourceOfFile("str206"))
        Catch ex As Exception
            Se.Monitor.Write(ex)
        End Try
    End Sub
End Class
