<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgRezeptWiederherstellen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgRezeptWiederherstellen))
        Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl
        Me.pgb_rezepte = New DevComponents.DotNetBar.Controls.ProgressBarX
        Me.bt_wiederherstellen_starten = New DevComponents.DotNetBar.ButtonX
        Me.fg_result = New BralaRen.ProgramManager.ProgramManagerCommon.ImpFGResult
        Me.tim_rezepte_einlesen = New System.Windows.Forms.Timer(Me.components)
        Me.tim_leseberechtigung = New System.Windows.Forms.Timer(Me.components)
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        CType(Me.fg_result, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl1
        '
        Me.RibbonControl1.CaptionVisible = True
        Me.RibbonControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RibbonControl1.KeyTipsFont = New System.Drawing.Font("Tahoma", 7.0!)
        Me.RibbonControl1.Location = New System.Drawing.Point(4, 1)
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.RibbonControl1.Size = New System.Drawing.Size(789, 30)
        Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonControl1.TabGroupHeight = 14
        Me.RibbonControl1.TabIndex = 0
        Me.RibbonControl1.Text = "RibbonControl1"
        '
        'pgb_rezepte
        '
        Me.pgb_rezepte.Location = New System.Drawing.Point(18, 40)
        Me.pgb_rezepte.Margin = New System.Windows.Forms.Padding(4)
        Me.pgb_rezepte.Name = "pgb_rezepte"
        Me.pgb_rezepte.Size = New System.Drawing.Size(759, 27)
        Me.pgb_rezepte.TabIndex = 3
        Me.pgb_rezepte.Text = "pgr_rezepte"
        '
        'bt_wiederherstellen_starten
        '
        Me.bt_wiederherstellen_starten.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bt_wiederherstellen_starten.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.bt_wiederherstellen_starten.Location = New System.Drawing.Point(94, 372)
        Me.bt_wiederherstellen_starten.Name = "bt_wiederherstellen_starten"
        Me.bt_wiederherstellen_starten.Size = New System.Drawing.Size(147, 26)
        Me.bt_wiederherstellen_starten.TabIndex = 4
        Me.bt_wiederherstellen_starten.Text = "starte wiederherstellen"
        Me.bt_wiederherstellen_starten.Visible = False
        '
        'fg_result
        '
        Me.fg_result.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fg_result.AllowEditing = False
        Me.fg_result.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fg_result.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fg_result.ColumnInfo = "2,0,0,0,0,110,Columns:"
        Me.fg_result.Counter = 0
        Me.fg_result.ExtendLastCol = True
        Me.fg_result.Location = New System.Drawing.Point(16, 76)
        Me.fg_result.Name = "fg_result"
        Me.fg_result.Rows.Count = 13
        Me.fg_result.Rows.DefaultSize = 22
        Me.fg_result.Rows.Fixed = 0
        Me.fg_result.Size = New System.Drawing.Size(761, 290)
        Me.fg_result.StyleInfo = resources.GetString("fg_result.StyleInfo")
        Me.fg_result.TabIndex = 0
        '
        'tim_rezepte_einlesen
        '
        Me.tim_rezepte_einlesen.Enabled = True
        '
        'tim_leseberechtigung
        '
        '
        'OK_Button
        '
        Me.OK_Button.AutoSize = True
        Me.OK_Button.Location = New System.Drawing.Point(320, 384)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 28)
        Me.OK_Button.TabIndex = 5
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.AutoSize = True
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(393, 384)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(83, 28)
        Me.Cancel_Button.TabIndex = 6
        Me.Cancel_Button.Text = "Abbrechen"
        '
        'DlgRezeptWiederherstellen
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(797, 433)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.pgb_rezepte)
        Me.Controls.Add(Me.bt_wiederherstellen_starten)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Controls.Add(Me.fg_result)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgRezeptWiederherstellen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DlgECSRezeptWiederherstellen"
        CType(Me.fg_result, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents fg_result As BralaRen.ProgramManager.ProgramManagerCommon.ImpFGResult
    Friend WithEvents pgb_rezepte As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents tim_rezepte_einlesen As System.Windows.Forms.Timer
    Friend WithEvents bt_wiederherstellen_starten As DevComponents.DotNetBar.ButtonX
    Friend WithEvents tim_leseberechtigung As System.Windows.Forms.Timer
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class
