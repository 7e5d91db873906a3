<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DlgGeraetezuordnung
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
        Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.lv_gruppen = New DevComponents.DotNetBar.Controls.ListViewEx()
        Me.tb_rezeptname = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lb_geraetezuordnung = New DevComponents.DotNetBar.LabelX()
        Me.lb_rezept = New DevComponents.DotNetBar.LabelX()
        Me.lb_gruppe = New DevComponents.DotNetBar.LabelX()
        Me.tb_gruppe = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.SuspendLayout()
        '
        'RibbonControl1
        '
        Me.RibbonControl1.CaptionVisible = True
        Me.RibbonControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RibbonControl1.KeyTipsFont = New System.Drawing.Font("Tahoma", 7.0!)
        Me.RibbonControl1.Location = New System.Drawing.Point(4, 1)
        Me.RibbonControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.RibbonControl1.Size = New System.Drawing.Size(491, 37)
        Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonControl1.TabGroupHeight = 14
        Me.RibbonControl1.TabIndex = 2
        Me.RibbonControl1.Text = "RibbonControl1"
        '
        'OK_Button
        '
        Me.OK_Button.AutoSize = True
        Me.OK_Button.Location = New System.Drawing.Point(161, 287)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(5)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(79, 32)
        Me.OK_Button.TabIndex = 8
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.AutoSize = True
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(250, 287)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(5)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(88, 32)
        Me.Cancel_Button.TabIndex = 9
        Me.Cancel_Button.Text = "Abbrechen"
        '
        'lv_gruppen
        '
        Me.lv_gruppen.Border.Class = "ListViewBorder"
        Me.lv_gruppen.Location = New System.Drawing.Point(21, 139)
        Me.lv_gruppen.Margin = New System.Windows.Forms.Padding(4)
        Me.lv_gruppen.MultiSelect = False
        Me.lv_gruppen.Name = "lv_gruppen"
        Me.lv_gruppen.Size = New System.Drawing.Size(457, 139)
        Me.lv_gruppen.TabIndex = 10
        Me.lv_gruppen.UseCompatibleStateImageBehavior = False
        Me.lv_gruppen.View = System.Windows.Forms.View.Tile
        '
        'tb_rezeptname
        '
        Me.tb_rezeptname.Border.Class = "TextBoxBorder"
        Me.tb_rezeptname.Location = New System.Drawing.Point(125, 38)
        Me.tb_rezeptname.Margin = New System.Windows.Forms.Padding(4)
        Me.tb_rezeptname.Name = "tb_rezeptname"
        Me.tb_rezeptname.ReadOnly = True
        Me.tb_rezeptname.Size = New System.Drawing.Size(353, 25)
        Me.tb_rezeptname.TabIndex = 11
        '
        'lb_geraetezuordnung
        '
        Me.lb_geraetezuordnung.AutoSize = True
        Me.lb_geraetezuordnung.Location = New System.Drawing.Point(25, 106)
        Me.lb_geraetezuordnung.Margin = New System.Windows.Forms.Padding(4)
        Me.lb_geraetezuordnung.Name = "lb_geraetezuordnung"
        Me.lb_geraetezuordnung.Size = New System.Drawing.Size(144, 20)
        Me.lb_geraetezuordnung.TabIndex = 12
        Me.lb_geraetezuordnung.Text = "neue geraetezuordnung:"
        '
        'lb_rezept
        '
        Me.lb_rezept.AutoSize = True
        Me.lb_rezept.Location = New System.Drawing.Point(21, 38)
        Me.lb_rezept.Margin = New System.Windows.Forms.Padding(4)
        Me.lb_rezept.Name = "lb_rezept"
        Me.lb_rezept.Size = New System.Drawing.Size(42, 20)
        Me.lb_rezept.TabIndex = 13
        Me.lb_rezept.Text = "rezept:"
        '
        'lb_gruppe
        '
        Me.lb_gruppe.AutoSize = True
        Me.lb_gruppe.Location = New System.Drawing.Point(21, 73)
        Me.lb_gruppe.Margin = New System.Windows.Forms.Padding(4)
        Me.lb_gruppe.Name = "lb_gruppe"
        Me.lb_gruppe.Size = New System.Drawing.Size(47, 20)
        Me.lb_gruppe.TabIndex = 15
        Me.lb_gruppe.Text = "gruppe:"
        '
        'tb_gruppe
        '
        Me.tb_gruppe.Border.Class = "TextBoxBorder"
        Me.tb_gruppe.Location = New System.Drawing.Point(125, 73)
        Me.tb_gruppe.Margin = New System.Windows.Forms.Padding(4)
        Me.tb_gruppe.Name = "tb_gruppe"
        Me.tb_gruppe.ReadOnly = True
        Me.tb_gruppe.Size = New System.Drawing.Size(353, 25)
        Me.tb_gruppe.TabIndex = 14
        '
        'DlgGeraetezuordnung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(499, 333)
        Me.Controls.Add(Me.lb_gruppe)
        Me.Controls.Add(Me.tb_gruppe)
        Me.Controls.Add(Me.lb_rezept)
        Me.Controls.Add(Me.lb_geraetezuordnung)
        Me.Controls.Add(Me.tb_rezeptname)
        Me.Controls.Add(Me.lv_gruppen)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgGeraetezuordnung"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DlgGeraetezuordnung"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lv_gruppen As DevComponents.DotNetBar.Controls.ListViewEx
    Friend WithEvents tb_rezeptname As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lb_geraetezuordnung As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_rezept As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_gruppe As DevComponents.DotNetBar.LabelX
    Friend WithEvents tb_gruppe As DevComponents.DotNetBar.Controls.TextBoxX

End Class
