<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgAufkohlenOptimierenNachAKzuDiffVerhaeltnisNeu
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgAufkohlenOptimierenNachAKzuDiffVerhaeltnisNeu))
        Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.fg_result = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.pgb_fortschritt = New DevComponents.DotNetBar.Controls.ProgressBarX
        Me.m_Timer = New System.Windows.Forms.Timer(Me.components)
        Me.bt_hilfe_prozessverlauf = New System.Windows.Forms.Button
        CType(Me.fg_result, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.RibbonControl1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.RibbonControl1.Size = New System.Drawing.Size(368, 30)
        Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonControl1.TabGroupHeight = 14
        Me.RibbonControl1.TabIndex = 0
        Me.RibbonControl1.Text = "RibbonControl1"
        '
        'OK_Button
        '
        Me.OK_Button.Enabled = False
        Me.OK_Button.Location = New System.Drawing.Point(114, 137)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(60, 28)
        Me.OK_Button.TabIndex = 2
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(182, 137)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(80, 28)
        Me.Cancel_Button.TabIndex = 3
        Me.Cancel_Button.Text = "Abbrechen"
        '
        'fg_result
        '
        Me.fg_result.AllowEditing = False
        Me.fg_result.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
        Me.fg_result.ColumnInfo = "3,0,0,0,0,110,Columns:"
        Me.fg_result.Enabled = False
        Me.fg_result.ExtendLastCol = True
        Me.fg_result.Location = New System.Drawing.Point(16, 78)
        Me.fg_result.Name = "fg_result"
        Me.fg_result.Rows.Count = 2
        Me.fg_result.Rows.DefaultSize = 22
        Me.fg_result.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.fg_result.Size = New System.Drawing.Size(328, 48)
        Me.fg_result.StyleInfo = resources.GetString("fg_result.StyleInfo")
        Me.fg_result.TabIndex = 1
        '
        'pgb_fortschritt
        '
        Me.pgb_fortschritt.Location = New System.Drawing.Point(16, 43)
        Me.pgb_fortschritt.Name = "pgb_fortschritt"
        Me.pgb_fortschritt.Size = New System.Drawing.Size(295, 24)
        Me.pgb_fortschritt.TabIndex = 0
        Me.pgb_fortschritt.Text = "ProgressBarX1"
        '
        'm_Timer
        '
        Me.m_Timer.Enabled = True
        '
        'bt_hilfe_prozessverlauf
        '
        Me.bt_hilfe_prozessverlauf.Image = CType(resources.GetObject("bt_hilfe_prozessverlauf.Image"), System.Drawing.Image)
        Me.bt_hilfe_prozessverlauf.Location = New System.Drawing.Point(317, 43)
        Me.bt_hilfe_prozessverlauf.Name = "bt_hilfe_prozessverlauf"
        Me.bt_hilfe_prozessverlauf.Size = New System.Drawing.Size(27, 24)
        Me.bt_hilfe_prozessverlauf.TabIndex = 16
        Me.bt_hilfe_prozessverlauf.Text = "?"
        Me.bt_hilfe_prozessverlauf.UseVisualStyleBackColor = True
        '
        'DlgAufkohlenOptimierenNachAKzuDiffVerhaeltnisNeu
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(376, 181)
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
        Me.Name = "DlgAufkohlenOptimierenNachAKzuDiffVerhaeltnisNeu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DlgAufkohlenOptimierenNachAKzuDiffVerhaeltnisNeu"
        CType(Me.fg_result, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents fg_result As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents pgb_fortschritt As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents m_Timer As System.Windows.Forms.Timer
    Friend WithEvents bt_hilfe_prozessverlauf As System.Windows.Forms.Button
End Class
