<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgWerkstoffe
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
        Me.lv_werkstoffe = New DevComponents.DotNetBar.Controls.ListViewEx()
        Me.ch_norm = New System.Windows.Forms.ColumnHeader()
        Me.ch_name = New System.Windows.Forms.ColumnHeader()
        Me.ch_intern = New System.Windows.Forms.ColumnHeader()
        Me.ch_c = New System.Windows.Forms.ColumnHeader()
        Me.ch_si = New System.Windows.Forms.ColumnHeader()
        Me.ch_mn = New System.Windows.Forms.ColumnHeader()
        Me.ch_p = New System.Windows.Forms.ColumnHeader()
        Me.ch_s = New System.Windows.Forms.ColumnHeader()
        Me.ch_cr = New System.Windows.Forms.ColumnHeader()
        Me.ch_mo = New System.Windows.Forms.ColumnHeader()
        Me.ch_ni = New System.Windows.Forms.ColumnHeader()
        Me.ch_v = New System.Windows.Forms.ColumnHeader()
        Me.ch_al = New System.Windows.Forms.ColumnHeader()
        Me.ch_cu = New System.Windows.Forms.ColumnHeader()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.Location = New System.Drawing.Point(702, 420)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(89, 32)
        Me.OK_Button.TabIndex = 1
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(799, 420)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(94, 32)
        Me.Cancel_Button.TabIndex = 2
        Me.Cancel_Button.Text = "Abbrechen"
        '
        'lv_werkstoffe
        '
        Me.lv_werkstoffe.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lv_werkstoffe.Border.Class = "ListViewBorder"
        Me.lv_werkstoffe.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ch_norm, Me.ch_name, Me.ch_intern, Me.ch_c, Me.ch_si, Me.ch_mn, Me.ch_p, Me.ch_s, Me.ch_cr, Me.ch_mo, Me.ch_ni, Me.ch_v, Me.ch_al, Me.ch_cu})
        Me.lv_werkstoffe.FullRowSelect = True
        Me.lv_werkstoffe.HideSelection = False
        Me.lv_werkstoffe.Location = New System.Drawing.Point(12, 12)
        Me.lv_werkstoffe.MultiSelect = False
        Me.lv_werkstoffe.Name = "lv_werkstoffe"
        Me.lv_werkstoffe.Size = New System.Drawing.Size(881, 396)
        Me.lv_werkstoffe.TabIndex = 0
        Me.lv_werkstoffe.UseCompatibleStateImageBehavior = False
        Me.lv_werkstoffe.View = System.Windows.Forms.View.Details
        '
        'ch_norm
        '
        Me.ch_norm.Text = "Norm"
        Me.ch_norm.Width = 150
        '
        'ch_name
        '
        Me.ch_name.Text = "Name"
        Me.ch_name.Width = 150
        '
        'ch_intern
        '
        Me.ch_intern.Text = "Intern"
        Me.ch_intern.Width = 150
        '
        'ch_c
        '
        Me.ch_c.Text = "C"
        Me.ch_c.Width = 38
        '
        'ch_si
        '
        Me.ch_si.Text = "Si"
        Me.ch_si.Width = 38
        '
        'ch_mn
        '
        Me.ch_mn.Text = "Mn"
        Me.ch_mn.Width = 38
        '
        'ch_p
        '
        Me.ch_p.Text = "P"
        Me.ch_p.Width = 38
        '
        'ch_s
        '
        Me.ch_s.Text = "S"
        Me.ch_s.Width = 38
        '
        'ch_cr
        '
        Me.ch_cr.Text = "Cr"
        Me.ch_cr.Width = 38
        '
        'ch_mo
        '
        Me.ch_mo.Text = "Mo"
        Me.ch_mo.Width = 38
        '
        'ch_ni
        '
        Me.ch_ni.Text = "Ni"
        Me.ch_ni.Width = 38
        '
        'ch_v
        '
        Me.ch_v.Text = "V"
        Me.ch_v.Width = 38
        '
        'ch_al
        '
        Me.ch_al.Text = "Al"
        Me.ch_al.Width = 38
        '
        'ch_cu
        '
        Me.ch_cu.Text = "Cu"
        Me.ch_cu.Width = 38
        '
        'DlgWerkstoffe
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(905, 464)
        Me.Controls.Add(Me.lv_werkstoffe)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgWerkstoffe"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DlgWerkstoffe"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lv_werkstoffe As DevComponents.DotNetBar.Controls.ListViewEx
    Friend WithEvents ch_norm As System.Windows.Forms.ColumnHeader
    Friend WithEvents ch_name As System.Windows.Forms.ColumnHeader
    Friend WithEvents ch_intern As System.Windows.Forms.ColumnHeader
    Friend WithEvents ch_c As System.Windows.Forms.ColumnHeader
    Friend WithEvents ch_si As System.Windows.Forms.ColumnHeader
    Friend WithEvents ch_mn As System.Windows.Forms.ColumnHeader
    Friend WithEvents ch_p As System.Windows.Forms.ColumnHeader
    Friend WithEvents ch_s As System.Windows.Forms.ColumnHeader
    Friend WithEvents ch_cr As System.Windows.Forms.ColumnHeader
    Friend WithEvents ch_mo As System.Windows.Forms.ColumnHeader
    Friend WithEvents ch_ni As System.Windows.Forms.ColumnHeader
    Friend WithEvents ch_v As System.Windows.Forms.ColumnHeader
    Friend WithEvents ch_al As System.Windows.Forms.ColumnHeader
    Friend WithEvents ch_cu As System.Windows.Forms.ColumnHeader
End Class
