<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgVfsSpurzustandsVerzweigung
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
        Me.lb_steuerspur = New System.Windows.Forms.Label
        Me.rb_EIN = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.rb_AUS = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.lb_fenstertext = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(94, 127)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(100, 37)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(203, 127)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(100, 37)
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
        Me.RibbonControl1.Size = New System.Drawing.Size(388, 32)
        Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonControl1.TabGroupHeight = 14
        Me.RibbonControl1.TabIndex = 2
        Me.RibbonControl1.Text = "RibbonControl1"
        '
        'lb_steuerspur
        '
        Me.lb_steuerspur.Location = New System.Drawing.Point(18, 66)
        Me.lb_steuerspur.Name = "lb_steuerspur"
        Me.lb_steuerspur.Size = New System.Drawing.Size(361, 25)
        Me.lb_steuerspur.TabIndex = 7
        Me.lb_steuerspur.Text = "üplüpl"
        Me.lb_steuerspur.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rb_EIN
        '
        Me.rb_EIN.AutoSize = True
        Me.rb_EIN.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.rb_EIN.Checked = True
        Me.rb_EIN.CheckState = System.Windows.Forms.CheckState.Checked
        Me.rb_EIN.CheckValue = "Y"
        Me.rb_EIN.Location = New System.Drawing.Point(119, 96)
        Me.rb_EIN.Name = "rb_EIN"
        Me.rb_EIN.Size = New System.Drawing.Size(49, 24)
        Me.rb_EIN.TabIndex = 8
        Me.rb_EIN.Text = "EIN"
        '
        'rb_AUS
        '
        Me.rb_AUS.AutoSize = True
        Me.rb_AUS.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.rb_AUS.Location = New System.Drawing.Point(222, 96)
        Me.rb_AUS.Name = "rb_AUS"
        Me.rb_AUS.Size = New System.Drawing.Size(55, 24)
        Me.rb_AUS.TabIndex = 9
        Me.rb_AUS.Text = "AUS"
        '
        'lb_fenstertext
        '
        Me.lb_fenstertext.Location = New System.Drawing.Point(18, 34)
        Me.lb_fenstertext.Name = "lb_fenstertext"
        Me.lb_fenstertext.Size = New System.Drawing.Size(361, 25)
        Me.lb_fenstertext.TabIndex = 10
        Me.lb_fenstertext.Text = "fenster"
        Me.lb_fenstertext.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DlgVfsSpurzustandsVerzweigung
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(396, 179)
        Me.Controls.Add(Me.lb_fenstertext)
        Me.Controls.Add(Me.rb_AUS)
        Me.Controls.Add(Me.rb_EIN)
        Me.Controls.Add(Me.lb_steuerspur)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgVfsSpurzustandsVerzweigung"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DlgSpurzustandsVerzweigung"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents lb_steuerspur As System.Windows.Forms.Label
    Friend WithEvents rb_EIN As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents rb_AUS As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents lb_fenstertext As System.Windows.Forms.Label
End Class
