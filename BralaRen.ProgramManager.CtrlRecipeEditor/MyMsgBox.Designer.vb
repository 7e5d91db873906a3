<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MyMsgBox
    Inherits DevComponents.DotNetBar.Office2007Form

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
        Me.OK_Button = New System.Windows.Forms.Button
        Me.No_Button = New System.Windows.Forms.Button
        Me.pb_symbol = New System.Windows.Forms.PictureBox
        Me.lb_text = New DevComponents.DotNetBar.LabelX
        CType(Me.pb_symbol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(203, 128)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(89, 32)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'No_Button
        '
        Me.No_Button.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.No_Button.DialogResult = System.Windows.Forms.DialogResult.No
        Me.No_Button.Location = New System.Drawing.Point(252, 128)
        Me.No_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.No_Button.Name = "No_Button"
        Me.No_Button.Size = New System.Drawing.Size(89, 32)
        Me.No_Button.TabIndex = 1
        Me.No_Button.Text = "No"
        Me.No_Button.Visible = False
        '
        'pb_symbol
        '
        Me.pb_symbol.Location = New System.Drawing.Point(16, 20)
        Me.pb_symbol.Name = "pb_symbol"
        Me.pb_symbol.Size = New System.Drawing.Size(48, 48)
        Me.pb_symbol.TabIndex = 2
        Me.pb_symbol.TabStop = False
        '
        'lb_text
        '
        Me.lb_text.Location = New System.Drawing.Point(80, 12)
        Me.lb_text.Name = "lb_text"
        Me.lb_text.Size = New System.Drawing.Size(400, 104)
        Me.lb_text.TabIndex = 3
        Me.lb_text.TextLineAlignment = System.Drawing.StringAlignment.Center
        Me.lb_text.WordWrap = True
        '
        'MyMsgBox
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(496, 173)
        Me.Controls.Add(Me.lb_text)
        Me.Controls.Add(Me.pb_symbol)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.No_Button)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MyMsgBox"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MyMsgBox"
        CType(Me.pb_symbol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents No_Button As System.Windows.Forms.Button
    Friend WithEvents pb_symbol As System.Windows.Forms.PictureBox
    Friend WithEvents lb_text As DevComponents.DotNetBar.LabelX
End Class
