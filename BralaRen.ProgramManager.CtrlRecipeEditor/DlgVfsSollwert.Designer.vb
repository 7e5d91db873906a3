<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgVfsSollwert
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
        Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl()
        Me.lb_minimum = New System.Windows.Forms.Label()
        Me.lb_maximum = New System.Windows.Forms.Label()
        Me.bt_abbrechen = New System.Windows.Forms.Button()
        Me.lb_fenster = New System.Windows.Forms.Label()
        Me.tb_sollwert_exponent = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.tb_sollwert = New BralaRen.ProgramManager.ProgramManagerCommon.MyNumericEdit()
        CType(Me.tb_sollwert, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.AutoSize = True
        Me.OK_Button.Location = New System.Drawing.Point(71, 111)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(71, 33)
        Me.OK_Button.TabIndex = 1
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.AutoSize = True
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(151, 111)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(93, 33)
        Me.Cancel_Button.TabIndex = 2
        Me.Cancel_Button.Text = "Zurück"
        '
        'RibbonControl1
        '
        Me.RibbonControl1.CanCustomize = False
        Me.RibbonControl1.CaptionVisible = True
        Me.RibbonControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RibbonControl1.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RibbonControl1.KeyTipsFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RibbonControl1.Location = New System.Drawing.Point(4, 1)
        Me.RibbonControl1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.RibbonControl1.Size = New System.Drawing.Size(415, 36)
        Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonControl1.TabGroupHeight = 14
        Me.RibbonControl1.TabIndex = 10
        Me.RibbonControl1.Text = "RibbonControl1"
        '
        'lb_minimum
        '
        Me.lb_minimum.AutoSize = True
        Me.lb_minimum.Location = New System.Drawing.Point(32, 72)
        Me.lb_minimum.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lb_minimum.Name = "lb_minimum"
        Me.lb_minimum.Size = New System.Drawing.Size(58, 21)
        Me.lb_minimum.TabIndex = 2
        Me.lb_minimum.Text = "Label1"
        '
        'lb_maximum
        '
        Me.lb_maximum.AutoSize = True
        Me.lb_maximum.Location = New System.Drawing.Point(333, 72)
        Me.lb_maximum.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lb_maximum.Name = "lb_maximum"
        Me.lb_maximum.Size = New System.Drawing.Size(58, 21)
        Me.lb_maximum.TabIndex = 3
        Me.lb_maximum.Text = "Label1"
        '
        'bt_abbrechen
        '
        Me.bt_abbrechen.AutoSize = True
        Me.bt_abbrechen.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.bt_abbrechen.Location = New System.Drawing.Point(253, 111)
        Me.bt_abbrechen.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.bt_abbrechen.Name = "bt_abbrechen"
        Me.bt_abbrechen.Size = New System.Drawing.Size(98, 33)
        Me.bt_abbrechen.TabIndex = 3
        Me.bt_abbrechen.Text = "Abbrechen"
        '
        'lb_fenster
        '
        Me.lb_fenster.Location = New System.Drawing.Point(11, 37)
        Me.lb_fenster.Name = "lb_fenster"
        Me.lb_fenster.Size = New System.Drawing.Size(400, 21)
        Me.lb_fenster.TabIndex = 7
        Me.lb_fenster.Text = "üplüpl"
        Me.lb_fenster.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tb_sollwert_exponent
        '
        Me.tb_sollwert_exponent.Border.Class = "TextBoxBorder"
        Me.tb_sollwert_exponent.Location = New System.Drawing.Point(108, 68)
        Me.tb_sollwert_exponent.Name = "tb_sollwert_exponent"
        Me.tb_sollwert_exponent.Size = New System.Drawing.Size(214, 29)
        Me.tb_sollwert_exponent.TabIndex = 0
        Me.tb_sollwert_exponent.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_sollwert
        '
        Me.tb_sollwert.CustomFormat = "####.##"
        Me.tb_sollwert.FormatType = C1.Win.C1Input.FormatTypeEnum.CustomFormat
        Me.tb_sollwert.Location = New System.Drawing.Point(108, 68)
        Me.tb_sollwert.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tb_sollwert.MaxValue = 100.0R
        Me.tb_sollwert.MinValue = 70.0R
        Me.tb_sollwert.Name = "tb_sollwert"
        Me.tb_sollwert.Size = New System.Drawing.Size(214, 29)
        Me.tb_sollwert.TabIndex = 0
        Me.tb_sollwert.Tag = Nothing
        Me.tb_sollwert.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.tb_sollwert.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.tb_sollwert.ValueDbl = 0.0R
        Me.tb_sollwert.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.UpDown
        '
        'DlgVfsSollwert
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(423, 159)
        Me.Controls.Add(Me.lb_fenster)
        Me.Controls.Add(Me.bt_abbrechen)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.lb_maximum)
        Me.Controls.Add(Me.lb_minimum)
        Me.Controls.Add(Me.tb_sollwert)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Controls.Add(Me.tb_sollwert_exponent)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgVfsSollwert"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Sollwert eingeben"
        CType(Me.tb_sollwert, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents tb_sollwert As ProgramManagerCommon.MyNumericEdit
    Friend WithEvents lb_minimum As System.Windows.Forms.Label
    Friend WithEvents lb_maximum As System.Windows.Forms.Label
    Friend WithEvents bt_abbrechen As System.Windows.Forms.Button
    Friend WithEvents lb_fenster As System.Windows.Forms.Label
    Friend WithEvents tb_sollwert_exponent As DevComponents.DotNetBar.Controls.TextBoxX

End Class
