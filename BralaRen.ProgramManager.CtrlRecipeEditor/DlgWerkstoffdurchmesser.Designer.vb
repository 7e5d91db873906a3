<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgWerkstoffdurchmesser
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgWerkstoffdurchmesser))
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl
        Me.lbo_koerpertyp = New System.Windows.Forms.ListBox
        Me.lb_nenndurchmesser = New System.Windows.Forms.Label
        Me.lb_repraesentativer_werkstdurch = New System.Windows.Forms.Label
        Me.tb_nenndurchmesser = New System.Windows.Forms.TextBox
        Me.tb_repraesentativer_durchmesser = New System.Windows.Forms.TextBox
        Me.bt_werkstoffdurchmesser_berechnen = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.AutoSize = True
        Me.OK_Button.Location = New System.Drawing.Point(182, 342)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(109, 32)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "uebernehmen"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.AutoSize = True
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(308, 342)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(94, 32)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Abbrechen"
        '
        'RibbonControl1
        '
        Me.RibbonControl1.CaptionVisible = True
        Me.RibbonControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RibbonControl1.KeyTipsFont = New System.Drawing.Font("Tahoma", 7.0!)
        Me.RibbonControl1.Location = New System.Drawing.Point(4, 1)
        Me.RibbonControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.RibbonControl1.Size = New System.Drawing.Size(576, 32)
        Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonControl1.TabGroupHeight = 14
        Me.RibbonControl1.TabIndex = 2
        Me.RibbonControl1.Text = "RibbonControl1"
        '
        'lbo_koerpertyp
        '
        Me.lbo_koerpertyp.FormattingEnabled = True
        Me.lbo_koerpertyp.ItemHeight = 18
        Me.lbo_koerpertyp.Items.AddRange(New Object() {"1", "2", "3", "4", "einseitig und beidseitig geschlossene zyl. Hohlkörper", "6", "7", "8", "9"})
        Me.lbo_koerpertyp.Location = New System.Drawing.Point(21, 40)
        Me.lbo_koerpertyp.Name = "lbo_koerpertyp"
        Me.lbo_koerpertyp.Size = New System.Drawing.Size(547, 166)
        Me.lbo_koerpertyp.TabIndex = 3
        '
        'lb_nenndurchmesser
        '
        Me.lb_nenndurchmesser.AutoSize = True
        Me.lb_nenndurchmesser.Location = New System.Drawing.Point(17, 21)
        Me.lb_nenndurchmesser.Name = "lb_nenndurchmesser"
        Me.lb_nenndurchmesser.Size = New System.Drawing.Size(145, 18)
        Me.lb_nenndurchmesser.TabIndex = 4
        Me.lb_nenndurchmesser.Text = "nenndurchmesser [mm]"
        '
        'lb_repraesentativer_werkstdurch
        '
        Me.lb_repraesentativer_werkstdurch.AutoSize = True
        Me.lb_repraesentativer_werkstdurch.Location = New System.Drawing.Point(17, 87)
        Me.lb_repraesentativer_werkstdurch.Name = "lb_repraesentativer_werkstdurch"
        Me.lb_repraesentativer_werkstdurch.Size = New System.Drawing.Size(232, 18)
        Me.lb_repraesentativer_werkstdurch.TabIndex = 5
        Me.lb_repraesentativer_werkstdurch.Text = "repräsent. werkstoffdurchmesser [mm]"
        '
        'tb_nenndurchmesser
        '
        Me.tb_nenndurchmesser.Location = New System.Drawing.Point(444, 18)
        Me.tb_nenndurchmesser.Name = "tb_nenndurchmesser"
        Me.tb_nenndurchmesser.Size = New System.Drawing.Size(85, 25)
        Me.tb_nenndurchmesser.TabIndex = 6
        '
        'tb_repraesentativer_durchmesser
        '
        Me.tb_repraesentativer_durchmesser.Location = New System.Drawing.Point(444, 84)
        Me.tb_repraesentativer_durchmesser.Name = "tb_repraesentativer_durchmesser"
        Me.tb_repraesentativer_durchmesser.ReadOnly = True
        Me.tb_repraesentativer_durchmesser.Size = New System.Drawing.Size(85, 25)
        Me.tb_repraesentativer_durchmesser.TabIndex = 7
        '
        'bt_werkstoffdurchmesser_berechnen
        '
        Me.bt_werkstoffdurchmesser_berechnen.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.bt_werkstoffdurchmesser_berechnen.Image = CType(resources.GetObject("bt_werkstoffdurchmesser_berechnen.Image"), System.Drawing.Image)
        Me.bt_werkstoffdurchmesser_berechnen.Location = New System.Drawing.Point(241, 50)
        Me.bt_werkstoffdurchmesser_berechnen.Name = "bt_werkstoffdurchmesser_berechnen"
        Me.bt_werkstoffdurchmesser_berechnen.Size = New System.Drawing.Size(64, 26)
        Me.bt_werkstoffdurchmesser_berechnen.TabIndex = 12
        Me.bt_werkstoffdurchmesser_berechnen.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lb_nenndurchmesser)
        Me.GroupBox1.Controls.Add(Me.bt_werkstoffdurchmesser_berechnen)
        Me.GroupBox1.Controls.Add(Me.lb_repraesentativer_werkstdurch)
        Me.GroupBox1.Controls.Add(Me.tb_repraesentativer_durchmesser)
        Me.GroupBox1.Controls.Add(Me.tb_nenndurchmesser)
        Me.GroupBox1.Location = New System.Drawing.Point(21, 213)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(547, 119)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        '
        'DlgWerkstoffdurchmesser
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(584, 385)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lbo_koerpertyp)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgWerkstoffdurchmesser"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DlgWerkstoffdurchmesser"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents lbo_koerpertyp As System.Windows.Forms.ListBox
    Friend WithEvents lb_nenndurchmesser As System.Windows.Forms.Label
    Friend WithEvents lb_repraesentativer_werkstdurch As System.Windows.Forms.Label
    Friend WithEvents tb_nenndurchmesser As System.Windows.Forms.TextBox
    Friend WithEvents tb_repraesentativer_durchmesser As System.Windows.Forms.TextBox
    Friend WithEvents bt_werkstoffdurchmesser_berechnen As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
End Class
