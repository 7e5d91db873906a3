<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgRezeptDownload
    Inherits DevComponents.DotNetBar.Office2007Form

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgRezeptDownload))
        Me.wiz_download = New DevComponents.DotNetBar.Wizard()
        Me.pag_willkommen = New DevComponents.DotNetBar.WizardPage()
        Me.pb_willkommen = New System.Windows.Forms.PictureBox()
        Me.lb_willkomnen_header = New System.Windows.Forms.Label()
        Me.lb_willkommen = New System.Windows.Forms.Label()
        Me.pag_anlage_aussuchen = New DevComponents.DotNetBar.WizardPage()
        Me.cob_anlagen = New System.Windows.Forms.ComboBox()
        Me.pb_anlage = New System.Windows.Forms.PictureBox()
        Me.lb_anlage = New System.Windows.Forms.Label()
        Me.pag_5er_programmplaetze = New DevComponents.DotNetBar.WizardPage()
        Me.fg_5er_programmplaetze = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.pag_programmplatz = New DevComponents.DotNetBar.WizardPage()
        Me.pb_programmplatz = New System.Windows.Forms.PictureBox()
        Me.cob_programmspeicherplatz = New System.Windows.Forms.ComboBox()
        Me.lb_programmplatz = New System.Windows.Forms.Label()
        Me.pag_betriebsspeicher_warnung = New DevComponents.DotNetBar.WizardPage()
        Me.bt_freigabe = New DevComponents.DotNetBar.ButtonX()
        Me.lb_betriebsspeicher = New System.Windows.Forms.Label()
        Me.pb_betriebsspeicher = New System.Windows.Forms.PictureBox()
        Me.pag_uebersicht_vorm_start = New DevComponents.DotNetBar.WizardPage()
        Me.bt_progdir_test = New DevComponents.DotNetBar.ButtonX()
        Me.bt_upload_test = New DevComponents.DotNetBar.ButtonX()
        Me.pb_freigabe = New System.Windows.Forms.PictureBox()
        Me.tb_programm_speicher = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.tb_programm_name = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.tb_programmnr = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.tb_anlage = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lb_programm_speicher = New DevComponents.DotNetBar.LabelX()
        Me.lb_programm_name = New DevComponents.DotNetBar.LabelX()
        Me.lb_programm_nr = New DevComponents.DotNetBar.LabelX()
        Me.lb_anlage2 = New DevComponents.DotNetBar.LabelX()
        Me.bt_download = New DevComponents.DotNetBar.ButtonX()
        Me.pag_resultat = New DevComponents.DotNetBar.WizardPage()
        Me.lb_akt_rezeptname = New System.Windows.Forms.Label()
        Me.lb_rezeptstatus = New System.Windows.Forms.Label()
        Me.pgb_fortschritt = New DevComponents.DotNetBar.Controls.ProgressBarX()
        Me.bt_download_starten = New DevComponents.DotNetBar.ButtonX()
        Me.fg_result = New BralaRen.ProgramManager.ProgramManagerCommon.ImpFGResult()
        Me.m_download_timer = New BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer(Me.components)
        Me.m_upload_timer = New BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer(Me.components)
        Me.tim_leseberechtigung = New BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer(Me.components)
        Me.m_multiple_rezepte_schleife_timer = New BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer(Me.components)
        Me.wiz_download.SuspendLayout()
        Me.pag_willkommen.SuspendLayout()
        CType(Me.pb_willkommen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag_anlage_aussuchen.SuspendLayout()
        CType(Me.pb_anlage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag_5er_programmplaetze.SuspendLayout()
        CType(Me.fg_5er_programmplaetze, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag_programmplatz.SuspendLayout()
        CType(Me.pb_programmplatz, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag_betriebsspeicher_warnung.SuspendLayout()
        CType(Me.pb_betriebsspeicher, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag_uebersicht_vorm_start.SuspendLayout()
        CType(Me.pb_freigabe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag_resultat.SuspendLayout()
        CType(Me.fg_result, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'wiz_download
        '
        Me.wiz_download.BackButtonAutoSize = True
        Me.wiz_download.BackButtonText = "< zurück"
        Me.wiz_download.BackColor = System.Drawing.Color.FromArgb(CType(CType(205, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.wiz_download.BackgroundImage = CType(resources.GetObject("wiz_download.BackgroundImage"), System.Drawing.Image)
        Me.wiz_download.ButtonStyle = DevComponents.DotNetBar.eWizardStyle.Office2007
        Me.wiz_download.CancelButtonAutoSize = True
        Me.wiz_download.CancelButtonText = "abbrechen"
        Me.wiz_download.Cursor = System.Windows.Forms.Cursors.Default
        Me.wiz_download.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wiz_download.FinishButtonAutoSize = True
        Me.wiz_download.FinishButtonTabIndex = 3
        Me.wiz_download.FinishButtonText = "schliessen"
        Me.wiz_download.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!)
        Me.wiz_download.FooterStyle.BackColor = System.Drawing.Color.Transparent
        Me.wiz_download.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.wiz_download.HeaderCaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.wiz_download.HeaderHeight = 70
        Me.wiz_download.HeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.wiz_download.HeaderStyle.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.wiz_download.HeaderStyle.BackColorGradientAngle = 90
        Me.wiz_download.HeaderStyle.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.wiz_download.HeaderStyle.BorderBottomColor = System.Drawing.Color.FromArgb(CType(CType(121, Byte), Integer), CType(CType(157, Byte), Integer), CType(CType(182, Byte), Integer))
        Me.wiz_download.HeaderStyle.BorderBottomWidth = 1
        Me.wiz_download.HeaderStyle.BorderColor = System.Drawing.SystemColors.Control
        Me.wiz_download.HeaderStyle.BorderLeftWidth = 1
        Me.wiz_download.HeaderStyle.BorderRightWidth = 1
        Me.wiz_download.HeaderStyle.BorderTopWidth = 1
        Me.wiz_download.HeaderStyle.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.wiz_download.HeaderStyle.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.wiz_download.HeaderStyle.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.wiz_download.HelpButtonAutoSize = True
        Me.wiz_download.HelpButtonText = "hilfe"
        Me.wiz_download.LicenseKey = "YOUR-DOTNETBAR-LICENSE-KEY"
        Me.wiz_download.Location = New System.Drawing.Point(0, 0)
        Me.wiz_download.Name = "wiz_download"
        Me.wiz_download.NextButtonAutoSize = True
        Me.wiz_download.NextButtonText = "weiter >"
        Me.wiz_download.Size = New System.Drawing.Size(719, 501)
        Me.wiz_download.TabIndex = 4
        Me.wiz_download.WizardPages.AddRange(New DevComponents.DotNetBar.WizardPage() {Me.pag_willkommen, Me.pag_anlage_aussuchen, Me.pag_5er_programmplaetze, Me.pag_programmplatz, Me.pag_betriebsspeicher_warnung, Me.pag_uebersicht_vorm_start, Me.pag_resultat})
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
        Me.pag_willkommen.Size = New System.Drawing.Size(719, 455)
        Me.pag_willkommen.TabIndex = 7
        '
        'pb_willkommen
        '
        Me.pb_willkommen.Image = CType(resources.GetObject("pb_willkommen.Image"), System.Drawing.Image)
        Me.pb_willkommen.Location = New System.Drawing.Point(47, 19)
        Me.pb_willkommen.Name = "pb_willkommen"
        Me.pb_willkommen.Size = New System.Drawing.Size(203, 400)
        Me.pb_willkommen.TabIndex = 7
        Me.pb_willkommen.TabStop = False
        '
        'lb_willkomnen_header
        '
        Me.lb_willkomnen_header.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_willkomnen_header.BackColor = System.Drawing.Color.Transparent
        Me.lb_willkomnen_header.Font = New System.Drawing.Font("Tahoma", 16.0!)
        Me.lb_willkomnen_header.Location = New System.Drawing.Point(317, 34)
        Me.lb_willkomnen_header.Name = "lb_willkomnen_header"
        Me.lb_willkomnen_header.Size = New System.Drawing.Size(390, 53)
        Me.lb_willkomnen_header.TabIndex = 0
        Me.lb_willkomnen_header.Text = "willkommen"
        '
        'lb_willkommen
        '
        Me.lb_willkommen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_willkommen.BackColor = System.Drawing.Color.Transparent
        Me.lb_willkommen.Location = New System.Drawing.Point(317, 105)
        Me.lb_willkommen.Name = "lb_willkommen"
        Me.lb_willkommen.Size = New System.Drawing.Size(385, 339)
        Me.lb_willkommen.TabIndex = 1
        Me.lb_willkommen.Text = "willkommen zum Assistenten zum download von Programmen. Bitte folgen Sie Schritt f" & _
            "ür Schritt den Anweisungen."
        '
        'pag_anlage_aussuchen
        '
        Me.pag_anlage_aussuchen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pag_anlage_aussuchen.AntiAlias = False
        Me.pag_anlage_aussuchen.BackColor = System.Drawing.Color.Transparent
        Me.pag_anlage_aussuchen.Controls.Add(Me.cob_anlagen)
        Me.pag_anlage_aussuchen.Controls.Add(Me.pb_anlage)
        Me.pag_anlage_aussuchen.Controls.Add(Me.lb_anlage)
        Me.pag_anlage_aussuchen.Location = New System.Drawing.Point(7, 82)
        Me.pag_anlage_aussuchen.Name = "pag_anlage_aussuchen"
        Me.pag_anlage_aussuchen.PageDescription = "bitte wählen Sie die Anlage aus, von der das Programm geladen werden soll."
        Me.pag_anlage_aussuchen.PageTitle = "anlage auswählen ..."
        Me.pag_anlage_aussuchen.Size = New System.Drawing.Size(705, 361)
        Me.pag_anlage_aussuchen.TabIndex = 8
        '
        'cob_anlagen
        '
        Me.cob_anlagen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cob_anlagen.FormattingEnabled = True
        Me.cob_anlagen.Items.AddRange(New Object() {"SE-504-1", "SE-504-2", "SE-504-3"})
        Me.cob_anlagen.Location = New System.Drawing.Point(415, 71)
        Me.cob_anlagen.Name = "cob_anlagen"
        Me.cob_anlagen.Size = New System.Drawing.Size(197, 26)
        Me.cob_anlagen.TabIndex = 8
        '
        'pb_anlage
        '
        Me.pb_anlage.Location = New System.Drawing.Point(15, 0)
        Me.pb_anlage.Name = "pb_anlage"
        Me.pb_anlage.Size = New System.Drawing.Size(291, 321)
        Me.pb_anlage.TabIndex = 7
        Me.pb_anlage.TabStop = False
        '
        'lb_anlage
        '
        Me.lb_anlage.AutoSize = True
        Me.lb_anlage.Location = New System.Drawing.Point(412, 47)
        Me.lb_anlage.Name = "lb_anlage"
        Me.lb_anlage.Size = New System.Drawing.Size(50, 18)
        Me.lb_anlage.TabIndex = 6
        Me.lb_anlage.Text = "anlage:"
        '
        'pag_5er_programmplaetze
        '
        Me.pag_5er_programmplaetze.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pag_5er_programmplaetze.AntiAlias = False
        Me.pag_5er_programmplaetze.BackColor = System.Drawing.Color.Transparent
        Me.pag_5er_programmplaetze.Controls.Add(Me.fg_5er_programmplaetze)
        Me.pag_5er_programmplaetze.Location = New System.Drawing.Point(7, 82)
        Me.pag_5er_programmplaetze.Name = "pag_5er_programmplaetze"
        Me.pag_5er_programmplaetze.PageDescription = "< Wizard step description >"
        Me.pag_5er_programmplaetze.PageTitle = "< Wizard step title >"
        Me.pag_5er_programmplaetze.Size = New System.Drawing.Size(705, 361)
        Me.pag_5er_programmplaetze.TabIndex = 13
        '
        'fg_5er_programmplaetze
        '
        Me.fg_5er_programmplaetze.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fg_5er_programmplaetze.AllowEditing = False
        Me.fg_5er_programmplaetze.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fg_5er_programmplaetze.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fg_5er_programmplaetze.ColumnInfo = resources.GetString("fg_5er_programmplaetze.ColumnInfo")
        Me.fg_5er_programmplaetze.ExtendLastCol = True
        Me.fg_5er_programmplaetze.Location = New System.Drawing.Point(17, 13)
        Me.fg_5er_programmplaetze.Name = "fg_5er_programmplaetze"
        Me.fg_5er_programmplaetze.Rows.DefaultSize = 22
        Me.fg_5er_programmplaetze.Size = New System.Drawing.Size(660, 326)
        Me.fg_5er_programmplaetze.StyleInfo = resources.GetString("fg_5er_programmplaetze.StyleInfo")
        Me.fg_5er_programmplaetze.TabIndex = 0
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
        Me.pag_programmplatz.Size = New System.Drawing.Size(705, 361)
        Me.pag_programmplatz.TabIndex = 9
        '
        'pb_programmplatz
        '
        Me.pb_programmplatz.InitialImage = CType(resources.GetObject("pb_programmplatz.InitialImage"), System.Drawing.Image)
        Me.pb_programmplatz.Location = New System.Drawing.Point(15, 0)
        Me.pb_programmplatz.Name = "pb_programmplatz"
        Me.pb_programmplatz.Size = New System.Drawing.Size(291, 321)
        Me.pb_programmplatz.TabIndex = 6
        Me.pb_programmplatz.TabStop = False
        '
        'cob_programmspeicherplatz
        '
        Me.cob_programmspeicherplatz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cob_programmspeicherplatz.FormattingEnabled = True
        Me.cob_programmspeicherplatz.Items.AddRange(New Object() {"Betriebsprogramm", "1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.cob_programmspeicherplatz.Location = New System.Drawing.Point(414, 73)
        Me.cob_programmspeicherplatz.Name = "cob_programmspeicherplatz"
        Me.cob_programmspeicherplatz.Size = New System.Drawing.Size(197, 26)
        Me.cob_programmspeicherplatz.TabIndex = 5
        '
        'lb_programmplatz
        '
        Me.lb_programmplatz.AutoSize = True
        Me.lb_programmplatz.Location = New System.Drawing.Point(411, 48)
        Me.lb_programmplatz.Name = "lb_programmplatz"
        Me.lb_programmplatz.Size = New System.Drawing.Size(147, 18)
        Me.lb_programmplatz.TabIndex = 4
        Me.lb_programmplatz.Text = "programmspeicherplatz:"
        '
        'pag_betriebsspeicher_warnung
        '
        Me.pag_betriebsspeicher_warnung.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pag_betriebsspeicher_warnung.AntiAlias = False
        Me.pag_betriebsspeicher_warnung.BackColor = System.Drawing.Color.Transparent
        Me.pag_betriebsspeicher_warnung.Controls.Add(Me.bt_freigabe)
        Me.pag_betriebsspeicher_warnung.Controls.Add(Me.lb_betriebsspeicher)
        Me.pag_betriebsspeicher_warnung.Controls.Add(Me.pb_betriebsspeicher)
        Me.pag_betriebsspeicher_warnung.Location = New System.Drawing.Point(7, 82)
        Me.pag_betriebsspeicher_warnung.Name = "pag_betriebsspeicher_warnung"
        Me.pag_betriebsspeicher_warnung.PageDescription = "sie haben den betriebsspeicher"
        Me.pag_betriebsspeicher_warnung.PageTitle = "betriebsspeicher ..."
        Me.pag_betriebsspeicher_warnung.Size = New System.Drawing.Size(705, 361)
        Me.pag_betriebsspeicher_warnung.TabIndex = 12
        '
        'bt_freigabe
        '
        Me.bt_freigabe.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bt_freigabe.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.bt_freigabe.AutoSize = True
        Me.bt_freigabe.Image = CType(resources.GetObject("bt_freigabe.Image"), System.Drawing.Image)
        Me.bt_freigabe.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.bt_freigabe.Location = New System.Drawing.Point(446, 235)
        Me.bt_freigabe.Name = "bt_freigabe"
        Me.bt_freigabe.Size = New System.Drawing.Size(132, 36)
        Me.bt_freigabe.TabIndex = 24
        Me.bt_freigabe.Text = "freigabe"
        '
        'lb_betriebsspeicher
        '
        Me.lb_betriebsspeicher.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_betriebsspeicher.BackColor = System.Drawing.Color.Transparent
        Me.lb_betriebsspeicher.Location = New System.Drawing.Point(311, 0)
        Me.lb_betriebsspeicher.Name = "lb_betriebsspeicher"
        Me.lb_betriebsspeicher.Size = New System.Drawing.Size(385, 229)
        Me.lb_betriebsspeicher.TabIndex = 8
        Me.lb_betriebsspeicher.Text = "sie wollen ein prog."
        '
        'pb_betriebsspeicher
        '
        Me.pb_betriebsspeicher.InitialImage = CType(resources.GetObject("pb_betriebsspeicher.InitialImage"), System.Drawing.Image)
        Me.pb_betriebsspeicher.Location = New System.Drawing.Point(15, 0)
        Me.pb_betriebsspeicher.Name = "pb_betriebsspeicher"
        Me.pb_betriebsspeicher.Size = New System.Drawing.Size(291, 321)
        Me.pb_betriebsspeicher.TabIndex = 7
        Me.pb_betriebsspeicher.TabStop = False
        '
        'pag_uebersicht_vorm_start
        '
        Me.pag_uebersicht_vorm_start.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pag_uebersicht_vorm_start.AntiAlias = False
        Me.pag_uebersicht_vorm_start.BackColor = System.Drawing.Color.Transparent
        Me.pag_uebersicht_vorm_start.Controls.Add(Me.bt_progdir_test)
        Me.pag_uebersicht_vorm_start.Controls.Add(Me.bt_upload_test)
        Me.pag_uebersicht_vorm_start.Controls.Add(Me.pb_freigabe)
        Me.pag_uebersicht_vorm_start.Controls.Add(Me.tb_programm_speicher)
        Me.pag_uebersicht_vorm_start.Controls.Add(Me.tb_programm_name)
        Me.pag_uebersicht_vorm_start.Controls.Add(Me.tb_programmnr)
        Me.pag_uebersicht_vorm_start.Controls.Add(Me.tb_anlage)
        Me.pag_uebersicht_vorm_start.Controls.Add(Me.lb_programm_speicher)
        Me.pag_uebersicht_vorm_start.Controls.Add(Me.lb_programm_name)
        Me.pag_uebersicht_vorm_start.Controls.Add(Me.lb_programm_nr)
        Me.pag_uebersicht_vorm_start.Controls.Add(Me.lb_anlage2)
        Me.pag_uebersicht_vorm_start.Controls.Add(Me.bt_download)
        Me.pag_uebersicht_vorm_start.Location = New System.Drawing.Point(7, 82)
        Me.pag_uebersicht_vorm_start.Name = "pag_uebersicht_vorm_start"
        Me.pag_uebersicht_vorm_start.PageDescription = "bitte überprüfen sie nochmals ihre eingaben! mit der taste 'download starten' wird" & _
            " das rezept vom gerät geladen."
        Me.pag_uebersicht_vorm_start.PageTitle = "download starten ..."
        Me.pag_uebersicht_vorm_start.Size = New System.Drawing.Size(705, 361)
        Me.pag_uebersicht_vorm_start.TabIndex = 10
        '
        'bt_progdir_test
        '
        Me.bt_progdir_test.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bt_progdir_test.AutoSize = True
        Me.bt_progdir_test.Location = New System.Drawing.Point(417, 240)
        Me.bt_progdir_test.Name = "bt_progdir_test"
        Me.bt_progdir_test.Size = New System.Drawing.Size(144, 36)
        Me.bt_progdir_test.TabIndex = 24
        Me.bt_progdir_test.Text = "progdir starten"
        Me.bt_progdir_test.Visible = False
        '
        'bt_upload_test
        '
        Me.bt_upload_test.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bt_upload_test.AutoSize = True
        Me.bt_upload_test.Location = New System.Drawing.Point(424, 282)
        Me.bt_upload_test.Name = "bt_upload_test"
        Me.bt_upload_test.Size = New System.Drawing.Size(129, 36)
        Me.bt_upload_test.TabIndex = 23
        Me.bt_upload_test.Text = "upload test"
        Me.bt_upload_test.Visible = False
        '
        'pb_freigabe
        '
        Me.pb_freigabe.Location = New System.Drawing.Point(15, 0)
        Me.pb_freigabe.Name = "pb_freigabe"
        Me.pb_freigabe.Size = New System.Drawing.Size(266, 321)
        Me.pb_freigabe.TabIndex = 22
        Me.pb_freigabe.TabStop = False
        '
        'tb_programm_speicher
        '
        '
        '
        '
        Me.tb_programm_speicher.Border.Class = "TextBoxBorder"
        Me.tb_programm_speicher.Location = New System.Drawing.Point(467, 133)
        Me.tb_programm_speicher.Name = "tb_programm_speicher"
        Me.tb_programm_speicher.ReadOnly = True
        Me.tb_programm_speicher.Size = New System.Drawing.Size(189, 25)
        Me.tb_programm_speicher.TabIndex = 21
        '
        'tb_programm_name
        '
        '
        '
        '
        Me.tb_programm_name.Border.Class = "TextBoxBorder"
        Me.tb_programm_name.Location = New System.Drawing.Point(467, 100)
        Me.tb_programm_name.Name = "tb_programm_name"
        Me.tb_programm_name.ReadOnly = True
        Me.tb_programm_name.Size = New System.Drawing.Size(189, 25)
        Me.tb_programm_name.TabIndex = 20
        '
        'tb_programmnr
        '
        '
        '
        '
        Me.tb_programmnr.Border.Class = "TextBoxBorder"
        Me.tb_programmnr.Location = New System.Drawing.Point(467, 67)
        Me.tb_programmnr.Name = "tb_programmnr"
        Me.tb_programmnr.ReadOnly = True
        Me.tb_programmnr.Size = New System.Drawing.Size(189, 25)
        Me.tb_programmnr.TabIndex = 19
        '
        'tb_anlage
        '
        '
        '
        '
        Me.tb_anlage.Border.Class = "TextBoxBorder"
        Me.tb_anlage.Location = New System.Drawing.Point(467, 34)
        Me.tb_anlage.Name = "tb_anlage"
        Me.tb_anlage.ReadOnly = True
        Me.tb_anlage.Size = New System.Drawing.Size(189, 25)
        Me.tb_anlage.TabIndex = 18
        Me.tb_anlage.Text = "012345678901234567890123456789"
        '
        'lb_programm_speicher
        '
        Me.lb_programm_speicher.AutoSize = True
        Me.lb_programm_speicher.Location = New System.Drawing.Point(318, 133)
        Me.lb_programm_speicher.Name = "lb_programm_speicher"
        Me.lb_programm_speicher.Size = New System.Drawing.Size(119, 20)
        Me.lb_programm_speicher.TabIndex = 17
        Me.lb_programm_speicher.Text = "programm-speicher:"
        '
        'lb_programm_name
        '
        Me.lb_programm_name.AutoSize = True
        Me.lb_programm_name.Location = New System.Drawing.Point(318, 100)
        Me.lb_programm_name.Name = "lb_programm_name"
        Me.lb_programm_name.Size = New System.Drawing.Size(102, 20)
        Me.lb_programm_name.TabIndex = 16
        Me.lb_programm_name.Text = "programm-name:"
        '
        'lb_programm_nr
        '
        Me.lb_programm_nr.AutoSize = True
        Me.lb_programm_nr.Location = New System.Drawing.Point(318, 67)
        Me.lb_programm_nr.Name = "lb_programm_nr"
        Me.lb_programm_nr.Size = New System.Drawing.Size(87, 20)
        Me.lb_programm_nr.TabIndex = 15
        Me.lb_programm_nr.Text = "programm-Nr.:"
        '
        'lb_anlage2
        '
        Me.lb_anlage2.AutoSize = True
        Me.lb_anlage2.Location = New System.Drawing.Point(318, 34)
        Me.lb_anlage2.Name = "lb_anlage2"
        Me.lb_anlage2.Size = New System.Drawing.Size(45, 20)
        Me.lb_anlage2.TabIndex = 14
        Me.lb_anlage2.Text = "anlage:"
        '
        'bt_download
        '
        Me.bt_download.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bt_download.AutoSize = True
        Me.bt_download.Image = CType(resources.GetObject("bt_download.Image"), System.Drawing.Image)
        Me.bt_download.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.bt_download.Location = New System.Drawing.Point(416, 198)
        Me.bt_download.Name = "bt_download"
        Me.bt_download.Size = New System.Drawing.Size(147, 36)
        Me.bt_download.TabIndex = 13
        Me.bt_download.Text = "download starten"
        Me.bt_download.Visible = False
        '
        'pag_resultat
        '
        Me.pag_resultat.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pag_resultat.AntiAlias = False
        Me.pag_resultat.BackColor = System.Drawing.Color.Transparent
        Me.pag_resultat.Controls.Add(Me.lb_akt_rezeptname)
        Me.pag_resultat.Controls.Add(Me.lb_rezeptstatus)
        Me.pag_resultat.Controls.Add(Me.pgb_fortschritt)
        Me.pag_resultat.Controls.Add(Me.bt_download_starten)
        Me.pag_resultat.Controls.Add(Me.fg_result)
        Me.pag_resultat.Location = New System.Drawing.Point(7, 82)
        Me.pag_resultat.Name = "pag_resultat"
        Me.pag_resultat.PageDescription = "download wird ausgeführt."
        Me.pag_resultat.PageTitle = "aktueller downloadstatus ..."
        Me.pag_resultat.Size = New System.Drawing.Size(705, 361)
        Me.pag_resultat.TabIndex = 11
        '
        'lb_akt_rezeptname
        '
        Me.lb_akt_rezeptname.AutoSize = True
        Me.lb_akt_rezeptname.Location = New System.Drawing.Point(306, -2)
        Me.lb_akt_rezeptname.Name = "lb_akt_rezeptname"
        Me.lb_akt_rezeptname.Size = New System.Drawing.Size(93, 18)
        Me.lb_akt_rezeptname.TabIndex = 4
        Me.lb_akt_rezeptname.Text = "Rezeptname..."
        '
        'lb_rezeptstatus
        '
        Me.lb_rezeptstatus.AutoSize = True
        Me.lb_rezeptstatus.Location = New System.Drawing.Point(18, 30)
        Me.lb_rezeptstatus.Name = "lb_rezeptstatus"
        Me.lb_rezeptstatus.Size = New System.Drawing.Size(62, 18)
        Me.lb_rezeptstatus.TabIndex = 5
        Me.lb_rezeptstatus.Text = "100 / 999"
        Me.lb_rezeptstatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pgb_fortschritt
        '
        Me.pgb_fortschritt.Location = New System.Drawing.Point(86, 26)
        Me.pgb_fortschritt.Margin = New System.Windows.Forms.Padding(4)
        Me.pgb_fortschritt.Name = "pgb_fortschritt"
        Me.pgb_fortschritt.Size = New System.Drawing.Size(598, 27)
        Me.pgb_fortschritt.TabIndex = 3
        Me.pgb_fortschritt.Text = "ProgressBarX1"
        '
        'bt_download_starten
        '
        Me.bt_download_starten.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bt_download_starten.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.bt_download_starten.AutoSize = True
        Me.bt_download_starten.Image = CType(resources.GetObject("bt_download_starten.Image"), System.Drawing.Image)
        Me.bt_download_starten.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.bt_download_starten.Location = New System.Drawing.Point(282, 304)
        Me.bt_download_starten.Name = "bt_download_starten"
        Me.bt_download_starten.Size = New System.Drawing.Size(156, 36)
        Me.bt_download_starten.TabIndex = 0
        Me.bt_download_starten.Text = "download starten"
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
        Me.fg_result.Location = New System.Drawing.Point(13, 61)
        Me.fg_result.Name = "fg_result"
        Me.fg_result.Rows.Count = 9
        Me.fg_result.Rows.DefaultSize = 22
        Me.fg_result.Rows.Fixed = 0
        Me.fg_result.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fg_result.Size = New System.Drawing.Size(671, 221)
        Me.fg_result.StyleInfo = resources.GetString("fg_result.StyleInfo")
        Me.fg_result.TabIndex = 1
        '
        'm_upload_timer
        '
        Me.m_upload_timer.Enabled = True
        '
        'DlgRezeptDownload
        '
        Me.ClientSize = New System.Drawing.Size(719, 501)
        Me.ControlBox = False
        Me.Controls.Add(Me.wiz_download)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "DlgRezeptDownload"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.wiz_download.ResumeLayout(False)
        Me.pag_willkommen.ResumeLayout(False)
        CType(Me.pb_willkommen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag_anlage_aussuchen.ResumeLayout(False)
        Me.pag_anlage_aussuchen.PerformLayout()
        CType(Me.pb_anlage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag_5er_programmplaetze.ResumeLayout(False)
        CType(Me.fg_5er_programmplaetze, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag_programmplatz.ResumeLayout(False)
        Me.pag_programmplatz.PerformLayout()
        CType(Me.pb_programmplatz, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag_betriebsspeicher_warnung.ResumeLayout(False)
        Me.pag_betriebsspeicher_warnung.PerformLayout()
        CType(Me.pb_betriebsspeicher, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag_uebersicht_vorm_start.ResumeLayout(False)
        Me.pag_uebersicht_vorm_start.PerformLayout()
        CType(Me.pb_freigabe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag_resultat.ResumeLayout(False)
        Me.pag_resultat.PerformLayout()
        CType(Me.fg_result, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents wiz_download As DevComponents.DotNetBar.Wizard
    Friend WithEvents pag_willkommen As DevComponents.DotNetBar.WizardPage
    Friend WithEvents lb_willkomnen_header As System.Windows.Forms.Label
    Friend WithEvents lb_willkommen As System.Windows.Forms.Label
    Friend WithEvents pag_anlage_aussuchen As DevComponents.DotNetBar.WizardPage
    Friend WithEvents pag_programmplatz As DevComponents.DotNetBar.WizardPage
    Friend WithEvents pag_uebersicht_vorm_start As DevComponents.DotNetBar.WizardPage
    Friend WithEvents bt_download As DevComponents.DotNetBar.ButtonX
    Friend WithEvents pag_resultat As DevComponents.DotNetBar.WizardPage
    Friend WithEvents pb_willkommen As System.Windows.Forms.PictureBox
    Friend WithEvents pb_anlage As System.Windows.Forms.PictureBox
    Friend WithEvents lb_anlage As System.Windows.Forms.Label
    Friend WithEvents cob_anlagen As System.Windows.Forms.ComboBox
    Friend WithEvents cob_programmspeicherplatz As System.Windows.Forms.ComboBox
    Friend WithEvents lb_programmplatz As System.Windows.Forms.Label
    Friend WithEvents pb_programmplatz As System.Windows.Forms.PictureBox
    Friend WithEvents pb_freigabe As System.Windows.Forms.PictureBox
    Friend WithEvents tb_programm_speicher As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents tb_programm_name As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents tb_programmnr As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents tb_anlage As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lb_programm_speicher As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_programm_name As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_programm_nr As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_anlage2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents m_download_timer As BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer
    Friend WithEvents pag_betriebsspeicher_warnung As DevComponents.DotNetBar.WizardPage
    Friend WithEvents pb_betriebsspeicher As System.Windows.Forms.PictureBox
    Friend WithEvents lb_betriebsspeicher As System.Windows.Forms.Label
    Friend WithEvents bt_upload_test As DevComponents.DotNetBar.ButtonX
    Friend WithEvents bt_progdir_test As DevComponents.DotNetBar.ButtonX
    Friend WithEvents fg_result As BralaRen.ProgramManager.ProgramManagerCommon.ImpFGResult
    Friend WithEvents pgb_fortschritt As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents m_upload_timer As BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer
    Friend WithEvents bt_freigabe As DevComponents.DotNetBar.ButtonX
    Friend WithEvents bt_download_starten As DevComponents.DotNetBar.ButtonX
    Friend WithEvents tim_leseberechtigung As BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer
    Friend WithEvents m_multiple_rezepte_schleife_timer As BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer
    Friend WithEvents lb_rezeptstatus As System.Windows.Forms.Label
    Friend WithEvents lb_akt_rezeptname As System.Windows.Forms.Label
    Friend WithEvents pag_5er_programmplaetze As DevComponents.DotNetBar.WizardPage
    Friend WithEvents fg_5er_programmplaetze As C1.Win.C1FlexGrid.C1FlexGrid
End Class
