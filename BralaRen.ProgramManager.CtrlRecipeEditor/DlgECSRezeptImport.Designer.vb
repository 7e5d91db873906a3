<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgECSRezeptImport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgECSRezeptImport))
        Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl
        Me.wiz_import = New DevComponents.DotNetBar.Wizard
        Me.pag_welcome = New DevComponents.DotNetBar.WizardPage
        Me.lb_willkomnen_header = New System.Windows.Forms.Label
        Me.pb_willkommen = New System.Windows.Forms.PictureBox
        Me.lb_welcome = New System.Windows.Forms.Label
        Me.pag_verzeichnis_auswaehlen = New DevComponents.DotNetBar.WizardPage
        Me.tb_durchsuchen = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.bt_durchsuchen = New DevComponents.DotNetBar.ButtonX
        Me.pb_verzeichnis_auswaehlen = New System.Windows.Forms.PictureBox
        Me.pag_result = New DevComponents.DotNetBar.WizardPage
        Me.pgb_upload = New DevComponents.DotNetBar.Controls.ProgressBarX
        Me.bt_importieren_starten = New DevComponents.DotNetBar.ButtonX
        Me.fg_result = New BralaRen.ProgramManager.ProgramManagerCommon.ImpFGResult
        Me.m_rezepte_einlesen_timer = New System.Windows.Forms.Timer(Me.components)
        Me.tim_leseberechtigung = New System.Windows.Forms.Timer(Me.components)
        Me.wiz_import.SuspendLayout()
        Me.pag_welcome.SuspendLayout()
        CType(Me.pb_willkommen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag_verzeichnis_auswaehlen.SuspendLayout()
        CType(Me.pb_verzeichnis_auswaehlen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag_result.SuspendLayout()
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
        Me.RibbonControl1.Size = New System.Drawing.Size(639, 30)
        Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonControl1.TabGroupHeight = 14
        Me.RibbonControl1.TabIndex = 0
        Me.RibbonControl1.Text = "RibbonControl1"
        '
        'wiz_import
        '
        Me.wiz_import.AutoSize = True
        Me.wiz_import.BackButtonAutoSize = True
        Me.wiz_import.BackColor = System.Drawing.Color.FromArgb(CType(CType(205, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.wiz_import.BackgroundImage = CType(resources.GetObject("wiz_import.BackgroundImage"), System.Drawing.Image)
        Me.wiz_import.ButtonStyle = DevComponents.DotNetBar.eWizardStyle.Office2007
        Me.wiz_import.CancelButtonAutoSize = True
        Me.wiz_import.Cursor = System.Windows.Forms.Cursors.Default
        Me.wiz_import.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wiz_import.FinishButtonAutoSize = True
        Me.wiz_import.FinishButtonTabIndex = 3
        Me.wiz_import.FooterStyle.BackColor = System.Drawing.Color.Transparent
        Me.wiz_import.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.wiz_import.HeaderCaptionFont = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.wiz_import.HeaderHeight = 70
        Me.wiz_import.HeaderStyle.BackColor = System.Drawing.Color.Transparent
        Me.wiz_import.HeaderStyle.BackColorGradientAngle = 90
        Me.wiz_import.HeaderStyle.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Etched
        Me.wiz_import.HeaderStyle.BorderBottomColor = System.Drawing.Color.FromArgb(CType(CType(121, Byte), Integer), CType(CType(157, Byte), Integer), CType(CType(182, Byte), Integer))
        Me.wiz_import.HeaderStyle.BorderBottomWidth = 1
        Me.wiz_import.HeaderStyle.BorderColor = System.Drawing.SystemColors.Control
        Me.wiz_import.HeaderStyle.BorderLeftWidth = 1
        Me.wiz_import.HeaderStyle.BorderRightWidth = 1
        Me.wiz_import.HeaderStyle.BorderTopWidth = 1
        Me.wiz_import.HeaderStyle.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.wiz_import.HeaderStyle.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.TabItemText
        Me.wiz_import.HelpButtonAutoSize = True
        Me.wiz_import.HelpButtonVisible = False
        Me.wiz_import.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.wiz_import.Location = New System.Drawing.Point(4, 31)
        Me.wiz_import.Name = "wiz_import"
        Me.wiz_import.NextButtonAutoSize = True
        Me.wiz_import.Size = New System.Drawing.Size(639, 517)
        Me.wiz_import.TabIndex = 1
        Me.wiz_import.WizardPages.AddRange(New DevComponents.DotNetBar.WizardPage() {Me.pag_welcome, Me.pag_verzeichnis_auswaehlen, Me.pag_result})
        '
        'pag_welcome
        '
        Me.pag_welcome.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pag_welcome.BackColor = System.Drawing.Color.Transparent
        Me.pag_welcome.Controls.Add(Me.lb_willkomnen_header)
        Me.pag_welcome.Controls.Add(Me.pb_willkommen)
        Me.pag_welcome.Controls.Add(Me.lb_welcome)
        Me.pag_welcome.InteriorPage = False
        Me.pag_welcome.Location = New System.Drawing.Point(0, 0)
        Me.pag_welcome.Name = "pag_welcome"
        Me.pag_welcome.Size = New System.Drawing.Size(639, 471)
        Me.pag_welcome.TabIndex = 7
        '
        'lb_willkomnen_header
        '
        Me.lb_willkomnen_header.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_willkomnen_header.BackColor = System.Drawing.Color.Transparent
        Me.lb_willkomnen_header.Font = New System.Drawing.Font("Arial Unicode MS", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_willkomnen_header.Location = New System.Drawing.Point(319, 20)
        Me.lb_willkomnen_header.Name = "lb_willkomnen_header"
        Me.lb_willkomnen_header.Size = New System.Drawing.Size(301, 56)
        Me.lb_willkomnen_header.TabIndex = 2
        Me.lb_willkomnen_header.Text = "willkommen"
        '
        'pb_willkommen
        '
        Me.pb_willkommen.Location = New System.Drawing.Point(12, 69)
        Me.pb_willkommen.Name = "pb_willkommen"
        Me.pb_willkommen.Size = New System.Drawing.Size(291, 309)
        Me.pb_willkommen.TabIndex = 7
        Me.pb_willkommen.TabStop = False
        '
        'lb_welcome
        '
        Me.lb_welcome.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lb_welcome.BackColor = System.Drawing.Color.Transparent
        Me.lb_welcome.Location = New System.Drawing.Point(316, 84)
        Me.lb_welcome.Name = "lb_welcome"
        Me.lb_welcome.Size = New System.Drawing.Size(304, 291)
        Me.lb_welcome.TabIndex = 1
        Me.lb_welcome.Text = "willkommen zum Assistenten zum upload von Programmen. Bitte folgen Sie Schritt für" & _
            " Schritt den Anweisungen."
        '
        'pag_verzeichnis_auswaehlen
        '
        Me.pag_verzeichnis_auswaehlen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pag_verzeichnis_auswaehlen.AntiAlias = False
        Me.pag_verzeichnis_auswaehlen.BackColor = System.Drawing.Color.Transparent
        Me.pag_verzeichnis_auswaehlen.Controls.Add(Me.tb_durchsuchen)
        Me.pag_verzeichnis_auswaehlen.Controls.Add(Me.bt_durchsuchen)
        Me.pag_verzeichnis_auswaehlen.Controls.Add(Me.pb_verzeichnis_auswaehlen)
        Me.pag_verzeichnis_auswaehlen.Location = New System.Drawing.Point(7, 82)
        Me.pag_verzeichnis_auswaehlen.Name = "pag_verzeichnis_auswaehlen"
        Me.pag_verzeichnis_auswaehlen.PageDescription = "bitte wählen sie das verzeichnis aus wo sich die zu importierenden ecs 2000 rezep" & _
            "te befinden."
        Me.pag_verzeichnis_auswaehlen.PageTitle = "verzeichnis auswählen..."
        Me.pag_verzeichnis_auswaehlen.Size = New System.Drawing.Size(625, 377)
        Me.pag_verzeichnis_auswaehlen.TabIndex = 8
        '
        'tb_durchsuchen
        '
        Me.tb_durchsuchen.Border.Class = "TextBoxBorder"
        Me.tb_durchsuchen.Location = New System.Drawing.Point(260, 112)
        Me.tb_durchsuchen.Name = "tb_durchsuchen"
        Me.tb_durchsuchen.ReadOnly = True
        Me.tb_durchsuchen.Size = New System.Drawing.Size(356, 25)
        Me.tb_durchsuchen.TabIndex = 8
        '
        'bt_durchsuchen
        '
        Me.bt_durchsuchen.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bt_durchsuchen.AutoSize = True
        Me.bt_durchsuchen.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.bt_durchsuchen.Location = New System.Drawing.Point(373, 80)
        Me.bt_durchsuchen.Name = "bt_durchsuchen"
        Me.bt_durchsuchen.Size = New System.Drawing.Size(106, 25)
        Me.bt_durchsuchen.TabIndex = 7
        Me.bt_durchsuchen.Text = "durchsuchen"
        '
        'pb_verzeichnis_auswaehlen
        '
        Me.pb_verzeichnis_auswaehlen.Location = New System.Drawing.Point(15, 57)
        Me.pb_verzeichnis_auswaehlen.Name = "pb_verzeichnis_auswaehlen"
        Me.pb_verzeichnis_auswaehlen.Size = New System.Drawing.Size(230, 266)
        Me.pb_verzeichnis_auswaehlen.TabIndex = 6
        Me.pb_verzeichnis_auswaehlen.TabStop = False
        '
        'pag_result
        '
        Me.pag_result.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pag_result.AntiAlias = False
        Me.pag_result.BackColor = System.Drawing.Color.Transparent
        Me.pag_result.Controls.Add(Me.pgb_upload)
        Me.pag_result.Controls.Add(Me.bt_importieren_starten)
        Me.pag_result.Controls.Add(Me.fg_result)
        Me.pag_result.Location = New System.Drawing.Point(7, 82)
        Me.pag_result.Name = "pag_result"
        Me.pag_result.PageDescription = "es werden alle alten ecs rezepte in das neue xml-format konvertiert."
        Me.pag_result.PageTitle = "rezepte importieren..."
        Me.pag_result.Size = New System.Drawing.Size(625, 377)
        Me.pag_result.TabIndex = 9
        '
        'pgb_upload
        '
        Me.pgb_upload.Location = New System.Drawing.Point(5, 44)
        Me.pgb_upload.Margin = New System.Windows.Forms.Padding(4)
        Me.pgb_upload.Name = "pgb_upload"
        Me.pgb_upload.Size = New System.Drawing.Size(613, 27)
        Me.pgb_upload.TabIndex = 3
        Me.pgb_upload.Text = "pgr_rezepte"
        '
        'bt_importieren_starten
        '
        Me.bt_importieren_starten.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bt_importieren_starten.AutoSize = True
        Me.bt_importieren_starten.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.bt_importieren_starten.Location = New System.Drawing.Point(239, 9)
        Me.bt_importieren_starten.Name = "bt_importieren_starten"
        Me.bt_importieren_starten.Size = New System.Drawing.Size(147, 26)
        Me.bt_importieren_starten.TabIndex = 4
        Me.bt_importieren_starten.Text = "starte Importieren"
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
        Me.fg_result.Location = New System.Drawing.Point(3, 82)
        Me.fg_result.Name = "fg_result"
        Me.fg_result.Rows.Count = 13
        Me.fg_result.Rows.DefaultSize = 22
        Me.fg_result.Rows.Fixed = 0
        Me.fg_result.Size = New System.Drawing.Size(615, 290)
        Me.fg_result.StyleInfo = resources.GetString("fg_result.StyleInfo")
        Me.fg_result.TabIndex = 0
        '
        'm_rezepte_einlesen_timer
        '
        Me.m_rezepte_einlesen_timer.Enabled = True
        '
        'tim_leseberechtigung
        '
        '
        'DlgECSRezeptImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(647, 550)
        Me.Controls.Add(Me.wiz_import)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgECSRezeptImport"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DlgECSRezeptImport"
        Me.wiz_import.ResumeLayout(False)
        Me.pag_welcome.ResumeLayout(False)
        CType(Me.pb_willkommen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag_verzeichnis_auswaehlen.ResumeLayout(False)
        Me.pag_verzeichnis_auswaehlen.PerformLayout()
        CType(Me.pb_verzeichnis_auswaehlen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag_result.ResumeLayout(False)
        Me.pag_result.PerformLayout()
        CType(Me.fg_result, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents wiz_import As DevComponents.DotNetBar.Wizard
    Friend WithEvents pag_welcome As DevComponents.DotNetBar.WizardPage
    Friend WithEvents lb_welcome As System.Windows.Forms.Label
    Friend WithEvents pb_willkommen As System.Windows.Forms.PictureBox
    Friend WithEvents lb_willkomnen_header As System.Windows.Forms.Label
    Friend WithEvents pag_verzeichnis_auswaehlen As DevComponents.DotNetBar.WizardPage
    Friend WithEvents pb_verzeichnis_auswaehlen As System.Windows.Forms.PictureBox
    Friend WithEvents tb_durchsuchen As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents bt_durchsuchen As DevComponents.DotNetBar.ButtonX
    Friend WithEvents pag_result As DevComponents.DotNetBar.WizardPage
    Friend WithEvents fg_result As BralaRen.ProgramManager.ProgramManagerCommon.ImpFGResult
    Friend WithEvents pgb_upload As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents m_rezepte_einlesen_timer As System.Windows.Forms.Timer
    Friend WithEvents bt_importieren_starten As DevComponents.DotNetBar.ButtonX
    Friend WithEvents tim_leseberechtigung As System.Windows.Forms.Timer
End Class
