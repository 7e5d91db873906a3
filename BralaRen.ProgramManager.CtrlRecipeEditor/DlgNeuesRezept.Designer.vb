<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgNeuesRezept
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
		Me.OK_Button = New System.Windows.Forms.Button
		Me.Cancel_Button = New System.Windows.Forms.Button
		Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl
		Me.lb_ofengruppen = New System.Windows.Forms.Label
		Me.cob_gruppen = New DevComponents.DotNetBar.Controls.ComboBoxEx
		Me.ComboItem1 = New DevComponents.Editors.ComboItem
		Me.rb_aufkohlkonfig = New System.Windows.Forms.RadioButton
		Me.rb_standard_config = New System.Windows.Forms.RadioButton
		Me.SuspendLayout()
		'
		'OK_Button
		'
		Me.OK_Button.AutoSize = True
		Me.OK_Button.Location = New System.Drawing.Point(136, 147)
		Me.OK_Button.Margin = New System.Windows.Forms.Padding(4)
		Me.OK_Button.Name = "OK_Button"
		Me.OK_Button.Size = New System.Drawing.Size(79, 32)
		Me.OK_Button.TabIndex = 3
		Me.OK_Button.Text = "OK"
		'
		'Cancel_Button
		'
		Me.Cancel_Button.AutoSize = True
		Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Cancel_Button.Location = New System.Drawing.Point(227, 147)
		Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4)
		Me.Cancel_Button.Name = "Cancel_Button"
		Me.Cancel_Button.Size = New System.Drawing.Size(89, 32)
		Me.Cancel_Button.TabIndex = 4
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
		Me.RibbonControl1.Size = New System.Drawing.Size(444, 31)
		Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
		Me.RibbonControl1.TabGroupHeight = 14
		Me.RibbonControl1.TabIndex = 2
		Me.RibbonControl1.Text = "RibbonControl1"
		'
		'lb_ofengruppen
		'
		Me.lb_ofengruppen.AutoSize = True
		Me.lb_ofengruppen.BackColor = System.Drawing.Color.Transparent
		Me.lb_ofengruppen.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lb_ofengruppen.Location = New System.Drawing.Point(54, 40)
		Me.lb_ofengruppen.Name = "lb_ofengruppen"
		Me.lb_ofengruppen.Size = New System.Drawing.Size(66, 18)
		Me.lb_ofengruppen.TabIndex = 14
		Me.lb_ofengruppen.Text = "gruppen:"
		Me.lb_ofengruppen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'cob_gruppen
		'
		Me.cob_gruppen.DisplayMember = "Text"
		Me.cob_gruppen.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
		Me.cob_gruppen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cob_gruppen.FormattingEnabled = True
		Me.cob_gruppen.ItemHeight = 19
		Me.cob_gruppen.Items.AddRange(New Object() {Me.ComboItem1})
		Me.cob_gruppen.Location = New System.Drawing.Point(142, 38)
		Me.cob_gruppen.Name = "cob_gruppen"
		Me.cob_gruppen.Size = New System.Drawing.Size(257, 25)
		Me.cob_gruppen.TabIndex = 0
		'
		'ComboItem1
		'
		Me.ComboItem1.Text = "Ofengruppen (to do)"
		'
		'rb_aufkohlkonfig
		'
		Me.rb_aufkohlkonfig.AutoSize = True
		Me.rb_aufkohlkonfig.Location = New System.Drawing.Point(35, 111)
		Me.rb_aufkohlkonfig.Name = "rb_aufkohlkonfig"
		Me.rb_aufkohlkonfig.Size = New System.Drawing.Size(121, 22)
		Me.rb_aufkohlkonfig.TabIndex = 15
		Me.rb_aufkohlkonfig.TabStop = True
		Me.rb_aufkohlkonfig.Text = "rb_aufkohlkonfig"
		Me.rb_aufkohlkonfig.UseVisualStyleBackColor = True
		'
		'rb_standard_config
		'
		Me.rb_standard_config.AutoSize = True
		Me.rb_standard_config.Location = New System.Drawing.Point(35, 75)
		Me.rb_standard_config.Name = "rb_standard_config"
		Me.rb_standard_config.Size = New System.Drawing.Size(94, 22)
		Me.rb_standard_config.TabIndex = 16
		Me.rb_standard_config.TabStop = True
		Me.rb_standard_config.Text = "rb_standard"
		Me.rb_standard_config.UseVisualStyleBackColor = True
		'
		'DlgNeuesRezept
		'
		Me.AcceptButton = Me.OK_Button
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.Cancel_Button
		Me.ClientSize = New System.Drawing.Size(452, 198)
		Me.Controls.Add(Me.rb_standard_config)
		Me.Controls.Add(Me.rb_aufkohlkonfig)
		Me.Controls.Add(Me.lb_ofengruppen)
		Me.Controls.Add(Me.cob_gruppen)
		Me.Controls.Add(Me.RibbonControl1)
		Me.Controls.Add(Me.OK_Button)
		Me.Controls.Add(Me.Cancel_Button)
		Me.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "DlgNeuesRezept"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "DlgNeuesRezept"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents OK_Button As System.Windows.Forms.Button
	Friend WithEvents Cancel_Button As System.Windows.Forms.Button
	Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
	Friend WithEvents lb_ofengruppen As System.Windows.Forms.Label
	Friend WithEvents cob_gruppen As DevComponents.DotNetBar.Controls.ComboBoxEx
	Friend WithEvents ComboItem1 As DevComponents.Editors.ComboItem
    Friend WithEvents rb_aufkohlkonfig As System.Windows.Forms.RadioButton
    Friend WithEvents rb_standard_config As System.Windows.Forms.RadioButton
End Class
