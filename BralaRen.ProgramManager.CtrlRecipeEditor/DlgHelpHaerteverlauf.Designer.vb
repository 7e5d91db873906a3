<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgHelpHaerteverlauf
    Inherits DevComponents.DotNetBar.Office2007RibbonForm

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgHelpHaerteverlauf))
        Me.OK_Button = New System.Windows.Forms.Button
        Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl
        Me.gp_eht = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.lb_eht = New DevComponents.DotNetBar.LabelX
        Me.gp_cprofil = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.lb_cprofil = New DevComponents.DotNetBar.LabelX
        Me.gp_haerteverlauf = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.lb_haerteverlauf = New DevComponents.DotNetBar.LabelX
        Me.gp_eht.SuspendLayout()
        Me.gp_cprofil.SuspendLayout()
        Me.gp_haerteverlauf.SuspendLayout()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(777, 553)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(89, 32)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'RibbonControl1
        '
        Me.RibbonControl1.CaptionVisible = True
        Me.RibbonControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RibbonControl1.KeyTipsFont = New System.Drawing.Font("Tahoma", 7.0!)
        Me.RibbonControl1.Location = New System.Drawing.Point(4, 1)
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.RibbonControl1.Size = New System.Drawing.Size(872, 30)
        Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonControl1.TabGroupHeight = 14
        Me.RibbonControl1.TabIndex = 3
        Me.RibbonControl1.Text = "RibbonControl1"
        '
        'gp_eht
        '
        Me.gp_eht.CanvasColor = System.Drawing.SystemColors.Control
        Me.gp_eht.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gp_eht.Controls.Add(Me.lb_eht)
        Me.gp_eht.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gp_eht.Location = New System.Drawing.Point(12, 427)
        Me.gp_eht.Name = "gp_eht"
        Me.gp_eht.Size = New System.Drawing.Size(854, 116)
        '
        '
        '
        Me.gp_eht.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.gp_eht.Style.BackColorGradientAngle = 90
        Me.gp_eht.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.gp_eht.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_eht.Style.BorderBottomWidth = 1
        Me.gp_eht.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gp_eht.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_eht.Style.BorderLeftWidth = 1
        Me.gp_eht.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_eht.Style.BorderRightWidth = 1
        Me.gp_eht.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_eht.Style.BorderTopWidth = 1
        Me.gp_eht.Style.CornerDiameter = 4
        Me.gp_eht.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.gp_eht.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.gp_eht.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.gp_eht.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        Me.gp_eht.TabIndex = 8
        Me.gp_eht.Text = "eht"
        '
        'lb_eht
        '
        Me.lb_eht.BackColor = System.Drawing.Color.Transparent
        Me.lb_eht.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_eht.Location = New System.Drawing.Point(6, 7)
        Me.lb_eht.Name = "lb_eht"
        Me.lb_eht.Size = New System.Drawing.Size(837, 73)
        Me.lb_eht.TabIndex = 0
        Me.lb_eht.Text = "Der Abstand von der Werkstückoberfläche in Millimetern, bei dem die Grenzhärte no" & _
            "ch erreicht wird. Abkürzung EHT."
        Me.lb_eht.WordWrap = True
        '
        'gp_cprofil
        '
        Me.gp_cprofil.CanvasColor = System.Drawing.SystemColors.Control
        Me.gp_cprofil.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gp_cprofil.Controls.Add(Me.lb_cprofil)
        Me.gp_cprofil.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gp_cprofil.Location = New System.Drawing.Point(12, 224)
        Me.gp_cprofil.Name = "gp_cprofil"
        Me.gp_cprofil.Size = New System.Drawing.Size(854, 194)
        '
        '
        '
        Me.gp_cprofil.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.gp_cprofil.Style.BackColorGradientAngle = 90
        Me.gp_cprofil.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.gp_cprofil.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_cprofil.Style.BorderBottomWidth = 1
        Me.gp_cprofil.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gp_cprofil.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_cprofil.Style.BorderLeftWidth = 1
        Me.gp_cprofil.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_cprofil.Style.BorderRightWidth = 1
        Me.gp_cprofil.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_cprofil.Style.BorderTopWidth = 1
        Me.gp_cprofil.Style.CornerDiameter = 4
        Me.gp_cprofil.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.gp_cprofil.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.gp_cprofil.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.gp_cprofil.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        Me.gp_cprofil.TabIndex = 7
        Me.gp_cprofil.Text = "c_profil"
        '
        'lb_cprofil
        '
        Me.lb_cprofil.BackColor = System.Drawing.Color.Transparent
        Me.lb_cprofil.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_cprofil.Location = New System.Drawing.Point(6, 7)
        Me.lb_cprofil.Name = "lb_cprofil"
        Me.lb_cprofil.Size = New System.Drawing.Size(837, 152)
        Me.lb_cprofil.TabIndex = 0
        Me.lb_cprofil.Text = resources.GetString("lb_cprofil.Text")
        Me.lb_cprofil.WordWrap = True
        '
        'gp_haerteverlauf
        '
        Me.gp_haerteverlauf.CanvasColor = System.Drawing.SystemColors.Control
        Me.gp_haerteverlauf.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gp_haerteverlauf.Controls.Add(Me.lb_haerteverlauf)
        Me.gp_haerteverlauf.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gp_haerteverlauf.Location = New System.Drawing.Point(12, 35)
        Me.gp_haerteverlauf.Name = "gp_haerteverlauf"
        Me.gp_haerteverlauf.Size = New System.Drawing.Size(854, 180)
        '
        '
        '
        Me.gp_haerteverlauf.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.gp_haerteverlauf.Style.BackColorGradientAngle = 90
        Me.gp_haerteverlauf.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.gp_haerteverlauf.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_haerteverlauf.Style.BorderBottomWidth = 1
        Me.gp_haerteverlauf.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gp_haerteverlauf.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_haerteverlauf.Style.BorderLeftWidth = 1
        Me.gp_haerteverlauf.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_haerteverlauf.Style.BorderRightWidth = 1
        Me.gp_haerteverlauf.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_haerteverlauf.Style.BorderTopWidth = 1
        Me.gp_haerteverlauf.Style.CornerDiameter = 4
        Me.gp_haerteverlauf.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.gp_haerteverlauf.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.gp_haerteverlauf.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.gp_haerteverlauf.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        Me.gp_haerteverlauf.TabIndex = 6
        Me.gp_haerteverlauf.Text = "härteverlauf"
        '
        'lb_haerteverlauf
        '
        Me.lb_haerteverlauf.BackColor = System.Drawing.Color.Transparent
        Me.lb_haerteverlauf.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_haerteverlauf.Location = New System.Drawing.Point(6, 3)
        Me.lb_haerteverlauf.Name = "lb_haerteverlauf"
        Me.lb_haerteverlauf.Size = New System.Drawing.Size(837, 141)
        Me.lb_haerteverlauf.TabIndex = 0
        Me.lb_haerteverlauf.Text = resources.GetString("lb_haerteverlauf.Text")
        Me.lb_haerteverlauf.WordWrap = True
        '
        'DlgHelpHaerteverlauf
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(880, 600)
        Me.Controls.Add(Me.gp_eht)
        Me.Controls.Add(Me.gp_cprofil)
        Me.Controls.Add(Me.gp_haerteverlauf)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Controls.Add(Me.OK_Button)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgHelpHaerteverlauf"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DlgHelpHaerteverlauf"
        Me.gp_eht.ResumeLayout(False)
        Me.gp_cprofil.ResumeLayout(False)
        Me.gp_haerteverlauf.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents gp_eht As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents lb_eht As DevComponents.DotNetBar.LabelX
    Friend WithEvents gp_cprofil As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents lb_cprofil As DevComponents.DotNetBar.LabelX
    Friend WithEvents gp_haerteverlauf As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents lb_haerteverlauf As DevComponents.DotNetBar.LabelX

End Class
