<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgHotline
    Inherits DevComponents.DotNetBar.Office2007RibbonForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl()
        Me.gp_kommunikation = New DevComponents.DotNetBar.Controls.GroupPanel()
        Me.ll_homepage = New System.Windows.Forms.LinkLabel()
        Me.ll_email = New System.Windows.Forms.LinkLabel()
        Me.tb_fax = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.tb_telefon = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lb_internet = New DevComponents.DotNetBar.LabelX()
        Me.lb_email = New DevComponents.DotNetBar.LabelX()
        Me.lb_fax = New DevComponents.DotNetBar.LabelX()
        Me.lb_telefon = New DevComponents.DotNetBar.LabelX()
        Me.gp_adresse = New DevComponents.DotNetBar.Controls.GroupPanel()
        Me.tb_land = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.tb_ort = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.tb_strasse = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.tb_firma = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.gp_kommunikation.SuspendLayout()
        Me.gp_adresse.SuspendLayout()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(246, 419)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(89, 32)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "ok"
        '
        'RibbonControl1
        '
        Me.RibbonControl1.CaptionVisible = True
        Me.RibbonControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RibbonControl1.KeyTipsFont = New System.Drawing.Font("Tahoma", 7.0!)
        Me.RibbonControl1.Location = New System.Drawing.Point(4, 1)
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.RibbonControl1.Size = New System.Drawing.Size(572, 29)
        Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonControl1.TabGroupHeight = 14
        Me.RibbonControl1.TabIndex = 2
        Me.RibbonControl1.Text = "RibbonControl1"
        '
        'gp_kommunikation
        '
        Me.gp_kommunikation.CanvasColor = System.Drawing.SystemColors.Control
        Me.gp_kommunikation.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gp_kommunikation.Controls.Add(Me.ll_homepage)
        Me.gp_kommunikation.Controls.Add(Me.ll_email)
        Me.gp_kommunikation.Controls.Add(Me.tb_fax)
        Me.gp_kommunikation.Controls.Add(Me.tb_telefon)
        Me.gp_kommunikation.Controls.Add(Me.lb_internet)
        Me.gp_kommunikation.Controls.Add(Me.lb_email)
        Me.gp_kommunikation.Controls.Add(Me.lb_fax)
        Me.gp_kommunikation.Controls.Add(Me.lb_telefon)
        Me.gp_kommunikation.Location = New System.Drawing.Point(16, 36)
        Me.gp_kommunikation.Name = "gp_kommunikation"
        Me.gp_kommunikation.Size = New System.Drawing.Size(547, 175)
        '
        '
        '
        Me.gp_kommunikation.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.gp_kommunikation.Style.BackColorGradientAngle = 90
        Me.gp_kommunikation.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.gp_kommunikation.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_kommunikation.Style.BorderBottomWidth = 1
        Me.gp_kommunikation.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gp_kommunikation.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_kommunikation.Style.BorderLeftWidth = 1
        Me.gp_kommunikation.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_kommunikation.Style.BorderRightWidth = 1
        Me.gp_kommunikation.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_kommunikation.Style.BorderTopWidth = 1
        Me.gp_kommunikation.Style.CornerDiameter = 4
        Me.gp_kommunikation.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.gp_kommunikation.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.gp_kommunikation.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.gp_kommunikation.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        Me.gp_kommunikation.TabIndex = 1
        Me.gp_kommunikation.Text = "kommunikation"
        '
        'll_homepage
        '
        Me.ll_homepage.AutoSize = True
        Me.ll_homepage.Location = New System.Drawing.Point(292, 110)
        Me.ll_homepage.Name = "ll_homepage"
        Me.ll_homepage.Size = New System.Drawing.Size(194, 18)
        Me.ll_homepage.TabIndex = 7
        Me.ll_homepage.TabStop = True
        Me.ll_homepage.Text = "http://www.example-devices.example/"
        '
        'll_email
        '
        Me.ll_email.AutoSize = True
        Me.ll_email.Location = New System.Drawing.Point(299, 78)
        Me.ll_email.Name = "ll_email"
        Me.ll_email.Size = New System.Drawing.Size(181, 18)
        Me.ll_email.TabIndex = 6
        Me.ll_email.TabStop = True
        Me.ll_email.Text = "support@example-devices.example"
        '
        'tb_fax
        '
        Me.tb_fax.Border.Class = "TextBoxBorder"
        Me.tb_fax.Location = New System.Drawing.Point(259, 44)
        Me.tb_fax.Name = "tb_fax"
        Me.tb_fax.ReadOnly = True
        Me.tb_fax.Size = New System.Drawing.Size(266, 25)
        Me.tb_fax.TabIndex = 5
        Me.tb_fax.Text = "+49 (0) 1234 56789-1"
        '
        'tb_telefon
        '
        Me.tb_telefon.Border.Class = "TextBoxBorder"
        Me.tb_telefon.Location = New System.Drawing.Point(259, 12)
        Me.tb_telefon.Name = "tb_telefon"
        Me.tb_telefon.ReadOnly = True
        Me.tb_telefon.Size = New System.Drawing.Size(266, 25)
        Me.tb_telefon.TabIndex = 4
        Me.tb_telefon.Text = "+49 (0) 1234 56789-0"
        '
        'lb_internet
        '
        Me.lb_internet.BackColor = System.Drawing.Color.Transparent
        Me.lb_internet.Location = New System.Drawing.Point(18, 107)
        Me.lb_internet.Name = "lb_internet"
        Me.lb_internet.Size = New System.Drawing.Size(224, 23)
        Me.lb_internet.TabIndex = 3
        Me.lb_internet.Text = "internet"
        '
        'lb_email
        '
        Me.lb_email.BackColor = System.Drawing.Color.Transparent
        Me.lb_email.Location = New System.Drawing.Point(18, 75)
        Me.lb_email.Name = "lb_email"
        Me.lb_email.Size = New System.Drawing.Size(224, 23)
        Me.lb_email.TabIndex = 2
        Me.lb_email.Text = "email"
        '
        'lb_fax
        '
        Me.lb_fax.BackColor = System.Drawing.Color.Transparent
        Me.lb_fax.Location = New System.Drawing.Point(18, 43)
        Me.lb_fax.Name = "lb_fax"
        Me.lb_fax.Size = New System.Drawing.Size(224, 23)
        Me.lb_fax.TabIndex = 1
        Me.lb_fax.Text = "fax"
        '
        'lb_telefon
        '
        Me.lb_telefon.BackColor = System.Drawing.Color.Transparent
        Me.lb_telefon.Location = New System.Drawing.Point(18, 11)
        Me.lb_telefon.Name = "lb_telefon"
        Me.lb_telefon.Size = New System.Drawing.Size(224, 23)
        Me.lb_telefon.TabIndex = 0
        Me.lb_telefon.Text = "telefon"
        '
        'gp_adresse
        '
        Me.gp_adresse.CanvasColor = System.Drawing.SystemColors.Control
        Me.gp_adresse.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gp_adresse.Controls.Add(Me.tb_land)
        Me.gp_adresse.Controls.Add(Me.tb_ort)
        Me.gp_adresse.Controls.Add(Me.tb_strasse)
        Me.gp_adresse.Controls.Add(Me.tb_firma)
        Me.gp_adresse.Location = New System.Drawing.Point(17, 222)
        Me.gp_adresse.Name = "gp_adresse"
        Me.gp_adresse.Size = New System.Drawing.Size(547, 185)
        '
        '
        '
        Me.gp_adresse.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.gp_adresse.Style.BackColorGradientAngle = 90
        Me.gp_adresse.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.gp_adresse.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_adresse.Style.BorderBottomWidth = 1
        Me.gp_adresse.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gp_adresse.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_adresse.Style.BorderLeftWidth = 1
        Me.gp_adresse.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_adresse.Style.BorderRightWidth = 1
        Me.gp_adresse.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_adresse.Style.BorderTopWidth = 1
        Me.gp_adresse.Style.CornerDiameter = 4
        Me.gp_adresse.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.gp_adresse.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.gp_adresse.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.gp_adresse.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        Me.gp_adresse.TabIndex = 2
        Me.gp_adresse.Text = "adresse"
        '
        'tb_land
        '
        Me.tb_land.Border.Class = "TextBoxBorder"
        Me.tb_land.Location = New System.Drawing.Point(17, 116)
        Me.tb_land.Name = "tb_land"
        Me.tb_land.ReadOnly = True
        Me.tb_land.Size = New System.Drawing.Size(507, 25)
        Me.tb_land.TabIndex = 3
        Me.tb_land.Text = "Germany"
        '
        'tb_ort
        '
        Me.tb_ort.Border.Class = "TextBoxBorder"
        Me.tb_ort.Location = New System.Drawing.Point(17, 82)
        Me.tb_ort.Name = "tb_ort"
        Me.tb_ort.ReadOnly = True
        Me.tb_ort.Size = New System.Drawing.Size(507, 25)
        Me.tb_ort.TabIndex = 2
        Me.tb_ort.Text = "D-12345 Musterstadt"
        '
        'tb_strasse
        '
        Me.tb_strasse.Border.Class = "TextBoxBorder"
        Me.tb_strasse.Location = New System.Drawing.Point(17, 48)
        Me.tb_strasse.Name = "tb_strasse"
        Me.tb_strasse.ReadOnly = True
        Me.tb_strasse.Size = New System.Drawing.Size(507, 25)
        Me.tb_strasse.TabIndex = 1
        Me.tb_strasse.Text = "Musterweg 1"
        '
        'tb_firma
        '
        Me.tb_firma.Border.Class = "TextBoxBorder"
        Me.tb_firma.Location = New System.Drawing.Point(17, 14)
        Me.tb_firma.Name = "tb_firma"
        Me.tb_firma.ReadOnly = True
        Me.tb_firma.Size = New System.Drawing.Size(507, 25)
        Me.tb_firma.TabIndex = 0
        Me.tb_firma.Text = "Example Devices Inc."
        '
        'DlgHotline
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(580, 463)
        Me.Controls.Add(Me.gp_adresse)
        Me.Controls.Add(Me.gp_kommunikation)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Controls.Add(Me.OK_Button)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgHotline"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "hotline"
        Me.gp_kommunikation.ResumeLayout(False)
        Me.gp_kommunikation.PerformLayout()
        Me.gp_adresse.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents gp_kommunikation As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents gp_adresse As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents lb_telefon As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_internet As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_email As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_fax As DevComponents.DotNetBar.LabelX
    Friend WithEvents tb_telefon As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents tb_fax As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents tb_ort As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents tb_strasse As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents tb_firma As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents tb_land As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents ll_homepage As System.Windows.Forms.LinkLabel
    Friend WithEvents ll_email As System.Windows.Forms.LinkLabel

End Class
