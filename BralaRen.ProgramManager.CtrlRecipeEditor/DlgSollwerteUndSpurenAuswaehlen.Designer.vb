<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgSollwerteUndSpurenAuswaehlen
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
        Me.lb_sollwerte = New DevComponents.DotNetBar.LabelX
        Me.clb_sollwerte = New System.Windows.Forms.CheckedListBox
        Me.lb_steuerspuren = New DevComponents.DotNetBar.LabelX
        Me.clb_steuerspuren = New System.Windows.Forms.CheckedListBox
        Me.Close_Button = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lb_sollwerte
        '
        Me.lb_sollwerte.AutoSize = True
        Me.lb_sollwerte.Location = New System.Drawing.Point(12, 9)
        Me.lb_sollwerte.Name = "lb_sollwerte"
        Me.lb_sollwerte.Size = New System.Drawing.Size(70, 17)
        Me.lb_sollwerte.TabIndex = 3
        Me.lb_sollwerte.Text = "sollwerte"
        '
        'clb_sollwerte
        '
        Me.clb_sollwerte.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.clb_sollwerte.CheckOnClick = True
        Me.clb_sollwerte.Location = New System.Drawing.Point(12, 32)
        Me.clb_sollwerte.Name = "clb_sollwerte"
        Me.clb_sollwerte.Size = New System.Drawing.Size(240, 310)
        Me.clb_sollwerte.TabIndex = 0
        '
        'lb_steuerspuren
        '
        Me.lb_steuerspuren.AutoSize = True
        Me.lb_steuerspuren.Location = New System.Drawing.Point(264, 9)
        Me.lb_steuerspuren.Name = "lb_steuerspuren"
        Me.lb_steuerspuren.Size = New System.Drawing.Size(90, 17)
        Me.lb_steuerspuren.TabIndex = 4
        Me.lb_steuerspuren.Text = "steuerspuren"
        '
        'clb_steuerspuren
        '
        Me.clb_steuerspuren.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.clb_steuerspuren.CheckOnClick = True
        Me.clb_steuerspuren.Location = New System.Drawing.Point(264, 32)
        Me.clb_steuerspuren.Name = "clb_steuerspuren"
        Me.clb_steuerspuren.Size = New System.Drawing.Size(240, 310)
        Me.clb_steuerspuren.TabIndex = 1
        '
        'Close_Button
        '
        Me.Close_Button.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Close_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close_Button.Location = New System.Drawing.Point(208, 354)
        Me.Close_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.Close_Button.Name = "Close_Button"
        Me.Close_Button.Size = New System.Drawing.Size(100, 32)
        Me.Close_Button.TabIndex = 2
        Me.Close_Button.Text = "Close"
        '
        'DlgSollwerteUndSpurenAuswaehlen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Close_Button
        Me.ClientSize = New System.Drawing.Size(516, 398)
        Me.Controls.Add(Me.lb_sollwerte)
        Me.Controls.Add(Me.clb_sollwerte)
        Me.Controls.Add(Me.lb_steuerspuren)
        Me.Controls.Add(Me.clb_steuerspuren)
        Me.Controls.Add(Me.Close_Button)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgSollwerteUndSpurenAuswaehlen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DlgSollwerteUndSpurenAuswaehlen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lb_sollwerte As DevComponents.DotNetBar.LabelX
    Friend WithEvents clb_sollwerte As System.Windows.Forms.CheckedListBox
    Friend WithEvents lb_steuerspuren As DevComponents.DotNetBar.LabelX
    Friend WithEvents clb_steuerspuren As System.Windows.Forms.CheckedListBox
    Friend WithEvents Close_Button As System.Windows.Forms.Button
End Class
