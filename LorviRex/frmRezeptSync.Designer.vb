<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRezeptSync
    Inherits DevComponents.DotNetBar.Office2007RibbonForm

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRezeptSync))
        Me.lb_SyncInfo = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.bt_Jetzt_nicht = New System.Windows.Forms.Button
        Me.bt_wizard_schliessen = New System.Windows.Forms.Button
        Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl
        Me.SuspendLayout()
        '
        'lb_SyncInfo
        '
        Me.lb_SyncInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lb_SyncInfo.BackColor = System.Drawing.Color.Transparent
        Me.lb_SyncInfo.Font = New System.Drawing.Font("Arial Unicode MS", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_SyncInfo.Location = New System.Drawing.Point(17, 46)
        Me.lb_SyncInfo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lb_SyncInfo.Name = "lb_SyncInfo"
        Me.lb_SyncInfo.Size = New System.Drawing.Size(493, 101)
        Me.lb_SyncInfo.TabIndex = 6
        Me.lb_SyncInfo.Text = resources.GetString("lb_SyncInfo.Text")
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'bt_Jetzt_nicht
        '
        Me.bt_Jetzt_nicht.Location = New System.Drawing.Point(131, 171)
        Me.bt_Jetzt_nicht.Margin = New System.Windows.Forms.Padding(4)
        Me.bt_Jetzt_nicht.Name = "bt_Jetzt_nicht"
        Me.bt_Jetzt_nicht.Size = New System.Drawing.Size(105, 32)
        Me.bt_Jetzt_nicht.TabIndex = 7
        Me.bt_Jetzt_nicht.Text = "jetzt nicht"
        '
        'bt_wizard_schliessen
        '
        Me.bt_wizard_schliessen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bt_wizard_schliessen.Location = New System.Drawing.Point(265, 171)
        Me.bt_wizard_schliessen.Margin = New System.Windows.Forms.Padding(4)
        Me.bt_wizard_schliessen.Name = "bt_wizard_schliessen"
        Me.bt_wizard_schliessen.Size = New System.Drawing.Size(144, 32)
        Me.bt_wizard_schliessen.TabIndex = 8
        Me.bt_wizard_schliessen.Text = "wizard schließen"
        '
        'RibbonControl1
        '
        Me.RibbonControl1.CaptionVisible = True
        Me.RibbonControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RibbonControl1.KeyTipsFont = New System.Drawing.Font("Tahoma", 7.0!)
        Me.RibbonControl1.Location = New System.Drawing.Point(4, 1)
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.RibbonControl1.Size = New System.Drawing.Size(532, 32)
        Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonControl1.TabGroupHeight = 14
        Me.RibbonControl1.TabIndex = 9
        Me.RibbonControl1.Text = "RibbonControl1"
        '
        'frmRezeptSync
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(540, 225)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Controls.Add(Me.bt_Jetzt_nicht)
        Me.Controls.Add(Me.bt_wizard_schliessen)
        Me.Controls.Add(Me.lb_SyncInfo)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.Name = "frmRezeptSync"
        Me.Text = "Rezept Synchronisation"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lb_SyncInfo As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents bt_Jetzt_nicht As System.Windows.Forms.Button
    Friend WithEvents bt_wizard_schliessen As System.Windows.Forms.Button
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl

End Class
