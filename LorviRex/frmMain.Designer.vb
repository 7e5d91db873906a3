Imports System
Imports DevComponents.DotNetBar
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl
        Me.wiz_download = New DevComponents.DotNetBar.Wizard
        Me.pag1_willkommen = New DevComponents.DotNetBar.WizardPage
        Me.pb_willkommen = New System.Windows.Forms.PictureBox
        Me.lb_willkommen = New System.Windows.Forms.Label
        Me.lb_willkommen_zum_assistenten = New System.Windows.Forms.Label
        Me.pag2_rezept_auswaehlen = New DevComponents.DotNetBar.WizardPage
        Me.tab_rezeptauswahl = New DevComponents.DotNetBar.TabControl
        Me.tcp_gruppensuche = New DevComponents.DotNetBar.TabControlPanel
        Me.my_gruppensuche = New BralaRen.ProgramManager.CtrlRecipeGroupSelection.UCRecipeGroupSelection
        Me.ti_gruppensuche = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel1 = New DevComponents.DotNetBar.TabControlPanel
        Me.my_rezeptverwaltung = New BralaRen.ProgramManager.CtrlRecipeSelection.CtrlRezepteSuchenLaden
        Me.ti_rezept_aussuchen = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.pag3_programmspeicherplatz_auswaehlen = New DevComponents.DotNetBar.WizardPage
        Me.pb_programmplatz = New System.Windows.Forms.PictureBox
        Me.cob_programmspeicherplatz = New System.Windows.Forms.ComboBox
        Me.lb_programmplatz = New System.Windows.Forms.Label
        Me.pag4_download_uebersicht = New DevComponents.DotNetBar.WizardPage
        Me.pb_freigabe = New System.Windows.Forms.PictureBox
        Me.tb_programm_speicher = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.tb_programm_name = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.tb_programmnr = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.tb_anlage = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.lb_programm_speicher = New DevComponents.DotNetBar.LabelX
        Me.lb_programm_name = New DevComponents.DotNetBar.LabelX
        Me.lb_programm_nr = New DevComponents.DotNetBar.LabelX
        Me.lb_anlage2 = New DevComponents.DotNetBar.LabelX
        Me.pag4_betriebsspeicher_warnung = New DevComponents.DotNetBar.WizardPage
        Me.bt_freigabe = New DevComponents.DotNetBar.ButtonX
        Me.pb_betriebsspeicher = New System.Windows.Forms.PictureBox
        Me.lb_betriebsspeicher = New System.Windows.Forms.Label
        Me.pag5_download_status = New DevComponents.DotNetBar.WizardPage
        Me.bt_download_starten = New DevComponents.DotNetBar.ButtonX
        Me.pic_download = New System.Windows.Forms.PictureBox
        Me.fg_result = New BralaRen.ProgramManager.ProgramManagerCommon.ImpFGResult
        Me.pgb_fortschritt = New DevComponents.DotNetBar.Controls.ProgressBarX
        Me.tim_senden = New BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer(Me.components)
        Me.tim_fernbedienung = New BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer(Me.components)
        Me.tim_userrechte = New BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer(Me.components)
        Me.tim_empfang_vergleich = New BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer(Me.components)
        Me.tim_leseberechtigung = New BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer(Me.components)
        Me.wiz_download.SuspendLayout()
        Me.pag1_willkommen.SuspendLayout()
        CType(Me.pb_willkommen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag2_rezept_auswaehlen.SuspendLayout()
        CType(Me.tab_rezeptauswahl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_rezeptauswahl.SuspendLayout()
        Me.tcp_gruppensuche.SuspendLayout()
        Me.TabControlPanel1.SuspendLayout()
        Me.pag3_programmspeicherplatz_auswaehlen.SuspendLayout()
        CType(Me.pb_programmplatz, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag4_download_uebersicht.SuspendLayout()
        CType(Me.pb_freigabe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag4_betriebsspeicher_warnung.SuspendLayout()
        CType(Me.pb_betriebsspeicher, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag5_download_status.SuspendLayout()
        CType(Me.pic_download, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.RibbonControl1.Size = New System.Drawing.Size(1209, 30)
        Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonControl1.TabGroupHeight = 14
        Me.RibbonControl1.TabIndex = 0
        Me.RibbonControl1.Text = "RibbonControl1"
        '
        'wiz_download
        '
        Me.wiz_download.AutoSize = True
        Me.wiz_download.BackButtonAutoSize = True
        Me.wiz_download.BackColor = System.Drawing.Color.FromArgb(CType(CType(205, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.wiz_download.BackgroundImage = CType(resources.GetObject("wiz_download.BackgroundImage"), System.Drawing.Image)
        Me.wiz_download.ButtonStyle = DevComponents.DotNetBar.eWizardStyle.Office2007
        Me.wiz_download.CancelButtonAutoSize = True
        Me.wiz_download.Cursor = System.Windows.Forms.Cursors.Default
        Me.wiz_download.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wiz_download.FinishButtonAutoSize = True
        Me.wiz_download.FinishButtonTabIndex = 3
        '
        '
        '
        Me.wiz_download.FooterStyle.BackColor = System.Drawing.Color.Transparent
        Me.wiz_download.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.wiz_download.HeaderCaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        '
        '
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
        Me.wiz_download.HeaderStyle.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.wiz_download.HeaderStyle.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.wiz_download.HelpButtonAutoSize = True
        Me.wiz_download.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.wiz_download.Location = New System.Drawing.Point(4, 31)
        Me.wiz_download.Name = "wiz_download"
        Me.wiz_download.NextButtonAutoSize = True
        Me.wiz_download.Size = New System.Drawing.Size(1209, 709)
        Me.wiz_download.TabIndex = 1
        Me.wiz_download.WizardPages.AddRange(New DevComponents.DotNetBar.WizardPage() {Me.pag1_willkommen, Me.pag2_rezept_auswaehlen, Me.pag3_programmspeicherplatz_auswaehlen, Me.pag4_download_uebersicht, Me.pag4_betriebsspeicher_warnung, Me.pag5_download_status})
        '
        'pag1_willkommen
        '
        Me.pag1_willkommen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pag1_willkommen.BackColor = System.Drawing.Color.Transparent
        Me.pag1_willkommen.Controls.Add(Me.pb_willkommen)
        Me.pag1_willkommen.Controls.Add(Me.lb_willkommen)
        Me.pag1_willkommen.Controls.Add(Me.lb_willkommen_zum_assistenten)
        Me.pag1_willkommen.Location = New System.Drawing.Point(7, 72)
        Me.pag1_willkommen.Name = "pag1_willkommen"
        Me.pag1_willkommen.Size = New System.Drawing.Size(1195, 579)
        Me.pag1_willkommen.TabIndex = 7
        '
        'pb_willkommen
        '
        Me.pb_willkommen.Image = CType(resources.GetObject("pb_willkommen.Image"), System.Drawing.Image)
        Me.pb_willkommen.Location = New System.Drawing.Point(63, 121)
        Me.pb_willkommen.Name = "pb_willkommen"
        Me.pb_willkommen.Size = New System.Drawing.Size(390, 395)
        Me.pb_willkommen.TabIndex = 8
        Me.pb_willkommen.TabStop = False
        '
        'lb_willkommen
        '
        Me.lb_willkommen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_willkommen.BackColor = System.Drawing.Color.Transparent
        Me.lb_willkommen.Font = New System.Drawing.Font("Tahoma", 16.0!)
        Me.lb_willkommen.Location = New System.Drawing.Point(210, 18)
        Me.lb_willkommen.Name = "lb_willkommen"
        Me.lb_willkommen.Size = New System.Drawing.Size(971, 66)
        Me.lb_willkommen.TabIndex = 0
        Me.lb_willkommen.Text = "Welcome to the <Wizard Name> Wizard"
        '
        'lb_willkommen_zum_assistenten
        '
        Me.lb_willkommen_zum_assistenten.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_willkommen_zum_assistenten.BackColor = System.Drawing.Color.Transparent
        Me.lb_willkommen_zum_assistenten.Location = New System.Drawing.Point(497, 100)
        Me.lb_willkommen_zum_assistenten.Name = "lb_willkommen_zum_assistenten"
        Me.lb_willkommen_zum_assistenten.Size = New System.Drawing.Size(683, 442)
        Me.lb_willkommen_zum_assistenten.TabIndex = 1
        Me.lb_willkommen_zum_assistenten.Text = "This wizard will guide you through the <Enter Process Name>." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "<Enter brief descript" & _
            "ion of the process wizard is covering.>"
        '
        'pag2_rezept_auswaehlen
        '
        Me.pag2_rezept_auswaehlen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pag2_rezept_auswaehlen.AntiAlias = False
        Me.pag2_rezept_auswaehlen.BackColor = System.Drawing.Color.Transparent
        Me.pag2_rezept_auswaehlen.Controls.Add(Me.tab_rezeptauswahl)
        Me.pag2_rezept_auswaehlen.Location = New System.Drawing.Point(7, 72)
        Me.pag2_rezept_auswaehlen.Name = "pag2_rezept_auswaehlen"
        Me.pag2_rezept_auswaehlen.PageDescription = "< Wizard step description >"
        Me.pag2_rezept_auswaehlen.PageTitle = "rezept auswählen"
        Me.pag2_rezept_auswaehlen.Size = New System.Drawing.Size(1195, 579)
        Me.pag2_rezept_auswaehlen.TabIndex = 8
        '
        'tab_rezeptauswahl
        '
        Me.tab_rezeptauswahl.BackColor = System.Drawing.Color.Transparent
        Me.tab_rezeptauswahl.CanReorderTabs = True
        Me.tab_rezeptauswahl.Controls.Add(Me.TabControlPanel1)
        Me.tab_rezeptauswahl.Controls.Add(Me.tcp_gruppensuche)
        Me.tab_rezeptauswahl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tab_rezeptauswahl.Location = New System.Drawing.Point(0, 0)
        Me.tab_rezeptauswahl.Name = "tab_rezeptauswahl"
        Me.tab_rezeptauswahl.SelectedTabFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.tab_rezeptauswahl.SelectedTabIndex = 0
        Me.tab_rezeptauswahl.Size = New System.Drawing.Size(1195, 579)
        Me.tab_rezeptauswahl.TabIndex = 0
        Me.tab_rezeptauswahl.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.FixedWithNavigationBox
        Me.tab_rezeptauswahl.Tabs.Add(Me.ti_rezept_aussuchen)
        Me.tab_rezeptauswahl.Tabs.Add(Me.ti_gruppensuche)
        Me.tab_rezeptauswahl.Text = "TabControl1"
        '
        'tcp_gruppensuche
        '
        Me.tcp_gruppensuche.Controls.Add(Me.my_gruppensuche)
        Me.tcp_gruppensuche.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcp_gruppensuche.Location = New System.Drawing.Point(0, 26)
        Me.tcp_gruppensuche.Name = "tcp_gruppensuche"
        Me.tcp_gruppensuche.Padding = New System.Windows.Forms.Padding(1)
        Me.tcp_gruppensuche.Size = New System.Drawing.Size(1195, 553)
        '
        '
        '
        Me.tcp_gruppensuche.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.tcp_gruppensuche.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.tcp_gruppensuche.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.tcp_gruppensuche.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
        Me.tcp_gruppensuche.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.tcp_gruppensuche.Style.GradientAngle = 90
        Me.tcp_gruppensuche.TabIndex = 3
        Me.tcp_gruppensuche.TabItem = Me.ti_gruppensuche
        '
        'my_gruppensuche
        '
        Me.my_gruppensuche.BackColor = System.Drawing.Color.Transparent
        Me.my_gruppensuche.Dock = System.Windows.Forms.DockStyle.Fill
        Me.my_gruppensuche.FilterRowVisible = True
        Me.my_gruppensuche.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.my_gruppensuche.Location = New System.Drawing.Point(1, 1)
        Me.my_gruppensuche.Margin = New System.Windows.Forms.Padding(4)
        Me.my_gruppensuche.mustFilterStringBeExcacltyEqual = False
        Me.my_gruppensuche.Name = "my_gruppensuche"
        Me.my_gruppensuche.NurLesemodus = False
        Me.my_gruppensuche.ShowGroupArea = True
        Me.my_gruppensuche.Size = New System.Drawing.Size(1193, 551)
        Me.my_gruppensuche.TabIndex = 0
        '
        'ti_gruppensuche
        '
        Me.ti_gruppensuche.AttachedControl = Me.tcp_gruppensuche
        Me.ti_gruppensuche.Name = "ti_gruppensuche"
        Me.ti_gruppensuche.Text = "gruppensuche"
        Me.ti_gruppensuche.Visible = False
        '
        'TabControlPanel1
        '
        Me.TabControlPanel1.Controls.Add(Me.my_rezeptverwaltung)
        Me.TabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel1.Location = New System.Drawing.Point(0, 26)
        Me.TabControlPanel1.Name = "TabControlPanel1"
        Me.TabControlPanel1.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel1.Size = New System.Drawing.Size(1195, 553)
        '
        '
        '
        Me.TabControlPanel1.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.TabControlPanel1.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel1.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
        Me.TabControlPanel1.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel1.Style.GradientAngle = 90
        Me.TabControlPanel1.TabIndex = 1
        Me.TabControlPanel1.TabItem = Me.ti_rezept_aussuchen
        '
        'my_rezeptverwaltung
        '
        Me.my_rezeptverwaltung.BackColor = System.Drawing.Color.Transparent
        Me.my_rezeptverwaltung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.my_rezeptverwaltung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.my_rezeptverwaltung.Location = New System.Drawing.Point(1, 1)
        Me.my_rezeptverwaltung.Margin = New System.Windows.Forms.Padding(4)
        Me.my_rezeptverwaltung.Name = "my_rezeptverwaltung"
        Me.my_rezeptverwaltung.NurLesemodus = False
        Me.my_rezeptverwaltung.Size = New System.Drawing.Size(1193, 551)
        Me.my_rezeptverwaltung.TabIndex = 0
        '
        'ti_rezept_aussuchen
        '
        Me.ti_rezept_aussuchen.AttachedControl = Me.TabControlPanel1
        Me.ti_rezept_aussuchen.Name = "ti_rezept_aussuchen"
        Me.ti_rezept_aussuchen.Text = "rezeptverwaltung"
        '
        'pag3_programmspeicherplatz_auswaehlen
        '
        Me.pag3_programmspeicherplatz_auswaehlen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pag3_programmspeicherplatz_auswaehlen.AntiAlias = False
        Me.pag3_programmspeicherplatz_auswaehlen.BackColor = System.Drawing.Color.Transparent
        Me.pag3_programmspeicherplatz_auswaehlen.Controls.Add(Me.pb_programmplatz)
        Me.pag3_programmspeicherplatz_auswaehlen.Controls.Add(Me.cob_programmspeicherplatz)
        Me.pag3_programmspeicherplatz_auswaehlen.Controls.Add(Me.lb_programmplatz)
        Me.pag3_programmspeicherplatz_auswaehlen.Location = New System.Drawing.Point(7, 72)
        Me.pag3_programmspeicherplatz_auswaehlen.Name = "pag3_programmspeicherplatz_auswaehlen"
        Me.pag3_programmspeicherplatz_auswaehlen.PageDescription = "< Wizard step description >"
        Me.pag3_programmspeicherplatz_auswaehlen.PageTitle = "programmspeicherplatz auswählen"
        Me.pag3_programmspeicherplatz_auswaehlen.Size = New System.Drawing.Size(1195, 579)
        Me.pag3_programmspeicherplatz_auswaehlen.TabIndex = 9
        '
        'pb_programmplatz
        '
        Me.pb_programmplatz.Image = CType(resources.GetObject("pb_programmplatz.Image"), System.Drawing.Image)
        Me.pb_programmplatz.InitialImage = CType(resources.GetObject("pb_programmplatz.InitialImage"), System.Drawing.Image)
        Me.pb_programmplatz.Location = New System.Drawing.Point(141, 70)
        Me.pb_programmplatz.Name = "pb_programmplatz"
        Me.pb_programmplatz.Size = New System.Drawing.Size(392, 416)
        Me.pb_programmplatz.TabIndex = 9
        Me.pb_programmplatz.TabStop = False
        '
        'cob_programmspeicherplatz
        '
        Me.cob_programmspeicherplatz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cob_programmspeicherplatz.FormattingEnabled = True
        Me.cob_programmspeicherplatz.Items.AddRange(New Object() {"Betriebsprogramm", "1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.cob_programmspeicherplatz.Location = New System.Drawing.Point(672, 203)
        Me.cob_programmspeicherplatz.Name = "cob_programmspeicherplatz"
        Me.cob_programmspeicherplatz.Size = New System.Drawing.Size(197, 24)
        Me.cob_programmspeicherplatz.TabIndex = 8
        '
        'lb_programmplatz
        '
        Me.lb_programmplatz.AutoSize = True
        Me.lb_programmplatz.Location = New System.Drawing.Point(669, 176)
        Me.lb_programmplatz.Name = "lb_programmplatz"
        Me.lb_programmplatz.Size = New System.Drawing.Size(153, 16)
        Me.lb_programmplatz.TabIndex = 7
        Me.lb_programmplatz.Text = "programmspeicherplatz:"
        '
        'pag4_download_uebersicht
        '
        Me.pag4_download_uebersicht.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pag4_download_uebersicht.AntiAlias = False
        Me.pag4_download_uebersicht.BackColor = System.Drawing.Color.Transparent
        Me.pag4_download_uebersicht.Controls.Add(Me.pb_freigabe)
        Me.pag4_download_uebersicht.Controls.Add(Me.tb_programm_speicher)
        Me.pag4_download_uebersicht.Controls.Add(Me.tb_programm_name)
        Me.pag4_download_uebersicht.Controls.Add(Me.tb_programmnr)
        Me.pag4_download_uebersicht.Controls.Add(Me.tb_anlage)
        Me.pag4_download_uebersicht.Controls.Add(Me.lb_programm_speicher)
        Me.pag4_download_uebersicht.Controls.Add(Me.lb_programm_name)
        Me.pag4_download_uebersicht.Controls.Add(Me.lb_programm_nr)
        Me.pag4_download_uebersicht.Controls.Add(Me.lb_anlage2)
        Me.pag4_download_uebersicht.Location = New System.Drawing.Point(7, 72)
        Me.pag4_download_uebersicht.Name = "pag4_download_uebersicht"
        Me.pag4_download_uebersicht.PageDescription = "< Wizard step description >"
        Me.pag4_download_uebersicht.PageTitle = "download starten"
        Me.pag4_download_uebersicht.Size = New System.Drawing.Size(1195, 579)
        Me.pag4_download_uebersicht.TabIndex = 10
        '
        'pb_freigabe
        '
        Me.pb_freigabe.Image = CType(resources.GetObject("pb_freigabe.Image"), System.Drawing.Image)
        Me.pb_freigabe.Location = New System.Drawing.Point(83, 80)
        Me.pb_freigabe.Name = "pb_freigabe"
        Me.pb_freigabe.Size = New System.Drawing.Size(399, 434)
        Me.pb_freigabe.TabIndex = 32
        Me.pb_freigabe.TabStop = False
        '
        'tb_programm_speicher
        '
        '
        '
        '
        Me.tb_programm_speicher.Border.Class = "TextBoxBorder"
        Me.tb_programm_speicher.Location = New System.Drawing.Point(721, 263)
        Me.tb_programm_speicher.Name = "tb_programm_speicher"
        Me.tb_programm_speicher.ReadOnly = True
        Me.tb_programm_speicher.Size = New System.Drawing.Size(189, 22)
        Me.tb_programm_speicher.TabIndex = 31
        '
        'tb_programm_name
        '
        '
        '
        '
        Me.tb_programm_name.Border.Class = "TextBoxBorder"
        Me.tb_programm_name.Location = New System.Drawing.Point(721, 230)
        Me.tb_programm_name.Name = "tb_programm_name"
        Me.tb_programm_name.ReadOnly = True
        Me.tb_programm_name.Size = New System.Drawing.Size(189, 22)
        Me.tb_programm_name.TabIndex = 30
        '
        'tb_programmnr
        '
        '
        '
        '
        Me.tb_programmnr.Border.Class = "TextBoxBorder"
        Me.tb_programmnr.Location = New System.Drawing.Point(721, 197)
        Me.tb_programmnr.Name = "tb_programmnr"
        Me.tb_programmnr.ReadOnly = True
        Me.tb_programmnr.Size = New System.Drawing.Size(189, 22)
        Me.tb_programmnr.TabIndex = 29
        '
        'tb_anlage
        '
        '
        '
        '
        Me.tb_anlage.Border.Class = "TextBoxBorder"
        Me.tb_anlage.Location = New System.Drawing.Point(721, 164)
        Me.tb_anlage.Name = "tb_anlage"
        Me.tb_anlage.ReadOnly = True
        Me.tb_anlage.Size = New System.Drawing.Size(189, 22)
        Me.tb_anlage.TabIndex = 28
        Me.tb_anlage.Text = "012345678901234567890123456789"
        '
        'lb_programm_speicher
        '
        Me.lb_programm_speicher.AutoSize = True
        Me.lb_programm_speicher.Location = New System.Drawing.Point(571, 263)
        Me.lb_programm_speicher.Name = "lb_programm_speicher"
        Me.lb_programm_speicher.Size = New System.Drawing.Size(119, 17)
        Me.lb_programm_speicher.TabIndex = 27
        Me.lb_programm_speicher.Text = "programm-speicher:"
        '
        'lb_programm_name
        '
        Me.lb_programm_name.AutoSize = True
        Me.lb_programm_name.Location = New System.Drawing.Point(571, 230)
        Me.lb_programm_name.Name = "lb_programm_name"
        Me.lb_programm_name.Size = New System.Drawing.Size(102, 17)
        Me.lb_programm_name.TabIndex = 26
        Me.lb_programm_name.Text = "programm-name:"
        '
        'lb_programm_nr
        '
        Me.lb_programm_nr.AutoSize = True
        Me.lb_programm_nr.Location = New System.Drawing.Point(571, 197)
        Me.lb_programm_nr.Name = "lb_programm_nr"
        Me.lb_programm_nr.Size = New System.Drawing.Size(87, 17)
        Me.lb_programm_nr.TabIndex = 25
        Me.lb_programm_nr.Text = "programm-Nr.:"
        '
        'lb_anlage2
        '
        Me.lb_anlage2.AutoSize = True
        Me.lb_anlage2.Location = New System.Drawing.Point(571, 164)
        Me.lb_anlage2.Name = "lb_anlage2"
        Me.lb_anlage2.Size = New System.Drawing.Size(45, 17)
        Me.lb_anlage2.TabIndex = 24
        Me.lb_anlage2.Text = "anlage:"
        '
        'pag4_betriebsspeicher_warnung
        '
        Me.pag4_betriebsspeicher_warnung.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pag4_betriebsspeicher_warnung.AntiAlias = False
        Me.pag4_betriebsspeicher_warnung.BackColor = System.Drawing.Color.Transparent
        Me.pag4_betriebsspeicher_warnung.Controls.Add(Me.bt_freigabe)
        Me.pag4_betriebsspeicher_warnung.Controls.Add(Me.pb_betriebsspeicher)
        Me.pag4_betriebsspeicher_warnung.Controls.Add(Me.lb_betriebsspeicher)
        Me.pag4_betriebsspeicher_warnung.Location = New System.Drawing.Point(7, 72)
        Me.pag4_betriebsspeicher_warnung.Name = "pag4_betriebsspeicher_warnung"
        Me.pag4_betriebsspeicher_warnung.PageDescription = "< Wizard step description >"
        Me.pag4_betriebsspeicher_warnung.PageTitle = "betriebsspeicher warnung"
        Me.pag4_betriebsspeicher_warnung.Size = New System.Drawing.Size(1195, 579)
        Me.pag4_betriebsspeicher_warnung.TabIndex = 11
        '
        'bt_freigabe
        '
        Me.bt_freigabe.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bt_freigabe.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.bt_freigabe.AutoSize = True
        Me.bt_freigabe.Image = CType(resources.GetObject("bt_freigabe.Image"), System.Drawing.Image)
        Me.bt_freigabe.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.bt_freigabe.Location = New System.Drawing.Point(780, 309)
        Me.bt_freigabe.Name = "bt_freigabe"
        Me.bt_freigabe.Size = New System.Drawing.Size(129, 36)
        Me.bt_freigabe.TabIndex = 24
        Me.bt_freigabe.Text = "freigabe"
        '
        'pb_betriebsspeicher
        '
        Me.pb_betriebsspeicher.Image = CType(resources.GetObject("pb_betriebsspeicher.Image"), System.Drawing.Image)
        Me.pb_betriebsspeicher.InitialImage = CType(resources.GetObject("pb_betriebsspeicher.InitialImage"), System.Drawing.Image)
        Me.pb_betriebsspeicher.Location = New System.Drawing.Point(170, 73)
        Me.pb_betriebsspeicher.Name = "pb_betriebsspeicher"
        Me.pb_betriebsspeicher.Size = New System.Drawing.Size(192, 414)
        Me.pb_betriebsspeicher.TabIndex = 10
        Me.pb_betriebsspeicher.TabStop = False
        '
        'lb_betriebsspeicher
        '
        Me.lb_betriebsspeicher.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_betriebsspeicher.BackColor = System.Drawing.Color.Transparent
        Me.lb_betriebsspeicher.Location = New System.Drawing.Point(459, 92)
        Me.lb_betriebsspeicher.Name = "lb_betriebsspeicher"
        Me.lb_betriebsspeicher.Size = New System.Drawing.Size(731, 206)
        Me.lb_betriebsspeicher.TabIndex = 9
        Me.lb_betriebsspeicher.Text = "sie wollen ein prog."
        '
        'pag5_download_status
        '
        Me.pag5_download_status.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pag5_download_status.AntiAlias = False
        Me.pag5_download_status.BackColor = System.Drawing.Color.Transparent
        Me.pag5_download_status.Controls.Add(Me.bt_download_starten)
        Me.pag5_download_status.Controls.Add(Me.pic_download)
        Me.pag5_download_status.Controls.Add(Me.fg_result)
        Me.pag5_download_status.Controls.Add(Me.pgb_fortschritt)
        Me.pag5_download_status.Location = New System.Drawing.Point(7, 72)
        Me.pag5_download_status.Name = "pag5_download_status"
        Me.pag5_download_status.PageDescription = "< Wizard step description >"
        Me.pag5_download_status.PageTitle = "download status"
        Me.pag5_download_status.Size = New System.Drawing.Size(1195, 579)
        Me.pag5_download_status.TabIndex = 12
        '
        'bt_download_starten
        '
        Me.bt_download_starten.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bt_download_starten.AutoSize = True
        Me.bt_download_starten.Image = CType(resources.GetObject("bt_download_starten.Image"), System.Drawing.Image)
        Me.bt_download_starten.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.bt_download_starten.Location = New System.Drawing.Point(742, 355)
        Me.bt_download_starten.Name = "bt_download_starten"
        Me.bt_download_starten.Size = New System.Drawing.Size(145, 35)
        Me.bt_download_starten.TabIndex = 12
        Me.bt_download_starten.Text = "download"
        '
        'pic_download
        '
        Me.pic_download.Image = CType(resources.GetObject("pic_download.Image"), System.Drawing.Image)
        Me.pic_download.InitialImage = CType(resources.GetObject("pic_download.InitialImage"), System.Drawing.Image)
        Me.pic_download.Location = New System.Drawing.Point(118, 47)
        Me.pic_download.Name = "pic_download"
        Me.pic_download.Size = New System.Drawing.Size(200, 420)
        Me.pic_download.TabIndex = 11
        Me.pic_download.TabStop = False
        '
        'fg_result
        '
        Me.fg_result.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fg_result.ColumnInfo = "10,1,0,0,0,95,Columns:"
        Me.fg_result.Counter = 0
        Me.fg_result.Location = New System.Drawing.Point(416, 48)
        Me.fg_result.Name = "fg_result"
        Me.fg_result.Rows.DefaultSize = 19
        Me.fg_result.Size = New System.Drawing.Size(753, 246)
        Me.fg_result.StyleInfo = resources.GetString("fg_result.StyleInfo")
        Me.fg_result.TabIndex = 5
        '
        'pgb_fortschritt
        '
        Me.pgb_fortschritt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pgb_fortschritt.Location = New System.Drawing.Point(416, 14)
        Me.pgb_fortschritt.Margin = New System.Windows.Forms.Padding(4)
        Me.pgb_fortschritt.Name = "pgb_fortschritt"
        Me.pgb_fortschritt.Size = New System.Drawing.Size(753, 27)
        Me.pgb_fortschritt.TabIndex = 4
        Me.pgb_fortschritt.Text = "ProgressBarX1"
        '
        'tim_senden
        '
        '
        'tim_fernbedienung
        '
        '
        'tim_userrechte
        '
        '
        'tim_empfang_vergleich
        '
        '
        'tim_leseberechtigung
        '
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1217, 742)
        Me.Controls.Add(Me.wiz_download)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.Text = "Form1"
        Me.wiz_download.ResumeLayout(False)
        Me.pag1_willkommen.ResumeLayout(False)
        CType(Me.pb_willkommen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag2_rezept_auswaehlen.ResumeLayout(False)
        CType(Me.tab_rezeptauswahl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_rezeptauswahl.ResumeLayout(False)
        Me.tcp_gruppensuche.ResumeLayout(False)
        Me.TabControlPanel1.ResumeLayout(False)
        Me.pag3_programmspeicherplatz_auswaehlen.ResumeLayout(False)
        Me.pag3_programmspeicherplatz_auswaehlen.PerformLayout()
        CType(Me.pb_programmplatz, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag4_download_uebersicht.ResumeLayout(False)
        Me.pag4_download_uebersicht.PerformLayout()
        CType(Me.pb_freigabe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag4_betriebsspeicher_warnung.ResumeLayout(False)
        Me.pag4_betriebsspeicher_warnung.PerformLayout()
        CType(Me.pb_betriebsspeicher, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag5_download_status.ResumeLayout(False)
        Me.pag5_download_status.PerformLayout()
        CType(Me.pic_download, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fg_result, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents wiz_download As DevComponents.DotNetBar.Wizard
    Friend WithEvents pag1_willkommen As DevComponents.DotNetBar.WizardPage
    Friend WithEvents lb_willkommen As System.Windows.Forms.Label
    Friend WithEvents lb_willkommen_zum_assistenten As System.Windows.Forms.Label
    Friend WithEvents pag2_rezept_auswaehlen As DevComponents.DotNetBar.WizardPage
    Friend WithEvents pag3_programmspeicherplatz_auswaehlen As DevComponents.DotNetBar.WizardPage
    Friend WithEvents pag4_download_uebersicht As DevComponents.DotNetBar.WizardPage
    Friend WithEvents pag4_betriebsspeicher_warnung As DevComponents.DotNetBar.WizardPage
    Friend WithEvents pag5_download_status As DevComponents.DotNetBar.WizardPage
    Friend WithEvents lb_betriebsspeicher As System.Windows.Forms.Label
    Friend WithEvents pb_betriebsspeicher As System.Windows.Forms.PictureBox
    Friend WithEvents pb_programmplatz As System.Windows.Forms.PictureBox
    Friend WithEvents cob_programmspeicherplatz As System.Windows.Forms.ComboBox
    Friend WithEvents lb_programmplatz As System.Windows.Forms.Label
    Friend WithEvents pb_freigabe As System.Windows.Forms.PictureBox
    Friend WithEvents tb_programm_speicher As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents tb_programm_name As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents tb_programmnr As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents tb_anlage As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lb_programm_speicher As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_programm_name As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_programm_nr As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_anlage2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents pgb_fortschritt As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents fg_result As BralaRen.ProgramManager.ProgramManagerCommon.ImpFGResult
    Friend WithEvents pb_willkommen As System.Windows.Forms.PictureBox
    Friend WithEvents tab_rezeptauswahl As DevComponents.DotNetBar.TabControl
    Friend WithEvents TabControlPanel1 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents ti_rezept_aussuchen As DevComponents.DotNetBar.TabItem
    Friend WithEvents my_rezeptverwaltung As BralaRen.ProgramManager.CtrlRecipeSelection.CtrlRezepteSuchenLaden
    Friend WithEvents tim_senden As BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer
    Friend WithEvents tim_fernbedienung As BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer
    Friend WithEvents tim_userrechte As BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer
    Friend WithEvents tim_empfang_vergleich As BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer
    Friend WithEvents pic_download As System.Windows.Forms.PictureBox
    Friend WithEvents bt_download_starten As DevComponents.DotNetBar.ButtonX
    Friend WithEvents bt_freigabe As DevComponents.DotNetBar.ButtonX
    Friend WithEvents tcp_gruppensuche As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents ti_gruppensuche As DevComponents.DotNetBar.TabItem
    Friend WithEvents my_gruppensuche As BralaRen.ProgramManager.CtrlRecipeGroupSelection.UCRecipeGroupSelection
    Friend WithEvents tim_leseberechtigung As BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer
End Class
