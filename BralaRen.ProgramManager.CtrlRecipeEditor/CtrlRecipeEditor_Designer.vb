Partial Class CtrlRecipeEditor
    Inherits System.Windows.Forms.UserControl

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrlRecipeEditor))
        Me.timer_diffsimulation = New System.Windows.Forms.Timer(Me.components)
        Me.tab_ctrl = New DevComponents.DotNetBar.TabControl()
        Me.tcp_userdaten = New DevComponents.DotNetBar.TabControlPanel()
        Me.ti_userdaten = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.tcp_datenfelder = New DevComponents.DotNetBar.TabControlPanel()
        Me.ti_datenfelder = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.tcp_bezeichnung = New DevComponents.DotNetBar.TabControlPanel()
        Me.tb_rezept_versuchsrezept = New System.Windows.Forms.TextBox()
        Me.lb_rezept_versuchsrezept = New System.Windows.Forms.Label()
        Me.tb_ofengruppe = New System.Windows.Forms.TextBox()
        Me.lb_ofengruppen = New System.Windows.Forms.Label()
        Me.tb_rezept_bemerkung = New System.Windows.Forms.TextBox()
        Me.tb_rezepttyp = New System.Windows.Forms.TextBox()
        Me.tb_rezept_veraendert = New System.Windows.Forms.TextBox()
        Me.tb_rezept_erzeugt = New System.Windows.Forms.TextBox()
        Me.tb_rezept_dateiname = New System.Windows.Forms.TextBox()
        Me.tb_rezept_no = New System.Windows.Forms.TextBox()
        Me.tb_rezeptbezeichnung = New System.Windows.Forms.TextBox()
        Me.lb_rezepttyp = New System.Windows.Forms.Label()
        Me.lb_rezept_no = New System.Windows.Forms.Label()
        Me.lb_rezeptbemerkung = New System.Windows.Forms.Label()
        Me.lb_rezept_veraendert = New System.Windows.Forms.Label()
        Me.lb_rezept_created = New System.Windows.Forms.Label()
        Me.lb_rezept_dateiname = New System.Windows.Forms.Label()
        Me.lb_rezeptbezeichnung = New System.Windows.Forms.Label()
        Me.pb_eldetix_logo = New System.Windows.Forms.PictureBox()
        Me.ti_rezeptdaten = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.tcp_loops = New DevComponents.DotNetBar.TabControlPanel()
        Me.p_loops = New System.Windows.Forms.Panel()
        Me.bt_loops_check = New DevComponents.DotNetBar.ButtonX()
        Me.lb_loops_no8 = New DevComponents.DotNetBar.LabelX()
        Me.lb_loops_no7 = New DevComponents.DotNetBar.LabelX()
        Me.lb_loops_no6 = New DevComponents.DotNetBar.LabelX()
        Me.lb_loops_no5 = New DevComponents.DotNetBar.LabelX()
        Me.lb_loops_no4 = New DevComponents.DotNetBar.LabelX()
        Me.lb_loops_no3 = New DevComponents.DotNetBar.LabelX()
        Me.lb_loops_no2 = New DevComponents.DotNetBar.LabelX()
        Me.lb_loops_no1 = New DevComponents.DotNetBar.LabelX()
        Me.lb_loops_no = New DevComponents.DotNetBar.LabelX()
        Me.lb_loops_wiederholungen = New DevComponents.DotNetBar.LabelX()
        Me.lb_loops_von = New DevComponents.DotNetBar.LabelX()
        Me.lb_loops_bis = New DevComponents.DotNetBar.LabelX()
        Me.ti_loops = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.tcp_graph = New DevComponents.DotNetBar.TabControlPanel()
        Me.lb_referenz_sollwert = New System.Windows.Forms.Label()
        Me.cob_graph_sollwerte = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.lb_graphdarstellung = New System.Windows.Forms.Label()
        Me.cob_graph = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.bt_sollwerte_spuren_auswaehlen = New System.Windows.Forms.Button()
        Me.lb_referenz_steuerspur = New System.Windows.Forms.Label()
        Me.cob_graph_steuerspur = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.ti_graph = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.tcp_programmdaten = New DevComponents.DotNetBar.TabControlPanel()
        Me.spc_editor = New System.Windows.Forms.SplitContainer()
        Me.bt_schritt_rechts_verschieben = New System.Windows.Forms.Button()
        Me.bt_schritt_links_verschieben = New System.Windows.Forms.Button()
        Me.tb_rezept_gesamtzeit = New System.Windows.Forms.TextBox()
        Me.bt_schritt_links_einfuegen = New System.Windows.Forms.Button()
        Me.lb_rezept_gesamtzeit = New System.Windows.Forms.Label()
        Me.bt_schritt_einfuegen = New System.Windows.Forms.Button()
        Me.bt_schritt_kopieren = New System.Windows.Forms.Button()
        Me.bt_schritt_loeschen = New System.Windows.Forms.Button()
        Me.lb_programmabschnitt = New System.Windows.Forms.Label()
        Me.cb_kopfdatensollwerte_anzeigen = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.cb_disabled_sichtbar = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.bt_hilfe_prozessverlauf = New System.Windows.Forms.Button()
        Me.bt_hilfe_haerteverlauf = New System.Windows.Forms.Button()
        Me.gp_graph_optionen = New DevComponents.DotNetBar.Controls.GroupPanel()
        Me.cb_carbidgrenze_graph_anzeigen = New System.Windows.Forms.CheckBox()
        Me.cb_russgrenze_graph_anzeigen = New System.Windows.Forms.CheckBox()
        Me.bt_excel_diff_export = New System.Windows.Forms.Button()
        Me.gp_simulation = New DevComponents.DotNetBar.Controls.GroupPanel()
        Me.lb_aktueller_abschnitt = New System.Windows.Forms.Label()
        Me.tb_abschnittsbezeichnung = New System.Windows.Forms.TextBox()
        Me.bt_abschnitt_vor = New System.Windows.Forms.Button()
        Me.bt_abschnitt_zurueck = New System.Windows.Forms.Button()
        Me.lb_simzeit = New System.Windows.Forms.Label()
        Me.bt_pause = New System.Windows.Forms.Button()
        Me.bt_start = New System.Windows.Forms.Button()
        Me.tb_simminute = New System.Windows.Forms.TextBox()
        Me.lb_ch_haerte = New System.Windows.Forms.Label()
        Me.ch_haerte = New Steema.TeeChart.TChart()
        Me.lb_ch_prozessverlauf = New System.Windows.Forms.Label()
        Me.ch_prozessverlauf = New Steema.TeeChart.TChart()
        Me.ti_programmeditor = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.tcp_programmkopf = New DevComponents.DotNetBar.TabControlPanel()
        Me.bt_werkstoffdurchmesser_berechnen = New System.Windows.Forms.Button()
        Me.cb_carbidgrenze_auto = New System.Windows.Forms.CheckBox()
        Me.cb_legierungsfaktor_auto = New System.Windows.Forms.CheckBox()
        Me.bt_werkstoffDB = New System.Windows.Forms.Button()
        Me.lb_berechnungsdaten = New System.Windows.Forms.Label()
        Me.lb_werkstoff = New System.Windows.Forms.Label()
        Me.ti_programmkopf = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.tcp_bemerkung = New DevComponents.DotNetBar.TabControlPanel()
        Me.stt_kopfdaten = New DevComponents.DotNetBar.SuperTooltip()
        Me.stt_werkstoff = New DevComponents.DotNetBar.SuperTooltip()
        Me.stt_carbidgrenze = New DevComponents.DotNetBar.SuperTooltip()
        Me.stt_russgrenze = New DevComponents.DotNetBar.SuperTooltip()
        Me.stt_prozessverlauf = New DevComponents.DotNetBar.SuperTooltip()
        Me.stt_haerteverlauf = New DevComponents.DotNetBar.SuperTooltip()
        Me.stt_sollwert_maxmin = New System.Windows.Forms.ToolTip(Me.components)
        Me.pb_eldetix_logo3 = New System.Windows.Forms.PictureBox()
        Me.fg_kopfdaten = New FGBerechnungsdatenFlexGrid()
        Me.fg_werkstoff = New FGWerkstoffFlexGrid()
        Me.ch_schleifen = New MySchleifenChart()
        Me.tb_loops_wiederholungen_8 = New NumericTextbox()
        Me.tb_loops_wiederholungen_7 = New NumericTextbox()
        Me.tb_loops_wiederholungen_6 = New NumericTextbox()
        Me.tb_loops_wiederholungen_5 = New NumericTextbox()
        Me.tb_loops_wiederholungen_4 = New NumericTextbox()
        Me.tb_loops_wiederholungen_3 = New NumericTextbox()
        Me.tb_loops_wiederholungen_2 = New NumericTextbox()
        Me.tb_loops_wiederholungen_1 = New NumericTextbox()
        Me.tb_loops_bis_8 = New NumericTextbox()
        Me.tb_loops_bis_7 = New NumericTextbox()
        Me.tb_loops_bis_6 = New NumericTextbox()
        Me.tb_loops_bis_5 = New NumericTextbox()
        Me.tb_loops_bis_4 = New NumericTextbox()
        Me.tb_loops_bis_3 = New NumericTextbox()
        Me.tb_loops_bis_2 = New NumericTextbox()
        Me.tb_loops_bis_1 = New NumericTextbox()
        Me.tb_loops_von_8 = New NumericTextbox()
        Me.tb_loops_von_7 = New NumericTextbox()
        Me.tb_loops_von_6 = New NumericTextbox()
        Me.tb_loops_von_5 = New NumericTextbox()
        Me.tb_loops_von_4 = New NumericTextbox()
        Me.tb_loops_von_3 = New NumericTextbox()
        Me.tb_loops_von_2 = New NumericTextbox()
        Me.tb_loops_von_1 = New NumericTextbox()
        Me.ch_steuerspur_graph = New MySteuerspurChart()
        Me.ch_sollwert_graph = New MySollwertChart()
        Me.fg_programm = New ProgrammFlexGrid()
        Me.s_cprofil = New Steema.TeeChart.Styles.Area()
        Me.s_haerteverlauf = New Steema.TeeChart.Styles.FastLine()
        Me.s_aufkohlungstiefe = New Steema.TeeChart.Styles.Points()
        Me.s_einsatzhaertetiefe = New Steema.TeeChart.Styles.Points()
        Me.s_carbidgrenze = New Steema.TeeChart.Styles.FastLine()
        Me.s_grenzhaerte = New Steema.TeeChart.Styles.Points()
        Me.s_cgehalt_grenzhaerte = New Steema.TeeChart.Styles.Points()
        Me.s_temperatur = New Steema.TeeChart.Styles.FastLine()
        Me.s_cpegel = New Steema.TeeChart.Styles.FastLine()
        Me.s_randC = New Steema.TeeChart.Styles.FastLine()
        Me.s_russgrenze = New Steema.TeeChart.Styles.FastLine()
        Me.s_upperbound = New Steema.TeeChart.Styles.FastLine()
        Me.s_carbidgrenze_temperatur = New Steema.TeeChart.Styles.FastLine()
        Me.fg_Userdaten = New FGUserdaten()
        Me.gp_datenfelder = New myGrpDatenfelder()
        Me.pd_rezept = New HlpRezeptDrucken()
        CType(Me.tab_ctrl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_ctrl.SuspendLayout()
        Me.tcp_userdaten.SuspendLayout()
        Me.tcp_datenfelder.SuspendLayout()
        Me.tcp_bezeichnung.SuspendLayout()
        CType(Me.pb_eldetix_logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcp_loops.SuspendLayout()
        Me.p_loops.SuspendLayout()
        Me.tcp_graph.SuspendLayout()
        Me.tcp_programmdaten.SuspendLayout()
        Me.spc_editor.Panel1.SuspendLayout()
        Me.spc_editor.Panel2.SuspendLayout()
        Me.spc_editor.SuspendLayout()
        Me.gp_graph_optionen.SuspendLayout()
        Me.gp_simulation.SuspendLayout()
        Me.tcp_programmkopf.SuspendLayout()
        CType(Me.pb_eldetix_logo3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fg_kopfdaten, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fg_werkstoff, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fg_programm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fg_Userdaten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tab_ctrl
        '
        Me.tab_ctrl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tab_ctrl.BackColor = System.Drawing.Color.Transparent
        Me.tab_ctrl.CanReorderTabs = False
        Me.tab_ctrl.Controls.Add(Me.tcp_bezeichnung)
        Me.tab_ctrl.Controls.Add(Me.tcp_programmkopf)
        Me.tab_ctrl.Controls.Add(Me.tcp_userdaten)
        Me.tab_ctrl.Controls.Add(Me.tcp_loops)
        Me.tab_ctrl.Controls.Add(Me.tcp_graph)
        Me.tab_ctrl.Controls.Add(Me.tcp_programmdaten)
        Me.tab_ctrl.Controls.Add(Me.tcp_datenfelder)
        Me.tab_ctrl.Controls.Add(Me.tcp_bemerkung)
        Me.tab_ctrl.Location = New System.Drawing.Point(1, 0)
        Me.tab_ctrl.Margin = New System.Windows.Forms.Padding(4)
        Me.tab_ctrl.Name = "tab_ctrl"
        Me.tab_ctrl.SelectedTabFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab_ctrl.SelectedTabIndex = 0
        Me.tab_ctrl.Size = New System.Drawing.Size(1185, 751)
        Me.tab_ctrl.Style = CType(9, DevComponents.DotNetBar.eTabStripStyle)
        Me.tab_ctrl.TabIndex = 7
        Me.tab_ctrl.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.FixedWithNavigationBox
        Me.tab_ctrl.Tabs.Add(Me.ti_rezeptdaten)
        Me.tab_ctrl.Tabs.Add(Me.ti_datenfelder)
        Me.tab_ctrl.Tabs.Add(Me.ti_userdaten)
        Me.tab_ctrl.Tabs.Add(Me.ti_programmkopf)
        Me.tab_ctrl.Tabs.Add(Me.ti_programmeditor)
        Me.tab_ctrl.Tabs.Add(Me.ti_graph)
        Me.tab_ctrl.Tabs.Add(Me.ti_loops)
        '
        'tcp_userdaten
        '
        Me.tcp_userdaten.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tcp_userdaten.Controls.Add(Me.fg_Userdaten)
        Me.tcp_userdaten.Location = New System.Drawing.Point(0, 26)
        Me.tcp_userdaten.Name = "tcp_userdaten"
        Me.tcp_userdaten.Padding = New System.Windows.Forms.Padding(1)
        Me.tcp_userdaten.Size = New System.Drawing.Size(1185, 725)
        Me.tcp_userdaten.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.tcp_userdaten.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.tcp_userdaten.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.tcp_userdaten.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(111, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(116, Byte), Integer))
        Me.tcp_userdaten.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.tcp_userdaten.Style.GradientAngle = 90
        Me.tcp_userdaten.TabIndex = 3
        Me.tcp_userdaten.TabItem = Me.ti_userdaten
        '
        'ti_userdaten
        '
        Me.ti_userdaten.AttachedControl = Me.tcp_userdaten
        Me.ti_userdaten.Name = "ti_userdaten"
        Me.ti_userdaten.Text = "userdaten"
        '
        'tcp_datenfelder
        '
        Me.tcp_datenfelder.Controls.Add(Me.gp_datenfelder)
        Me.tcp_datenfelder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcp_datenfelder.Location = New System.Drawing.Point(0, 24)
        Me.tcp_datenfelder.Name = "tcp_datenfelder"
        Me.tcp_datenfelder.Padding = New System.Windows.Forms.Padding(1)
        Me.tcp_datenfelder.Size = New System.Drawing.Size(1185, 727)
        Me.tcp_datenfelder.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.tcp_datenfelder.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.tcp_datenfelder.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.tcp_datenfelder.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(111, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(116, Byte), Integer))
        Me.tcp_datenfelder.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.tcp_datenfelder.Style.GradientAngle = 90
        Me.tcp_datenfelder.TabIndex = 2
        Me.tcp_datenfelder.TabItem = Me.ti_datenfelder
        '
        'ti_datenfelder
        '
        Me.ti_datenfelder.AttachedControl = Me.tcp_datenfelder
        Me.ti_datenfelder.Name = "ti_datenfelder"
        Me.ti_datenfelder.Text = "Prog.-Datenfelder"
        '
        'tcp_bezeichnung
        '
        Me.tcp_bezeichnung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tcp_bezeichnung.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.tcp_bezeichnung.Controls.Add(Me.tb_rezept_versuchsrezept)
        Me.tcp_bezeichnung.Controls.Add(Me.lb_rezept_versuchsrezept)
        Me.tcp_bezeichnung.Controls.Add(Me.tb_ofengruppe)
        Me.tcp_bezeichnung.Controls.Add(Me.lb_ofengruppen)
        Me.tcp_bezeichnung.Controls.Add(Me.tb_rezept_bemerkung)
        Me.tcp_bezeichnung.Controls.Add(Me.tb_rezepttyp)
        Me.tcp_bezeichnung.Controls.Add(Me.tb_rezept_veraendert)
        Me.tcp_bezeichnung.Controls.Add(Me.tb_rezept_erzeugt)
        Me.tcp_bezeichnung.Controls.Add(Me.tb_rezept_dateiname)
        Me.tcp_bezeichnung.Controls.Add(Me.tb_rezept_no)
        Me.tcp_bezeichnung.Controls.Add(Me.tb_rezeptbezeichnung)
        Me.tcp_bezeichnung.Controls.Add(Me.lb_rezepttyp)
        Me.tcp_bezeichnung.Controls.Add(Me.lb_rezept_no)
        Me.tcp_bezeichnung.Controls.Add(Me.lb_rezeptbemerkung)
        Me.tcp_bezeichnung.Controls.Add(Me.lb_rezept_veraendert)
        Me.tcp_bezeichnung.Controls.Add(Me.lb_rezept_created)
        Me.tcp_bezeichnung.Controls.Add(Me.lb_rezept_dateiname)
        Me.tcp_bezeichnung.Controls.Add(Me.lb_rezeptbezeichnung)
        Me.tcp_bezeichnung.Controls.Add(Me.pb_eldetix_logo)
        Me.tcp_bezeichnung.Location = New System.Drawing.Point(0, 24)
        Me.tcp_bezeichnung.Name = "tcp_bezeichnung"
        Me.tcp_bezeichnung.Padding = New System.Windows.Forms.Padding(1)
        Me.tcp_bezeichnung.Size = New System.Drawing.Size(1185, 727)
        Me.tcp_bezeichnung.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.tcp_bezeichnung.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.tcp_bezeichnung.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.tcp_bezeichnung.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(111, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(116, Byte), Integer))
        Me.tcp_bezeichnung.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.tcp_bezeichnung.Style.GradientAngle = 90
        Me.tcp_bezeichnung.TabIndex = 1
        Me.tcp_bezeichnung.TabItem = Me.ti_rezeptdaten
        '
        'tb_rezept_versuchsrezept
        '
        Me.tb_rezept_versuchsrezept.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.tb_rezept_versuchsrezept.BackColor = System.Drawing.Color.LightBlue
        Me.tb_rezept_versuchsrezept.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb_rezept_versuchsrezept.ForeColor = System.Drawing.Color.Red
        Me.tb_rezept_versuchsrezept.Location = New System.Drawing.Point(323, 420)
        Me.tb_rezept_versuchsrezept.Name = "tb_rezept_versuchsrezept"
        Me.tb_rezept_versuchsrezept.ReadOnly = True
        Me.tb_rezept_versuchsrezept.Size = New System.Drawing.Size(256, 22)
        Me.tb_rezept_versuchsrezept.TabIndex = 17
        Me.tb_rezept_versuchsrezept.Text = "JA"
        Me.tb_rezept_versuchsrezept.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.tb_rezept_versuchsrezept.Visible = False
        '
        'lb_rezept_versuchsrezept
        '
        Me.lb_rezept_versuchsrezept.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lb_rezept_versuchsrezept.AutoSize = True
        Me.lb_rezept_versuchsrezept.BackColor = System.Drawing.Color.Transparent
        Me.lb_rezept_versuchsrezept.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_rezept_versuchsrezept.ForeColor = System.Drawing.Color.Red
        Me.lb_rezept_versuchsrezept.Location = New System.Drawing.Point(154, 423)
        Me.lb_rezept_versuchsrezept.Name = "lb_rezept_versuchsrezept"
        Me.lb_rezept_versuchsrezept.Size = New System.Drawing.Size(144, 16)
        Me.lb_rezept_versuchsrezept.TabIndex = 18
        Me.lb_rezept_versuchsrezept.Text = "versuchsprogramm:"
        Me.lb_rezept_versuchsrezept.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lb_rezept_versuchsrezept.Visible = False
        '
        'tb_ofengruppe
        '
        Me.tb_ofengruppe.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.tb_ofengruppe.Location = New System.Drawing.Point(323, 122)
        Me.tb_ofengruppe.MaxLength = 32
        Me.tb_ofengruppe.Name = "tb_ofengruppe"
        Me.tb_ofengruppe.ReadOnly = True
        Me.tb_ofengruppe.Size = New System.Drawing.Size(256, 22)
        Me.tb_ofengruppe.TabIndex = 16
        Me.tb_ofengruppe.Text = "01234567890123456789012345678912"
        '
        'lb_ofengruppen
        '
        Me.lb_ofengruppen.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lb_ofengruppen.AutoSize = True
        Me.lb_ofengruppen.BackColor = System.Drawing.Color.Transparent
        Me.lb_ofengruppen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_ofengruppen.Location = New System.Drawing.Point(159, 125)
        Me.lb_ofengruppen.Name = "lb_ofengruppen"
        Me.lb_ofengruppen.Size = New System.Drawing.Size(91, 16)
        Me.lb_ofengruppen.TabIndex = 15
        Me.lb_ofengruppen.Text = "ofengruppe:"
        Me.lb_ofengruppen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tb_rezept_bemerkung
        '
        Me.tb_rezept_bemerkung.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.tb_rezept_bemerkung.Location = New System.Drawing.Point(323, 286)
        Me.tb_rezept_bemerkung.MaxLength = 255
        Me.tb_rezept_bemerkung.Multiline = True
        Me.tb_rezept_bemerkung.Name = "tb_rezept_bemerkung"
        Me.tb_rezept_bemerkung.Size = New System.Drawing.Size(707, 116)
        Me.tb_rezept_bemerkung.TabIndex = 6
        '
        'tb_rezepttyp
        '
        Me.tb_rezepttyp.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.tb_rezepttyp.BackColor = System.Drawing.Color.LightBlue
        Me.tb_rezepttyp.Location = New System.Drawing.Point(774, 122)
        Me.tb_rezepttyp.Name = "tb_rezepttyp"
        Me.tb_rezepttyp.ReadOnly = True
        Me.tb_rezepttyp.Size = New System.Drawing.Size(256, 22)
        Me.tb_rezepttyp.TabIndex = 0
        Me.tb_rezepttyp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_rezept_veraendert
        '
        Me.tb_rezept_veraendert.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.tb_rezept_veraendert.Location = New System.Drawing.Point(774, 244)
        Me.tb_rezept_veraendert.Name = "tb_rezept_veraendert"
        Me.tb_rezept_veraendert.ReadOnly = True
        Me.tb_rezept_veraendert.Size = New System.Drawing.Size(256, 22)
        Me.tb_rezept_veraendert.TabIndex = 5
        Me.tb_rezept_veraendert.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_rezept_erzeugt
        '
        Me.tb_rezept_erzeugt.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.tb_rezept_erzeugt.Location = New System.Drawing.Point(323, 244)
        Me.tb_rezept_erzeugt.Name = "tb_rezept_erzeugt"
        Me.tb_rezept_erzeugt.ReadOnly = True
        Me.tb_rezept_erzeugt.Size = New System.Drawing.Size(256, 22)
        Me.tb_rezept_erzeugt.TabIndex = 4
        Me.tb_rezept_erzeugt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_rezept_dateiname
        '
        Me.tb_rezept_dateiname.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.tb_rezept_dateiname.Location = New System.Drawing.Point(323, 204)
        Me.tb_rezept_dateiname.Name = "tb_rezept_dateiname"
        Me.tb_rezept_dateiname.ReadOnly = True
        Me.tb_rezept_dateiname.Size = New System.Drawing.Size(707, 22)
        Me.tb_rezept_dateiname.TabIndex = 3
        '
        'tb_rezept_no
        '
        Me.tb_rezept_no.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.tb_rezept_no.Location = New System.Drawing.Point(323, 162)
        Me.tb_rezept_no.Name = "tb_rezept_no"
        Me.tb_rezept_no.Size = New System.Drawing.Size(55, 22)
        Me.tb_rezept_no.TabIndex = 1
        Me.tb_rezept_no.Text = "1"
        Me.tb_rezept_no.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_rezeptbezeichnung
        '
        Me.tb_rezeptbezeichnung.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.tb_rezeptbezeichnung.Location = New System.Drawing.Point(774, 162)
        Me.tb_rezeptbezeichnung.MaxLength = 30
        Me.tb_rezeptbezeichnung.Name = "tb_rezeptbezeichnung"
        Me.tb_rezeptbezeichnung.Size = New System.Drawing.Size(256, 22)
        Me.tb_rezeptbezeichnung.TabIndex = 2
        Me.tb_rezeptbezeichnung.Text = "01234567890123456789012345678912"
        '
        'lb_rezepttyp
        '
        Me.lb_rezepttyp.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lb_rezepttyp.AutoSize = True
        Me.lb_rezepttyp.BackColor = System.Drawing.Color.Transparent
        Me.lb_rezepttyp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_rezepttyp.Location = New System.Drawing.Point(605, 125)
        Me.lb_rezepttyp.Name = "lb_rezepttyp"
        Me.lb_rezepttyp.Size = New System.Drawing.Size(37, 16)
        Me.lb_rezepttyp.TabIndex = 14
        Me.lb_rezepttyp.Text = "typ.:"
        Me.lb_rezepttyp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lb_rezept_no
        '
        Me.lb_rezept_no.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lb_rezept_no.AutoSize = True
        Me.lb_rezept_no.BackColor = System.Drawing.Color.Transparent
        Me.lb_rezept_no.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_rezept_no.Location = New System.Drawing.Point(159, 165)
        Me.lb_rezept_no.Name = "lb_rezept_no"
        Me.lb_rezept_no.Size = New System.Drawing.Size(33, 16)
        Me.lb_rezept_no.TabIndex = 11
        Me.lb_rezept_no.Text = "no.:"
        Me.lb_rezept_no.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lb_rezeptbemerkung
        '
        Me.lb_rezeptbemerkung.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lb_rezeptbemerkung.AutoSize = True
        Me.lb_rezeptbemerkung.BackColor = System.Drawing.Color.Transparent
        Me.lb_rezeptbemerkung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_rezeptbemerkung.Location = New System.Drawing.Point(159, 289)
        Me.lb_rezeptbemerkung.Name = "lb_rezeptbemerkung"
        Me.lb_rezeptbemerkung.Size = New System.Drawing.Size(89, 16)
        Me.lb_rezeptbemerkung.TabIndex = 8
        Me.lb_rezeptbemerkung.Text = "bemerkung:"
        Me.lb_rezeptbemerkung.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lb_rezept_veraendert
        '
        Me.lb_rezept_veraendert.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lb_rezept_veraendert.AutoSize = True
        Me.lb_rezept_veraendert.BackColor = System.Drawing.Color.Transparent
        Me.lb_rezept_veraendert.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_rezept_veraendert.Location = New System.Drawing.Point(605, 247)
        Me.lb_rezept_veraendert.Name = "lb_rezept_veraendert"
        Me.lb_rezept_veraendert.Size = New System.Drawing.Size(78, 16)
        Me.lb_rezept_veraendert.TabIndex = 7
        Me.lb_rezept_veraendert.Text = "verändert:"
        Me.lb_rezept_veraendert.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lb_rezept_created
        '
        Me.lb_rezept_created.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lb_rezept_created.AutoSize = True
        Me.lb_rezept_created.BackColor = System.Drawing.Color.Transparent
        Me.lb_rezept_created.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_rezept_created.Location = New System.Drawing.Point(159, 247)
        Me.lb_rezept_created.Name = "lb_rezept_created"
        Me.lb_rezept_created.Size = New System.Drawing.Size(63, 16)
        Me.lb_rezept_created.TabIndex = 5
        Me.lb_rezept_created.Text = "erzeugt:"
        Me.lb_rezept_created.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lb_rezept_dateiname
        '
        Me.lb_rezept_dateiname.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lb_rezept_dateiname.AutoSize = True
        Me.lb_rezept_dateiname.BackColor = System.Drawing.Color.Transparent
        Me.lb_rezept_dateiname.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_rezept_dateiname.Location = New System.Drawing.Point(159, 207)
        Me.lb_rezept_dateiname.Name = "lb_rezept_dateiname"
        Me.lb_rezept_dateiname.Size = New System.Drawing.Size(124, 16)
        Me.lb_rezept_dateiname.TabIndex = 3
        Me.lb_rezept_dateiname.Text = "rezeptdateiname"
        Me.lb_rezept_dateiname.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lb_rezeptbezeichnung
        '
        Me.lb_rezeptbezeichnung.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lb_rezeptbezeichnung.AutoSize = True
        Me.lb_rezeptbezeichnung.BackColor = System.Drawing.Color.Transparent
        Me.lb_rezeptbezeichnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_rezeptbezeichnung.Location = New System.Drawing.Point(605, 165)
        Me.lb_rezeptbezeichnung.Name = "lb_rezeptbezeichnung"
        Me.lb_rezeptbezeichnung.Size = New System.Drawing.Size(138, 16)
        Me.lb_rezeptbezeichnung.TabIndex = 1
        Me.lb_rezeptbezeichnung.Text = "rezeptbezeichnung"
        Me.lb_rezeptbezeichnung.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pb_eldetix_logo
        '
        Me.pb_eldetix_logo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pb_eldetix_logo.BackColor = System.Drawing.Color.Transparent
        Me.pb_eldetix_logo.InitialImage = Nothing
        Me.pb_eldetix_logo.Location = New System.Drawing.Point(980, 8)
        Me.pb_eldetix_logo.Name = "pb_eldetix_logo"
        Me.pb_eldetix_logo.Size = New System.Drawing.Size(201, 45)
        Me.pb_eldetix_logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pb_eldetix_logo.TabIndex = 7
        Me.pb_eldetix_logo.TabStop = False
        '
        'ti_rezeptdaten
        '
        Me.ti_rezeptdaten.AttachedControl = Me.tcp_bezeichnung
        Me.ti_rezeptdaten.Name = "ti_rezeptdaten"
        Me.ti_rezeptdaten.Text = "TabItem1"
        '
        'tcp_loops
        '
        Me.tcp_loops.Controls.Add(Me.ch_schleifen)
        Me.tcp_loops.Controls.Add(Me.p_loops)
        Me.tcp_loops.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcp_loops.Location = New System.Drawing.Point(0, 24)
        Me.tcp_loops.Name = "tcp_loops"
        Me.tcp_loops.Padding = New System.Windows.Forms.Padding(1)
        Me.tcp_loops.Size = New System.Drawing.Size(1185, 727)
        Me.tcp_loops.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.tcp_loops.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.tcp_loops.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.tcp_loops.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(111, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(116, Byte), Integer))
        Me.tcp_loops.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.tcp_loops.Style.GradientAngle = 90
        Me.tcp_loops.TabIndex = 7
        Me.tcp_loops.TabItem = Me.ti_loops
        '
        'p_loops
        '
        Me.p_loops.BackColor = System.Drawing.Color.Transparent
        Me.p_loops.Controls.Add(Me.bt_loops_check)
        Me.p_loops.Controls.Add(Me.tb_loops_wiederholungen_8)
        Me.p_loops.Controls.Add(Me.tb_loops_wiederholungen_7)
        Me.p_loops.Controls.Add(Me.tb_loops_wiederholungen_6)
        Me.p_loops.Controls.Add(Me.tb_loops_wiederholungen_5)
        Me.p_loops.Controls.Add(Me.tb_loops_wiederholungen_4)
        Me.p_loops.Controls.Add(Me.tb_loops_wiederholungen_3)
        Me.p_loops.Controls.Add(Me.tb_loops_wiederholungen_2)
        Me.p_loops.Controls.Add(Me.tb_loops_wiederholungen_1)
        Me.p_loops.Controls.Add(Me.tb_loops_bis_8)
        Me.p_loops.Controls.Add(Me.tb_loops_bis_7)
        Me.p_loops.Controls.Add(Me.tb_loops_bis_6)
        Me.p_loops.Controls.Add(Me.tb_loops_bis_5)
        Me.p_loops.Controls.Add(Me.tb_loops_bis_4)
        Me.p_loops.Controls.Add(Me.tb_loops_bis_3)
        Me.p_loops.Controls.Add(Me.tb_loops_bis_2)
        Me.p_loops.Controls.Add(Me.tb_loops_bis_1)
        Me.p_loops.Controls.Add(Me.tb_loops_von_8)
        Me.p_loops.Controls.Add(Me.tb_loops_von_7)
        Me.p_loops.Controls.Add(Me.tb_loops_von_6)
        Me.p_loops.Controls.Add(Me.tb_loops_von_5)
        Me.p_loops.Controls.Add(Me.tb_loops_von_4)
        Me.p_loops.Controls.Add(Me.tb_loops_von_3)
        Me.p_loops.Controls.Add(Me.tb_loops_von_2)
        Me.p_loops.Controls.Add(Me.tb_loops_von_1)
        Me.p_loops.Controls.Add(Me.lb_loops_no8)
        Me.p_loops.Controls.Add(Me.lb_loops_no7)
        Me.p_loops.Controls.Add(Me.lb_loops_no6)
        Me.p_loops.Controls.Add(Me.lb_loops_no5)
        Me.p_loops.Controls.Add(Me.lb_loops_no4)
        Me.p_loops.Controls.Add(Me.lb_loops_no3)
        Me.p_loops.Controls.Add(Me.lb_loops_no2)
        Me.p_loops.Controls.Add(Me.lb_loops_no1)
        Me.p_loops.Controls.Add(Me.lb_loops_no)
        Me.p_loops.Controls.Add(Me.lb_loops_wiederholungen)
        Me.p_loops.Controls.Add(Me.lb_loops_von)
        Me.p_loops.Controls.Add(Me.lb_loops_bis)
        Me.p_loops.Location = New System.Drawing.Point(19, 125)
        Me.p_loops.Name = "p_loops"
        Me.p_loops.Size = New System.Drawing.Size(376, 318)
        Me.p_loops.TabIndex = 4
        '
        'bt_loops_check
        '
        Me.bt_loops_check.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bt_loops_check.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.bt_loops_check.Location = New System.Drawing.Point(134, 283)
        Me.bt_loops_check.Name = "bt_loops_check"
        Me.bt_loops_check.Size = New System.Drawing.Size(108, 25)
        Me.bt_loops_check.TabIndex = 36
        Me.bt_loops_check.Text = "ButtonX1"
        '
        'lb_loops_no8
        '
        Me.lb_loops_no8.BackColor = System.Drawing.Color.DarkOrange
        Me.lb_loops_no8.Location = New System.Drawing.Point(11, 249)
        Me.lb_loops_no8.Name = "lb_loops_no8"
        Me.lb_loops_no8.Size = New System.Drawing.Size(52, 25)
        Me.lb_loops_no8.TabIndex = 11
        Me.lb_loops_no8.Text = "8"
        Me.lb_loops_no8.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'lb_loops_no7
        '
        Me.lb_loops_no7.BackColor = System.Drawing.Color.DarkOrange
        Me.lb_loops_no7.Location = New System.Drawing.Point(11, 219)
        Me.lb_loops_no7.Name = "lb_loops_no7"
        Me.lb_loops_no7.Size = New System.Drawing.Size(52, 25)
        Me.lb_loops_no7.TabIndex = 10
        Me.lb_loops_no7.Text = "7"
        Me.lb_loops_no7.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'lb_loops_no6
        '
        Me.lb_loops_no6.BackColor = System.Drawing.Color.DarkOrange
        Me.lb_loops_no6.Location = New System.Drawing.Point(11, 189)
        Me.lb_loops_no6.Name = "lb_loops_no6"
        Me.lb_loops_no6.Size = New System.Drawing.Size(52, 25)
        Me.lb_loops_no6.TabIndex = 9
        Me.lb_loops_no6.Text = "6"
        Me.lb_loops_no6.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'lb_loops_no5
        '
        Me.lb_loops_no5.BackColor = System.Drawing.Color.DarkOrange
        Me.lb_loops_no5.Location = New System.Drawing.Point(11, 159)
        Me.lb_loops_no5.Name = "lb_loops_no5"
        Me.lb_loops_no5.Size = New System.Drawing.Size(52, 25)
        Me.lb_loops_no5.TabIndex = 8
        Me.lb_loops_no5.Text = "5"
        Me.lb_loops_no5.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'lb_loops_no4
        '
        Me.lb_loops_no4.BackColor = System.Drawing.Color.DarkOrange
        Me.lb_loops_no4.Location = New System.Drawing.Point(11, 129)
        Me.lb_loops_no4.Name = "lb_loops_no4"
        Me.lb_loops_no4.Size = New System.Drawing.Size(52, 25)
        Me.lb_loops_no4.TabIndex = 7
        Me.lb_loops_no4.Text = "4"
        Me.lb_loops_no4.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'lb_loops_no3
        '
        Me.lb_loops_no3.BackColor = System.Drawing.Color.DarkOrange
        Me.lb_loops_no3.Location = New System.Drawing.Point(11, 99)
        Me.lb_loops_no3.Name = "lb_loops_no3"
        Me.lb_loops_no3.Size = New System.Drawing.Size(52, 25)
        Me.lb_loops_no3.TabIndex = 6
        Me.lb_loops_no3.Text = "3"
        Me.lb_loops_no3.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'lb_loops_no2
        '
        Me.lb_loops_no2.BackColor = System.Drawing.Color.DarkOrange
        Me.lb_loops_no2.Location = New System.Drawing.Point(11, 69)
        Me.lb_loops_no2.Name = "lb_loops_no2"
        Me.lb_loops_no2.Size = New System.Drawing.Size(52, 24)
        Me.lb_loops_no2.TabIndex = 5
        Me.lb_loops_no2.Text = "2"
        Me.lb_loops_no2.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'lb_loops_no1
        '
        Me.lb_loops_no1.BackColor = System.Drawing.Color.DarkOrange
        Me.lb_loops_no1.Location = New System.Drawing.Point(11, 39)
        Me.lb_loops_no1.Name = "lb_loops_no1"
        Me.lb_loops_no1.Size = New System.Drawing.Size(52, 25)
        Me.lb_loops_no1.TabIndex = 4
        Me.lb_loops_no1.Text = "1"
        Me.lb_loops_no1.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'lb_loops_no
        '
        Me.lb_loops_no.BackColor = System.Drawing.Color.Gold
        Me.lb_loops_no.Location = New System.Drawing.Point(11, 10)
        Me.lb_loops_no.Name = "lb_loops_no"
        Me.lb_loops_no.Size = New System.Drawing.Size(52, 23)
        Me.lb_loops_no.TabIndex = 0
        Me.lb_loops_no.Text = "no."
        Me.lb_loops_no.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'lb_loops_wiederholungen
        '
        Me.lb_loops_wiederholungen.BackColor = System.Drawing.Color.Gold
        Me.lb_loops_wiederholungen.Location = New System.Drawing.Point(234, 10)
        Me.lb_loops_wiederholungen.Name = "lb_loops_wiederholungen"
        Me.lb_loops_wiederholungen.Size = New System.Drawing.Size(131, 23)
        Me.lb_loops_wiederholungen.TabIndex = 3
        Me.lb_loops_wiederholungen.Text = "wiederholungen"
        Me.lb_loops_wiederholungen.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'lb_loops_von
        '
        Me.lb_loops_von.BackColor = System.Drawing.Color.Gold
        Me.lb_loops_von.Location = New System.Drawing.Point(70, 10)
        Me.lb_loops_von.Name = "lb_loops_von"
        Me.lb_loops_von.Size = New System.Drawing.Size(75, 23)
        Me.lb_loops_von.TabIndex = 1
        Me.lb_loops_von.Text = "von"
        Me.lb_loops_von.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'lb_loops_bis
        '
        Me.lb_loops_bis.BackColor = System.Drawing.Color.Gold
        Me.lb_loops_bis.Location = New System.Drawing.Point(152, 10)
        Me.lb_loops_bis.Name = "lb_loops_bis"
        Me.lb_loops_bis.Size = New System.Drawing.Size(75, 23)
        Me.lb_loops_bis.TabIndex = 2
        Me.lb_loops_bis.Text = "bis"
        Me.lb_loops_bis.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'ti_loops
        '
        Me.ti_loops.AttachedControl = Me.tcp_loops
        Me.ti_loops.Name = "ti_loops"
        Me.ti_loops.Text = "loops"
        '
        'tcp_graph
        '
        Me.tcp_graph.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tcp_graph.Controls.Add(Me.ch_steuerspur_graph)
        Me.tcp_graph.Controls.Add(Me.ch_sollwert_graph)
        Me.tcp_graph.Controls.Add(Me.lb_referenz_sollwert)
        Me.tcp_graph.Controls.Add(Me.cob_graph_sollwerte)
        Me.tcp_graph.Controls.Add(Me.lb_graphdarstellung)
        Me.tcp_graph.Controls.Add(Me.cob_graph)
        Me.tcp_graph.Controls.Add(Me.bt_sollwerte_spuren_auswaehlen)
        Me.tcp_graph.Controls.Add(Me.lb_referenz_steuerspur)
        Me.tcp_graph.Controls.Add(Me.cob_graph_steuerspur)
        Me.tcp_graph.Location = New System.Drawing.Point(0, 28)
        Me.tcp_graph.Name = "tcp_graph"
        Me.tcp_graph.Padding = New System.Windows.Forms.Padding(1)
        Me.tcp_graph.Size = New System.Drawing.Size(1185, 723)
        Me.tcp_graph.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.tcp_graph.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.tcp_graph.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.tcp_graph.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(111, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(116, Byte), Integer))
        Me.tcp_graph.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.tcp_graph.Style.GradientAngle = 90
        Me.tcp_graph.TabIndex = 6
        Me.tcp_graph.TabItem = Me.ti_graph
        '
        'lb_referenz_sollwert
        '
        Me.lb_referenz_sollwert.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lb_referenz_sollwert.BackColor = System.Drawing.Color.Transparent
        Me.lb_referenz_sollwert.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_referenz_sollwert.Location = New System.Drawing.Point(14, 686)
        Me.lb_referenz_sollwert.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lb_referenz_sollwert.Name = "lb_referenz_sollwert"
        Me.lb_referenz_sollwert.Size = New System.Drawing.Size(165, 18)
        Me.lb_referenz_sollwert.TabIndex = 12
        Me.lb_referenz_sollwert.Text = "referenz-sollwert"
        Me.lb_referenz_sollwert.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cob_graph_sollwerte
        '
        Me.cob_graph_sollwerte.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cob_graph_sollwerte.DisplayMember = "Text"
        Me.cob_graph_sollwerte.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cob_graph_sollwerte.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cob_graph_sollwerte.FormattingEnabled = True
        Me.cob_graph_sollwerte.ItemHeight = 16
        Me.cob_graph_sollwerte.Location = New System.Drawing.Point(188, 683)
        Me.cob_graph_sollwerte.Name = "cob_graph_sollwerte"
        Me.cob_graph_sollwerte.Size = New System.Drawing.Size(220, 22)
        Me.cob_graph_sollwerte.TabIndex = 11
        '
        'lb_graphdarstellung
        '
        Me.lb_graphdarstellung.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lb_graphdarstellung.AutoSize = True
        Me.lb_graphdarstellung.BackColor = System.Drawing.Color.Transparent
        Me.lb_graphdarstellung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_graphdarstellung.Location = New System.Drawing.Point(382, 12)
        Me.lb_graphdarstellung.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lb_graphdarstellung.Name = "lb_graphdarstellung"
        Me.lb_graphdarstellung.Size = New System.Drawing.Size(130, 16)
        Me.lb_graphdarstellung.TabIndex = 10
        Me.lb_graphdarstellung.Text = "graph-darstellung"
        Me.lb_graphdarstellung.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cob_graph
        '
        Me.cob_graph.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cob_graph.DisplayMember = "Text"
        Me.cob_graph.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cob_graph.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cob_graph.FormattingEnabled = True
        Me.cob_graph.ItemHeight = 16
        Me.cob_graph.Location = New System.Drawing.Point(595, 8)
        Me.cob_graph.Name = "cob_graph"
        Me.cob_graph.Size = New System.Drawing.Size(207, 22)
        Me.cob_graph.TabIndex = 9
        '
        'bt_sollwerte_spuren_auswaehlen
        '
        Me.bt_sollwerte_spuren_auswaehlen.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.bt_sollwerte_spuren_auswaehlen.AutoSize = True
        Me.bt_sollwerte_spuren_auswaehlen.Image = CType(resources.GetObject("bt_sollwerte_spuren_auswaehlen.Image"), System.Drawing.Image)
        Me.bt_sollwerte_spuren_auswaehlen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bt_sollwerte_spuren_auswaehlen.Location = New System.Drawing.Point(424, 682)
        Me.bt_sollwerte_spuren_auswaehlen.Name = "bt_sollwerte_spuren_auswaehlen"
        Me.bt_sollwerte_spuren_auswaehlen.Size = New System.Drawing.Size(337, 30)
        Me.bt_sollwerte_spuren_auswaehlen.TabIndex = 8
        Me.bt_sollwerte_spuren_auswaehlen.Text = "sollwerte / steuerspuren auswählen"
        Me.bt_sollwerte_spuren_auswaehlen.UseVisualStyleBackColor = True
        '
        'lb_referenz_steuerspur
        '
        Me.lb_referenz_steuerspur.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lb_referenz_steuerspur.BackColor = System.Drawing.Color.Transparent
        Me.lb_referenz_steuerspur.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_referenz_steuerspur.Location = New System.Drawing.Point(765, 686)
        Me.lb_referenz_steuerspur.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lb_referenz_steuerspur.Name = "lb_referenz_steuerspur"
        Me.lb_referenz_steuerspur.Size = New System.Drawing.Size(177, 18)
        Me.lb_referenz_steuerspur.TabIndex = 7
        Me.lb_referenz_steuerspur.Text = "referenz-steuerspur"
        Me.lb_referenz_steuerspur.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cob_graph_steuerspur
        '
        Me.cob_graph_steuerspur.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cob_graph_steuerspur.DisplayMember = "Text"
        Me.cob_graph_steuerspur.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cob_graph_steuerspur.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cob_graph_steuerspur.FormattingEnabled = True
        Me.cob_graph_steuerspur.ItemHeight = 16
        Me.cob_graph_steuerspur.Location = New System.Drawing.Point(951, 683)
        Me.cob_graph_steuerspur.Name = "cob_graph_steuerspur"
        Me.cob_graph_steuerspur.Size = New System.Drawing.Size(220, 22)
        Me.cob_graph_steuerspur.TabIndex = 6
        '
        'ti_graph
        '
        Me.ti_graph.AttachedControl = Me.tcp_graph
        Me.ti_graph.Name = "ti_graph"
        Me.ti_graph.Text = "Graph"
        '
        'tcp_programmdaten
        '
        Me.tcp_programmdaten.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tcp_programmdaten.Controls.Add(Me.spc_editor)
        Me.tcp_programmdaten.Location = New System.Drawing.Point(0, 28)
        Me.tcp_programmdaten.Margin = New System.Windows.Forms.Padding(4)
        Me.tcp_programmdaten.Name = "tcp_programmdaten"
        Me.tcp_programmdaten.Padding = New System.Windows.Forms.Padding(1)
        Me.tcp_programmdaten.Size = New System.Drawing.Size(1185, 723)
        Me.tcp_programmdaten.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.tcp_programmdaten.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.tcp_programmdaten.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.tcp_programmdaten.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(111, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(116, Byte), Integer))
        Me.tcp_programmdaten.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.tcp_programmdaten.Style.GradientAngle = 90
        Me.tcp_programmdaten.TabIndex = 5
        Me.tcp_programmdaten.TabItem = Me.ti_programmeditor
        '
        'spc_editor
        '
        Me.spc_editor.BackColor = System.Drawing.Color.Transparent
        Me.spc_editor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spc_editor.Location = New System.Drawing.Point(1, 1)
        Me.spc_editor.Name = "spc_editor"
        Me.spc_editor.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spc_editor.Panel1
        '
        Me.spc_editor.Panel1.Controls.Add(Me.bt_schritt_rechts_verschieben)
        Me.spc_editor.Panel1.Controls.Add(Me.bt_schritt_links_verschieben)
        Me.spc_editor.Panel1.Controls.Add(Me.fg_programm)
        Me.spc_editor.Panel1.Controls.Add(Me.tb_rezept_gesamtzeit)
        Me.spc_editor.Panel1.Controls.Add(Me.bt_schritt_links_einfuegen)
        Me.spc_editor.Panel1.Controls.Add(Me.lb_rezept_gesamtzeit)
        Me.spc_editor.Panel1.Controls.Add(Me.bt_schritt_einfuegen)
        Me.spc_editor.Panel1.Controls.Add(Me.bt_schritt_kopieren)
        Me.spc_editor.Panel1.Controls.Add(Me.bt_schritt_loeschen)
        Me.spc_editor.Panel1.Controls.Add(Me.lb_programmabschnitt)
        Me.spc_editor.Panel1.Controls.Add(Me.cb_kopfdatensollwerte_anzeigen)
        Me.spc_editor.Panel1.Controls.Add(Me.cb_disabled_sichtbar)
        Me.spc_editor.Panel1MinSize = 50
        '
        'spc_editor.Panel2
        '
        Me.spc_editor.Panel2.Controls.Add(Me.bt_hilfe_prozessverlauf)
        Me.spc_editor.Panel2.Controls.Add(Me.bt_hilfe_haerteverlauf)
        Me.spc_editor.Panel2.Controls.Add(Me.gp_graph_optionen)
        Me.spc_editor.Panel2.Controls.Add(Me.gp_simulation)
        Me.spc_editor.Panel2.Controls.Add(Me.lb_ch_haerte)
        Me.spc_editor.Panel2.Controls.Add(Me.ch_haerte)
        Me.spc_editor.Panel2.Controls.Add(Me.lb_ch_prozessverlauf)
        Me.spc_editor.Panel2.Controls.Add(Me.ch_prozessverlauf)
        Me.spc_editor.Panel2MinSize = 0
        Me.spc_editor.Size = New System.Drawing.Size(1183, 721)
        Me.spc_editor.SplitterDistance = 371
        Me.spc_editor.SplitterWidth = 10
        Me.spc_editor.TabIndex = 15
        '
        'bt_schritt_rechts_verschieben
        '
        Me.bt_schritt_rechts_verschieben.BackColor = System.Drawing.Color.WhiteSmoke
        Me.bt_schritt_rechts_verschieben.Image = CType(resources.GetObject("bt_schritt_rechts_verschieben.Image"), System.Drawing.Image)
        Me.bt_schritt_rechts_verschieben.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bt_schritt_rechts_verschieben.Location = New System.Drawing.Point(675, 9)
        Me.bt_schritt_rechts_verschieben.Margin = New System.Windows.Forms.Padding(4)
        Me.bt_schritt_rechts_verschieben.Name = "bt_schritt_rechts_verschieben"
        Me.bt_schritt_rechts_verschieben.Size = New System.Drawing.Size(125, 42)
        Me.bt_schritt_rechts_verschieben.TabIndex = 16
        Me.bt_schritt_rechts_verschieben.Text = "verschieben"
        Me.bt_schritt_rechts_verschieben.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bt_schritt_rechts_verschieben.UseVisualStyleBackColor = False
        '
        'bt_schritt_links_verschieben
        '
        Me.bt_schritt_links_verschieben.BackColor = System.Drawing.Color.WhiteSmoke
        Me.bt_schritt_links_verschieben.Image = CType(resources.GetObject("bt_schritt_links_verschieben.Image"), System.Drawing.Image)
        Me.bt_schritt_links_verschieben.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bt_schritt_links_verschieben.Location = New System.Drawing.Point(542, 9)
        Me.bt_schritt_links_verschieben.Margin = New System.Windows.Forms.Padding(4)
        Me.bt_schritt_links_verschieben.Name = "bt_schritt_links_verschieben"
        Me.bt_schritt_links_verschieben.Size = New System.Drawing.Size(125, 42)
        Me.bt_schritt_links_verschieben.TabIndex = 15
        Me.bt_schritt_links_verschieben.Text = "verschieben"
        Me.bt_schritt_links_verschieben.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bt_schritt_links_verschieben.UseVisualStyleBackColor = False
        '
        'tb_rezept_gesamtzeit
        '
        Me.tb_rezept_gesamtzeit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_rezept_gesamtzeit.Location = New System.Drawing.Point(1070, 18)
        Me.tb_rezept_gesamtzeit.Name = "tb_rezept_gesamtzeit"
        Me.tb_rezept_gesamtzeit.ReadOnly = True
        Me.tb_rezept_gesamtzeit.Size = New System.Drawing.Size(100, 22)
        Me.tb_rezept_gesamtzeit.TabIndex = 14
        Me.tb_rezept_gesamtzeit.Text = "120:00:00"
        Me.tb_rezept_gesamtzeit.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'bt_schritt_links_einfuegen
        '
        Me.bt_schritt_links_einfuegen.BackColor = System.Drawing.Color.WhiteSmoke
        Me.bt_schritt_links_einfuegen.Image = CType(resources.GetObject("bt_schritt_links_einfuegen.Image"), System.Drawing.Image)
        Me.bt_schritt_links_einfuegen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bt_schritt_links_einfuegen.Location = New System.Drawing.Point(10, 7)
        Me.bt_schritt_links_einfuegen.Margin = New System.Windows.Forms.Padding(4)
        Me.bt_schritt_links_einfuegen.Name = "bt_schritt_links_einfuegen"
        Me.bt_schritt_links_einfuegen.Size = New System.Drawing.Size(125, 42)
        Me.bt_schritt_links_einfuegen.TabIndex = 5
        Me.bt_schritt_links_einfuegen.Text = "einfügen"
        Me.bt_schritt_links_einfuegen.UseVisualStyleBackColor = False
        '
        'lb_rezept_gesamtzeit
        '
        Me.lb_rezept_gesamtzeit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_rezept_gesamtzeit.BackColor = System.Drawing.Color.Transparent
        Me.lb_rezept_gesamtzeit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_rezept_gesamtzeit.Location = New System.Drawing.Point(961, 20)
        Me.lb_rezept_gesamtzeit.Name = "lb_rezept_gesamtzeit"
        Me.lb_rezept_gesamtzeit.Size = New System.Drawing.Size(103, 21)
        Me.lb_rezept_gesamtzeit.TabIndex = 13
        Me.lb_rezept_gesamtzeit.Text = "gesamtzeit:"
        Me.lb_rezept_gesamtzeit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'bt_schritt_einfuegen
        '
        Me.bt_schritt_einfuegen.BackColor = System.Drawing.Color.WhiteSmoke
        Me.bt_schritt_einfuegen.Image = CType(resources.GetObject("bt_schritt_einfuegen.Image"), System.Drawing.Image)
        Me.bt_schritt_einfuegen.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bt_schritt_einfuegen.Location = New System.Drawing.Point(143, 7)
        Me.bt_schritt_einfuegen.Margin = New System.Windows.Forms.Padding(4)
        Me.bt_schritt_einfuegen.Name = "bt_schritt_einfuegen"
        Me.bt_schritt_einfuegen.Size = New System.Drawing.Size(125, 42)
        Me.bt_schritt_einfuegen.TabIndex = 3
        Me.bt_schritt_einfuegen.Text = "einfügen"
        Me.bt_schritt_einfuegen.UseVisualStyleBackColor = False
        '
        'bt_schritt_kopieren
        '
        Me.bt_schritt_kopieren.BackColor = System.Drawing.Color.WhiteSmoke
        Me.bt_schritt_kopieren.Image = CType(resources.GetObject("bt_schritt_kopieren.Image"), System.Drawing.Image)
        Me.bt_schritt_kopieren.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bt_schritt_kopieren.Location = New System.Drawing.Point(409, 9)
        Me.bt_schritt_kopieren.Margin = New System.Windows.Forms.Padding(4)
        Me.bt_schritt_kopieren.Name = "bt_schritt_kopieren"
        Me.bt_schritt_kopieren.Size = New System.Drawing.Size(125, 42)
        Me.bt_schritt_kopieren.TabIndex = 12
        Me.bt_schritt_kopieren.Text = "kopieren"
        Me.bt_schritt_kopieren.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bt_schritt_kopieren.UseVisualStyleBackColor = False
        '
        'bt_schritt_loeschen
        '
        Me.bt_schritt_loeschen.BackColor = System.Drawing.Color.WhiteSmoke
        Me.bt_schritt_loeschen.Image = CType(resources.GetObject("bt_schritt_loeschen.Image"), System.Drawing.Image)
        Me.bt_schritt_loeschen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bt_schritt_loeschen.Location = New System.Drawing.Point(276, 9)
        Me.bt_schritt_loeschen.Margin = New System.Windows.Forms.Padding(4)
        Me.bt_schritt_loeschen.Name = "bt_schritt_loeschen"
        Me.bt_schritt_loeschen.Size = New System.Drawing.Size(125, 42)
        Me.bt_schritt_loeschen.TabIndex = 1
        Me.bt_schritt_loeschen.Text = "loeschen"
        Me.bt_schritt_loeschen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bt_schritt_loeschen.UseVisualStyleBackColor = False
        '
        'lb_programmabschnitt
        '
        Me.lb_programmabschnitt.AutoSize = True
        Me.lb_programmabschnitt.BackColor = System.Drawing.Color.Transparent
        Me.lb_programmabschnitt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_programmabschnitt.Location = New System.Drawing.Point(7, 21)
        Me.lb_programmabschnitt.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lb_programmabschnitt.Name = "lb_programmabschnitt"
        Me.lb_programmabschnitt.Size = New System.Drawing.Size(61, 16)
        Me.lb_programmabschnitt.TabIndex = 4
        Me.lb_programmabschnitt.Text = "progrm."
        Me.lb_programmabschnitt.Visible = False
        '
        'cb_kopfdatensollwerte_anzeigen
        '
        Me.cb_kopfdatensollwerte_anzeigen.BackColor = System.Drawing.Color.Transparent
        Me.cb_kopfdatensollwerte_anzeigen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_kopfdatensollwerte_anzeigen.Location = New System.Drawing.Point(1031, 45)
        Me.cb_kopfdatensollwerte_anzeigen.Name = "cb_kopfdatensollwerte_anzeigen"
        Me.cb_kopfdatensollwerte_anzeigen.Size = New System.Drawing.Size(133, 23)
        Me.cb_kopfdatensollwerte_anzeigen.TabIndex = 8
        Me.cb_kopfdatensollwerte_anzeigen.Text = "Kopfdaten-Sollwerte"
        Me.cb_kopfdatensollwerte_anzeigen.Visible = False
        '
        'cb_disabled_sichtbar
        '
        Me.cb_disabled_sichtbar.BackColor = System.Drawing.Color.Transparent
        Me.cb_disabled_sichtbar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_disabled_sichtbar.Location = New System.Drawing.Point(892, 45)
        Me.cb_disabled_sichtbar.Name = "cb_disabled_sichtbar"
        Me.cb_disabled_sichtbar.Size = New System.Drawing.Size(133, 23)
        Me.cb_disabled_sichtbar.TabIndex = 9
        Me.cb_disabled_sichtbar.Text = "alle Sollwerte anzeigen"
        Me.cb_disabled_sichtbar.Visible = False
        '
        'bt_hilfe_prozessverlauf
        '
        Me.bt_hilfe_prozessverlauf.Image = CType(resources.GetObject("bt_hilfe_prozessverlauf.Image"), System.Drawing.Image)
        Me.bt_hilfe_prozessverlauf.Location = New System.Drawing.Point(633, 71)
        Me.bt_hilfe_prozessverlauf.Name = "bt_hilfe_prozessverlauf"
        Me.bt_hilfe_prozessverlauf.Size = New System.Drawing.Size(27, 24)
        Me.bt_hilfe_prozessverlauf.TabIndex = 14
        Me.bt_hilfe_prozessverlauf.Text = "?"
        Me.bt_hilfe_prozessverlauf.UseVisualStyleBackColor = True
        '
        'bt_hilfe_haerteverlauf
        '
        Me.bt_hilfe_haerteverlauf.Image = CType(resources.GetObject("bt_hilfe_haerteverlauf.Image"), System.Drawing.Image)
        Me.bt_hilfe_haerteverlauf.Location = New System.Drawing.Point(13, 71)
        Me.bt_hilfe_haerteverlauf.Name = "bt_hilfe_haerteverlauf"
        Me.bt_hilfe_haerteverlauf.Size = New System.Drawing.Size(27, 24)
        Me.bt_hilfe_haerteverlauf.TabIndex = 13
        Me.bt_hilfe_haerteverlauf.Text = "?"
        Me.bt_hilfe_haerteverlauf.UseVisualStyleBackColor = True
        '
        'gp_graph_optionen
        '
        Me.gp_graph_optionen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gp_graph_optionen.CanvasColor = System.Drawing.SystemColors.Control
        Me.gp_graph_optionen.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gp_graph_optionen.Controls.Add(Me.cb_carbidgrenze_graph_anzeigen)
        Me.gp_graph_optionen.Controls.Add(Me.cb_russgrenze_graph_anzeigen)
        Me.gp_graph_optionen.Controls.Add(Me.bt_excel_diff_export)
        Me.gp_graph_optionen.Location = New System.Drawing.Point(768, 4)
        Me.gp_graph_optionen.Name = "gp_graph_optionen"
        Me.gp_graph_optionen.Size = New System.Drawing.Size(402, 58)
        Me.gp_graph_optionen.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.gp_graph_optionen.Style.BackColorGradientAngle = 90
        Me.gp_graph_optionen.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.gp_graph_optionen.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_graph_optionen.Style.BorderBottomWidth = 1
        Me.gp_graph_optionen.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gp_graph_optionen.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_graph_optionen.Style.BorderLeftWidth = 1
        Me.gp_graph_optionen.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_graph_optionen.Style.BorderRightWidth = 1
        Me.gp_graph_optionen.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_graph_optionen.Style.BorderTopWidth = 1
        Me.gp_graph_optionen.Style.CornerDiameter = 4
        Me.gp_graph_optionen.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.gp_graph_optionen.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.gp_graph_optionen.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.gp_graph_optionen.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        Me.gp_graph_optionen.TabIndex = 12
        '
        'cb_carbidgrenze_graph_anzeigen
        '
        Me.cb_carbidgrenze_graph_anzeigen.AutoSize = True
        Me.cb_carbidgrenze_graph_anzeigen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_carbidgrenze_graph_anzeigen.Location = New System.Drawing.Point(149, 16)
        Me.cb_carbidgrenze_graph_anzeigen.Name = "cb_carbidgrenze_graph_anzeigen"
        Me.cb_carbidgrenze_graph_anzeigen.Size = New System.Drawing.Size(147, 20)
        Me.cb_carbidgrenze_graph_anzeigen.TabIndex = 13
        Me.cb_carbidgrenze_graph_anzeigen.Text = "carbidgrenze [°C]"
        Me.cb_carbidgrenze_graph_anzeigen.UseVisualStyleBackColor = True
        '
        'cb_russgrenze_graph_anzeigen
        '
        Me.cb_russgrenze_graph_anzeigen.AutoSize = True
        Me.cb_russgrenze_graph_anzeigen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_russgrenze_graph_anzeigen.Location = New System.Drawing.Point(11, 16)
        Me.cb_russgrenze_graph_anzeigen.Name = "cb_russgrenze_graph_anzeigen"
        Me.cb_russgrenze_graph_anzeigen.Size = New System.Drawing.Size(132, 20)
        Me.cb_russgrenze_graph_anzeigen.TabIndex = 12
        Me.cb_russgrenze_graph_anzeigen.Text = "russgrenze [°C]"
        Me.cb_russgrenze_graph_anzeigen.UseVisualStyleBackColor = True
        '
        'bt_excel_diff_export
        '
        Me.bt_excel_diff_export.BackColor = System.Drawing.Color.WhiteSmoke
        Me.bt_excel_diff_export.Image = CType(resources.GetObject("bt_excel_diff_export.Image"), System.Drawing.Image)
        Me.bt_excel_diff_export.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bt_excel_diff_export.Location = New System.Drawing.Point(297, 6)
        Me.bt_excel_diff_export.Margin = New System.Windows.Forms.Padding(4)
        Me.bt_excel_diff_export.Name = "bt_excel_diff_export"
        Me.bt_excel_diff_export.Size = New System.Drawing.Size(91, 40)
        Me.bt_excel_diff_export.TabIndex = 10
        Me.bt_excel_diff_export.Text = "Export"
        Me.bt_excel_diff_export.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bt_excel_diff_export.UseVisualStyleBackColor = False
        '
        'gp_simulation
        '
        Me.gp_simulation.CanvasColor = System.Drawing.SystemColors.Control
        Me.gp_simulation.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gp_simulation.Controls.Add(Me.lb_aktueller_abschnitt)
        Me.gp_simulation.Controls.Add(Me.tb_abschnittsbezeichnung)
        Me.gp_simulation.Controls.Add(Me.bt_abschnitt_vor)
        Me.gp_simulation.Controls.Add(Me.bt_abschnitt_zurueck)
        Me.gp_simulation.Controls.Add(Me.lb_simzeit)
        Me.gp_simulation.Controls.Add(Me.bt_pause)
        Me.gp_simulation.Controls.Add(Me.bt_start)
        Me.gp_simulation.Controls.Add(Me.tb_simminute)
        Me.gp_simulation.Location = New System.Drawing.Point(10, 4)
        Me.gp_simulation.Margin = New System.Windows.Forms.Padding(4)
        Me.gp_simulation.Name = "gp_simulation"
        Me.gp_simulation.Size = New System.Drawing.Size(751, 57)
        Me.gp_simulation.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.gp_simulation.Style.BackColorGradientAngle = 90
        Me.gp_simulation.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.gp_simulation.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_simulation.Style.BorderBottomWidth = 1
        Me.gp_simulation.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gp_simulation.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_simulation.Style.BorderLeftWidth = 1
        Me.gp_simulation.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_simulation.Style.BorderRightWidth = 1
        Me.gp_simulation.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_simulation.Style.BorderTopWidth = 1
        Me.gp_simulation.Style.CornerDiameter = 4
        Me.gp_simulation.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.gp_simulation.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.gp_simulation.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.gp_simulation.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        Me.gp_simulation.TabIndex = 0
        '
        'lb_aktueller_abschnitt
        '
        Me.lb_aktueller_abschnitt.AutoSize = True
        Me.lb_aktueller_abschnitt.BackColor = System.Drawing.Color.Transparent
        Me.lb_aktueller_abschnitt.Location = New System.Drawing.Point(11, 48)
        Me.lb_aktueller_abschnitt.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lb_aktueller_abschnitt.Name = "lb_aktueller_abschnitt"
        Me.lb_aktueller_abschnitt.Size = New System.Drawing.Size(49, 16)
        Me.lb_aktueller_abschnitt.TabIndex = 9
        Me.lb_aktueller_abschnitt.Text = "Label1"
        Me.lb_aktueller_abschnitt.Visible = False
        '
        'tb_abschnittsbezeichnung
        '
        Me.tb_abschnittsbezeichnung.Location = New System.Drawing.Point(173, 12)
        Me.tb_abschnittsbezeichnung.Name = "tb_abschnittsbezeichnung"
        Me.tb_abschnittsbezeichnung.ReadOnly = True
        Me.tb_abschnittsbezeichnung.Size = New System.Drawing.Size(178, 22)
        Me.tb_abschnittsbezeichnung.TabIndex = 1
        Me.tb_abschnittsbezeichnung.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'bt_abschnitt_vor
        '
        Me.bt_abschnitt_vor.BackColor = System.Drawing.Color.WhiteSmoke
        Me.bt_abschnitt_vor.Image = CType(resources.GetObject("bt_abschnitt_vor.Image"), System.Drawing.Image)
        Me.bt_abschnitt_vor.Location = New System.Drawing.Point(646, 5)
        Me.bt_abschnitt_vor.Name = "bt_abschnitt_vor"
        Me.bt_abschnitt_vor.Size = New System.Drawing.Size(90, 40)
        Me.bt_abschnitt_vor.TabIndex = 5
        Me.bt_abschnitt_vor.Text = "Button2"
        Me.bt_abschnitt_vor.UseVisualStyleBackColor = False
        '
        'bt_abschnitt_zurueck
        '
        Me.bt_abschnitt_zurueck.BackColor = System.Drawing.Color.WhiteSmoke
        Me.bt_abschnitt_zurueck.Image = CType(resources.GetObject("bt_abschnitt_zurueck.Image"), System.Drawing.Image)
        Me.bt_abschnitt_zurueck.Location = New System.Drawing.Point(551, 5)
        Me.bt_abschnitt_zurueck.Name = "bt_abschnitt_zurueck"
        Me.bt_abschnitt_zurueck.Size = New System.Drawing.Size(90, 40)
        Me.bt_abschnitt_zurueck.TabIndex = 4
        Me.bt_abschnitt_zurueck.Text = "Button1"
        Me.bt_abschnitt_zurueck.UseVisualStyleBackColor = False
        '
        'lb_simzeit
        '
        Me.lb_simzeit.AutoSize = True
        Me.lb_simzeit.BackColor = System.Drawing.Color.Transparent
        Me.lb_simzeit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_simzeit.Location = New System.Drawing.Point(14, 15)
        Me.lb_simzeit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lb_simzeit.Name = "lb_simzeit"
        Me.lb_simzeit.Size = New System.Drawing.Size(55, 16)
        Me.lb_simzeit.TabIndex = 5
        Me.lb_simzeit.Text = "Label1"
        '
        'bt_pause
        '
        Me.bt_pause.BackColor = System.Drawing.Color.WhiteSmoke
        Me.bt_pause.Image = CType(resources.GetObject("bt_pause.Image"), System.Drawing.Image)
        Me.bt_pause.Location = New System.Drawing.Point(456, 5)
        Me.bt_pause.Margin = New System.Windows.Forms.Padding(4)
        Me.bt_pause.Name = "bt_pause"
        Me.bt_pause.Size = New System.Drawing.Size(90, 40)
        Me.bt_pause.TabIndex = 3
        Me.bt_pause.Text = "Button1"
        Me.bt_pause.UseVisualStyleBackColor = False
        '
        'bt_start
        '
        Me.bt_start.BackColor = System.Drawing.Color.WhiteSmoke
        Me.bt_start.Image = CType(resources.GetObject("bt_start.Image"), System.Drawing.Image)
        Me.bt_start.Location = New System.Drawing.Point(361, 5)
        Me.bt_start.Margin = New System.Windows.Forms.Padding(4)
        Me.bt_start.Name = "bt_start"
        Me.bt_start.Size = New System.Drawing.Size(90, 40)
        Me.bt_start.TabIndex = 2
        Me.bt_start.Text = "Button1"
        Me.bt_start.UseVisualStyleBackColor = False
        '
        'tb_simminute
        '
        Me.tb_simminute.Location = New System.Drawing.Point(100, 12)
        Me.tb_simminute.Margin = New System.Windows.Forms.Padding(4)
        Me.tb_simminute.Name = "tb_simminute"
        Me.tb_simminute.ReadOnly = True
        Me.tb_simminute.Size = New System.Drawing.Size(66, 22)
        Me.tb_simminute.TabIndex = 0
        Me.tb_simminute.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lb_ch_haerte
        '
        Me.lb_ch_haerte.AutoSize = True
        Me.lb_ch_haerte.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lb_ch_haerte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_ch_haerte.Location = New System.Drawing.Point(382, 85)
        Me.lb_ch_haerte.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lb_ch_haerte.Name = "lb_ch_haerte"
        Me.lb_ch_haerte.Size = New System.Drawing.Size(85, 16)
        Me.lb_ch_haerte.TabIndex = 11
        Me.lb_ch_haerte.Text = "lb_ch_haerte"
        '
        'ch_haerte
        '
        Me.ch_haerte.Aspect.ZOffset = 0R
        Me.ch_haerte.Axes.Bottom.Title.Font.Name = "Arial Unicode MS"
        Me.ch_haerte.Axes.Left.Title.Font.Name = "Arial Unicode MS"
        Me.ch_haerte.Axes.Right.Title.Font.Name = "Arial Unicode MS"
        Me.ch_haerte.Axes.Right.Visible = False
        Me.ch_haerte.BackColor = System.Drawing.Color.Transparent
        Me.ch_haerte.Cursor = System.Windows.Forms.Cursors.Default
        Me.ch_haerte.Legend.Alignment = Steema.TeeChart.LegendAlignments.Bottom
        Me.ch_haerte.Legend.Font.Name = "Arial Unicode MS"
        Me.ch_haerte.Legend.ResizeChart = False
        Me.ch_haerte.Legend.TopLeftPos = 0
        Me.ch_haerte.Location = New System.Drawing.Point(10, 69)
        Me.ch_haerte.Margin = New System.Windows.Forms.Padding(4)
        Me.ch_haerte.Name = "ch_haerte"
        Me.ch_haerte.Panel.Brush.Color = System.Drawing.Color.Transparent
        Me.ch_haerte.Series.Add(Me.s_cprofil)
        Me.ch_haerte.Series.Add(Me.s_haerteverlauf)
        Me.ch_haerte.Series.Add(Me.s_aufkohlungstiefe)
        Me.ch_haerte.Series.Add(Me.s_einsatzhaertetiefe)
        Me.ch_haerte.Series.Add(Me.s_carbidgrenze)
        Me.ch_haerte.Series.Add(Me.s_grenzhaerte)
        Me.ch_haerte.Series.Add(Me.s_cgehalt_grenzhaerte)
        Me.ch_haerte.Size = New System.Drawing.Size(616, 335)
        Me.ch_haerte.TabIndex = 2
        '
        'lb_ch_prozessverlauf
        '
        Me.lb_ch_prozessverlauf.AutoSize = True
        Me.lb_ch_prozessverlauf.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lb_ch_prozessverlauf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_ch_prozessverlauf.Location = New System.Drawing.Point(964, 85)
        Me.lb_ch_prozessverlauf.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lb_ch_prozessverlauf.Name = "lb_ch_prozessverlauf"
        Me.lb_ch_prozessverlauf.Size = New System.Drawing.Size(135, 16)
        Me.lb_ch_prozessverlauf.TabIndex = 10
        Me.lb_ch_prozessverlauf.Text = "lb_ch_prozessverlauf"
        '
        'ch_prozessverlauf
        '
        Me.ch_prozessverlauf.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ch_prozessverlauf.Aspect.ZOffset = 0R
        Me.ch_prozessverlauf.Axes.Bottom.Title.Font.Name = "Arial Unicode MS"
        Me.ch_prozessverlauf.Axes.Left.Title.Font.Name = "Arial Unicode MS"
        Me.ch_prozessverlauf.Axes.Right.Title.Font.Name = "Arial Unicode MS"
        Me.ch_prozessverlauf.Axes.Right.Visible = False
        Me.ch_prozessverlauf.BackColor = System.Drawing.Color.Transparent
        Me.ch_prozessverlauf.Cursor = System.Windows.Forms.Cursors.Default
        Me.ch_prozessverlauf.Legend.Alignment = Steema.TeeChart.LegendAlignments.Bottom
        Me.ch_prozessverlauf.Legend.Font.Name = "Arial Unicode MS"
        Me.ch_prozessverlauf.Legend.ResizeChart = False
        Me.ch_prozessverlauf.Legend.TopLeftPos = 0
        Me.ch_prozessverlauf.Location = New System.Drawing.Point(631, 69)
        Me.ch_prozessverlauf.Margin = New System.Windows.Forms.Padding(4)
        Me.ch_prozessverlauf.Name = "ch_prozessverlauf"
        Me.ch_prozessverlauf.Panel.Brush.Color = System.Drawing.Color.Transparent
        Me.ch_prozessverlauf.Series.Add(Me.s_temperatur)
        Me.ch_prozessverlauf.Series.Add(Me.s_cpegel)
        Me.ch_prozessverlauf.Series.Add(Me.s_randC)
        Me.ch_prozessverlauf.Series.Add(Me.s_russgrenze)
        Me.ch_prozessverlauf.Series.Add(Me.s_upperbound)
        Me.ch_prozessverlauf.Series.Add(Me.s_carbidgrenze_temperatur)
        Me.ch_prozessverlauf.Size = New System.Drawing.Size(539, 335)
        Me.ch_prozessverlauf.TabIndex = 1
        '
        'ti_programmeditor
        '
        Me.ti_programmeditor.AttachedControl = Me.tcp_programmdaten
        Me.ti_programmeditor.Name = "ti_programmeditor"
        Me.ti_programmeditor.Text = "Prog.-Editor"
        '
        'tcp_programmkopf
        '
        Me.tcp_programmkopf.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tcp_programmkopf.CanvasColor = System.Drawing.Color.LightSteelBlue
        Me.tcp_programmkopf.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.tcp_programmkopf.Controls.Add(Me.pb_eldetix_logo3)
        Me.tcp_programmkopf.Controls.Add(Me.bt_werkstoffdurchmesser_berechnen)
        Me.tcp_programmkopf.Controls.Add(Me.cb_carbidgrenze_auto)
        Me.tcp_programmkopf.Controls.Add(Me.cb_legierungsfaktor_auto)
        Me.tcp_programmkopf.Controls.Add(Me.fg_kopfdaten)
        Me.tcp_programmkopf.Controls.Add(Me.fg_werkstoff)
        Me.tcp_programmkopf.Controls.Add(Me.bt_werkstoffDB)
        Me.tcp_programmkopf.Controls.Add(Me.lb_berechnungsdaten)
        Me.tcp_programmkopf.Controls.Add(Me.lb_werkstoff)
        Me.tcp_programmkopf.Location = New System.Drawing.Point(0, 28)
        Me.tcp_programmkopf.Margin = New System.Windows.Forms.Padding(4)
        Me.tcp_programmkopf.Name = "tcp_programmkopf"
        Me.tcp_programmkopf.Padding = New System.Windows.Forms.Padding(1)
        Me.tcp_programmkopf.Size = New System.Drawing.Size(1185, 723)
        Me.tcp_programmkopf.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.tcp_programmkopf.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.tcp_programmkopf.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.tcp_programmkopf.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(111, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(116, Byte), Integer))
        Me.tcp_programmkopf.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.tcp_programmkopf.Style.GradientAngle = 90
        Me.tcp_programmkopf.TabIndex = 4
        Me.tcp_programmkopf.TabItem = Me.ti_programmkopf
        '
        'bt_werkstoffdurchmesser_berechnen
        '
        Me.bt_werkstoffdurchmesser_berechnen.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.bt_werkstoffdurchmesser_berechnen.Image = CType(resources.GetObject("bt_werkstoffdurchmesser_berechnen.Image"), System.Drawing.Image)
        Me.bt_werkstoffdurchmesser_berechnen.Location = New System.Drawing.Point(1061, 147)
        Me.bt_werkstoffdurchmesser_berechnen.Name = "bt_werkstoffdurchmesser_berechnen"
        Me.bt_werkstoffdurchmesser_berechnen.Size = New System.Drawing.Size(35, 24)
        Me.bt_werkstoffdurchmesser_berechnen.TabIndex = 11
        Me.bt_werkstoffdurchmesser_berechnen.UseVisualStyleBackColor = True
        '
        'cb_carbidgrenze_auto
        '
        Me.cb_carbidgrenze_auto.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cb_carbidgrenze_auto.AutoSize = True
        Me.cb_carbidgrenze_auto.BackColor = System.Drawing.Color.White
        Me.cb_carbidgrenze_auto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_carbidgrenze_auto.Location = New System.Drawing.Point(346, 438)
        Me.cb_carbidgrenze_auto.Name = "cb_carbidgrenze_auto"
        Me.cb_carbidgrenze_auto.Size = New System.Drawing.Size(112, 17)
        Me.cb_carbidgrenze_auto.TabIndex = 10
        Me.cb_carbidgrenze_auto.Text = "autom. berechnen"
        Me.cb_carbidgrenze_auto.UseVisualStyleBackColor = False
        '
        'cb_legierungsfaktor_auto
        '
        Me.cb_legierungsfaktor_auto.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cb_legierungsfaktor_auto.AutoSize = True
        Me.cb_legierungsfaktor_auto.BackColor = System.Drawing.Color.White
        Me.cb_legierungsfaktor_auto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_legierungsfaktor_auto.Location = New System.Drawing.Point(346, 416)
        Me.cb_legierungsfaktor_auto.Name = "cb_legierungsfaktor_auto"
        Me.cb_legierungsfaktor_auto.Size = New System.Drawing.Size(137, 17)
        Me.cb_legierungsfaktor_auto.TabIndex = 9
        Me.cb_legierungsfaktor_auto.Text = "automatisch berechnen"
        Me.cb_legierungsfaktor_auto.UseVisualStyleBackColor = False
        '
        'bt_werkstoffDB
        '
        Me.bt_werkstoffDB.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.bt_werkstoffDB.BackColor = System.Drawing.Color.WhiteSmoke
        Me.bt_werkstoffDB.Image = CType(resources.GetObject("bt_werkstoffDB.Image"), System.Drawing.Image)
        Me.bt_werkstoffDB.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bt_werkstoffDB.Location = New System.Drawing.Point(228, 472)
        Me.bt_werkstoffDB.Margin = New System.Windows.Forms.Padding(4)
        Me.bt_werkstoffDB.Name = "bt_werkstoffDB"
        Me.bt_werkstoffDB.Size = New System.Drawing.Size(225, 44)
        Me.bt_werkstoffDB.TabIndex = 0
        Me.bt_werkstoffDB.Text = "werkstoffDB"
        Me.bt_werkstoffDB.UseVisualStyleBackColor = False
        '
        'lb_berechnungsdaten
        '
        Me.lb_berechnungsdaten.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lb_berechnungsdaten.AutoSize = True
        Me.lb_berechnungsdaten.BackColor = System.Drawing.Color.Transparent
        Me.lb_berechnungsdaten.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_berechnungsdaten.Location = New System.Drawing.Point(621, 96)
        Me.lb_berechnungsdaten.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lb_berechnungsdaten.Name = "lb_berechnungsdaten"
        Me.lb_berechnungsdaten.Size = New System.Drawing.Size(61, 16)
        Me.lb_berechnungsdaten.TabIndex = 6
        Me.lb_berechnungsdaten.Text = "progrm."
        '
        'lb_werkstoff
        '
        Me.lb_werkstoff.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lb_werkstoff.AutoSize = True
        Me.lb_werkstoff.BackColor = System.Drawing.Color.Transparent
        Me.lb_werkstoff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_werkstoff.Location = New System.Drawing.Point(87, 11)
        Me.lb_werkstoff.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lb_werkstoff.Name = "lb_werkstoff"
        Me.lb_werkstoff.Size = New System.Drawing.Size(61, 16)
        Me.lb_werkstoff.TabIndex = 5
        Me.lb_werkstoff.Text = "progrm."
        '
        'ti_programmkopf
        '
        Me.ti_programmkopf.AttachedControl = Me.tcp_programmkopf
        Me.ti_programmkopf.Name = "ti_programmkopf"
        Me.ti_programmkopf.Text = "Prog.-Kopf"
        '
        'tcp_bemerkung
        '
        Me.tcp_bemerkung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcp_bemerkung.Location = New System.Drawing.Point(0, 24)
        Me.tcp_bemerkung.Name = "tcp_bemerkung"
        Me.tcp_bemerkung.Padding = New System.Windows.Forms.Padding(1)
        Me.tcp_bemerkung.Size = New System.Drawing.Size(1185, 727)
        Me.tcp_bemerkung.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.tcp_bemerkung.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.tcp_bemerkung.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.tcp_bemerkung.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(111, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(116, Byte), Integer))
        Me.tcp_bemerkung.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.tcp_bemerkung.Style.GradientAngle = 90
        Me.tcp_bemerkung.TabIndex = 6
        '
        'stt_kopfdaten
        '
        Me.stt_kopfdaten.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        '
        'stt_werkstoff
        '
        Me.stt_werkstoff.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        '
        'stt_carbidgrenze
        '
        Me.stt_carbidgrenze.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        '
        'stt_russgrenze
        '
        Me.stt_russgrenze.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        '
        'stt_prozessverlauf
        '
        Me.stt_prozessverlauf.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        '
        'stt_haerteverlauf
        '
        Me.stt_haerteverlauf.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        '
        'stt_sollwert_maxmin
        '
        Me.stt_sollwert_maxmin.ShowAlways = True
        Me.stt_sollwert_maxmin.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'pb_eldetix_logo3
        '
        Me.pb_eldetix_logo3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pb_eldetix_logo3.BackColor = System.Drawing.Color.Transparent
        Me.pb_eldetix_logo3.InitialImage = Nothing
        Me.pb_eldetix_logo3.Location = New System.Drawing.Point(980, 4)
        Me.pb_eldetix_logo3.Name = "pb_eldetix_logo3"
        Me.pb_eldetix_logo3.Size = New System.Drawing.Size(201, 45)
        Me.pb_eldetix_logo3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pb_eldetix_logo3.TabIndex = 12
        Me.pb_eldetix_logo3.TabStop = False
        '
        'fg_kopfdaten
        '
        Me.fg_kopfdaten.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fg_kopfdaten.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fg_kopfdaten.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.fg_kopfdaten.ColumnInfo = "3,0,0,0,0,95,Columns:0{Width:20;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:320;}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:" & _
            "80;}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.fg_kopfdaten.ExtendLastCol = True
        Me.fg_kopfdaten.Location = New System.Drawing.Point(621, 120)
        Me.fg_kopfdaten.Margin = New System.Windows.Forms.Padding(4)
        Me.fg_kopfdaten.Name = "fg_kopfdaten"
        Me.fg_kopfdaten.Rows.Count = 8
        Me.fg_kopfdaten.Rows.DefaultSize = 19
        Me.fg_kopfdaten.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.fg_kopfdaten.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.fg_kopfdaten.Size = New System.Drawing.Size(435, 179)
        Me.fg_kopfdaten.StyleInfo = resources.GetString("fg_kopfdaten.StyleInfo")
        Me.stt_kopfdaten.SetSuperTooltip(Me.fg_kopfdaten, New DevComponents.DotNetBar.SuperTooltipInfo("", "", "Beispiel", Nothing, Nothing, CType(17, DevComponents.DotNetBar.eTooltipColor)))
        Me.fg_kopfdaten.TabIndex = 2
        '
        'fg_werkstoff
        '
        Me.fg_werkstoff.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fg_werkstoff.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fg_werkstoff.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.fg_werkstoff.ColumnInfo = "3,0,0,0,0,95,Columns:0{Width:25;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:230;}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:1" & _
            "60;}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.fg_werkstoff.ExtendLastCol = True
        Me.fg_werkstoff.Location = New System.Drawing.Point(86, 35)
        Me.fg_werkstoff.Margin = New System.Windows.Forms.Padding(4)
        Me.fg_werkstoff.Name = "fg_werkstoff"
        Me.fg_werkstoff.Rows.Count = 17
        Me.fg_werkstoff.Rows.DefaultSize = 19
        Me.fg_werkstoff.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.fg_werkstoff.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.fg_werkstoff.Size = New System.Drawing.Size(501, 429)
        Me.fg_werkstoff.StyleInfo = resources.GetString("fg_werkstoff.StyleInfo")
        Me.fg_werkstoff.TabIndex = 1
        '
        'ch_schleifen
        '
        Me.ch_schleifen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ch_schleifen.Aspect.ZOffset = 0R
        Me.ch_schleifen.Location = New System.Drawing.Point(417, 70)
        Me.ch_schleifen.Name = "ch_schleifen"
        Me.ch_schleifen.Size = New System.Drawing.Size(752, 432)
        Me.ch_schleifen.TabIndex = 5
        '
        'tb_loops_wiederholungen_8
        '
        Me.tb_loops_wiederholungen_8.AllowFloats = False
        Me.tb_loops_wiederholungen_8.AllowNegativ = False
        Me.tb_loops_wiederholungen_8.AllowSpace = False
        Me.tb_loops_wiederholungen_8.Location = New System.Drawing.Point(234, 249)
        Me.tb_loops_wiederholungen_8.MaxLength = 3
        Me.tb_loops_wiederholungen_8.Name = "tb_loops_wiederholungen_8"
        Me.tb_loops_wiederholungen_8.Size = New System.Drawing.Size(131, 22)
        Me.tb_loops_wiederholungen_8.TabIndex = 23
        Me.tb_loops_wiederholungen_8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_loops_wiederholungen_7
        '
        Me.tb_loops_wiederholungen_7.AllowFloats = False
        Me.tb_loops_wiederholungen_7.AllowNegativ = False
        Me.tb_loops_wiederholungen_7.AllowSpace = False
        Me.tb_loops_wiederholungen_7.Location = New System.Drawing.Point(234, 219)
        Me.tb_loops_wiederholungen_7.MaxLength = 3
        Me.tb_loops_wiederholungen_7.Name = "tb_loops_wiederholungen_7"
        Me.tb_loops_wiederholungen_7.Size = New System.Drawing.Size(131, 22)
        Me.tb_loops_wiederholungen_7.TabIndex = 20
        Me.tb_loops_wiederholungen_7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_loops_wiederholungen_6
        '
        Me.tb_loops_wiederholungen_6.AllowFloats = False
        Me.tb_loops_wiederholungen_6.AllowNegativ = False
        Me.tb_loops_wiederholungen_6.AllowSpace = False
        Me.tb_loops_wiederholungen_6.Location = New System.Drawing.Point(234, 189)
        Me.tb_loops_wiederholungen_6.MaxLength = 3
        Me.tb_loops_wiederholungen_6.Name = "tb_loops_wiederholungen_6"
        Me.tb_loops_wiederholungen_6.Size = New System.Drawing.Size(131, 22)
        Me.tb_loops_wiederholungen_6.TabIndex = 17
        Me.tb_loops_wiederholungen_6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_loops_wiederholungen_5
        '
        Me.tb_loops_wiederholungen_5.AllowFloats = False
        Me.tb_loops_wiederholungen_5.AllowNegativ = False
        Me.tb_loops_wiederholungen_5.AllowSpace = False
        Me.tb_loops_wiederholungen_5.Location = New System.Drawing.Point(234, 159)
        Me.tb_loops_wiederholungen_5.MaxLength = 3
        Me.tb_loops_wiederholungen_5.Name = "tb_loops_wiederholungen_5"
        Me.tb_loops_wiederholungen_5.Size = New System.Drawing.Size(131, 22)
        Me.tb_loops_wiederholungen_5.TabIndex = 14
        Me.tb_loops_wiederholungen_5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_loops_wiederholungen_4
        '
        Me.tb_loops_wiederholungen_4.AllowFloats = False
        Me.tb_loops_wiederholungen_4.AllowNegativ = False
        Me.tb_loops_wiederholungen_4.AllowSpace = False
        Me.tb_loops_wiederholungen_4.Location = New System.Drawing.Point(234, 129)
        Me.tb_loops_wiederholungen_4.MaxLength = 3
        Me.tb_loops_wiederholungen_4.Name = "tb_loops_wiederholungen_4"
        Me.tb_loops_wiederholungen_4.Size = New System.Drawing.Size(131, 22)
        Me.tb_loops_wiederholungen_4.TabIndex = 11
        Me.tb_loops_wiederholungen_4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_loops_wiederholungen_3
        '
        Me.tb_loops_wiederholungen_3.AllowFloats = False
        Me.tb_loops_wiederholungen_3.AllowNegativ = False
        Me.tb_loops_wiederholungen_3.AllowSpace = False
        Me.tb_loops_wiederholungen_3.Location = New System.Drawing.Point(233, 99)
        Me.tb_loops_wiederholungen_3.MaxLength = 3
        Me.tb_loops_wiederholungen_3.Name = "tb_loops_wiederholungen_3"
        Me.tb_loops_wiederholungen_3.Size = New System.Drawing.Size(131, 22)
        Me.tb_loops_wiederholungen_3.TabIndex = 8
        Me.tb_loops_wiederholungen_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_loops_wiederholungen_2
        '
        Me.tb_loops_wiederholungen_2.AllowFloats = False
        Me.tb_loops_wiederholungen_2.AllowNegativ = False
        Me.tb_loops_wiederholungen_2.AllowSpace = False
        Me.tb_loops_wiederholungen_2.Location = New System.Drawing.Point(234, 69)
        Me.tb_loops_wiederholungen_2.MaxLength = 3
        Me.tb_loops_wiederholungen_2.Name = "tb_loops_wiederholungen_2"
        Me.tb_loops_wiederholungen_2.Size = New System.Drawing.Size(131, 22)
        Me.tb_loops_wiederholungen_2.TabIndex = 5
        Me.tb_loops_wiederholungen_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_loops_wiederholungen_1
        '
        Me.tb_loops_wiederholungen_1.AllowFloats = False
        Me.tb_loops_wiederholungen_1.AllowNegativ = False
        Me.tb_loops_wiederholungen_1.AllowSpace = False
        Me.tb_loops_wiederholungen_1.Location = New System.Drawing.Point(234, 39)
        Me.tb_loops_wiederholungen_1.MaxLength = 3
        Me.tb_loops_wiederholungen_1.Name = "tb_loops_wiederholungen_1"
        Me.tb_loops_wiederholungen_1.Size = New System.Drawing.Size(131, 22)
        Me.tb_loops_wiederholungen_1.TabIndex = 2
        Me.tb_loops_wiederholungen_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_loops_bis_8
        '
        Me.tb_loops_bis_8.AllowFloats = False
        Me.tb_loops_bis_8.AllowNegativ = False
        Me.tb_loops_bis_8.AllowSpace = False
        Me.tb_loops_bis_8.Location = New System.Drawing.Point(152, 249)
        Me.tb_loops_bis_8.MaxLength = 3
        Me.tb_loops_bis_8.Name = "tb_loops_bis_8"
        Me.tb_loops_bis_8.Size = New System.Drawing.Size(75, 22)
        Me.tb_loops_bis_8.TabIndex = 22
        Me.tb_loops_bis_8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_loops_bis_7
        '
        Me.tb_loops_bis_7.AllowFloats = False
        Me.tb_loops_bis_7.AllowNegativ = False
        Me.tb_loops_bis_7.AllowSpace = False
        Me.tb_loops_bis_7.Location = New System.Drawing.Point(152, 219)
        Me.tb_loops_bis_7.MaxLength = 3
        Me.tb_loops_bis_7.Name = "tb_loops_bis_7"
        Me.tb_loops_bis_7.Size = New System.Drawing.Size(75, 22)
        Me.tb_loops_bis_7.TabIndex = 19
        Me.tb_loops_bis_7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_loops_bis_6
        '
        Me.tb_loops_bis_6.AllowFloats = False
        Me.tb_loops_bis_6.AllowNegativ = False
        Me.tb_loops_bis_6.AllowSpace = False
        Me.tb_loops_bis_6.Location = New System.Drawing.Point(152, 189)
        Me.tb_loops_bis_6.MaxLength = 3
        Me.tb_loops_bis_6.Name = "tb_loops_bis_6"
        Me.tb_loops_bis_6.Size = New System.Drawing.Size(75, 22)
        Me.tb_loops_bis_6.TabIndex = 16
        Me.tb_loops_bis_6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_loops_bis_5
        '
        Me.tb_loops_bis_5.AllowFloats = False
        Me.tb_loops_bis_5.AllowNegativ = False
        Me.tb_loops_bis_5.AllowSpace = False
        Me.tb_loops_bis_5.Location = New System.Drawing.Point(152, 159)
        Me.tb_loops_bis_5.MaxLength = 3
        Me.tb_loops_bis_5.Name = "tb_loops_bis_5"
        Me.tb_loops_bis_5.Size = New System.Drawing.Size(75, 22)
        Me.tb_loops_bis_5.TabIndex = 13
        Me.tb_loops_bis_5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_loops_bis_4
        '
        Me.tb_loops_bis_4.AllowFloats = False
        Me.tb_loops_bis_4.AllowNegativ = False
        Me.tb_loops_bis_4.AllowSpace = False
        Me.tb_loops_bis_4.Location = New System.Drawing.Point(152, 129)
        Me.tb_loops_bis_4.MaxLength = 3
        Me.tb_loops_bis_4.Name = "tb_loops_bis_4"
        Me.tb_loops_bis_4.Size = New System.Drawing.Size(75, 22)
        Me.tb_loops_bis_4.TabIndex = 10
        Me.tb_loops_bis_4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_loops_bis_3
        '
        Me.tb_loops_bis_3.AllowFloats = False
        Me.tb_loops_bis_3.AllowNegativ = False
        Me.tb_loops_bis_3.AllowSpace = False
        Me.tb_loops_bis_3.Location = New System.Drawing.Point(151, 99)
        Me.tb_loops_bis_3.MaxLength = 3
        Me.tb_loops_bis_3.Name = "tb_loops_bis_3"
        Me.tb_loops_bis_3.Size = New System.Drawing.Size(75, 22)
        Me.tb_loops_bis_3.TabIndex = 7
        Me.tb_loops_bis_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_loops_bis_2
        '
        Me.tb_loops_bis_2.AllowFloats = False
        Me.tb_loops_bis_2.AllowNegativ = False
        Me.tb_loops_bis_2.AllowSpace = False
        Me.tb_loops_bis_2.Location = New System.Drawing.Point(152, 69)
        Me.tb_loops_bis_2.MaxLength = 3
        Me.tb_loops_bis_2.Name = "tb_loops_bis_2"
        Me.tb_loops_bis_2.Size = New System.Drawing.Size(75, 22)
        Me.tb_loops_bis_2.TabIndex = 4
        Me.tb_loops_bis_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_loops_bis_1
        '
        Me.tb_loops_bis_1.AllowFloats = False
        Me.tb_loops_bis_1.AllowNegativ = False
        Me.tb_loops_bis_1.AllowSpace = False
        Me.tb_loops_bis_1.Location = New System.Drawing.Point(152, 39)
        Me.tb_loops_bis_1.MaxLength = 3
        Me.tb_loops_bis_1.Name = "tb_loops_bis_1"
        Me.tb_loops_bis_1.Size = New System.Drawing.Size(75, 22)
        Me.tb_loops_bis_1.TabIndex = 1
        Me.tb_loops_bis_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_loops_von_8
        '
        Me.tb_loops_von_8.AllowFloats = False
        Me.tb_loops_von_8.AllowNegativ = False
        Me.tb_loops_von_8.AllowSpace = False
        Me.tb_loops_von_8.Location = New System.Drawing.Point(70, 249)
        Me.tb_loops_von_8.MaxLength = 3
        Me.tb_loops_von_8.Name = "tb_loops_von_8"
        Me.tb_loops_von_8.Size = New System.Drawing.Size(75, 22)
        Me.tb_loops_von_8.TabIndex = 21
        Me.tb_loops_von_8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_loops_von_7
        '
        Me.tb_loops_von_7.AllowFloats = False
        Me.tb_loops_von_7.AllowNegativ = False
        Me.tb_loops_von_7.AllowSpace = False
        Me.tb_loops_von_7.Location = New System.Drawing.Point(70, 219)
        Me.tb_loops_von_7.MaxLength = 3
        Me.tb_loops_von_7.Name = "tb_loops_von_7"
        Me.tb_loops_von_7.Size = New System.Drawing.Size(75, 22)
        Me.tb_loops_von_7.TabIndex = 18
        Me.tb_loops_von_7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_loops_von_6
        '
        Me.tb_loops_von_6.AllowFloats = False
        Me.tb_loops_von_6.AllowNegativ = False
        Me.tb_loops_von_6.AllowSpace = False
        Me.tb_loops_von_6.Location = New System.Drawing.Point(70, 189)
        Me.tb_loops_von_6.MaxLength = 3
        Me.tb_loops_von_6.Name = "tb_loops_von_6"
        Me.tb_loops_von_6.Size = New System.Drawing.Size(75, 22)
        Me.tb_loops_von_6.TabIndex = 15
        Me.tb_loops_von_6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_loops_von_5
        '
        Me.tb_loops_von_5.AllowFloats = False
        Me.tb_loops_von_5.AllowNegativ = False
        Me.tb_loops_von_5.AllowSpace = False
        Me.tb_loops_von_5.Location = New System.Drawing.Point(70, 159)
        Me.tb_loops_von_5.MaxLength = 3
        Me.tb_loops_von_5.Name = "tb_loops_von_5"
        Me.tb_loops_von_5.Size = New System.Drawing.Size(75, 22)
        Me.tb_loops_von_5.TabIndex = 12
        Me.tb_loops_von_5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_loops_von_4
        '
        Me.tb_loops_von_4.AllowFloats = False
        Me.tb_loops_von_4.AllowNegativ = False
        Me.tb_loops_von_4.AllowSpace = False
        Me.tb_loops_von_4.Location = New System.Drawing.Point(70, 129)
        Me.tb_loops_von_4.MaxLength = 3
        Me.tb_loops_von_4.Name = "tb_loops_von_4"
        Me.tb_loops_von_4.Size = New System.Drawing.Size(75, 22)
        Me.tb_loops_von_4.TabIndex = 9
        Me.tb_loops_von_4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_loops_von_3
        '
        Me.tb_loops_von_3.AllowFloats = False
        Me.tb_loops_von_3.AllowNegativ = False
        Me.tb_loops_von_3.AllowSpace = False
        Me.tb_loops_von_3.Location = New System.Drawing.Point(69, 99)
        Me.tb_loops_von_3.MaxLength = 3
        Me.tb_loops_von_3.Name = "tb_loops_von_3"
        Me.tb_loops_von_3.Size = New System.Drawing.Size(75, 22)
        Me.tb_loops_von_3.TabIndex = 6
        Me.tb_loops_von_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_loops_von_2
        '
        Me.tb_loops_von_2.AllowFloats = False
        Me.tb_loops_von_2.AllowNegativ = False
        Me.tb_loops_von_2.AllowSpace = False
        Me.tb_loops_von_2.Location = New System.Drawing.Point(70, 69)
        Me.tb_loops_von_2.MaxLength = 3
        Me.tb_loops_von_2.Name = "tb_loops_von_2"
        Me.tb_loops_von_2.Size = New System.Drawing.Size(75, 22)
        Me.tb_loops_von_2.TabIndex = 3
        Me.tb_loops_von_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_loops_von_1
        '
        Me.tb_loops_von_1.AllowFloats = False
        Me.tb_loops_von_1.AllowNegativ = False
        Me.tb_loops_von_1.AllowSpace = False
        Me.tb_loops_von_1.Location = New System.Drawing.Point(70, 39)
        Me.tb_loops_von_1.MaxLength = 3
        Me.tb_loops_von_1.Name = "tb_loops_von_1"
        Me.tb_loops_von_1.Size = New System.Drawing.Size(75, 22)
        Me.tb_loops_von_1.TabIndex = 0
        Me.tb_loops_von_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ch_steuerspur_graph
        '
        Me.ch_steuerspur_graph.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ch_steuerspur_graph.Aspect.ZOffset = 0R
        Me.ch_steuerspur_graph.Axes.Bottom.Title.Font.Name = "Arial Unicode MS"
        Me.ch_steuerspur_graph.Axes.Left.Labels.Font.Name = "Arial Unicode MS"
        Me.ch_steuerspur_graph.Axes.Left.Title.Font.Name = "Arial Unicode MS"
        Me.ch_steuerspur_graph.Axes.Right.Title.Font.Name = "Arial Unicode MS"
        Me.ch_steuerspur_graph.Header.Font.Name = "Arial Unicode MS"
        Me.ch_steuerspur_graph.Header.Lines = New String() {"Steuerspuren"}
        Me.ch_steuerspur_graph.Legend.Font.Name = "Arial Unicode MS"
        Me.ch_steuerspur_graph.Location = New System.Drawing.Point(13, 359)
        Me.ch_steuerspur_graph.Name = "ch_steuerspur_graph"
        Me.ch_steuerspur_graph.Size = New System.Drawing.Size(1158, 318)
        Me.ch_steuerspur_graph.TabIndex = 0
        '
        'ch_sollwert_graph
        '
        Me.ch_sollwert_graph.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ch_sollwert_graph.Aspect.ZOffset = 0R
        Me.ch_sollwert_graph.Axes.Bottom.Labels.DateTimeFormat = "HH:mm:ss"
        Me.ch_sollwert_graph.Axes.Bottom.Title.Font.Name = "Arial Unicode MS"
        Me.ch_sollwert_graph.Axes.Left.Labels.Font.Name = "Arial Unicode MS"
        Me.ch_sollwert_graph.Axes.Left.Title.Font.Name = "Arial Unicode MS"
        Me.ch_sollwert_graph.Axes.Right.Title.Font.Name = "Arial Unicode MS"
        Me.ch_sollwert_graph.Axes.Top.Visible = False
        Me.ch_sollwert_graph.Cursor = System.Windows.Forms.Cursors.Default
        Me.ch_sollwert_graph.Header.Font.Name = "Arial Unicode MS"
        Me.ch_sollwert_graph.Header.Lines = New String() {"Sollwerte"}
        Me.ch_sollwert_graph.Legend.Font.Name = "Arial Unicode MS"
        Me.ch_sollwert_graph.Location = New System.Drawing.Point(13, 43)
        Me.ch_sollwert_graph.Name = "ch_sollwert_graph"
        Me.ch_sollwert_graph.Size = New System.Drawing.Size(1158, 318)
        Me.ch_sollwert_graph.TabIndex = 13
        '
        'fg_programm
        '
        Me.fg_programm.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fg_programm.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fg_programm.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fg_programm.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fg_programm.ColumnInfo = "10,1,0,0,0,95,Columns:"
        Me.fg_programm.Location = New System.Drawing.Point(4, 62)
        Me.fg_programm.Margin = New System.Windows.Forms.Padding(4)
        Me.fg_programm.MaxGridHoehe = -9867
        Me.fg_programm.Name = "fg_programm"
        Me.fg_programm.OldSetpValCellValue = 0R
        Me.fg_programm.OldTimeValue = 0L
        Me.fg_programm.OldTrackCellValue = False
        Me.fg_programm.Rows.Count = 24
        Me.fg_programm.Rows.DefaultSize = 19
        Me.fg_programm.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.fg_programm.Size = New System.Drawing.Size(1179, 398)
        Me.fg_programm.StyleInfo = resources.GetString("fg_programm.StyleInfo")
        Me.fg_programm.TabIndex = 2
        '
        's_cprofil
        '
        Me.s_cprofil.AreaBrush.Color = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.s_cprofil.Gradient.StartColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.s_cprofil.AreaLines.Color = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(61, Byte), Integer), CType(CType(98, Byte), Integer))
        Me.s_cprofil.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.s_cprofil.Color = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.s_cprofil.ColorEach = False
        Me.s_cprofil.LinePen.Color = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(61, Byte), Integer), CType(CType(98, Byte), Integer))
        Me.s_cprofil.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.s_cprofil.Marks.Callout.ArrowHeadSize = 8
        Me.s_cprofil.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.s_cprofil.Marks.Callout.Distance = 0
        Me.s_cprofil.Marks.Callout.Draw3D = False
        Me.s_cprofil.Marks.Callout.Length = 10
        Me.s_cprofil.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.s_cprofil.Marks.Callout.Visible = False
        Me.s_cprofil.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.s_cprofil.Title = "fastLine1"
        Me.s_cprofil.TreatNulls = Steema.TeeChart.Styles.TreatNullsStyle.Ignore
        Me.s_cprofil.XValues.DataMember = "X"
        Me.s_cprofil.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.s_cprofil.YValues.DataMember = "Y"
        '
        's_haerteverlauf
        '
        Me.s_haerteverlauf.Color = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(156, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.s_haerteverlauf.ColorEach = False
        Me.s_haerteverlauf.LinePen.Color = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(156, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.s_haerteverlauf.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.s_haerteverlauf.Marks.Callout.ArrowHeadSize = 8
        Me.s_haerteverlauf.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.s_haerteverlauf.Marks.Callout.Distance = 0
        Me.s_haerteverlauf.Marks.Callout.Draw3D = False
        Me.s_haerteverlauf.Marks.Callout.Length = 10
        Me.s_haerteverlauf.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.s_haerteverlauf.Marks.Callout.Visible = False
        Me.s_haerteverlauf.Title = "fastLine2"
        Me.s_haerteverlauf.TreatNulls = Steema.TeeChart.Styles.TreatNullsStyle.Ignore
        Me.s_haerteverlauf.XValues.DataMember = "X"
        Me.s_haerteverlauf.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.s_haerteverlauf.YValues.DataMember = "Y"
        '
        's_aufkohlungstiefe
        '
        Me.s_aufkohlungstiefe.Color = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.s_aufkohlungstiefe.ColorEach = False
        Me.s_aufkohlungstiefe.LinePen.Color = System.Drawing.Color.FromArgb(CType(CType(145, Byte), Integer), CType(CType(46, Byte), Integer), CType(CType(12, Byte), Integer))
        Me.s_aufkohlungstiefe.Marks.Arrow.Visible = False
        Me.s_aufkohlungstiefe.Marks.ArrowLength = 10
        Me.s_aufkohlungstiefe.Marks.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.s_aufkohlungstiefe.Marks.Brush.Visible = False
        Me.s_aufkohlungstiefe.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.s_aufkohlungstiefe.Marks.Callout.ArrowHeadSize = 8
        Me.s_aufkohlungstiefe.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.s_aufkohlungstiefe.Marks.Callout.Brush.Gradient.Visible = True
        Me.s_aufkohlungstiefe.Marks.Callout.Brush.Solid = False
        Me.s_aufkohlungstiefe.Marks.Callout.Distance = 0
        Me.s_aufkohlungstiefe.Marks.Callout.Draw3D = False
        Me.s_aufkohlungstiefe.Marks.Callout.Length = 10
        Me.s_aufkohlungstiefe.Marks.Callout.Style = CType(9, Steema.TeeChart.Styles.PointerStyles)
        Me.s_aufkohlungstiefe.Marks.Callout.Visible = False
        Me.s_aufkohlungstiefe.Marks.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.s_aufkohlungstiefe.Marks.Font.Brush.Gradient.Direction = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.s_aufkohlungstiefe.Marks.Font.Name = "Arial Unicode MS"
        Me.s_aufkohlungstiefe.Marks.Font.Shadow.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.s_aufkohlungstiefe.Marks.Font.Shadow.Brush.Gradient.Direction = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.s_aufkohlungstiefe.Marks.Font.Shadow.Brush.Gradient.EndColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.s_aufkohlungstiefe.Marks.Font.Shadow.Brush.Gradient.MiddleColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.s_aufkohlungstiefe.Marks.Font.Shadow.Brush.Gradient.StartColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.s_aufkohlungstiefe.Marks.Font.Shadow.Brush.Gradient.UseMiddle = True
        Me.s_aufkohlungstiefe.Marks.Font.Shadow.Brush.Gradient.Visible = True
        Me.s_aufkohlungstiefe.Marks.Shadow.Visible = False
        Me.s_aufkohlungstiefe.Marks.Style = Steema.TeeChart.Styles.MarksStyles.XValue
        Me.s_aufkohlungstiefe.Marks.Symbol.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.s_aufkohlungstiefe.Marks.Symbol.Shadow.Brush.Gradient.Visible = True
        Me.s_aufkohlungstiefe.Marks.Symbol.Shadow.Brush.Solid = False
        Me.s_aufkohlungstiefe.Marks.Transparent = True
        Me.s_aufkohlungstiefe.Marks.Visible = True
        Me.s_aufkohlungstiefe.Pointer.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.s_aufkohlungstiefe.Pointer.Brush.Gradient.Direction = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.s_aufkohlungstiefe.Pointer.Brush.Gradient.StartColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.s_aufkohlungstiefe.Pointer.Brush.Gradient.Visible = True
        Me.s_aufkohlungstiefe.Pointer.Brush.Solid = False
        Me.s_aufkohlungstiefe.Pointer.Draw3D = False
        Me.s_aufkohlungstiefe.Pointer.HorizSize = 1
        Me.s_aufkohlungstiefe.Pointer.Pen.Color = System.Drawing.Color.FromArgb(CType(CType(145, Byte), Integer), CType(CType(46, Byte), Integer), CType(CType(12, Byte), Integer))
        Me.s_aufkohlungstiefe.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.s_aufkohlungstiefe.Pointer.VertSize = 6
        Me.s_aufkohlungstiefe.Title = "points1"
        Me.s_aufkohlungstiefe.TreatNulls = Steema.TeeChart.Styles.TreatNullsStyle.Ignore
        Me.s_aufkohlungstiefe.XValues.DataMember = "X"
        Me.s_aufkohlungstiefe.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.s_aufkohlungstiefe.YValues.DataMember = "Y"
        '
        's_einsatzhaertetiefe
        '
        Me.s_einsatzhaertetiefe.Color = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.s_einsatzhaertetiefe.ColorEach = False
        Me.s_einsatzhaertetiefe.LinePen.Color = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.s_einsatzhaertetiefe.Marks.Arrow.Visible = False
        Me.s_einsatzhaertetiefe.Marks.ArrowLength = 10
        Me.s_einsatzhaertetiefe.Marks.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.s_einsatzhaertetiefe.Marks.Brush.Visible = False
        Me.s_einsatzhaertetiefe.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.s_einsatzhaertetiefe.Marks.Callout.ArrowHeadSize = 8
        Me.s_einsatzhaertetiefe.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.s_einsatzhaertetiefe.Marks.Callout.Brush.Gradient.Visible = True
        Me.s_einsatzhaertetiefe.Marks.Callout.Brush.Solid = False
        Me.s_einsatzhaertetiefe.Marks.Callout.Distance = 0
        Me.s_einsatzhaertetiefe.Marks.Callout.Draw3D = False
        Me.s_einsatzhaertetiefe.Marks.Callout.Length = 10
        Me.s_einsatzhaertetiefe.Marks.Callout.Style = CType(9, Steema.TeeChart.Styles.PointerStyles)
        Me.s_einsatzhaertetiefe.Marks.Callout.Visible = False
        Me.s_einsatzhaertetiefe.Marks.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.s_einsatzhaertetiefe.Marks.Font.Brush.Gradient.Direction = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.s_einsatzhaertetiefe.Marks.Font.Name = "Arial Unicode MS"
        Me.s_einsatzhaertetiefe.Marks.Font.Shadow.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.s_einsatzhaertetiefe.Marks.Font.Shadow.Brush.Gradient.Direction = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.s_einsatzhaertetiefe.Marks.Font.Shadow.Brush.Gradient.EndColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.s_einsatzhaertetiefe.Marks.Font.Shadow.Brush.Gradient.MiddleColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.s_einsatzhaertetiefe.Marks.Font.Shadow.Brush.Gradient.StartColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.s_einsatzhaertetiefe.Marks.Font.Shadow.Brush.Gradient.UseMiddle = True
        Me.s_einsatzhaertetiefe.Marks.Font.Shadow.Brush.Gradient.Visible = True
        Me.s_einsatzhaertetiefe.Marks.Shadow.Visible = False
        Me.s_einsatzhaertetiefe.Marks.Style = Steema.TeeChart.Styles.MarksStyles.XValue
        Me.s_einsatzhaertetiefe.Marks.Symbol.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.s_einsatzhaertetiefe.Marks.Symbol.Shadow.Brush.Gradient.Visible = True
        Me.s_einsatzhaertetiefe.Marks.Symbol.Shadow.Brush.Solid = False
        Me.s_einsatzhaertetiefe.Marks.Transparent = True
        Me.s_einsatzhaertetiefe.Marks.Visible = True
        Me.s_einsatzhaertetiefe.Pointer.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.s_einsatzhaertetiefe.Pointer.Brush.Gradient.Direction = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.s_einsatzhaertetiefe.Pointer.Brush.Gradient.StartColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.s_einsatzhaertetiefe.Pointer.Brush.Gradient.Visible = True
        Me.s_einsatzhaertetiefe.Pointer.Brush.Solid = False
        Me.s_einsatzhaertetiefe.Pointer.Draw3D = False
        Me.s_einsatzhaertetiefe.Pointer.HorizSize = 1
        Me.s_einsatzhaertetiefe.Pointer.Pen.Color = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.s_einsatzhaertetiefe.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.s_einsatzhaertetiefe.Title = "points2"
        Me.s_einsatzhaertetiefe.TreatNulls = Steema.TeeChart.Styles.TreatNullsStyle.Ignore
        Me.s_einsatzhaertetiefe.XValues.DataMember = "X"
        Me.s_einsatzhaertetiefe.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.s_einsatzhaertetiefe.YValues.DataMember = "Y"
        '
        's_carbidgrenze
        '
        Me.s_carbidgrenze.Color = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.s_carbidgrenze.ColorEach = False
        Me.s_carbidgrenze.LinePen.Color = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.s_carbidgrenze.LinePen.Style = System.Drawing.Drawing2D.DashStyle.Dash
        Me.s_carbidgrenze.LinePen.Width = 2
        Me.s_carbidgrenze.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.s_carbidgrenze.Marks.Callout.ArrowHeadSize = 8
        Me.s_carbidgrenze.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.s_carbidgrenze.Marks.Callout.Distance = 0
        Me.s_carbidgrenze.Marks.Callout.Draw3D = False
        Me.s_carbidgrenze.Marks.Callout.Length = 10
        Me.s_carbidgrenze.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.s_carbidgrenze.Marks.Callout.Visible = False
        Me.s_carbidgrenze.Title = "fastLine3"
        Me.s_carbidgrenze.TreatNulls = Steema.TeeChart.Styles.TreatNullsStyle.Ignore
        Me.s_carbidgrenze.XValues.DataMember = "X"
        Me.s_carbidgrenze.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.s_carbidgrenze.YValues.DataMember = "Y"
        '
        's_grenzhaerte
        '
        Me.s_grenzhaerte.Color = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.s_grenzhaerte.ColorEach = False
        Me.s_grenzhaerte.LinePen.Color = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.s_grenzhaerte.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.s_grenzhaerte.Marks.Callout.ArrowHeadSize = 8
        Me.s_grenzhaerte.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.s_grenzhaerte.Marks.Callout.Distance = 0
        Me.s_grenzhaerte.Marks.Callout.Draw3D = False
        Me.s_grenzhaerte.Marks.Callout.Length = 0
        Me.s_grenzhaerte.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.s_grenzhaerte.Marks.Callout.Visible = False
        Me.s_grenzhaerte.Pointer.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.s_grenzhaerte.Pointer.Brush.Gradient.StartColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.s_grenzhaerte.Pointer.Pen.Color = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.s_grenzhaerte.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.s_grenzhaerte.Title = "points3"
        Me.s_grenzhaerte.XValues.DataMember = "X"
        Me.s_grenzhaerte.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.s_grenzhaerte.YValues.DataMember = "Y"
        '
        's_cgehalt_grenzhaerte
        '
        Me.s_cgehalt_grenzhaerte.Color = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(123, Byte), Integer), CType(CType(99, Byte), Integer))
        Me.s_cgehalt_grenzhaerte.ColorEach = False
        Me.s_cgehalt_grenzhaerte.LinePen.Color = System.Drawing.Color.FromArgb(CType(CType(17, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.s_cgehalt_grenzhaerte.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.s_cgehalt_grenzhaerte.Marks.Callout.ArrowHeadSize = 8
        Me.s_cgehalt_grenzhaerte.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.s_cgehalt_grenzhaerte.Marks.Callout.Distance = 0
        Me.s_cgehalt_grenzhaerte.Marks.Callout.Draw3D = False
        Me.s_cgehalt_grenzhaerte.Marks.Callout.Length = 0
        Me.s_cgehalt_grenzhaerte.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.s_cgehalt_grenzhaerte.Marks.Callout.Visible = False
        Me.s_cgehalt_grenzhaerte.Pointer.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(123, Byte), Integer), CType(CType(99, Byte), Integer))
        Me.s_cgehalt_grenzhaerte.Pointer.Brush.Gradient.StartColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(123, Byte), Integer), CType(CType(99, Byte), Integer))
        Me.s_cgehalt_grenzhaerte.Pointer.Pen.Color = System.Drawing.Color.FromArgb(CType(CType(17, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.s_cgehalt_grenzhaerte.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.s_cgehalt_grenzhaerte.Title = "points4"
        Me.s_cgehalt_grenzhaerte.XValues.DataMember = "X"
        Me.s_cgehalt_grenzhaerte.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.s_cgehalt_grenzhaerte.YValues.DataMember = "Y"
        '
        's_temperatur
        '
        Me.s_temperatur.Color = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.s_temperatur.ColorEach = False
        Me.s_temperatur.LinePen.Color = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.s_temperatur.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.s_temperatur.Marks.Callout.ArrowHeadSize = 8
        Me.s_temperatur.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.s_temperatur.Marks.Callout.Distance = 0
        Me.s_temperatur.Marks.Callout.Draw3D = False
        Me.s_temperatur.Marks.Callout.Length = 10
        Me.s_temperatur.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.s_temperatur.Marks.Callout.Visible = False
        Me.s_temperatur.Title = "fastLine1"
        Me.s_temperatur.TreatNulls = Steema.TeeChart.Styles.TreatNullsStyle.Ignore
        Me.s_temperatur.XValues.DataMember = "X"
        Me.s_temperatur.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.s_temperatur.YValues.DataMember = "Y"
        '
        's_cpegel
        '
        Me.s_cpegel.Color = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(156, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.s_cpegel.ColorEach = False
        Me.s_cpegel.LinePen.Color = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(156, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.s_cpegel.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.s_cpegel.Marks.Callout.ArrowHeadSize = 8
        Me.s_cpegel.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.s_cpegel.Marks.Callout.Distance = 0
        Me.s_cpegel.Marks.Callout.Draw3D = False
        Me.s_cpegel.Marks.Callout.Length = 10
        Me.s_cpegel.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.s_cpegel.Marks.Callout.Visible = False
        Me.s_cpegel.Title = "fastLine2"
        Me.s_cpegel.TreatNulls = Steema.TeeChart.Styles.TreatNullsStyle.Ignore
        Me.s_cpegel.XValues.DataMember = "X"
        Me.s_cpegel.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.s_cpegel.YValues.DataMember = "Y"
        '
        's_randC
        '
        Me.s_randC.Color = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.s_randC.ColorEach = False
        Me.s_randC.LinePen.Color = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.s_randC.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.s_randC.Marks.Callout.ArrowHeadSize = 8
        Me.s_randC.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.s_randC.Marks.Callout.Distance = 0
        Me.s_randC.Marks.Callout.Draw3D = False
        Me.s_randC.Marks.Callout.Length = 10
        Me.s_randC.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.s_randC.Marks.Callout.Visible = False
        Me.s_randC.Title = "fastLine3"
        Me.s_randC.TreatNulls = Steema.TeeChart.Styles.TreatNullsStyle.Ignore
        Me.s_randC.XValues.DataMember = "X"
        Me.s_randC.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.s_randC.YValues.DataMember = "Y"
        '
        's_russgrenze
        '
        Me.s_russgrenze.Color = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.s_russgrenze.ColorEach = False
        Me.s_russgrenze.LinePen.Color = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.s_russgrenze.LinePen.Style = System.Drawing.Drawing2D.DashStyle.Dash
        Me.s_russgrenze.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.s_russgrenze.Marks.Callout.ArrowHeadSize = 8
        Me.s_russgrenze.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.s_russgrenze.Marks.Callout.Distance = 0
        Me.s_russgrenze.Marks.Callout.Draw3D = False
        Me.s_russgrenze.Marks.Callout.Length = 10
        Me.s_russgrenze.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.s_russgrenze.Marks.Callout.Visible = False
        Me.s_russgrenze.Title = "fastLine3"
        Me.s_russgrenze.TreatNulls = Steema.TeeChart.Styles.TreatNullsStyle.Ignore
        Me.s_russgrenze.XValues.DataMember = "X"
        Me.s_russgrenze.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.s_russgrenze.YValues.DataMember = "Y"
        '
        's_upperbound
        '
        Me.s_upperbound.Color = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(151, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.s_upperbound.ColorEach = False
        Me.s_upperbound.LinePen.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.s_upperbound.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.s_upperbound.Marks.Callout.ArrowHeadSize = 8
        Me.s_upperbound.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.s_upperbound.Marks.Callout.Distance = 0
        Me.s_upperbound.Marks.Callout.Draw3D = False
        Me.s_upperbound.Marks.Callout.Length = 10
        Me.s_upperbound.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.s_upperbound.Marks.Callout.Visible = False
        Me.s_upperbound.Title = "fastLine5"
        Me.s_upperbound.TreatNulls = Steema.TeeChart.Styles.TreatNullsStyle.Ignore
        Me.s_upperbound.XValues.DataMember = "X"
        Me.s_upperbound.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.s_upperbound.YValues.DataMember = "Y"
        '
        's_carbidgrenze_temperatur
        '
        Me.s_carbidgrenze_temperatur.Color = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(123, Byte), Integer), CType(CType(99, Byte), Integer))
        Me.s_carbidgrenze_temperatur.ColorEach = False
        Me.s_carbidgrenze_temperatur.LinePen.Color = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(123, Byte), Integer), CType(CType(99, Byte), Integer))
        Me.s_carbidgrenze_temperatur.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.s_carbidgrenze_temperatur.Marks.Callout.ArrowHeadSize = 8
        Me.s_carbidgrenze_temperatur.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.s_carbidgrenze_temperatur.Marks.Callout.Distance = 0
        Me.s_carbidgrenze_temperatur.Marks.Callout.Draw3D = False
        Me.s_carbidgrenze_temperatur.Marks.Callout.Length = 10
        Me.s_carbidgrenze_temperatur.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.s_carbidgrenze_temperatur.Marks.Callout.Visible = False
        Me.s_carbidgrenze_temperatur.Title = "fastLine6"
        Me.s_carbidgrenze_temperatur.TreatNulls = Steema.TeeChart.Styles.TreatNullsStyle.Ignore
        Me.s_carbidgrenze_temperatur.XValues.DataMember = "X"
        Me.s_carbidgrenze_temperatur.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.s_carbidgrenze_temperatur.YValues.DataMember = "Y"
        '
        'fg_Userdaten
        '
        Me.fg_Userdaten.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.fg_Userdaten.ColumnInfo = "5,1,0,0,0,110,Columns:0{Width:300;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:300;}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:0;}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.fg_Userdaten.ExtendLastCol = True
        Me.fg_Userdaten.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fg_Userdaten.Location = New System.Drawing.Point(296, 33)
        Me.fg_Userdaten.Name = "fg_Userdaten"
        Me.fg_Userdaten.Rows.DefaultSize = 22
        Me.fg_Userdaten.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.fg_Userdaten.Size = New System.Drawing.Size(592, 464)
        Me.fg_Userdaten.StyleInfo = resources.GetString("fg_Userdaten.StyleInfo")
        Me.fg_Userdaten.TabIndex = 0
        '
        'gp_datenfelder
        '
        Me.gp_datenfelder.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.gp_datenfelder.BackColor = System.Drawing.Color.Transparent
        Me.gp_datenfelder.CanvasColor = System.Drawing.SystemColors.Control
        Me.gp_datenfelder.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gp_datenfelder.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gp_datenfelder.Location = New System.Drawing.Point(127, 35)
        Me.gp_datenfelder.Name = "gp_datenfelder"
        Me.gp_datenfelder.Size = New System.Drawing.Size(930, 398)
        Me.gp_datenfelder.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.gp_datenfelder.Style.BackColorGradientAngle = 90
        Me.gp_datenfelder.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.gp_datenfelder.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_datenfelder.Style.BorderBottomWidth = 1
        Me.gp_datenfelder.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gp_datenfelder.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_datenfelder.Style.BorderLeftWidth = 1
        Me.gp_datenfelder.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_datenfelder.Style.BorderRightWidth = 1
        Me.gp_datenfelder.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_datenfelder.Style.BorderTopWidth = 1
        Me.gp_datenfelder.Style.CornerDiameter = 4
        Me.gp_datenfelder.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.gp_datenfelder.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.gp_datenfelder.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.gp_datenfelder.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        Me.gp_datenfelder.TabIndex = 17
        Me.gp_datenfelder.Text = "datenfelder"
        '
        'CtrlRecipeEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.tab_ctrl)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "CtrlRecipeEditor"
        Me.Size = New System.Drawing.Size(1190, 742)
        CType(Me.tab_ctrl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_ctrl.ResumeLayout(False)
        Me.tcp_userdaten.ResumeLayout(False)
        Me.tcp_datenfelder.ResumeLayout(False)
        Me.tcp_bezeichnung.ResumeLayout(False)
        Me.tcp_bezeichnung.PerformLayout()
        CType(Me.pb_eldetix_logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcp_loops.ResumeLayout(False)
        Me.p_loops.ResumeLayout(False)
        Me.p_loops.PerformLayout()
        Me.tcp_graph.ResumeLayout(False)
        Me.tcp_graph.PerformLayout()
        Me.tcp_programmdaten.ResumeLayout(False)
        Me.spc_editor.Panel1.ResumeLayout(False)
        Me.spc_editor.Panel1.PerformLayout()
        Me.spc_editor.Panel2.ResumeLayout(False)
        Me.spc_editor.Panel2.PerformLayout()
        Me.spc_editor.ResumeLayout(False)
        Me.gp_graph_optionen.ResumeLayout(False)
        Me.gp_graph_optionen.PerformLayout()
        Me.gp_simulation.ResumeLayout(False)
        Me.gp_simulation.PerformLayout()
        Me.tcp_programmkopf.ResumeLayout(False)
        Me.tcp_programmkopf.PerformLayout()
        CType(Me.pb_eldetix_logo3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fg_kopfdaten, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fg_werkstoff, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fg_programm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fg_Userdaten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
