<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgProgrammAbschnittszeitenVergleich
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgProgrammAbschnittszeitenVergleich))
        Me.Yes_Button = New System.Windows.Forms.Button
        Me.No_Button = New System.Windows.Forms.Button
        Me.lb_abschnittszeitenvergleich = New DevComponents.DotNetBar.LabelX
        Me.fg_result = New BralaRen.ProgramManager.ProgramManagerCommon.ImpFGResult
        Me.lb_question = New DevComponents.DotNetBar.LabelX
        CType(Me.fg_result, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Yes_Button
        '
        Me.Yes_Button.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Yes_Button.Location = New System.Drawing.Point(269, 304)
        Me.Yes_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.Yes_Button.Name = "Yes_Button"
        Me.Yes_Button.Size = New System.Drawing.Size(89, 32)
        Me.Yes_Button.TabIndex = 0
        Me.Yes_Button.Text = "Yes"
        '
        'No_Button
        '
        Me.No_Button.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.No_Button.DialogResult = System.Windows.Forms.DialogResult.No
        Me.No_Button.Location = New System.Drawing.Point(367, 304)
        Me.No_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.No_Button.Name = "No_Button"
        Me.No_Button.Size = New System.Drawing.Size(89, 32)
        Me.No_Button.TabIndex = 1
        Me.No_Button.Text = "No"
        '
        'lb_abschnittszeitenvergleich
        '
        Me.lb_abschnittszeitenvergleich.AutoSize = True
        Me.lb_abschnittszeitenvergleich.Location = New System.Drawing.Point(12, 12)
        Me.lb_abschnittszeitenvergleich.Name = "lb_abschnittszeitenvergleich"
        Me.lb_abschnittszeitenvergleich.Size = New System.Drawing.Size(148, 20)
        Me.lb_abschnittszeitenvergleich.TabIndex = 2
        Me.lb_abschnittszeitenvergleich.Text = "abschnittszeitenvergleich"
        '
        'fg_result
        '
        Me.fg_result.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fg_result.ColumnInfo = "10,1,0,0,0,110,Columns:"
        Me.fg_result.Counter = 0
        Me.fg_result.Location = New System.Drawing.Point(12, 41)
        Me.fg_result.Name = "fg_result"
        Me.fg_result.Rows.DefaultSize = 22
        Me.fg_result.Size = New System.Drawing.Size(701, 194)
        Me.fg_result.StyleInfo = resources.GetString("fg_result.StyleInfo")
        Me.fg_result.TabIndex = 3
        '
        'lb_question
        '
        Me.lb_question.Location = New System.Drawing.Point(12, 241)
        Me.lb_question.Name = "lb_question"
        Me.lb_question.Size = New System.Drawing.Size(778, 61)
        Me.lb_question.TabIndex = 4
        Me.lb_question.Text = resources.GetString("lb_question.Text")
        Me.lb_question.TextLineAlignment = System.Drawing.StringAlignment.Near
        Me.lb_question.WordWrap = True
        '
        'DlgProgrammAbschnittszeitenVergleich
        '
        Me.AcceptButton = Me.Yes_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.No_Button
        Me.ClientSize = New System.Drawing.Size(725, 349)
        Me.Controls.Add(Me.lb_question)
        Me.Controls.Add(Me.fg_result)
        Me.Controls.Add(Me.lb_abschnittszeitenvergleich)
        Me.Controls.Add(Me.Yes_Button)
        Me.Controls.Add(Me.No_Button)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgProgrammAbschnittszeitenVergleich"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DlgProgrammAbschnittszeitenVergleich"
        CType(Me.fg_result, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Yes_Button As System.Windows.Forms.Button
    Friend WithEvents No_Button As System.Windows.Forms.Button
    Friend WithEvents lb_abschnittszeitenvergleich As DevComponents.DotNetBar.LabelX
    Friend WithEvents fg_result As BralaRen.ProgramManager.ProgramManagerCommon.ImpFGResult
    Friend WithEvents lb_question As DevComponents.DotNetBar.LabelX
End Class
