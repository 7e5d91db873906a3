<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgVfsAbschnittszeit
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
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich. Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl()
        Me.ii_stunden = New DevComponents.Editors.IntegerInput()
        Me.ii_minuten = New DevComponents.Editors.IntegerInput()
        Me.l_stunden = New System.Windows.Forms.Label()
        Me.bt_abbrechen = New System.Windows.Forms.Button()
        Me.lb_fenster = New System.Windows.Forms.Label()
        CType(Me.ii_stunden, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ii_minuten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.AutoSize = True
        Me.OK_Button.Location = New System.Drawing.Point(46, 120)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(71, 33)
        Me.OK_Button.TabIndex = 2
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.AutoSize = True
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(125, 120)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(93, 33)
        Me.Cancel_Button.TabIndex = 3
        Me.Cancel_Button.Text = "Zurück"
        '
        'RibbonControl1
        '
        Me.RibbonControl1.CanCustomize = False
        Me.RibbonControl1.CaptionVisible = True
        Me.RibbonControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RibbonControl1.KeyTipsFont = New System.Drawing.Font("Tahoma", 7.0!)
        Me.RibbonControl1.Location = New System.Drawing.Point(4, 1)
        Me.RibbonControl1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.RibbonControl1.Size = New System.Drawing.Size(364, 36)
        Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonControl1.TabGroupHeight = 14
        Me.RibbonControl1.TabIndex = 3
        Me.RibbonControl1.Text = "RibbonControl1"
        '
        'ii_stunden
        '
        Me.ii_stunden.AllowEmptyState = False
        Me.ii_stunden.AutoOverwrite = True
        Me.ii_stunden.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.ii_stunden.Location = New System.Drawing.Point(116, 75)
        Me.ii_stunden.LockUpdateChecked = True
        Me.ii_stunden.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ii_stunden.MaxValue = 99
        Me.ii_stunden.MinValue = 0
        Me.ii_stunden.Name = "ii_stunden"
        Me.ii_stunden.ShowUpDown = True
        Me.ii_stunden.Size = New System.Drawing.Size(55, 29)
        Me.ii_stunden.TabIndex = 0
        '
        'ii_minuten
        '
        Me.ii_minuten.AllowEmptyState = False
        Me.ii_minuten.AutoOverwrite = True
        Me.ii_minuten.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.ii_minuten.DisplayFormat = "#0"
        Me.ii_minuten.Location = New System.Drawing.Point(201, 75)
        Me.ii_minuten.LockUpdateChecked = True
        Me.ii_minuten.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ii_minuten.MaxValue = 60
        Me.ii_minuten.MinValue = -1
        Me.ii_minuten.Name = "ii_minuten"
        Me.ii_minuten.ShowUpDown = True
        Me.ii_minuten.Size = New System.Drawing.Size(55, 29)
        Me.ii_minuten.TabIndex = 1
        '
        'l_stunden
        '
        Me.l_stunden.AutoSize = True
        Me.l_stunden.Location = New System.Drawing.Point(171, 81)
        Me.l_stunden.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.l_stunden.Name = "l_stunden"
        Me.l_stunden.Size = New System.Drawing.Size(19, 21)
        Me.l_stunden.TabIndex = 1
        Me.l_stunden.Text = "h"
        '
        'bt_abbrechen
        '
        Me.bt_abbrechen.AutoSize = True
        Me.bt_abbrechen.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.bt_abbrechen.Location = New System.Drawing.Point(228, 120)
        Me.bt_abbrechen.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.bt_abbrechen.Name = "bt_abbrechen"
        Me.bt_abbrechen.Size = New System.Drawing.Size(98, 33)
        Me.bt_abbrechen.TabIndex = 4
        Me.bt_abbrechen.Text = "Abbrechen"
        '
        'lb_fenster
        '
        Me.lb_fenster.AutoSize = True
        Me.lb_fenster.Location = New System.Drawing.Point(113, 42)
        Me.lb_fenster.Name = "lb_fenster"
        Me.lb_fenster.Size = New System.Drawing.Size(52, 21)
        Me.lb_fenster.TabIndex = 8
        Me.lb_fenster.Text = "üplüpl"
        '
        'DlgVfsAbschnittszeit
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(372, 169)
        Me.Controls.Add(Me.lb_fenster)
        Me.Controls.Add(Me.bt_abbrechen)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.l_stunden)
        Me.Controls.Add(Me.ii_stunden)
        Me.Controls.Add(Me.ii_minuten)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgVfsAbschnittszeit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Abschnittszeit festlegen"
        CType(Me.ii_stunden, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ii_minuten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents ii_stunden As DevComponents.Editors.IntegerInput
    Friend WithEvents ii_minuten As DevComponents.Editors.IntegerInput
    Friend WithEvents l_stunden As System.Windows.Forms.Label
    Friend WithEvents bt_abbrechen As System.Windows.Forms.Button
    Friend WithEvents lb_fenster As System.Windows.Forms.Label

End Class
