<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgVfsGradient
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
Me.OK_Button = New System.Windows.Forms.Button
Me.Cancel_Button = New System.Windows.Forms.Button
Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl
Me.lb_gradient = New System.Windows.Forms.Label
Me.lb_temperatur = New System.Windows.Forms.Label
Me.ii_temperatur = New BralaRen.ProgramManager.CtrlRecipeEditor.MyNumericDoubleInput
Me.di_gradient = New BralaRen.ProgramManager.CtrlRecipeEditor.MyNumericDoubleInput
Me.bt_abbrechen = New System.Windows.Forms.Button
Me.lb_fenster = New System.Windows.Forms.Label
CType(Me.ii_temperatur, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.di_gradient, System.ComponentModel.ISupportInitialize).BeginInit()
Me.SuspendLayout()
'
'OK_Button
'
Me.OK_Button.AutoSize = True
Me.OK_Button.Location = New System.Drawing.Point(65, 155)
Me.OK_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
Me.OK_Button.Name = "OK_Button"
Me.OK_Button.Size = New System.Drawing.Size(74, 33)
Me.OK_Button.TabIndex = 2
Me.OK_Button.Text = "OK"
'
'Cancel_Button
'
Me.Cancel_Button.AutoSize = True
Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
Me.Cancel_Button.Location = New System.Drawing.Point(150, 155)
Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
Me.Cancel_Button.Name = "Cancel_Button"
Me.Cancel_Button.Size = New System.Drawing.Size(89, 33)
Me.Cancel_Button.TabIndex = 3
Me.Cancel_Button.Text = "Zurück"
'
'RibbonControl1
'
Me.RibbonControl1.CaptionVisible = True
Me.RibbonControl1.Dock = System.Windows.Forms.DockStyle.Top
Me.RibbonControl1.KeyTipsFont = New System.Drawing.Font("Tahoma", 7.0!)
Me.RibbonControl1.Location = New System.Drawing.Point(4, 1)
Me.RibbonControl1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
Me.RibbonControl1.Name = "RibbonControl1"
Me.RibbonControl1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
Me.RibbonControl1.Size = New System.Drawing.Size(392, 35)
Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
Me.RibbonControl1.TabGroupHeight = 14
Me.RibbonControl1.TabIndex = 1
Me.RibbonControl1.Text = "RibbonControl1"
'
'lb_gradient
'
Me.lb_gradient.AutoSize = True
Me.lb_gradient.BackColor = System.Drawing.Color.Transparent
Me.lb_gradient.Location = New System.Drawing.Point(79, 112)
Me.lb_gradient.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
Me.lb_gradient.Name = "lb_gradient"
Me.lb_gradient.Size = New System.Drawing.Size(62, 21)
Me.lb_gradient.TabIndex = 5
Me.lb_gradient.Text = "todoiiiiiii"
Me.lb_gradient.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'lb_temperatur
'
Me.lb_temperatur.AutoSize = True
Me.lb_temperatur.BackColor = System.Drawing.Color.Transparent
Me.lb_temperatur.Location = New System.Drawing.Point(79, 72)
Me.lb_temperatur.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
Me.lb_temperatur.Name = "lb_temperatur"
Me.lb_temperatur.Size = New System.Drawing.Size(62, 21)
Me.lb_temperatur.TabIndex = 6
Me.lb_temperatur.Text = "todoiiiiiii"
Me.lb_temperatur.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'ii_temperatur
'
Me.ii_temperatur.Location = New System.Drawing.Point(234, 68)
Me.ii_temperatur.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
Me.ii_temperatur.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
Me.ii_temperatur.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
Me.ii_temperatur.Name = "ii_temperatur"
Me.ii_temperatur.Size = New System.Drawing.Size(96, 29)
Me.ii_temperatur.TabIndex = 0
'
'di_gradient
'
Me.di_gradient.Increment = New Decimal(New Integer() {1, 0, 0, 0})
Me.di_gradient.Location = New System.Drawing.Point(234, 110)
Me.di_gradient.Name = "di_gradient"
Me.di_gradient.Size = New System.Drawing.Size(96, 29)
Me.di_gradient.TabIndex = 1
'
'bt_abbrechen
'
Me.bt_abbrechen.AutoSize = True
Me.bt_abbrechen.DialogResult = System.Windows.Forms.DialogResult.Abort
Me.bt_abbrechen.Location = New System.Drawing.Point(248, 155)
Me.bt_abbrechen.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
Me.bt_abbrechen.Name = "bt_abbrechen"
Me.bt_abbrechen.Size = New System.Drawing.Size(98, 33)
Me.bt_abbrechen.TabIndex = 4
Me.bt_abbrechen.Text = "Abbrechen"
'
'lb_fenster
'
Me.lb_fenster.AutoSize = True
Me.lb_fenster.Location = New System.Drawing.Point(89, 38)
Me.lb_fenster.Name = "lb_fenster"
Me.lb_fenster.Size = New System.Drawing.Size(52, 21)
Me.lb_fenster.TabIndex = 8
Me.lb_fenster.Text = "üplüpl"
'
'DlgVfsGradient
'
Me.AcceptButton = Me.OK_Button
Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 21.0!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.CancelButton = Me.Cancel_Button
Me.ClientSize = New System.Drawing.Size(400, 200)
Me.Controls.Add(Me.lb_fenster)
Me.Controls.Add(Me.bt_abbrechen)
Me.Controls.Add(Me.OK_Button)
Me.Controls.Add(Me.Cancel_Button)
Me.Controls.Add(Me.di_gradient)
Me.Controls.Add(Me.ii_temperatur)
Me.Controls.Add(Me.lb_temperatur)
Me.Controls.Add(Me.lb_gradient)
Me.Controls.Add(Me.RibbonControl1)
Me.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
Me.MaximizeBox = False
Me.MinimizeBox = False
Me.Name = "DlgVfsGradient"
Me.ShowInTaskbar = False
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
Me.Text = "DlgVfsGradient"
CType(Me.ii_temperatur, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.di_gradient, System.ComponentModel.ISupportInitialize).EndInit()
Me.ResumeLayout(False)
Me.PerformLayout()

End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents lb_gradient As System.Windows.Forms.Label
    Friend WithEvents lb_temperatur As System.Windows.Forms.Label
    Friend WithEvents ii_temperatur As BralaRen.ProgramManager.CtrlRecipeEditor.MyNumericDoubleInput
    Friend WithEvents di_gradient As BralaRen.ProgramManager.CtrlRecipeEditor.MyNumericDoubleInput
    Friend WithEvents bt_abbrechen As System.Windows.Forms.Button
    Friend WithEvents lb_fenster As System.Windows.Forms.Label
End Class
