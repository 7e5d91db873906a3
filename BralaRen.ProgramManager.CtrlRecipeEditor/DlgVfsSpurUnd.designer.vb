<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgVfsSpurUnd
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgVfsSpurUnd))
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl
        Me.fg_spuren = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.bt_abbrechen = New System.Windows.Forms.Button
        Me.lb_fenster = New System.Windows.Forms.Label
        CType(Me.fg_spuren, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.AutoSize = True
        Me.OK_Button.Location = New System.Drawing.Point(101, 236)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(68, 35)
        Me.OK_Button.TabIndex = 1
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.AutoSize = True
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(178, 236)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(94, 35)
        Me.Cancel_Button.TabIndex = 2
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
        Me.RibbonControl1.Size = New System.Drawing.Size(457, 41)
        Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonControl1.TabGroupHeight = 14
        Me.RibbonControl1.TabIndex = 2
        Me.RibbonControl1.Text = "RibbonControl1"
        '
        'fg_spuren
        '
        Me.fg_spuren.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fg_spuren.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fg_spuren.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fg_spuren.ColumnInfo = "3,0,0,0,0,130,Columns:0{Width:27;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:245;}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:50;Style:""DataType:System.Boolea" & _
            "n;TextAlign:LeftCenter;ImageAlign:CenterCenter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.fg_spuren.ExtendLastCol = True
        Me.fg_spuren.Location = New System.Drawing.Point(29, 67)
        Me.fg_spuren.Name = "fg_spuren"
        Me.fg_spuren.Rows.DefaultSize = 26
        Me.fg_spuren.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.fg_spuren.Size = New System.Drawing.Size(406, 159)
        Me.fg_spuren.StyleInfo = resources.GetString("fg_spuren.StyleInfo")
        Me.fg_spuren.TabIndex = 0
        '
        'bt_abbrechen
        '
        Me.bt_abbrechen.AutoSize = True
        Me.bt_abbrechen.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.bt_abbrechen.Location = New System.Drawing.Point(278, 236)
        Me.bt_abbrechen.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.bt_abbrechen.Name = "bt_abbrechen"
        Me.bt_abbrechen.Size = New System.Drawing.Size(98, 35)
        Me.bt_abbrechen.TabIndex = 3
        Me.bt_abbrechen.Text = "Abbrechen"
        '
        'lb_fenster
        '
        Me.lb_fenster.Location = New System.Drawing.Point(11, 38)
        Me.lb_fenster.Name = "lb_fenster"
        Me.lb_fenster.Size = New System.Drawing.Size(442, 21)
        Me.lb_fenster.TabIndex = 6
        Me.lb_fenster.Text = "üplüpl"
        Me.lb_fenster.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DlgVfsSpurUnd
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(465, 282)
        Me.Controls.Add(Me.lb_fenster)
        Me.Controls.Add(Me.bt_abbrechen)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.fg_spuren)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgVfsSpurUnd"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Steuerspur konfigurieren"
        CType(Me.fg_spuren, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents fg_spuren As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents bt_abbrechen As System.Windows.Forms.Button
    Friend WithEvents lb_fenster As System.Windows.Forms.Label

End Class
