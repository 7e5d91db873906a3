<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgVfsSpurVerriegelung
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
        Me.bt_abbrechen = New System.Windows.Forms.Button
        Me.lbo_spuren = New System.Windows.Forms.ListBox
        Me.lb_fenster = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.AutoSize = True
        Me.OK_Button.Location = New System.Drawing.Point(51, 225)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(100, 37)
        Me.OK_Button.TabIndex = 1
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.AutoSize = True
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(162, 225)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(100, 37)
        Me.Cancel_Button.TabIndex = 2
        Me.Cancel_Button.Text = "zurück"
        '
        'RibbonControl1
        '
        Me.RibbonControl1.CaptionVisible = True
        Me.RibbonControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RibbonControl1.KeyTipsFont = New System.Drawing.Font("Tahoma", 7.0!)
        Me.RibbonControl1.Location = New System.Drawing.Point(4, 1)
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.RibbonControl1.Size = New System.Drawing.Size(414, 36)
        Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonControl1.TabGroupHeight = 14
        Me.RibbonControl1.TabIndex = 2
        Me.RibbonControl1.Text = "RibbonControl1"
        '
        'bt_abbrechen
        '
        Me.bt_abbrechen.AutoSize = True
        Me.bt_abbrechen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bt_abbrechen.Location = New System.Drawing.Point(272, 225)
        Me.bt_abbrechen.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.bt_abbrechen.Name = "bt_abbrechen"
        Me.bt_abbrechen.Size = New System.Drawing.Size(100, 37)
        Me.bt_abbrechen.TabIndex = 3
        Me.bt_abbrechen.Text = "Abbrechen"
        '
        'lbo_spuren
        '
        Me.lbo_spuren.FormattingEnabled = True
        Me.lbo_spuren.ItemHeight = 21
        Me.lbo_spuren.Location = New System.Drawing.Point(52, 64)
        Me.lbo_spuren.Name = "lbo_spuren"
        Me.lbo_spuren.Size = New System.Drawing.Size(318, 151)
        Me.lbo_spuren.TabIndex = 0
        '
        'lb_fenster
        '
        Me.lb_fenster.AutoSize = True
        Me.lb_fenster.Location = New System.Drawing.Point(55, 36)
        Me.lb_fenster.Name = "lb_fenster"
        Me.lb_fenster.Size = New System.Drawing.Size(52, 21)
        Me.lb_fenster.TabIndex = 4
        Me.lb_fenster.Text = "üplüpl"
        '
        'DlgVfsSpurVerriegelung
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(422, 275)
        Me.Controls.Add(Me.lb_fenster)
        Me.Controls.Add(Me.lbo_spuren)
        Me.Controls.Add(Me.bt_abbrechen)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgVfsSpurVerriegelung"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DlgVfsSpurVerriegelung"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents bt_abbrechen As System.Windows.Forms.Button
    Friend WithEvents lbo_spuren As System.Windows.Forms.ListBox
    Friend WithEvents lb_fenster As System.Windows.Forms.Label
End Class
