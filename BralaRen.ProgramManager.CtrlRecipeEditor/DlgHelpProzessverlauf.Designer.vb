<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgHelpProzessverlauf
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgHelpProzessverlauf))
        Me.OK_Button = New System.Windows.Forms.Button
        Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl
        Me.gp_randC = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.lb_randC = New DevComponents.DotNetBar.LabelX
        Me.gp_russgrenze = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.lb_russgrenze = New DevComponents.DotNetBar.LabelX
        Me.gp_carbidgrenze = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.lb_carbidgrenze = New DevComponents.DotNetBar.LabelX
        Me.gp_randC.SuspendLayout()
        Me.gp_russgrenze.SuspendLayout()
        Me.gp_carbidgrenze.SuspendLayout()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(781, 412)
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
        Me.RibbonControl1.TabIndex = 2
        Me.RibbonControl1.Text = "RibbonControl1"
        '
        'gp_randC
        '
        Me.gp_randC.CanvasColor = System.Drawing.SystemColors.Control
        Me.gp_randC.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gp_randC.Controls.Add(Me.lb_randC)
        Me.gp_randC.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gp_randC.Location = New System.Drawing.Point(16, 37)
        Me.gp_randC.Name = "gp_randC"
        Me.gp_randC.Size = New System.Drawing.Size(854, 65)
        '
        '
        '
        Me.gp_randC.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.gp_randC.Style.BackColorGradientAngle = 90
        Me.gp_randC.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.gp_randC.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_randC.Style.BorderBottomWidth = 1
        Me.gp_randC.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gp_randC.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_randC.Style.BorderLeftWidth = 1
        Me.gp_randC.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_randC.Style.BorderRightWidth = 1
        Me.gp_randC.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_randC.Style.BorderTopWidth = 1
        Me.gp_randC.Style.CornerDiameter = 4
        Me.gp_randC.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.gp_randC.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.gp_randC.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.gp_randC.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        Me.gp_randC.TabIndex = 3
        Me.gp_randC.Text = "randC"
        '
        'lb_randC
        '
        Me.lb_randC.BackColor = System.Drawing.Color.Transparent
        Me.lb_randC.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_randC.Location = New System.Drawing.Point(6, 3)
        Me.lb_randC.Name = "lb_randC"
        Me.lb_randC.Size = New System.Drawing.Size(837, 27)
        Me.lb_randC.TabIndex = 0
        Me.lb_randC.Text = "Kohlenstoffanteil am Rand (in geringer Tiefe) des Werkstückes in %C."
        Me.lb_randC.WordWrap = True
        '
        'gp_russgrenze
        '
        Me.gp_russgrenze.CanvasColor = System.Drawing.SystemColors.Control
        Me.gp_russgrenze.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gp_russgrenze.Controls.Add(Me.lb_russgrenze)
        Me.gp_russgrenze.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gp_russgrenze.Location = New System.Drawing.Point(16, 110)
        Me.gp_russgrenze.Name = "gp_russgrenze"
        Me.gp_russgrenze.Size = New System.Drawing.Size(854, 138)
        '
        '
        '
        Me.gp_russgrenze.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.gp_russgrenze.Style.BackColorGradientAngle = 90
        Me.gp_russgrenze.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.gp_russgrenze.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_russgrenze.Style.BorderBottomWidth = 1
        Me.gp_russgrenze.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gp_russgrenze.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_russgrenze.Style.BorderLeftWidth = 1
        Me.gp_russgrenze.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_russgrenze.Style.BorderRightWidth = 1
        Me.gp_russgrenze.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_russgrenze.Style.BorderTopWidth = 1
        Me.gp_russgrenze.Style.CornerDiameter = 4
        Me.gp_russgrenze.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.gp_russgrenze.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.gp_russgrenze.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.gp_russgrenze.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        Me.gp_russgrenze.TabIndex = 4
        Me.gp_russgrenze.Text = "russgrenze"
        '
        'lb_russgrenze
        '
        Me.lb_russgrenze.BackColor = System.Drawing.Color.Transparent
        Me.lb_russgrenze.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_russgrenze.Location = New System.Drawing.Point(6, 7)
        Me.lb_russgrenze.Name = "lb_russgrenze"
        Me.lb_russgrenze.Size = New System.Drawing.Size(837, 96)
        Me.lb_russgrenze.TabIndex = 0
        Me.lb_russgrenze.Text = resources.GetString("lb_russgrenze.Text")
        Me.lb_russgrenze.WordWrap = True
        '
        'gp_carbidgrenze
        '
        Me.gp_carbidgrenze.CanvasColor = System.Drawing.SystemColors.Control
        Me.gp_carbidgrenze.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gp_carbidgrenze.Controls.Add(Me.lb_carbidgrenze)
        Me.gp_carbidgrenze.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gp_carbidgrenze.Location = New System.Drawing.Point(16, 255)
        Me.gp_carbidgrenze.Name = "gp_carbidgrenze"
        Me.gp_carbidgrenze.Size = New System.Drawing.Size(854, 147)
        '
        '
        '
        Me.gp_carbidgrenze.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.gp_carbidgrenze.Style.BackColorGradientAngle = 90
        Me.gp_carbidgrenze.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.gp_carbidgrenze.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_carbidgrenze.Style.BorderBottomWidth = 1
        Me.gp_carbidgrenze.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gp_carbidgrenze.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_carbidgrenze.Style.BorderLeftWidth = 1
        Me.gp_carbidgrenze.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_carbidgrenze.Style.BorderRightWidth = 1
        Me.gp_carbidgrenze.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_carbidgrenze.Style.BorderTopWidth = 1
        Me.gp_carbidgrenze.Style.CornerDiameter = 4
        Me.gp_carbidgrenze.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.gp_carbidgrenze.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.gp_carbidgrenze.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.gp_carbidgrenze.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        Me.gp_carbidgrenze.TabIndex = 5
        Me.gp_carbidgrenze.Text = "carbidgrenze"
        '
        'lb_carbidgrenze
        '
        Me.lb_carbidgrenze.BackColor = System.Drawing.Color.Transparent
        Me.lb_carbidgrenze.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_carbidgrenze.Location = New System.Drawing.Point(6, 3)
        Me.lb_carbidgrenze.Name = "lb_carbidgrenze"
        Me.lb_carbidgrenze.Size = New System.Drawing.Size(837, 109)
        Me.lb_carbidgrenze.TabIndex = 0
        Me.lb_carbidgrenze.Text = resources.GetString("lb_carbidgrenze.Text")
        Me.lb_carbidgrenze.WordWrap = True
        '
        'DlgHelpProzessverlauf
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(880, 458)
        Me.Controls.Add(Me.gp_carbidgrenze)
        Me.Controls.Add(Me.gp_russgrenze)
        Me.Controls.Add(Me.gp_randC)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Controls.Add(Me.OK_Button)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgHelpProzessverlauf"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DlgHelpProzessverlauf"
        Me.gp_randC.ResumeLayout(False)
        Me.gp_russgrenze.ResumeLayout(False)
        Me.gp_carbidgrenze.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents gp_randC As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents lb_randC As DevComponents.DotNetBar.LabelX
    Friend WithEvents gp_russgrenze As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents lb_russgrenze As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_carbidgrenze As DevComponents.DotNetBar.LabelX
    Friend WithEvents gp_carbidgrenze As DevComponents.DotNetBar.Controls.GroupPanel

End Class
