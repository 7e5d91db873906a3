<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgInfo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgInfo))
        Me.OK_Button = New System.Windows.Forms.Button
        Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl
        Me.pic_watermark = New System.Windows.Forms.PictureBox
        Me.lb_produktbezeichnung = New DevComponents.DotNetBar.LabelX
        Me.lb_version = New DevComponents.DotNetBar.LabelX
        Me.tb_copyright = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.lb_copyright = New DevComponents.DotNetBar.LabelX
        Me.pic_logo = New System.Windows.Forms.PictureBox
        CType(Me.pic_watermark, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic_logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(546, 378)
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
        Me.RibbonControl1.Office2007ColorTable = DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.Black
        Me.RibbonControl1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.RibbonControl1.Size = New System.Drawing.Size(649, 29)
        Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonControl1.TabGroupHeight = 14
        Me.RibbonControl1.TabIndex = 2
        Me.RibbonControl1.Text = "RibbonControl1"
        '
        'pic_watermark
        '
        Me.pic_watermark.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.pic_watermark.Image = CType(resources.GetObject("pic_watermark.Image"), System.Drawing.Image)
        Me.pic_watermark.Location = New System.Drawing.Point(22, 36)
        Me.pic_watermark.Name = "pic_watermark"
        Me.pic_watermark.Size = New System.Drawing.Size(265, 331)
        Me.pic_watermark.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pic_watermark.TabIndex = 4
        Me.pic_watermark.TabStop = False
        '
        'lb_produktbezeichnung
        '
        Me.lb_produktbezeichnung.BackColor = System.Drawing.Color.Transparent
        Me.lb_produktbezeichnung.Location = New System.Drawing.Point(304, 40)
        Me.lb_produktbezeichnung.Name = "lb_produktbezeichnung"
        Me.lb_produktbezeichnung.Size = New System.Drawing.Size(253, 23)
        Me.lb_produktbezeichnung.TabIndex = 1
        Me.lb_produktbezeichnung.Text = "ecs diffusions-simulation"
        '
        'lb_version
        '
        Me.lb_version.BackColor = System.Drawing.Color.Transparent
        Me.lb_version.Location = New System.Drawing.Point(304, 69)
        Me.lb_version.Name = "lb_version"
        Me.lb_version.Size = New System.Drawing.Size(253, 23)
        Me.lb_version.TabIndex = 2
        Me.lb_version.Text = "version 1.0.0.0"
        '
        'tb_copyright
        '
        Me.tb_copyright.Border.Class = "TextBoxBorder"
        Me.tb_copyright.Location = New System.Drawing.Point(303, 201)
        Me.tb_copyright.Multiline = True
        Me.tb_copyright.Name = "tb_copyright"
        Me.tb_copyright.ReadOnly = True
        Me.tb_copyright.Size = New System.Drawing.Size(332, 166)
        Me.tb_copyright.TabIndex = 5
        Me.tb_copyright.Text = resources.GetString("tb_copyright.Text")
        '
        'lb_copyright
        '
        Me.lb_copyright.AutoSize = True
        Me.lb_copyright.BackColor = System.Drawing.Color.Transparent
        Me.lb_copyright.Font = New System.Drawing.Font("Arial Unicode MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_copyright.Location = New System.Drawing.Point(22, 378)
        Me.lb_copyright.Name = "lb_copyright"
        Me.lb_copyright.Size = New System.Drawing.Size(226, 17)
        Me.lb_copyright.TabIndex = 3
        Me.lb_copyright.Text = "Copyright @ 2013 ELDETIX Elektronik GmbH"
        '
        'pic_logo
        '
        Me.pic_logo.Location = New System.Drawing.Point(404, 132)
        Me.pic_logo.Name = "pic_logo"
        Me.pic_logo.Size = New System.Drawing.Size(130, 18)
        Me.pic_logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pic_logo.TabIndex = 9
        Me.pic_logo.TabStop = False
        '
        'DlgInfo
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(657, 428)
        Me.Controls.Add(Me.pic_logo)
        Me.Controls.Add(Me.lb_copyright)
        Me.Controls.Add(Me.tb_copyright)
        Me.Controls.Add(Me.lb_version)
        Me.Controls.Add(Me.lb_produktbezeichnung)
        Me.Controls.Add(Me.pic_watermark)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Controls.Add(Me.OK_Button)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "infos über ecs offline diffusion"
        CType(Me.pic_watermark, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic_logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents pic_watermark As System.Windows.Forms.PictureBox
    Friend WithEvents lb_produktbezeichnung As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_version As DevComponents.DotNetBar.LabelX
    Friend WithEvents tb_copyright As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lb_copyright As DevComponents.DotNetBar.LabelX
    Friend WithEvents pic_logo As System.Windows.Forms.PictureBox

End Class
