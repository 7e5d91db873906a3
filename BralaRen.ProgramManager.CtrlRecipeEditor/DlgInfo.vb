Imports BralaRen.ProgramManager.ProgramManagerCommon

Public Class DlgInfo
    Private m_ecs_sprachkuerzel As String = ""
    Private m_my_Application_Info_ProductName As String = ""
    Private m_my_Application_Info_Version_ToString As String = ""

    ''' <summary>
    ''' InitializeComponent must run first so the controls exist. The three values are only kept
    ''' here and are read later, when Load fires.
    ''' </summary>
    Public Sub New(ByVal ecs_sprachkuerzel As String, ByVal p_my_Application_Info_ProductName As String, ByVal p_my_Application_Info_Version_ToString As String)
        InitializeComponent()
        m_ecs_sprachkuerzel = ecs_sprachkuerzel
        m_my_Application_Info_ProductName = p_my_Application_Info_ProductName
        m_my_Application_Info_Version_ToString = p_my_Application_Info_Version_ToString
    End Sub

    Private Sub DlgInfo_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Setting DialogResult gives a caller that used ShowDialog the OK result.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DlgInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim SprachZugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        Dim copyright_text As String

        Dim logo_bitmap As Bitmap = ECS2000.ResourcesAccess.GetBitmapFromResourceOfFile("bmp303")
        ' Magenta pixels in the resource bitmap become transparent, so the form background shows
        ' through around the logo.
        logo_bitmap.MakeTransparent(Color.Magenta)
        Me.pic_logo.Image = logo_bitmap
        Me.pic_logo.SizeMode = PictureBoxSizeMode.Zoom
        Me.lb_copyright.Text = ECS2000.ResourcesAccess.GetTextFromResourceOfFile("str104")
        ' Each translateText call passes a text id, the stored language code and a literal text.
        ' Here the translated label is joined with a space and the version string from the
        ' constructor.
        Me.lb_version.Text = SprachZugriff.translateText(3406, m_ecs_sprachkuerzel, "Version") + " " + m_my_Application_Info_Version_ToString
        Me.Text = SprachZugriff.translateText(1821, m_ecs_sprachkuerzel, "Info")
        Me.OK_Button.Text = SprachZugriff.translateText(301, m_ecs_sprachkuerzel, "OK")
        copyright_text = SprachZugriff.translateText(3600, m_ecs_sprachkuerzel, "ACHTUNG: Dieses Computerprogramm ist durch Urheberrechtsgesetze geschützt. Unerlaubte Vervielfältigungen dieses Programmes oder von Programmteilen wird, ebenso wie der Vertrieb unterlaubter Kopien, zivilrechtlich und straftrechtlich bis zur gesetzlichen Höchststrafe verfolgt.")
        ' These three lookups pass an empty literal. Their results are appended to the first text
        ' with no separator between them.
        copyright_text = copyright_text + SprachZugriff.translateText(3601, m_ecs_sprachkuerzel, "")
        copyright_text = copyright_text + SprachZugriff.translateText(3602, m_ecs_sprachkuerzel, "")
        copyright_text = copyright_text + SprachZugriff.translateText(3603, m_ecs_sprachkuerzel, "")
        tb_copyright.Text = copyright_text

        Me.lb_produktbezeichnung.Text = m_my_Application_Info_ProductName

        ' This runs at the end of Load, so it replaces whatever size the designer set.
        Me.Size = New Size(657, 428)

    End Sub
End Class
