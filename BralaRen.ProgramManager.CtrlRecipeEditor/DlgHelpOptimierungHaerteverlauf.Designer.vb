<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgHelpOptimierungHaerteverlauf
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgHelpOptimierungHaerteverlauf))
        Me.OK_Button = New System.Windows.Forms.Button
        Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl
        Me.gp_haerteverlauf = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.lb_haerteverlauf = New DevComponents.DotNetBar.LabelX
        Me.gp_fehler = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.lb_fehler = New DevComponents.DotNetBar.LabelX
        Me.gp_haerteverlauf.SuspendLayout()
        Me.gp_fehler.SuspendLayout()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(778, 441)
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
        Me.RibbonControl1.TabIndex = 4
        Me.RibbonControl1.Text = "RibbonControl1"
        '
        'gp_haerteverlauf
        '
        Me.gp_haerteverlauf.CanvasColor = System.Drawing.SystemColors.Control
        Me.gp_haerteverlauf.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gp_haerteverlauf.Controls.Add(Me.lb_haerteverlauf)
        Me.gp_haerteverlauf.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gp_haerteverlauf.Location = New System.Drawing.Point(13, 37)
        Me.gp_haerteverlauf.Name = "gp_haerteverlauf"
        Me.gp_haerteverlauf.Size = New System.Drawing.Size(854, 219)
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
        Me.gp_haerteverlauf.TabIndex = 7
        Me.gp_haerteverlauf.Text = "härteverlauf"
        '
        'lb_haerteverlauf
        '
        Me.lb_haerteverlauf.BackColor = System.Drawing.Color.Transparent
        Me.lb_haerteverlauf.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_haerteverlauf.Location = New System.Drawing.Point(6, 3)
        Me.lb_haerteverlauf.Name = "lb_haerteverlauf"
        Me.lb_haerteverlauf.Size = New System.Drawing.Size(837, 183)
        Me.lb_haerteverlauf.TabIndex = 0
        Me.lb_haerteverlauf.Text = resources.GetString("lb_haerteverlauf.Text")
        Me.lb_haerteverlauf.WordWrap = True
        '
        'gp_fehler
        '
        Me.gp_fehler.CanvasColor = System.Drawing.SystemColors.Control
        Me.gp_fehler.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gp_fehler.Controls.Add(Me.lb_fehler)
        Me.gp_fehler.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gp_fehler.Location = New System.Drawing.Point(13, 266)
        Me.gp_fehler.Name = "gp_fehler"
        Me.gp_fehler.Size = New System.Drawing.Size(854, 167)
        '
        '
        '
        Me.gp_fehler.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.gp_fehler.Style.BackColorGradientAngle = 90
        Me.gp_fehler.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.gp_fehler.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_fehler.Style.BorderBottomWidth = 1
        Me.gp_fehler.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gp_fehler.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_fehler.Style.BorderLeftWidth = 1
        Me.gp_fehler.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_fehler.Style.BorderRightWidth = 1
        Me.gp_fehler.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_fehler.Style.BorderTopWidth = 1
        Me.gp_fehler.Style.CornerDiameter = 4
        Me.gp_fehler.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.gp_fehler.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.gp_fehler.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.gp_fehler.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        Me.gp_fehler.TabIndex = 9
        Me.gp_fehler.Text = "fehler"
        '
        'lb_fehler
        '
        Me.lb_fehler.BackColor = System.Drawing.Color.Transparent
        Me.lb_fehler.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_fehler.Location = New System.Drawing.Point(6, 2)
        Me.lb_fehler.Name = "lb_fehler"
        Me.lb_fehler.Size = New System.Drawing.Size(837, 128)
        Me.lb_fehler.TabIndex = 0
        Me.lb_fehler.Text = resources.GetString("lb_fehler.Text")
        Me.lb_fehler.WordWrap = True
        '
        'DlgHelpOptimierungHaerteverlauf
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(880, 489)
        Me.Controls.Add(Me.gp_fehler)
        Me.Controls.Add(Me.gp_haerteverlauf)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Controls.Add(Me.OK_Button)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgHelpOptimierungHaerteverlauf"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DlgHelpOptimierung"
        Me.gp_haerteverlauf.ResumeLayout(False)
        Me.gp_fehler.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents gp_haerteverlauf As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents lb_haerteverlauf As DevComponents.DotNetBar.LabelX
    Friend WithEvents gp_fehler As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents lb_fehler As DevComponents.DotNetBar.LabelX

End Class
