<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgAufkohlenOptimierenNachHaerteverlauf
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgAufkohlenOptimierenNachHaerteverlauf))
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl
        Me.pgb_fortschritt = New DevComponents.DotNetBar.Controls.ProgressBarX
        Me.m_Timer = New System.Windows.Forms.Timer(Me.components)
        Me.fg_result = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.bt_hilfe_prozessverlauf = New System.Windows.Forms.Button
        CType(Me.fg_result, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Enabled = False
        Me.OK_Button.Location = New System.Drawing.Point(196, 137)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(60, 28)
        Me.OK_Button.TabIndex = 2
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(266, 137)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(80, 28)
        Me.Cancel_Button.TabIndex = 3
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
        Me.RibbonControl1.Size = New System.Drawing.Size(367, 30)
        Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonControl1.TabGroupHeight = 14
        Me.RibbonControl1.TabIndex = 1
        Me.RibbonControl1.Text = "RibbonControl1"
        '
        'pgb_fortschritt
        '
        Me.pgb_fortschritt.Location = New System.Drawing.Point(16, 43)
        Me.pgb_fortschritt.Name = "pgb_fortschritt"
        Me.pgb_fortschritt.Size = New System.Drawing.Size(297, 24)
        Me.pgb_fortschritt.TabIndex = 0
        Me.pgb_fortschritt.Text = "ProgressBarX1"
        '
        'm_Timer
        '
        Me.m_Timer.Enabled = True
        '
        'fg_result
        '
        Me.fg_result.AllowEditing = False
        Me.fg_result.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
        Me.fg_result.ColumnInfo = "3,0,0,0,0,110,Columns:"
        Me.fg_result.Enabled = False
        Me.fg_result.ExtendLastCol = True
        Me.fg_result.Location = New System.Drawing.Point(16, 76)
        Me.fg_result.Name = "fg_result"
        Me.fg_result.Rows.Count = 2
        Me.fg_result.Rows.DefaultSize = 22
        Me.fg_result.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.fg_result.Size = New System.Drawing.Size(328, 52)
        Me.fg_result.StyleInfo = resources.GetString("fg_result.StyleInfo")
        Me.fg_result.TabIndex = 1
        '
        'bt_hilfe_prozessverlauf
        '
        Me.bt_hilfe_prozessverlauf.Image = CType(resources.GetObject("bt_hilfe_prozessverlauf.Image"), System.Drawing.Image)
        Me.bt_hilfe_prozessverlauf.Location = New System.Drawing.Point(319, 43)
        Me.bt_hilfe_prozessverlauf.Name = "bt_hilfe_prozessverlauf"
        Me.bt_hilfe_prozessverlauf.Size = New System.Drawing.Size(27, 24)
        Me.bt_hilfe_prozessverlauf.TabIndex = 15
        Me.bt_hilfe_prozessverlauf.Text = "?"
        Me.bt_hilfe_prozessverlauf.UseVisualStyleBackColor = True
        '
        'DlgAufkohlenOptimierenNachHaerteverlauf
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(375, 182)
        Me.Controls.Add(Me.bt_hilfe_prozessverlauf)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.fg_result)
        Me.Controls.Add(Me.pgb_fortschritt)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgAufkohlenOptimierenNachHaerteverlauf"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DlgAufkohlenOptimieren"
        CType(Me.fg_result, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents pgb_fortschritt As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents m_Timer As System.Windows.Forms.Timer
    Friend WithEvents fg_result As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents bt_hilfe_prozessverlauf As System.Windows.Forms.Button
End Class
