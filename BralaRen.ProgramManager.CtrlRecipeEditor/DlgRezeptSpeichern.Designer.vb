<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgRezeptSpeichern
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
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.ii_no = New DevComponents.Editors.IntegerInput()
        Me.lb_no = New DevComponents.DotNetBar.LabelX()
        Me.lb_name = New DevComponents.DotNetBar.LabelX()
        Me.tb_rezeptname = New DevComponents.DotNetBar.Controls.TextBoxX()
        CType(Me.ii_no, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.AutoSize = True
        Me.OK_Button.Location = New System.Drawing.Point(183, 72)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(62, 30)
        Me.OK_Button.TabIndex = 2
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.AutoSize = True
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(253, 72)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(94, 30)
        Me.Cancel_Button.TabIndex = 3
        Me.Cancel_Button.Text = "Abbrechen"
        '
        'ii_no
        '
        Me.ii_no.Location = New System.Drawing.Point(87, 25)
        Me.ii_no.Name = "ii_no"
        Me.ii_no.Size = New System.Drawing.Size(57, 22)
        Me.ii_no.TabIndex = 0
        '
        'lb_no
        '
        Me.lb_no.AutoSize = True
        Me.lb_no.Location = New System.Drawing.Point(30, 26)
        Me.lb_no.Name = "lb_no"
        Me.lb_no.Size = New System.Drawing.Size(50, 17)
        Me.lb_no.TabIndex = 5
        Me.lb_no.Text = "LabelX2"
        '
        'lb_name
        '
        Me.lb_name.AutoSize = True
        Me.lb_name.Location = New System.Drawing.Point(155, 26)
        Me.lb_name.Name = "lb_name"
        Me.lb_name.Size = New System.Drawing.Size(50, 17)
        Me.lb_name.TabIndex = 4
        Me.lb_name.Text = "LabelX1"
        '
        'tb_rezeptname
        '
        Me.tb_rezeptname.Border.Class = "TextBoxBorder"
        Me.tb_rezeptname.Location = New System.Drawing.Point(290, 25)
        Me.tb_rezeptname.Name = "tb_rezeptname"
        Me.tb_rezeptname.Size = New System.Drawing.Size(213, 22)
        Me.tb_rezeptname.TabIndex = 1
        '
        'DlgRezeptSpeichern
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(530, 120)
        Me.Controls.Add(Me.ii_no)
        Me.Controls.Add(Me.lb_no)
        Me.Controls.Add(Me.lb_name)
        Me.Controls.Add(Me.tb_rezeptname)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgRezeptSpeichern"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DlgRezeptSpeichern"
        CType(Me.ii_no, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents ii_no As DevComponents.Editors.IntegerInput
    Friend WithEvents lb_no As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_name As DevComponents.DotNetBar.LabelX
    Friend WithEvents tb_rezeptname As DevComponents.DotNetBar.Controls.TextBoxX
End Class
