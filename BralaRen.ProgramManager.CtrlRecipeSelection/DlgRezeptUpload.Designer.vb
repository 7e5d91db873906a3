Imports DevComponents.DotNetBar

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgRezeptUpload
    Inherits DevComponents.DotNetBar.Office2007Form

    Friend WithEvents m_upload_timer As BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgRezeptUpload))
        Me.wiz_upload = New DevComponents.DotNetBar.Wizard
        Me.pag_willkommen = New DevComponents.DotNetBar.WizardPage
        Me.pb_willkommen = New System.Windows.Forms.PictureBox
        Me.lb_willkomnen_header = New System.Windows.Forms.Label
        Me.lb_willkommen = New System.Windows.Forms.Label
        Me.pag_anlage_aussuchen = New DevComponents.DotNetBar.WizardPage
        Me.pb_anlage = New System.Windows.Forms.PictureBox
        Me.cob_anlagen = New System.Windows.Forms.ComboBox
        Me.lb_anlage = New System.Windows.Forms.Label
        Me.pag_programmplatz = New DevComponents.DotNetBar.WizardPage
        Me.pb_programmplatz = New System.Windows.Forms.PictureBox
        Me.cob_programmspeicherplatz = New System.Windows.Forms.ComboBox
        Me.lb_programmplatz = New System.Windows.Forms.Label
        Me.pag_ofengruppe = New DevComponents.DotNetBar.WizardPage
        Me.pb_ofengruppe = New System.Windows.Forms.PictureBox
        Me.cob_ofengruppen = New System.Windows.Forms.ComboBox
        Me.lb_anlagengruppe2 = New System.Windows.Forms.Label
        Me.pag_freigabe = New DevComponents.DotNetBar.WizardPage
        Me.tb_programmspeicher = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.tb_anlagengruppe = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.tb_anlage = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.lb_programm_speicher = New DevComponents.DotNetBar.LabelX
        Me.lb_anlagengruppe = New DevComponents.DotNetBar.LabelX
        Me.pb_freigabe = New System.Windows.Forms.PictureBox
        Me.lb_anlage2 = New DevComponents.DotNetBar.LabelX
        Me.pag_resultat = New DevComponents.DotNetBar.WizardPage
        Me.lb_rezeptstatus = New System.Windows.Forms.Label
        Me.fg_result = New BralaRen.ProgramManager.ProgramManagerCommon.ImpFGResult
        Me.pgb_upload = New DevComponents.DotNetBar.Controls.ProgressBarX
        Me.pag_programmliste = New DevComponents.DotNetBar.WizardPage
        Me.pgr_programmliste = New DevComponents.DotNetBar.Controls.ProgressBarX
        Me.lbo_programmliste = New System.Windows.Forms.ListBox
        Me.lb_programmliste = New DevComponents.DotNetBar.LabelX
        Me.pb_programmliste = New System.Windows.Forms.PictureBox
        Me.m_progliste_timer = New BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer(Me.components)
        Me.tim_leseberechtigung = New BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer(Me.components)
        Me.m_upload_timer = New BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer(Me.components)
        Me.m_multiple_rezepte_schleife_timer = New BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer(Me.components)
        Me.lb_akt_rezeptname = New System.Windows.Forms.Label
        Me.wiz_upload.SuspendLayout()
        Me.pag_willkommen.SuspendLayout()
        CType(Me.pb_willkommen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag_anlage_aussuchen.SuspendLayout()
        CType(Me.pb_anlage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag_programmplatz.SuspendLayout()
        CType(Me.pb_programmplatz, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag_ofengruppe.SuspendLayout()
        CType(Me.pb_ofengruppe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag_freigabe.SuspendLayout()
        CType(Me.pb_freigabe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag_resultat.SuspendLayout()
        CType(Me.fg_result, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag_programmliste.SuspendLayout()
        CType(Me.pb_programmliste, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'wiz_upload
        '
        Me.wiz_upload.BackButtonAutoSize = True
        Me.wiz_upload.BackButtonText = "< zurück"
        Me.wiz_upload.BackColor = System.Drawing.Color.FromArgb(CType(CType(205, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.wiz_upload.BackgroundImage = CType(resources.GetObject("wiz_upload.BackgroundImage"), System.Drawing.Image)
        Me.wiz_upload.ButtonStyle = DevComponents.DotNetBar.eWizardStyle.Office2007
        Me.wiz_upload.CancelButtonAutoSize = True
        Me.wiz_upload.CancelButtonText = "abbrechen"
        Me.wiz_upload.Cursor = System.Windows.Forms.Cursors.Default
        Me.wiz_upload.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wiz_upload.FinishButtonAutoSize = True
        Me.wiz_upload.FinishButtonTabIndex = 3
        Me.wiz_upload.FinishButtonText = "schliessen"
        Me.wiz_upload.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!)
        Me.wiz_upload.FooterStyle.BackColor = System.Drawing.Color.Transparent
        Me.wiz_upload.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.wiz_upload.HeaderCaptionFont = New System.Drawing.Font("Arial Unicode MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.wiz_upload.HeaderHeight = 70
        Me.wiz_upload.HeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.wiz_upload.HeaderStyle.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.wiz_upload.HeaderStyle.BackColorGradientAngle = 90
        Me.wiz_upload.HeaderStyle.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.wiz_upload.HeaderStyle.BorderBottomColor = System.Drawing.Color.FromArgb(CType(CType(121, Byte), Integer), CType(CType(157, Byte), Integer), CType(CType(182, Byte), Integer))
        Me.wiz_upload.HeaderStyle.BorderBottomWidth = 1
        Me.wiz_upload.HeaderStyle.BorderColor = System.Drawing.SystemColors.Control
        Me.wiz_upload.HeaderStyle.BorderLeftWidth = 1
        Me.wiz_upload.HeaderStyle.BorderRightWidth = 1
        Me.wiz_upload.HeaderStyle.BorderTopWidth = 1
        Me.wiz_upload.HeaderStyle.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.wiz_upload.HeaderStyle.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.wiz_upload.HeaderStyle.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.wiz_upload.HelpButtonAutoSize = True
        Me.wiz_upload.HelpButtonText = "hilfe"
        Me.wiz_upload.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.wiz_upload.Location = New System.Drawing.Point(0, 0)
        Me.wiz_upload.Name = "wiz_upload"
        Me.wiz_upload.NextButtonAutoSize = True
        Me.wiz_upload.NextButtonText = "weiter >"
        Me.wiz_upload.Size = New System.Drawing.Size(721, 500)
        Me.wiz_upload.TabIndex = 3
        Me.wiz_upload.WizardPages.AddRange(New DevComponents.DotNetBar.WizardPage() {Me.pag_willkommen, Me.pag_anlage_aussuchen, Me.pag_programmplatz, Me.pag_ofengruppe, Me.pag_freigabe, Me.pag_resultat, Me.pag_programmliste})
        '
        'pag_willkommen
        '
        Me.pag_willkommen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pag_willkommen.BackColor = System.Drawing.Color.Transparent
        Me.pag_willkommen.Controls.Add(Me.pb_willkommen)
        Me.pag_willkommen.Controls.Add(Me.lb_willkomnen_header)
        Me.pag_willkommen.Controls.Add(Me.lb_willkommen)
        Me.pag_willkommen.InteriorPage = False
        Me.pag_willkommen.Location = New System.Drawing.Point(0, 0)
        Me.pag_willkommen.Name = "pag_willkommen"
        Me.pag_willkommen.Size = New System.Drawing.Size(721, 454)
        Me.pag_willkommen.TabIndex = 7
        '
        'pb_willkommen
        '
        Me.pb_willkommen.Image = CType(resources.GetObject("pb_willkommen.Image"), System.Drawing.Image)
        Me.pb_willkommen.Location = New System.Drawing.Point(44, 15)
        Me.pb_willkommen.Name = "pb_willkommen"
        Me.pb_willkommen.Size = New System.Drawing.Size(205, 404)
        Me.pb_willkommen.TabIndex = 6
        Me.pb_willkommen.TabStop = False
        '
        'lb_willkomnen_header
        '
        Me.lb_willkomnen_header.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_willkomnen_header.BackColor = System.Drawing.Color.Transparent
        Me.lb_willkomnen_header.Font = New System.Drawing.Font("Arial Unicode MS", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_willkomnen_header.Location = New System.Drawing.Point(317, 30)
        Me.lb_willkomnen_header.Name = "lb_willkomnen_header"
        Me.lb_willkomnen_header.Size = New System.Drawing.Size(392, 55)
        Me.lb_willkomnen_header.TabIndex = 0
        Me.lb_willkomnen_header.Text = "willkommen"
        '
        'lb_willkommen
        '
        Me.lb_willkommen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_willkommen.BackColor = System.Drawing.Color.Transparent
        Me.lb_willkommen.Location = New System.Drawing.Point(317, 97)
        Me.lb_willkommen.Name = "lb_willkommen"
        Me.lb_willkommen.Size = New System.Drawing.Size(387, 345)
        Me.lb_willkommen.TabIndex = 1
        Me.lb_willkommen.Text = "willkommen zum Assistenten zum upload von Programmen. Bitte folgen Sie Schritt für" & _
            " Schritt den Anweisungen."
        '
        'pag_anlage_aussuchen
        '
        Me.pag_anlage_aussuchen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pag_anlage_aussuchen.AntiAlias = False
        Me.pag_anlage_aussuchen.BackColor = System.Drawing.Color.Transparent
        Me.pag_anlage_aussuchen.Controls.Add(Me.pb_anlage)
        Me.pag_anlage_aussuchen.Controls.Add(Me.cob_anlagen)
        Me.pag_anlage_aussuchen.Controls.Add(Me.lb_anlage)
        Me.pag_anlage_aussuchen.Location = New System.Drawing.Point(7, 82)
        Me.pag_anlage_aussuchen.Name = "pag_anlage_aussuchen"
        Me.pag_anlage_aussuchen.PageDescription = "bitte wählen Sie die Anlage aus, von der das Programm geladen werden soll."
        Me.pag_anlage_aussuchen.PageTitle = "anlage auswählen ..."
        Me.pag_anlage_aussuchen.Size = New System.Drawing.Size(707, 360)
        Me.pag_anlage_aussuchen.TabIndex = 8
        '
        'pb_anlage
        '
        Me.pb_anlage.Location = New System.Drawing.Point(15, 0)
        Me.pb_anlage.Name = "pb_anlage"
        Me.pb_anlage.Size = New System.Drawing.Size(291, 321)
        Me.pb_anlage.TabIndex = 5
        Me.pb_anlage.TabStop = False
        '
        'cob_anlagen
        '
        Me.cob_anlagen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cob_anlagen.FormattingEnabled = True
        Me.cob_anlagen.Items.AddRange(New Object() {"SE-504-1", "SE-504-2", "SE-504-3"})
        Me.cob_anlagen.Location = New System.Drawing.Point(408, 72)
        Me.cob_anlagen.Name = "cob_anlagen"
        Me.cob_anlagen.Size = New System.Drawing.Size(197, 26)
        Me.cob_anlagen.TabIndex = 1
        '
        'lb_anlage
        '
        Me.lb_anlage.AutoSize = True
        Me.lb_anlage.Location = New System.Drawing.Point(405, 47)
        Me.lb_anlage.Name = "lb_anlage"
        Me.lb_anlage.Size = New System.Drawing.Size(50, 18)
        Me.lb_anlage.TabIndex = 0
        Me.lb_anlage.Text = "anlage:"
        '
        'pag_programmplatz
        '
        Me.pag_programmplatz.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pag_programmplatz.AntiAlias = False
        Me.pag_programmplatz.BackColor = System.Drawing.Color.Transparent
        Me.pag_programmplatz.Controls.Add(Me.pb_programmplatz)
        Me.pag_programmplatz.Controls.Add(Me.cob_programmspeicherplatz)
        Me.pag_programmplatz.Controls.Add(Me.lb_programmplatz)
        Me.pag_programmplatz.Location = New System.Drawing.Point(7, 82)
        Me.pag_programmplatz.Name = "pag_programmplatz"
        Me.pag_programmplatz.PageDescription = "bitte wählen Sie den Programmspeicherplatz im Gerät aus."
        Me.pag_programmplatz.PageTitle = "programmspeicherplatz auswählen ..."
        Me.pag_programmplatz.Size = New System.Drawing.Size(707, 360)
        Me.pag_programmplatz.TabIndex = 9
        '
        'pb_programmplatz
        '
        Me.pb_programmplatz.InitialImage = CType(resources.GetObject("pb_programmplatz.InitialImage"), System.Drawing.Image)
        Me.pb_programmplatz.Location = New System.Drawing.Point(15, 0)
        Me.pb_programmplatz.Name = "pb_programmplatz"
        Me.pb_programmplatz.Size = New System.Drawing.Size(321, 321)
        Me.pb_programmplatz.TabIndex = 4
        Me.pb_programmplatz.TabStop = False
        '
        'cob_programmspeicherplatz
        '
        Me.cob_programmspeicherplatz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cob_programmspeicherplatz.FormattingEnabled = True
        Me.cob_programmspeicherplatz.Items.AddRange(New Object() {"Betriebsprogramm", "1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.cob_programmspeicherplatz.Location = New System.Drawing.Point(420, 73)
        Me.cob_programmspeicherplatz.Name = "cob_programmspeicherplatz"
        Me.cob_programmspeicherplatz.Size = New System.Drawing.Size(197, 26)
        Me.cob_programmspeicherplatz.TabIndex = 3
        '
        'lb_programmplatz
        '
        Me.lb_programmplatz.AutoSize = True
        Me.lb_programmplatz.Location = New System.Drawing.Point(417, 48)
        Me.lb_programmplatz.Name = "lb_programmplatz"
        Me.lb_programmplatz.Size = New System.Drawing.Size(147, 18)
        Me.lb_programmplatz.TabIndex = 2
        Me.lb_programmplatz.Text = "programmspeicherplatz:"
        '
        'pag_ofengruppe
        '
        Me.pag_ofengruppe.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pag_ofengruppe.AntiAlias = False
        Me.pag_ofengruppe.BackColor = System.Drawing.Color.Transparent
        Me.pag_ofengruppe.Controls.Add(Me.pb_ofengruppe)
        Me.pag_ofengruppe.Controls.Add(Me.cob_ofengruppen)
        Me.pag_ofengruppe.Controls.Add(Me.lb_anlagengruppe2)
        Me.pag_ofengruppe.Location = New System.Drawing.Point(7, 82)
        Me.pag_ofengruppe.Name = "pag_ofengruppe"
        Me.pag_ofengruppe.PageDescription = "wählen sie eine anlagengruppe, der das rezept zugeordnet werden soll."
        Me.pag_ofengruppe.PageTitle = "anlagengruppe_zuordnen"
        Me.pag_ofengruppe.Size = New System.Drawing.Size(707, 360)
        Me.pag_ofengruppe.TabIndex = 12
        '
        'pb_ofengruppe
        '
        Me.pb_ofengruppe.Image = CType(resources.GetObject("pb_ofengruppe.Image"), System.Drawing.Image)
        Me.pb_ofengruppe.InitialImage = CType(resources.GetObject("pb_ofengruppe.InitialImage"), System.Drawing.Image)
        Me.pb_ofengruppe.Location = New System.Drawing.Point(16, 0)
        Me.pb_ofengruppe.Name = "pb_ofengruppe"
        Me.pb_ofengruppe.Size = New System.Drawing.Size(298, 332)
        Me.pb_ofengruppe.TabIndex = 7
        Me.pb_ofengruppe.TabStop = False
        '
        'cob_ofengruppen
        '
        Me.cob_ofengruppen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cob_ofengruppen.FormattingEnabled = True
        Me.cob_ofengruppen.Items.AddRange(New Object() {"Betriebsprogramm", "1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.cob_ofengruppen.Location = New System.Drawing.Point(410, 73)
        Me.cob_ofengruppen.Name = "cob_ofengruppen"
        Me.cob_ofengruppen.Size = New System.Drawing.Size(197, 26)
        Me.cob_ofengruppen.TabIndex = 6
        '
        'lb_anlagengruppe2
        '
        Me.lb_anlagengruppe2.AutoSize = True
        Me.lb_anlagengruppe2.Location = New System.Drawing.Point(407, 46)
        Me.lb_anlagengruppe2.Name = "lb_anlagengruppe2"
        Me.lb_anlagengruppe2.Size = New System.Drawing.Size(96, 18)
        Me.lb_anlagengruppe2.TabIndex = 5
        Me.lb_anlagengruppe2.Text = "anlagengruppe:"
        '
        'pag_freigabe
        '
        Me.pag_freigabe.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pag_freigabe.AntiAlias = False
        Me.pag_freigabe.BackColor = System.Drawing.Color.Transparent
        Me.pag_freigabe.Controls.Add(Me.tb_programmspeicher)
        Me.pag_freigabe.Controls.Add(Me.tb_anlagengruppe)
        Me.pag_freigabe.Controls.Add(Me.tb_anlage)
        Me.pag_freigabe.Controls.Add(Me.lb_programm_speicher)
        Me.pag_freigabe.Controls.Add(Me.lb_anlagengruppe)
        Me.pag_freigabe.Controls.Add(Me.pb_freigabe)
        Me.pag_freigabe.Controls.Add(Me.lb_anlage2)
        Me.pag_freigabe.Location = New System.Drawing.Point(7, 82)
        Me.pag_freigabe.Name = "pag_freigabe"
        Me.pag_freigabe.PageDescription = "bitte überprüfen sie nochmals ihre eingaben! mit der taste 'Upload starten' wird" & _
            " das rezept vom gerät geladen."
        Me.pag_freigabe.PageTitle = "upload starten ..."
        Me.pag_freigabe.Size = New System.Drawing.Size(707, 360)
        Me.pag_freigabe.TabIndex = 10
        '
        'tb_programmspeicher
        '
        Me.tb_programmspeicher.Border.Class = "TextBoxBorder"
        Me.tb_programmspeicher.Location = New System.Drawing.Point(465, 90)
        Me.tb_programmspeicher.Name = "tb_programmspeicher"
        Me.tb_programmspeicher.ReadOnly = True
        Me.tb_programmspeicher.Size = New System.Drawing.Size(189, 25)
        Me.tb_programmspeicher.TabIndex = 12
        '
        'tb_anlagengruppe
        '
        Me.tb_anlagengruppe.Border.Class = "TextBoxBorder"
        Me.tb_anlagengruppe.Location = New System.Drawing.Point(465, 124)
        Me.tb_anlagengruppe.Name = "tb_anlagengruppe"
        Me.tb_anlagengruppe.ReadOnly = True
        Me.tb_anlagengruppe.Size = New System.Drawing.Size(189, 25)
        Me.tb_anlagengruppe.TabIndex = 10
        '
        'tb_anlage
        '
        Me.tb_anlage.Border.Class = "TextBoxBorder"
        Me.tb_anlage.Location = New System.Drawing.Point(465, 57)
        Me.tb_anlage.Name = "tb_anlage"
        Me.tb_anlage.ReadOnly = True
        Me.tb_anlage.Size = New System.Drawing.Size(189, 25)
        Me.tb_anlage.TabIndex = 9
        Me.tb_anlage.Text = "012345678901234567890123456789"
        '
        'lb_programm_speicher
        '
        Me.lb_programm_speicher.AutoSize = True
        Me.lb_programm_speicher.Location = New System.Drawing.Point(319, 90)
        Me.lb_programm_speicher.Name = "lb_programm_speicher"
        Me.lb_programm_speicher.Size = New System.Drawing.Size(119, 20)
        Me.lb_programm_speicher.TabIndex = 8
        Me.lb_programm_speicher.Text = "programm-speicher:"
        '
        'lb_anlagengruppe
        '
        Me.lb_anlagengruppe.AutoSize = True
        Me.lb_anlagengruppe.Location = New System.Drawing.Point(319, 124)
        Me.lb_anlagengruppe.Name = "lb_anlagengruppe"
        Me.lb_anlagengruppe.Size = New System.Drawing.Size(93, 20)
        Me.lb_anlagengruppe.TabIndex = 6
        Me.lb_anlagengruppe.Text = "anlagengruppe:"
        '
        'pb_freigabe
        '
        Me.pb_freigabe.Location = New System.Drawing.Point(6, 46)
        Me.pb_freigabe.Name = "pb_freigabe"
        Me.pb_freigabe.Size = New System.Drawing.Size(266, 188)
        Me.pb_freigabe.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pb_freigabe.TabIndex = 5
        Me.pb_freigabe.TabStop = False
        '
        'lb_anlage2
        '
        Me.lb_anlage2.AutoSize = True
        Me.lb_anlage2.Location = New System.Drawing.Point(319, 57)
        Me.lb_anlage2.Name = "lb_anlage2"
        Me.lb_anlage2.Size = New System.Drawing.Size(45, 20)
        Me.lb_anlage2.TabIndex = 0
        Me.lb_anlage2.Text = "anlage:"
        '
        'pag_resultat
        '
        Me.pag_resultat.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pag_resultat.AntiAlias = False
        Me.pag_resultat.BackColor = System.Drawing.Color.Transparent
        Me.pag_resultat.Controls.Add(Me.lb_rezeptstatus)
        Me.pag_resultat.Controls.Add(Me.fg_result)
        Me.pag_resultat.Controls.Add(Me.pgb_upload)
        Me.pag_resultat.Location = New System.Drawing.Point(7, 82)
        Me.pag_resultat.Name = "pag_resultat"
        Me.pag_resultat.PageDescription = "upload wird ausgeführt."
        Me.pag_resultat.PageTitle = "aktueller uploadstatus ..."
        Me.pag_resultat.Size = New System.Drawing.Size(707, 360)
        Me.pag_resultat.TabIndex = 11
        '
        'lb_rezeptstatus
        '
        Me.lb_rezeptstatus.AutoSize = True
        Me.lb_rezeptstatus.Location = New System.Drawing.Point(22, 26)
        Me.lb_rezeptstatus.Name = "lb_rezeptstatus"
        Me.lb_rezeptstatus.Size = New System.Drawing.Size(62, 18)
        Me.lb_rezeptstatus.TabIndex = 3
        Me.lb_rezeptstatus.Text = "121 / 199"
        Me.lb_rezeptstatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'fg_result
        '
        Me.fg_result.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fg_result.AllowEditing = False
        Me.fg_result.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fg_result.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fg_result.ColumnInfo = resources.GetString("fg_result.ColumnInfo")
        Me.fg_result.Counter = 0
        Me.fg_result.ExtendLastCol = True
        Me.fg_result.Location = New System.Drawing.Point(22, 56)
        Me.fg_result.Name = "fg_result"
        Me.fg_result.Rows.Count = 11
        Me.fg_result.Rows.DefaultSize = 22
        Me.fg_result.Rows.Fixed = 0
        Me.fg_result.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fg_result.Size = New System.Drawing.Size(655, 268)
        Me.fg_result.StyleInfo = resources.GetString("fg_result.StyleInfo")
        Me.fg_result.TabIndex = 0
        '
        'pgb_upload
        '
        Me.pgb_upload.Location = New System.Drawing.Point(88, 22)
        Me.pgb_upload.Margin = New System.Windows.Forms.Padding(4)
        Me.pgb_upload.Name = "pgb_upload"
        Me.pgb_upload.Size = New System.Drawing.Size(589, 27)
        Me.pgb_upload.TabIndex = 2
        Me.pgb_upload.Text = "pgr_upload"
        '
        'pag_programmliste
        '
        Me.pag_programmliste.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pag_programmliste.AntiAlias = False
        Me.pag_programmliste.BackColor = System.Drawing.Color.Transparent
        Me.pag_programmliste.Controls.Add(Me.pgr_programmliste)
        Me.pag_programmliste.Controls.Add(Me.lbo_programmliste)
        Me.pag_programmliste.Controls.Add(Me.lb_programmliste)
        Me.pag_programmliste.Controls.Add(Me.pb_programmliste)
        Me.pag_programmliste.Location = New System.Drawing.Point(7, 82)
        Me.pag_programmliste.Name = "pag_programmliste"
        Me.pag_programmliste.PageDescription = "wählen sie ein programm aus wenn sie es uploaden möchten."
        Me.pag_programmliste.PageTitle = "geräteprogrammliste anzeigen ..."
        Me.pag_programmliste.Size = New System.Drawing.Size(707, 360)
        Me.pag_programmliste.TabIndex = 13
        '
        'pgr_programmliste
        '
        Me.pgr_programmliste.Location = New System.Drawing.Point(14, 0)
        Me.pgr_programmliste.Margin = New System.Windows.Forms.Padding(4)
        Me.pgr_programmliste.Name = "pgr_programmliste"
        Me.pgr_programmliste.Size = New System.Drawing.Size(266, 27)
        Me.pgr_programmliste.TabIndex = 9
        Me.pgr_programmliste.Text = "pgr_programmliste"
        '
        'lbo_programmliste
        '
        Me.lbo_programmliste.FormattingEnabled = True
        Me.lbo_programmliste.ItemHeight = 18
        Me.lbo_programmliste.Location = New System.Drawing.Point(303, 32)
        Me.lbo_programmliste.Name = "lbo_programmliste"
        Me.lbo_programmliste.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lbo_programmliste.Size = New System.Drawing.Size(380, 292)
        Me.lbo_programmliste.TabIndex = 8
        '
        'lb_programmliste
        '
        Me.lb_programmliste.AutoSize = True
        Me.lb_programmliste.Location = New System.Drawing.Point(303, 3)
        Me.lb_programmliste.Name = "lb_programmliste"
        Me.lb_programmliste.Size = New System.Drawing.Size(88, 20)
        Me.lb_programmliste.TabIndex = 7
        Me.lb_programmliste.Text = "programmliste:"
        '
        'pb_programmliste
        '
        Me.pb_programmliste.Location = New System.Drawing.Point(14, 43)
        Me.pb_programmliste.Name = "pb_programmliste"
        Me.pb_programmliste.Size = New System.Drawing.Size(266, 281)
        Me.pb_programmliste.TabIndex = 6
        Me.pb_programmliste.TabStop = False
        '
        'm_progliste_timer
        '
        Me.m_progliste_timer.Enabled = True
        '
        'lb_akt_rezeptname
        '
        Me.lb_akt_rezeptname.AutoSize = True
        Me.lb_akt_rezeptname.Location = New System.Drawing.Point(329, 80)
        Me.lb_akt_rezeptname.Name = "lb_akt_rezeptname"
        Me.lb_akt_rezeptname.Size = New System.Drawing.Size(0, 18)
        Me.lb_akt_rezeptname.TabIndex = 4
        Me.lb_akt_rezeptname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DlgRezeptUpload
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(721, 500)
        Me.ControlBox = False
        Me.Controls.Add(Me.lb_akt_rezeptname)
        Me.Controls.Add(Me.wiz_upload)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.Name = "DlgRezeptUpload"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "upload-Assistent"
        Me.wiz_upload.ResumeLayout(False)
        Me.pag_willkommen.ResumeLayout(False)
        CType(Me.pb_willkommen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag_anlage_aussuchen.ResumeLayout(False)
        Me.pag_anlage_aussuchen.PerformLayout()
        CType(Me.pb_anlage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag_programmplatz.ResumeLayout(False)
        Me.pag_programmplatz.PerformLayout()
        CType(Me.pb_programmplatz, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag_ofengruppe.ResumeLayout(False)
        Me.pag_ofengruppe.PerformLayout()
        CType(Me.pb_ofengruppe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag_freigabe.ResumeLayout(False)
        Me.pag_freigabe.PerformLayout()
        CType(Me.pb_freigabe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag_resultat.ResumeLayout(False)
        Me.pag_resultat.PerformLayout()
        CType(Me.fg_result, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag_programmliste.ResumeLayout(False)
        Me.pag_programmliste.PerformLayout()
        CType(Me.pb_programmliste, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents wiz_upload As DevComponents.DotNetBar.Wizard
    Friend WithEvents pag_willkommen As DevComponents.DotNetBar.WizardPage
    Friend WithEvents pb_willkommen As System.Windows.Forms.PictureBox
    Friend WithEvents lb_willkomnen_header As System.Windows.Forms.Label
    Friend WithEvents lb_willkommen As System.Windows.Forms.Label
    Friend WithEvents pag_anlage_aussuchen As DevComponents.DotNetBar.WizardPage
    Friend WithEvents pb_anlage As System.Windows.Forms.PictureBox
    Friend WithEvents cob_anlagen As System.Windows.Forms.ComboBox
    Friend WithEvents lb_anlage As System.Windows.Forms.Label
    Friend WithEvents pag_programmplatz As DevComponents.DotNetBar.WizardPage
    Friend WithEvents pb_programmplatz As System.Windows.Forms.PictureBox
    Friend WithEvents cob_programmspeicherplatz As System.Windows.Forms.ComboBox
    Friend WithEvents lb_programmplatz As System.Windows.Forms.Label
    Friend WithEvents pag_freigabe As DevComponents.DotNetBar.WizardPage
    Friend WithEvents tb_programmspeicher As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents tb_anlagengruppe As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents tb_anlage As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lb_programm_speicher As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_anlagengruppe As DevComponents.DotNetBar.LabelX
    Friend WithEvents pb_freigabe As System.Windows.Forms.PictureBox
    Friend WithEvents lb_anlage2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents pag_resultat As DevComponents.DotNetBar.WizardPage
    Friend WithEvents pgb_upload As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents pag_ofengruppe As DevComponents.DotNetBar.WizardPage
    Friend WithEvents pb_ofengruppe As System.Windows.Forms.PictureBox
    Friend WithEvents cob_ofengruppen As System.Windows.Forms.ComboBox
    Friend WithEvents lb_anlagengruppe2 As System.Windows.Forms.Label
    Friend WithEvents fg_result As BralaRen.ProgramManager.ProgramManagerCommon.ImpFGResult
    Friend WithEvents pag_programmliste As DevComponents.DotNetBar.WizardPage
    Friend WithEvents pb_programmliste As System.Windows.Forms.PictureBox
    Friend WithEvents lb_programmliste As DevComponents.DotNetBar.LabelX
    Friend WithEvents lbo_programmliste As System.Windows.Forms.ListBox
    Friend WithEvents m_progliste_timer As BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer
    Friend WithEvents pgr_programmliste As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents tim_leseberechtigung As BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer
    Friend WithEvents m_multiple_rezepte_schleife_timer As BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer
    Friend WithEvents lb_rezeptstatus As System.Windows.Forms.Label
    Friend WithEvents lb_akt_rezeptname As System.Windows.Forms.Label
End Class
