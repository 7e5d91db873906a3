<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgVfsGradientenOderTemperatur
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
        Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.gp_gradienten = New DevComponents.DotNetBar.Controls.GroupPanel()
        Me.tb_gradient = New System.Windows.Forms.TextBox()
        Me.di_gradient = New DevComponents.Editors.DoubleInput()
        Me.lb_temperatur = New System.Windows.Forms.Label()
        Me.lb_gradient = New System.Windows.Forms.Label()
        Me.gp_temperatur_abschnittszeit = New DevComponents.DotNetBar.Controls.GroupPanel()
        Me.lb_sekunden = New System.Windows.Forms.Label()
        Me.ii_sekunden = New DevComponents.Editors.IntegerInput()
        Me.lb_minuten = New System.Windows.Forms.Label()
        Me.lb_stunden = New System.Windows.Forms.Label()
        Me.ii_stunden = New DevComponents.Editors.IntegerInput()
        Me.ii_minuten = New DevComponents.Editors.IntegerInput()
        Me.lb_temperatur_abschnittszeit = New System.Windows.Forms.Label()
        Me.rb_gradienten = New System.Windows.Forms.RadioButton()
        Me.rb_temperatur_abschnittszeit = New System.Windows.Forms.RadioButton()
        Me.bt_abbrechen = New System.Windows.Forms.Button()
        Me.lb_fenster = New System.Windows.Forms.Label()
        Me.ii_temperatur = New BralaRen.ProgramManager.CtrlRecipeEditor.MyNumericDoubleInput()
        Me.ii_temperatur_abschnittszeit = New BralaRen.ProgramManager.ProgramManagerCommon.MyNumericEdit()
        Me.gp_gradienten.SuspendLayout()
        CType(Me.di_gradient, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gp_temperatur_abschnittszeit.SuspendLayout()
        CType(Me.ii_sekunden, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ii_stunden, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ii_minuten, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ii_temperatur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ii_temperatur_abschnittszeit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl1
        '
        Me.RibbonControl1.CaptionVisible = True
        Me.RibbonControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RibbonControl1.KeyTipsFont = New System.Drawing.Font("Tahoma", 7.0!)
        Me.RibbonControl1.Location = New System.Drawing.Point(4, 1)
        Me.RibbonControl1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.RibbonControl1.Size = New System.Drawing.Size(585, 35)
        Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonControl1.TabGroupHeight = 14
        Me.RibbonControl1.TabIndex = 1
        Me.RibbonControl1.Text = "RibbonControl1"
        '
        'OK_Button
        '
        Me.OK_Button.AutoSize = True
        Me.OK_Button.Location = New System.Drawing.Point(156, 354)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(71, 33)
        Me.OK_Button.TabIndex = 4
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.AutoSize = True
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(236, 354)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(93, 33)
        Me.Cancel_Button.TabIndex = 5
        Me.Cancel_Button.Text = "Zurück"
        '
        'gp_gradienten
        '
        Me.gp_gradienten.CanvasColor = System.Drawing.SystemColors.Control
        Me.gp_gradienten.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gp_gradienten.Controls.Add(Me.tb_gradient)
        Me.gp_gradienten.Controls.Add(Me.di_gradient)
        Me.gp_gradienten.Controls.Add(Me.ii_temperatur)
        Me.gp_gradienten.Controls.Add(Me.lb_temperatur)
        Me.gp_gradienten.Controls.Add(Me.lb_gradient)
        Me.gp_gradienten.Location = New System.Drawing.Point(69, 209)
        Me.gp_gradienten.Name = "gp_gradienten"
        Me.gp_gradienten.Size = New System.Drawing.Size(497, 132)
        '
        '
        '
        Me.gp_gradienten.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.gp_gradienten.Style.BackColorGradientAngle = 90
        Me.gp_gradienten.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.gp_gradienten.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_gradienten.Style.BorderBottomWidth = 1
        Me.gp_gradienten.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gp_gradienten.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_gradienten.Style.BorderLeftWidth = 1
        Me.gp_gradienten.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_gradienten.Style.BorderRightWidth = 1
        Me.gp_gradienten.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_gradienten.Style.BorderTopWidth = 1
        Me.gp_gradienten.Style.CornerDiameter = 4
        Me.gp_gradienten.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.gp_gradienten.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.gp_gradienten.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.gp_gradienten.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        Me.gp_gradienten.TabIndex = 3
        Me.gp_gradienten.Text = "gradienteneingabe"
        '
        'tb_gradient
        '
        Me.tb_gradient.Location = New System.Drawing.Point(302, 57)
        Me.tb_gradient.Name = "tb_gradient"
        Me.tb_gradient.Size = New System.Drawing.Size(95, 29)
        Me.tb_gradient.TabIndex = 2
        Me.tb_gradient.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'di_gradient
        '
        Me.di_gradient.AllowEmptyState = False
        Me.di_gradient.AutoOverwrite = True
        '
        '
        '
        Me.di_gradient.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.di_gradient.Increment = 1.0R
        Me.di_gradient.Location = New System.Drawing.Point(22, 61)
        Me.di_gradient.LockUpdateChecked = True
        Me.di_gradient.Name = "di_gradient"
        Me.di_gradient.ShowUpDown = True
        Me.di_gradient.Size = New System.Drawing.Size(96, 29)
        Me.di_gradient.TabIndex = 1
        Me.di_gradient.Visible = False
        '
        'lb_temperatur
        '
        Me.lb_temperatur.AutoSize = True
        Me.lb_temperatur.BackColor = System.Drawing.Color.Transparent
        Me.lb_temperatur.Location = New System.Drawing.Point(146, 19)
        Me.lb_temperatur.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lb_temperatur.Name = "lb_temperatur"
        Me.lb_temperatur.Size = New System.Drawing.Size(86, 21)
        Me.lb_temperatur.TabIndex = 10
        Me.lb_temperatur.Text = "temperatur"
        Me.lb_temperatur.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lb_gradient
        '
        Me.lb_gradient.AutoSize = True
        Me.lb_gradient.BackColor = System.Drawing.Color.Transparent
        Me.lb_gradient.Location = New System.Drawing.Point(146, 61)
        Me.lb_gradient.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lb_gradient.Name = "lb_gradient"
        Me.lb_gradient.Size = New System.Drawing.Size(67, 21)
        Me.lb_gradient.TabIndex = 9
        Me.lb_gradient.Text = "gradient"
        Me.lb_gradient.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gp_temperatur_abschnittszeit
        '
        Me.gp_temperatur_abschnittszeit.CanvasColor = System.Drawing.SystemColors.Control
        Me.gp_temperatur_abschnittszeit.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gp_temperatur_abschnittszeit.Controls.Add(Me.lb_sekunden)
        Me.gp_temperatur_abschnittszeit.Controls.Add(Me.ii_sekunden)
        Me.gp_temperatur_abschnittszeit.Controls.Add(Me.lb_minuten)
        Me.gp_temperatur_abschnittszeit.Controls.Add(Me.lb_stunden)
        Me.gp_temperatur_abschnittszeit.Controls.Add(Me.ii_stunden)
        Me.gp_temperatur_abschnittszeit.Controls.Add(Me.ii_minuten)
        Me.gp_temperatur_abschnittszeit.Controls.Add(Me.ii_temperatur_abschnittszeit)
        Me.gp_temperatur_abschnittszeit.Controls.Add(Me.lb_temperatur_abschnittszeit)
        Me.gp_temperatur_abschnittszeit.Location = New System.Drawing.Point(69, 65)
        Me.gp_temperatur_abschnittszeit.Name = "gp_temperatur_abschnittszeit"
        Me.gp_temperatur_abschnittszeit.Size = New System.Drawing.Size(497, 132)
        '
        '
        '
        Me.gp_temperatur_abschnittszeit.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.gp_temperatur_abschnittszeit.Style.BackColorGradientAngle = 90
        Me.gp_temperatur_abschnittszeit.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.gp_temperatur_abschnittszeit.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_temperatur_abschnittszeit.Style.BorderBottomWidth = 1
        Me.gp_temperatur_abschnittszeit.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gp_temperatur_abschnittszeit.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_temperatur_abschnittszeit.Style.BorderLeftWidth = 1
        Me.gp_temperatur_abschnittszeit.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_temperatur_abschnittszeit.Style.BorderRightWidth = 1
        Me.gp_temperatur_abschnittszeit.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_temperatur_abschnittszeit.Style.BorderTopWidth = 1
        Me.gp_temperatur_abschnittszeit.Style.CornerDiameter = 4
        Me.gp_temperatur_abschnittszeit.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.gp_temperatur_abschnittszeit.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.gp_temperatur_abschnittszeit.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.gp_temperatur_abschnittszeit.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        Me.gp_temperatur_abschnittszeit.TabIndex = 2
        Me.gp_temperatur_abschnittszeit.Text = "temperatur und abschnittszeit"
        '
        'lb_sekunden
        '
        Me.lb_sekunden.AutoSize = True
        Me.lb_sekunden.Location = New System.Drawing.Point(395, 64)
        Me.lb_sekunden.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lb_sekunden.Name = "lb_sekunden"
        Me.lb_sekunden.Size = New System.Drawing.Size(18, 21)
        Me.lb_sekunden.TabIndex = 18
        Me.lb_sekunden.Text = "s"
        '
        'ii_sekunden
        '
        Me.ii_sekunden.AllowEmptyState = False
        Me.ii_sekunden.AutoOverwrite = True
        '
        '
        '
        Me.ii_sekunden.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.ii_sekunden.DisplayFormat = "#0"
        Me.ii_sekunden.Location = New System.Drawing.Point(338, 58)
        Me.ii_sekunden.LockUpdateChecked = True
        Me.ii_sekunden.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ii_sekunden.MaxValue = 60
        Me.ii_sekunden.MinValue = -1
        Me.ii_sekunden.Name = "ii_sekunden"
        Me.ii_sekunden.ShowUpDown = True
        Me.ii_sekunden.Size = New System.Drawing.Size(55, 29)
        Me.ii_sekunden.TabIndex = 3
        '
        'lb_minuten
        '
        Me.lb_minuten.AutoSize = True
        Me.lb_minuten.Location = New System.Drawing.Point(288, 64)
        Me.lb_minuten.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lb_minuten.Name = "lb_minuten"
        Me.lb_minuten.Size = New System.Drawing.Size(23, 21)
        Me.lb_minuten.TabIndex = 16
        Me.lb_minuten.Text = "m"
        '
        'lb_stunden
        '
        Me.lb_stunden.AutoSize = True
        Me.lb_stunden.Location = New System.Drawing.Point(188, 64)
        Me.lb_stunden.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lb_stunden.Name = "lb_stunden"
        Me.lb_stunden.Size = New System.Drawing.Size(19, 21)
        Me.lb_stunden.TabIndex = 15
        Me.lb_stunden.Text = "h"
        '
        'ii_stunden
        '
        Me.ii_stunden.AllowEmptyState = False
        Me.ii_stunden.AutoOverwrite = True
        '
        '
        '
        Me.ii_stunden.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.ii_stunden.Location = New System.Drawing.Point(130, 58)
        Me.ii_stunden.LockUpdateChecked = True
        Me.ii_stunden.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ii_stunden.MaxValue = 99
        Me.ii_stunden.MinValue = 0
        Me.ii_stunden.Name = "ii_stunden"
        Me.ii_stunden.ShowUpDown = True
        Me.ii_stunden.Size = New System.Drawing.Size(55, 29)
        Me.ii_stunden.TabIndex = 1
        '
        'ii_minuten
        '
        Me.ii_minuten.AllowEmptyState = False
        Me.ii_minuten.AutoOverwrite = True
        '
        '
        '
        Me.ii_minuten.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.ii_minuten.DisplayFormat = "#0"
        Me.ii_minuten.Location = New System.Drawing.Point(231, 58)
        Me.ii_minuten.LockUpdateChecked = True
        Me.ii_minuten.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ii_minuten.MaxValue = 60
        Me.ii_minuten.MinValue = -1
        Me.ii_minuten.Name = "ii_minuten"
        Me.ii_minuten.ShowUpDown = True
        Me.ii_minuten.Size = New System.Drawing.Size(55, 29)
        Me.ii_minuten.TabIndex = 2
        '
        'lb_temperatur_abschnittszeit
        '
        Me.lb_temperatur_abschnittszeit.AutoSize = True
        Me.lb_temperatur_abschnittszeit.BackColor = System.Drawing.Color.Transparent
        Me.lb_temperatur_abschnittszeit.Location = New System.Drawing.Point(146, 19)
        Me.lb_temperatur_abschnittszeit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lb_temperatur_abschnittszeit.Name = "lb_temperatur_abschnittszeit"
        Me.lb_temperatur_abschnittszeit.Size = New System.Drawing.Size(86, 21)
        Me.lb_temperatur_abschnittszeit.TabIndex = 12
        Me.lb_temperatur_abschnittszeit.Text = "temperatur"
        Me.lb_temperatur_abschnittszeit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'rb_gradienten
        '
        Me.rb_gradienten.AutoSize = True
        Me.rb_gradienten.Location = New System.Drawing.Point(28, 283)
        Me.rb_gradienten.Name = "rb_gradienten"
        Me.rb_gradienten.Size = New System.Drawing.Size(14, 13)
        Me.rb_gradienten.TabIndex = 1
        Me.rb_gradienten.TabStop = True
        Me.rb_gradienten.UseVisualStyleBackColor = True
        '
        'rb_temperatur_abschnittszeit
        '
        Me.rb_temperatur_abschnittszeit.AutoSize = True
        Me.rb_temperatur_abschnittszeit.Location = New System.Drawing.Point(28, 133)
        Me.rb_temperatur_abschnittszeit.Name = "rb_temperatur_abschnittszeit"
        Me.rb_temperatur_abschnittszeit.Size = New System.Drawing.Size(14, 13)
        Me.rb_temperatur_abschnittszeit.TabIndex = 0
        Me.rb_temperatur_abschnittszeit.TabStop = True
        Me.rb_temperatur_abschnittszeit.UseVisualStyleBackColor = True
        '
        'bt_abbrechen
        '
        Me.bt_abbrechen.AutoSize = True
        Me.bt_abbrechen.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.bt_abbrechen.Location = New System.Drawing.Point(339, 354)
        Me.bt_abbrechen.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.bt_abbrechen.Name = "bt_abbrechen"
        Me.bt_abbrechen.Size = New System.Drawing.Size(98, 33)
        Me.bt_abbrechen.TabIndex = 6
        Me.bt_abbrechen.Text = "Abbrechen"
        '
        'lb_fenster
        '
        Me.lb_fenster.AutoSize = True
        Me.lb_fenster.Location = New System.Drawing.Point(189, 36)
        Me.lb_fenster.Name = "lb_fenster"
        Me.lb_fenster.Size = New System.Drawing.Size(52, 21)
        Me.lb_fenster.TabIndex = 9
        Me.lb_fenster.Text = "üplüpl"
        '
        'ii_temperatur
        '
        Me.ii_temperatur.Location = New System.Drawing.Point(302, 15)
        Me.ii_temperatur.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ii_temperatur.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.ii_temperatur.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.ii_temperatur.Name = "ii_temperatur"
        Me.ii_temperatur.Size = New System.Drawing.Size(96, 29)
        Me.ii_temperatur.TabIndex = 0
        Me.ii_temperatur.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ii_temperatur.UserMaxium = 1200.0R
        Me.ii_temperatur.UserMinium = -150.0R
        '
        'ii_temperatur_abschnittszeit
        '
        Me.ii_temperatur_abschnittszeit.Location = New System.Drawing.Point(302, 15)
        Me.ii_temperatur_abschnittszeit.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ii_temperatur_abschnittszeit.Name = "ii_temperatur_abschnittszeit"
        Me.ii_temperatur_abschnittszeit.Size = New System.Drawing.Size(96, 29)
        Me.ii_temperatur_abschnittszeit.TabIndex = 0
        Me.ii_temperatur_abschnittszeit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DlgVfsGradientenOderTemperatur
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(593, 399)
        Me.Controls.Add(Me.lb_fenster)
        Me.Controls.Add(Me.bt_abbrechen)
        Me.Controls.Add(Me.rb_temperatur_abschnittszeit)
        Me.Controls.Add(Me.rb_gradienten)
        Me.Controls.Add(Me.gp_temperatur_abschnittszeit)
        Me.Controls.Add(Me.gp_gradienten)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgVfsGradientenOderTemperatur"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DlgVfsGradientenOderTemperatur"
        Me.gp_gradienten.ResumeLayout(False)
        Me.gp_gradienten.PerformLayout()
        CType(Me.di_gradient, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gp_temperatur_abschnittszeit.ResumeLayout(False)
        Me.gp_temperatur_abschnittszeit.PerformLayout()
        CType(Me.ii_sekunden, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ii_stunden, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ii_minuten, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ii_temperatur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ii_temperatur_abschnittszeit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents gp_gradienten As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents di_gradient As DevComponents.Editors.DoubleInput
    Friend WithEvents ii_temperatur As BralaRen.ProgramManager.CtrlRecipeEditor.MyNumericDoubleInput
    Friend WithEvents lb_temperatur As System.Windows.Forms.Label
    Friend WithEvents lb_gradient As System.Windows.Forms.Label
    Friend WithEvents gp_temperatur_abschnittszeit As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents lb_temperatur_abschnittszeit As System.Windows.Forms.Label
    Friend WithEvents lb_stunden As System.Windows.Forms.Label
    Friend WithEvents ii_stunden As DevComponents.Editors.IntegerInput
    Friend WithEvents ii_minuten As DevComponents.Editors.IntegerInput
    Friend WithEvents lb_minuten As System.Windows.Forms.Label
    Friend WithEvents lb_sekunden As System.Windows.Forms.Label
    Friend WithEvents ii_sekunden As DevComponents.Editors.IntegerInput
    Friend WithEvents rb_gradienten As System.Windows.Forms.RadioButton
    Friend WithEvents rb_temperatur_abschnittszeit As System.Windows.Forms.RadioButton
    Friend WithEvents tb_gradient As System.Windows.Forms.TextBox
    Friend WithEvents bt_abbrechen As System.Windows.Forms.Button
    Friend WithEvents lb_fenster As System.Windows.Forms.Label
    Friend WithEvents ii_temperatur_abschnittszeit As BralaRen.ProgramManager.ProgramManagerCommon.MyNumericEdit

End Class
