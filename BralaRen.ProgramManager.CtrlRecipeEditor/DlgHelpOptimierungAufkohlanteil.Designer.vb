<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgHelpOptimierungAufkohlanteil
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgHelpOptimierungAufkohlanteil))
        Me.OK_Button = New System.Windows.Forms.Button
        Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl
        Me.gp_aufkohlanteil = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.lb_aufkohlanteil1 = New DevComponents.DotNetBar.LabelX
        Me.lb_aufkohlanteil2 = New DevComponents.DotNetBar.LabelX
        Me.lb_aufkohlanteil3 = New DevComponents.DotNetBar.LabelX
        Me.gp_aufkohlanteil.SuspendLayout()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(777, 506)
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
        Me.RibbonControl1.Size = New System.Drawing.Size(871, 32)
        Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonControl1.TabGroupHeight = 14
        Me.RibbonControl1.TabIndex = 1
        Me.RibbonControl1.Text = "RibbonControl1"
        '
        'gp_aufkohlanteil
        '
        Me.gp_aufkohlanteil.CanvasColor = System.Drawing.SystemColors.Control
        Me.gp_aufkohlanteil.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gp_aufkohlanteil.Controls.Add(Me.lb_aufkohlanteil3)
        Me.gp_aufkohlanteil.Controls.Add(Me.lb_aufkohlanteil2)
        Me.gp_aufkohlanteil.Controls.Add(Me.lb_aufkohlanteil1)
        Me.gp_aufkohlanteil.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gp_aufkohlanteil.Location = New System.Drawing.Point(12, 39)
        Me.gp_aufkohlanteil.Name = "gp_aufkohlanteil"
        Me.gp_aufkohlanteil.Size = New System.Drawing.Size(854, 460)
        '
        '
        '
        Me.gp_aufkohlanteil.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2
        Me.gp_aufkohlanteil.Style.BackColorGradientAngle = 90
        Me.gp_aufkohlanteil.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.gp_aufkohlanteil.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_aufkohlanteil.Style.BorderBottomWidth = 1
        Me.gp_aufkohlanteil.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.gp_aufkohlanteil.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_aufkohlanteil.Style.BorderLeftWidth = 1
        Me.gp_aufkohlanteil.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_aufkohlanteil.Style.BorderRightWidth = 1
        Me.gp_aufkohlanteil.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_aufkohlanteil.Style.BorderTopWidth = 1
        Me.gp_aufkohlanteil.Style.CornerDiameter = 4
        Me.gp_aufkohlanteil.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.gp_aufkohlanteil.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.gp_aufkohlanteil.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.gp_aufkohlanteil.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        Me.gp_aufkohlanteil.TabIndex = 8
        Me.gp_aufkohlanteil.Text = "aufkohlanteil"
        '
        'lb_aufkohlanteil1
        '
        Me.lb_aufkohlanteil1.BackColor = System.Drawing.Color.Transparent
        Me.lb_aufkohlanteil1.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_aufkohlanteil1.Location = New System.Drawing.Point(6, 3)
        Me.lb_aufkohlanteil1.Name = "lb_aufkohlanteil1"
        Me.lb_aufkohlanteil1.Size = New System.Drawing.Size(837, 105)
        Me.lb_aufkohlanteil1.TabIndex = 0
        Me.lb_aufkohlanteil1.Text = resources.GetString("lb_aufkohlanteil1.Text")
        Me.lb_aufkohlanteil1.WordWrap = True
        '
        'lb_aufkohlanteil2
        '
        Me.lb_aufkohlanteil2.BackColor = System.Drawing.Color.Transparent
        Me.lb_aufkohlanteil2.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_aufkohlanteil2.Location = New System.Drawing.Point(6, 120)
        Me.lb_aufkohlanteil2.Name = "lb_aufkohlanteil2"
        Me.lb_aufkohlanteil2.Size = New System.Drawing.Size(837, 89)
        Me.lb_aufkohlanteil2.TabIndex = 0
        Me.lb_aufkohlanteil2.Text = "Als Aufkohlungsabschnitte gelten alle mit dem Verfahrensschritt 'Heizen-Aufkohlen" & _
            "' (3) und 'Aufkohlen' (4). Als Diffusionsabschnitte alle mit 'Kühlen-Diffusion' " & _
            "(5) und 'Diffusion' (6). "
        Me.lb_aufkohlanteil2.WordWrap = True
        '
        'lb_aufkohlanteil3
        '
        Me.lb_aufkohlanteil3.BackColor = System.Drawing.Color.Transparent
        Me.lb_aufkohlanteil3.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_aufkohlanteil3.Location = New System.Drawing.Point(6, 220)
        Me.lb_aufkohlanteil3.Name = "lb_aufkohlanteil3"
        Me.lb_aufkohlanteil3.Size = New System.Drawing.Size(837, 198)
        Me.lb_aufkohlanteil3.TabIndex = 0
        Me.lb_aufkohlanteil3.Text = resources.GetString("lb_aufkohlanteil3.Text")
        Me.lb_aufkohlanteil3.WordWrap = True
        '
        'DlgHelpOptimierungAufkohlanteil
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(879, 552)
        Me.Controls.Add(Me.gp_aufkohlanteil)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Controls.Add(Me.OK_Button)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgHelpOptimierungAufkohlanteil"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DlgHelpOptimierungAufkohlanteil"
        Me.gp_aufkohlanteil.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents gp_aufkohlanteil As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents lb_aufkohlanteil1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_aufkohlanteil2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_aufkohlanteil3 As DevComponents.DotNetBar.LabelX

End Class
