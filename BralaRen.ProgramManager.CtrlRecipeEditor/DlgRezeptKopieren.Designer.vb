<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgRezeptKopieren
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgRezeptKopieren))
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl()
        Me.ii_no = New DevComponents.Editors.IntegerInput()
        Me.lb_no = New DevComponents.DotNetBar.LabelX()
        Me.lb_name = New DevComponents.DotNetBar.LabelX()
        Me.tb_rezeptname = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.bt_werkstoffDB = New System.Windows.Forms.Button()
        Me.gp_werkstoffauswahl = New DevComponents.DotNetBar.Controls.GroupPanel()
        Me.lb_werkstoff_intern = New DevComponents.DotNetBar.LabelX()
        Me.tb_werkstoff_intern = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lb_werkstoff_name = New DevComponents.DotNetBar.LabelX()
        Me.tb_werkstoff_name = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lb_werkstoff_norm = New DevComponents.DotNetBar.LabelX()
        Me.tb_werkstoff_norm = New DevComponents.DotNetBar.Controls.TextBoxX()
        CType(Me.ii_no, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gp_werkstoffauswahl.SuspendLayout()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.AutoSize = True
        Me.OK_Button.Location = New System.Drawing.Point(183, 327)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(62, 30)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.AutoSize = True
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(253, 327)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(94, 30)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Abbrechen"
        '
        'RibbonControl1
        '
        Me.RibbonControl1.CaptionVisible = True
        Me.RibbonControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RibbonControl1.KeyTipsFont = New System.Drawing.Font("Tahoma", 7.0!)
        Me.RibbonControl1.Location = New System.Drawing.Point(4, 1)
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.RibbonControl1.Size = New System.Drawing.Size(522, 30)
        Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonControl1.TabGroupHeight = 14
        Me.RibbonControl1.TabIndex = 1
        Me.RibbonControl1.Text = "RibbonControl1"
        '
        'ii_no
        '
        '
        '
        '
        Me.ii_no.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.ii_no.Location = New System.Drawing.Point(87, 45)
        Me.ii_no.MaxValue = 256
        Me.ii_no.MinValue = 0
        Me.ii_no.Name = "ii_no"
        Me.ii_no.Size = New System.Drawing.Size(57, 22)
        Me.ii_no.TabIndex = 5
        '
        'lb_no
        '
        Me.lb_no.AutoSize = True
        Me.lb_no.Location = New System.Drawing.Point(30, 46)
        Me.lb_no.Name = "lb_no"
        Me.lb_no.Size = New System.Drawing.Size(50, 17)
        Me.lb_no.TabIndex = 8
        Me.lb_no.Text = "LabelX2"
        '
        'lb_name
        '
        Me.lb_name.AutoSize = True
        Me.lb_name.Location = New System.Drawing.Point(155, 46)
        Me.lb_name.Name = "lb_name"
        Me.lb_name.Size = New System.Drawing.Size(50, 17)
        Me.lb_name.TabIndex = 7
        Me.lb_name.Text = "LabelX1"
        '
        'tb_rezeptname
        '
        Me.tb_rezeptname.Border.Class = "TextBoxBorder"
        Me.tb_rezeptname.Location = New System.Drawing.Point(290, 45)
        Me.tb_rezeptname.Name = "tb_rezeptname"
        Me.tb_rezeptname.Size = New System.Drawing.Size(213, 22)
        Me.tb_rezeptname.TabIndex = 6
        '
        'bt_werkstoffDB
        '
        Me.bt_werkstoffDB.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.bt_werkstoffDB.BackColor = System.Drawing.Color.WhiteSmoke
        Me.bt_werkstoffDB.Image = CType(resources.GetObject("bt_werkstoffDB.Image"), System.Drawing.Image)
        Me.bt_werkstoffDB.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bt_werkstoffDB.Location = New System.Drawing.Point(121, 14)
        Me.bt_werkstoffDB.Margin = New System.Windows.Forms.Padding(4)
        Me.bt_werkstoffDB.Name = "bt_werkstoffDB"
        Me.bt_werkstoffDB.Size = New System.Drawing.Size(225, 44)
        Me.bt_werkstoffDB.TabIndex = 9
        Me.bt_werkstoffDB.Text = "Button1"
        Me.bt_werkstoffDB.UseVisualStyleBackColor = False
        '
        'gp_werkstoffauswahl
        '
        Me.gp_werkstoffauswahl.CanvasColor = System.Drawing.SystemColors.Control
        Me.gp_werkstoffauswahl.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gp_werkstoffauswahl.Controls.Add(Me.lb_werkstoff_intern)
        Me.gp_werkstoffauswahl.Controls.Add(Me.tb_werkstoff_intern)
        Me.gp_werkstoffauswahl.Controls.Add(Me.lb_werkstoff_name)
        Me.gp_werkstoffauswahl.Controls.Add(Me.tb_werkstoff_name)
        Me.gp_werkstoffauswahl.Controls.Add(Me.lb_werkstoff_norm)
        Me.gp_werkstoffauswahl.Controls.Add(Me.tb_werkstoff_norm)
        Me.gp_werkstoffauswahl.Controls.Add(Me.bt_werkstoffDB)
        Me.gp_werkstoffauswahl.Location = New System.Drawing.Point(31, 94)
        Me.gp_werkstoffauswahl.Name = "gp_werkstoffauswahl"
        Me.gp_werkstoffauswahl.Size = New System.Drawing.Size(472, 216)
        '
        '
        '
        Me.gp_werkstoffauswahl.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.gp_werkstoffauswahl.Style.BackColorGradientAngle = 90
        Me.gp_werkstoffauswahl.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.gp_werkstoffauswahl.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_werkstoffauswahl.Style.BorderBottomWidth = 1
        Me.gp_werkstoffauswahl.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gp_werkstoffauswahl.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_werkstoffauswahl.Style.BorderLeftWidth = 1
        Me.gp_werkstoffauswahl.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_werkstoffauswahl.Style.BorderRightWidth = 1
        Me.gp_werkstoffauswahl.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_werkstoffauswahl.Style.BorderTopWidth = 1
        Me.gp_werkstoffauswahl.Style.CornerDiameter = 4
        Me.gp_werkstoffauswahl.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.gp_werkstoffauswahl.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.gp_werkstoffauswahl.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.gp_werkstoffauswahl.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        Me.gp_werkstoffauswahl.TabIndex = 10
        Me.gp_werkstoffauswahl.Text = "werkstoffauswahl ändern"
        '
        'lb_werkstoff_intern
        '
        Me.lb_werkstoff_intern.AutoSize = True
        Me.lb_werkstoff_intern.BackColor = System.Drawing.Color.Transparent
        Me.lb_werkstoff_intern.Location = New System.Drawing.Point(13, 152)
        Me.lb_werkstoff_intern.Name = "lb_werkstoff_intern"
        Me.lb_werkstoff_intern.Size = New System.Drawing.Size(50, 17)
        Me.lb_werkstoff_intern.TabIndex = 15
        Me.lb_werkstoff_intern.Text = "LabelX3"
        '
        'tb_werkstoff_intern
        '
        Me.tb_werkstoff_intern.Border.Class = "TextBoxBorder"
        Me.tb_werkstoff_intern.Location = New System.Drawing.Point(212, 152)
        Me.tb_werkstoff_intern.Name = "tb_werkstoff_intern"
        Me.tb_werkstoff_intern.ReadOnly = True
        Me.tb_werkstoff_intern.Size = New System.Drawing.Size(230, 22)
        Me.tb_werkstoff_intern.TabIndex = 14
        '
        'lb_werkstoff_name
        '
        Me.lb_werkstoff_name.AutoSize = True
        Me.lb_werkstoff_name.BackColor = System.Drawing.Color.Transparent
        Me.lb_werkstoff_name.Location = New System.Drawing.Point(13, 114)
        Me.lb_werkstoff_name.Name = "lb_werkstoff_name"
        Me.lb_werkstoff_name.Size = New System.Drawing.Size(50, 17)
        Me.lb_werkstoff_name.TabIndex = 13
        Me.lb_werkstoff_name.Text = "LabelX2"
        '
        'tb_werkstoff_name
        '
        Me.tb_werkstoff_name.Border.Class = "TextBoxBorder"
        Me.tb_werkstoff_name.Location = New System.Drawing.Point(212, 114)
        Me.tb_werkstoff_name.Name = "tb_werkstoff_name"
        Me.tb_werkstoff_name.ReadOnly = True
        Me.tb_werkstoff_name.Size = New System.Drawing.Size(230, 22)
        Me.tb_werkstoff_name.TabIndex = 12
        '
        'lb_werkstoff_norm
        '
        Me.lb_werkstoff_norm.AutoSize = True
        Me.lb_werkstoff_norm.BackColor = System.Drawing.Color.Transparent
        Me.lb_werkstoff_norm.Location = New System.Drawing.Point(13, 76)
        Me.lb_werkstoff_norm.Name = "lb_werkstoff_norm"
        Me.lb_werkstoff_norm.Size = New System.Drawing.Size(50, 17)
        Me.lb_werkstoff_norm.TabIndex = 11
        Me.lb_werkstoff_norm.Text = "LabelX1"
        '
        'tb_werkstoff_norm
        '
        Me.tb_werkstoff_norm.Border.Class = "TextBoxBorder"
        Me.tb_werkstoff_norm.Location = New System.Drawing.Point(212, 76)
        Me.tb_werkstoff_norm.Name = "tb_werkstoff_norm"
        Me.tb_werkstoff_norm.ReadOnly = True
        Me.tb_werkstoff_norm.Size = New System.Drawing.Size(230, 22)
        Me.tb_werkstoff_norm.TabIndex = 10
        '
        'DlgRezeptKopieren
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(530, 376)
        Me.Controls.Add(Me.gp_werkstoffauswahl)
        Me.Controls.Add(Me.ii_no)
        Me.Controls.Add(Me.lb_no)
        Me.Controls.Add(Me.lb_name)
        Me.Controls.Add(Me.tb_rezeptname)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgRezeptKopieren"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DlgRezeptKopieren"
        CType(Me.ii_no, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gp_werkstoffauswahl.ResumeLayout(False)
        Me.gp_werkstoffauswahl.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents ii_no As DevComponents.Editors.IntegerInput
    Friend WithEvents lb_no As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_name As DevComponents.DotNetBar.LabelX
    Friend WithEvents tb_rezeptname As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents bt_werkstoffDB As System.Windows.Forms.Button
    Friend WithEvents gp_werkstoffauswahl As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents lb_werkstoff_intern As DevComponents.DotNetBar.LabelX
    Friend WithEvents tb_werkstoff_intern As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lb_werkstoff_name As DevComponents.DotNetBar.LabelX
    Friend WithEvents tb_werkstoff_name As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lb_werkstoff_norm As DevComponents.DotNetBar.LabelX
    Friend WithEvents tb_werkstoff_norm As DevComponents.DotNetBar.Controls.TextBoxX
End Class
