Partial Class frmMain
    Inherits DevComponents.DotNetBar.Office2007RibbonForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.rib_ctrl = New DevComponents.DotNetBar.RibbonControl
        Me.RibbonPanel1 = New DevComponents.DotNetBar.RibbonPanel
        Me.rib_uebertragung = New DevComponents.DotNetBar.RibbonBar
        Me.my_rezept_editor = New BralaRen.ProgramManager.CtrlRecipeEditor.CtrlRecipeEditor
        Me.bi_geräteprogrammliste = New DevComponents.DotNetBar.ButtonItem
        Me.bi_rezept_download_senden = New DevComponents.DotNetBar.ButtonItem
        Me.bi_rezept_upload_empfangen = New DevComponents.DotNetBar.ButtonItem
        Me.rib_rezept = New DevComponents.DotNetBar.RibbonBar
        Me.bi_neues_rezept = New DevComponents.DotNetBar.ButtonItem
        Me.bi_rezept_speichern = New DevComponents.DotNetBar.ButtonItem
        Me.bi_rezept_speichern_unter = New DevComponents.DotNetBar.ButtonItem
        Me.bi_rezept_kopieren = New DevComponents.DotNetBar.ButtonItem
        Me.bi_rezept_schliessen = New DevComponents.DotNetBar.ButtonItem
        Me.bi_rezept_loeschen = New DevComponents.DotNetBar.ButtonItem
        Me.bi_geraetezuordnung = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonPanel2 = New DevComponents.DotNetBar.RibbonPanel
        Me.rib_verwaltung = New DevComponents.DotNetBar.RibbonBar
        Me.bi_rezept_laden = New DevComponents.DotNetBar.ButtonItem
        Me.bi_daten_reorganisieren = New DevComponents.DotNetBar.ButtonItem
        Me.bi_arbeitsverzeichnis_aendern = New DevComponents.DotNetBar.ButtonItem
        Me.bi_ecs2000_rezepte_importieren = New DevComponents.DotNetBar.ButtonItem
        Me.bi_werkstoffDB = New DevComponents.DotNetBar.ButtonItem
        Me.bi_sprachen = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonPanel4 = New DevComponents.DotNetBar.RibbonPanel
        Me.rib_drucken = New DevComponents.DotNetBar.RibbonBar
        Me.cb_drucken_rezeptdaten = New DevComponents.DotNetBar.CheckBoxItem
        Me.cb_drucken_rezeptgrid = New DevComponents.DotNetBar.CheckBoxItem
        Me.cb_drucken_graphen = New DevComponents.DotNetBar.CheckBoxItem
        Me.bi_drucken = New DevComponents.DotNetBar.ButtonItem
        Me.bi_seitenvorschau_drucken = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonPanel3 = New DevComponents.DotNetBar.RibbonPanel
        Me.rib_hilfe = New DevComponents.DotNetBar.RibbonBar
        Me.bi_hilfe_sub = New DevComponents.DotNetBar.ButtonItem
        Me.bi_hotline = New DevComponents.DotNetBar.ButtonItem
        Me.bi_info = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonPanel5 = New DevComponents.DotNetBar.RibbonPanel
        Me.rib_sicherung = New DevComponents.DotNetBar.RibbonBar
        Me.bi_werkstoffe_sichern = New DevComponents.DotNetBar.ButtonItem
        Me.bi_rezepte_sichern = New DevComponents.DotNetBar.ButtonItem
        Me.bi_werkstoffe_wiederherstellen = New DevComponents.DotNetBar.ButtonItem
        Me.bi_rezepte_wiederherstellen = New DevComponents.DotNetBar.ButtonItem
        Me.RibbonPanel6 = New DevComponents.DotNetBar.RibbonPanel
        Me.rib_modus = New DevComponents.DotNetBar.RibbonBar
        Me.rb_modus_rezeptverwaltung = New DevComponents.DotNetBar.CheckBoxItem
        Me.rb_modus_offlinediffusion = New DevComponents.DotNetBar.CheckBoxItem
        Me.rb_modus_optipro = New DevComponents.DotNetBar.CheckBoxItem
        Me.rti_rezept = New DevComponents.DotNetBar.RibbonTabItem
        Me.rti_verwaltung = New DevComponents.DotNetBar.RibbonTabItem
        Me.rti_drucken = New DevComponents.DotNetBar.RibbonTabItem
        Me.rti_modus = New DevComponents.DotNetBar.RibbonTabItem
        Me.rti_sicherung = New DevComponents.DotNetBar.RibbonTabItem
        Me.rti_hilfe = New DevComponents.DotNetBar.RibbonTabItem
        Me.bt_office_startbutton = New DevComponents.DotNetBar.Office2007StartButton
        Me.bi_benutzer_main = New DevComponents.DotNetBar.ButtonItem
        Me.bi_user_login = New DevComponents.DotNetBar.ButtonItem
        Me.bi_user_logout = New DevComponents.DotNetBar.ButtonItem
        Me.bi_farbschema = New DevComponents.DotNetBar.ButtonItem
        Me.bi_farbschema_blau = New DevComponents.DotNetBar.ButtonItem
        Me.bi_farbschema_schwarz = New DevComponents.DotNetBar.ButtonItem
        Me.bi_farbschema_silber = New DevComponents.DotNetBar.ButtonItem
        Me.bi_farbschema_vistaglass = New DevComponents.DotNetBar.ButtonItem
        Me.sl_statusleiste = New System.Windows.Forms.StatusStrip
        Me.sl_spacer_vorne = New System.Windows.Forms.ToolStripStatusLabel
        Me.sl_rezept_no_bez = New System.Windows.Forms.ToolStripStatusLabel
        Me.sl_rezept_no = New System.Windows.Forms.ToolStripStatusLabel
        Me.sl_rezept_name_bez = New System.Windows.Forms.ToolStripStatusLabel
        Me.sl_rezept_name = New System.Windows.Forms.ToolStripStatusLabel
        Me.sl_rezept_status_bez = New System.Windows.Forms.ToolStripStatusLabel
        Me.sl_status = New System.Windows.Forms.ToolStripStatusLabel
        Me.sl_anwendung_modus_bez = New System.Windows.Forms.ToolStripStatusLabel
        Me.sl_anwendung_modus = New System.Windows.Forms.ToolStripStatusLabel
        Me.sl_user_pic = New System.Windows.Forms.ToolStripStatusLabel
        Me.sl_user = New System.Windows.Forms.ToolStripStatusLabel
        Me.tim_lesemodus = New System.Windows.Forms.Timer(Me.components)
        Me.lb_bitte_anmelden = New System.Windows.Forms.Label
        Me.my_rezept_editor = New BralaRen.ProgramManager.CtrlRecipeEditor.CtrlRecipeEditor
        Me.pic_watermark = New System.Windows.Forms.PictureBox
        Me.rib_ctrl.SuspendLayout()
        Me.RibbonPanel1.SuspendLayout()
        Me.RibbonPanel2.SuspendLayout()
        Me.RibbonPanel4.SuspendLayout()
        Me.RibbonPanel3.SuspendLayout()
        Me.RibbonPanel5.SuspendLayout()
        Me.RibbonPanel6.SuspendLayout()
        Me.sl_statusleiste.SuspendLayout()
        CType(Me.pic_watermark, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rib_ctrl
        '
        Me.rib_ctrl.AutoExpand = False
        Me.rib_ctrl.CanCustomize = False
        Me.rib_ctrl.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rib_ctrl.CaptionVisible = True
        Me.rib_ctrl.Controls.Add(Me.RibbonPanel1)
        Me.rib_ctrl.Controls.Add(Me.RibbonPanel3)
        Me.rib_ctrl.Controls.Add(Me.RibbonPanel5)
        Me.rib_ctrl.Controls.Add(Me.RibbonPanel6)
        Me.rib_ctrl.Controls.Add(Me.RibbonPanel2)
        Me.rib_ctrl.Controls.Add(Me.RibbonPanel4)
        Me.rib_ctrl.Dock = System.Windows.Forms.DockStyle.Top
        Me.rib_ctrl.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.rti_rezept, Me.rti_verwaltung, Me.rti_drucken, Me.rti_modus, Me.rti_sicherung, Me.rti_hilfe})
        Me.rib_ctrl.KeyTipsFont = New System.Drawing.Font("Tahoma", 7.0!)
        Me.rib_ctrl.Location = New System.Drawing.Point(4, 1)
        Me.rib_ctrl.Margin = New System.Windows.Forms.Padding(4)
        Me.rib_ctrl.Name = "rib_ctrl"
        Me.rib_ctrl.Office2007ColorTable = DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.Black
        Me.rib_ctrl.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.rib_ctrl.QuickToolbarItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.bt_office_startbutton, Me.bi_benutzer_main, Me.bi_farbschema})
        Me.rib_ctrl.Size = New System.Drawing.Size(1221, 128)
        Me.rib_ctrl.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.rib_ctrl.TabGroupHeight = 14
        Me.rib_ctrl.TabIndex = 0
        Me.rib_ctrl.Text = "RibbonControl1"
        '
        'RibbonPanel1
        '
        Me.RibbonPanel1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonPanel1.Controls.Add(Me.rib_uebertragung)
        Me.RibbonPanel1.Controls.Add(Me.rib_rezept)
        Me.RibbonPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RibbonPanel1.Location = New System.Drawing.Point(0, 55)
        Me.RibbonPanel1.Name = "RibbonPanel1"
        Me.RibbonPanel1.Padding = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.RibbonPanel1.Size = New System.Drawing.Size(1221, 71)
        Me.RibbonPanel1.TabIndex = 1
        '
        'rib_uebertragung
        '
        Me.rib_uebertragung.AutoOverflowEnabled = False
        Me.rib_uebertragung.ContainerControlProcessDialogKey = True
        Me.rib_uebertragung.Dock = System.Windows.Forms.DockStyle.Left
        Me.rib_uebertragung.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.bi_geräteprogrammliste, Me.bi_rezept_download_senden, Me.bi_rezept_upload_empfangen})
        Me.rib_uebertragung.ItemSpacing = 10
        Me.rib_uebertragung.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.rib_uebertragung.Location = New System.Drawing.Point(815, 0)
        Me.rib_uebertragung.Name = "rib_uebertragung"
        Me.rib_uebertragung.Size = New System.Drawing.Size(433, 68)
        Me.rib_uebertragung.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.rib_uebertragung.TabIndex = 1
        Me.rib_uebertragung.Text = "übertragung"
        '
        'bi_geräteprogrammliste
        '
        Me.bi_geräteprogrammliste.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_geräteprogrammliste.Image = CType(resources.GetObject("bi_geräteprogrammliste.Image"), System.Drawing.Image)
        Me.bi_geräteprogrammliste.Name = "bi_geräteprogrammliste"
        Me.bi_geräteprogrammliste.SubItemsExpandWidth = 14
        Me.bi_geräteprogrammliste.Text = "geräteprogrammliste"
        '
        'bi_rezept_download_senden
        '
        Me.bi_rezept_download_senden.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_rezept_download_senden.Image = CType(resources.GetObject("bi_rezept_download_senden.Image"), System.Drawing.Image)
        Me.bi_rezept_download_senden.Name = "bi_rezept_download_senden"
        Me.bi_rezept_download_senden.SubItemsExpandWidth = 14
        Me.bi_rezept_download_senden.Text = "senden"
        '
        'bi_rezept_upload_empfangen
        '
        Me.bi_rezept_upload_empfangen.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_rezept_upload_empfangen.Image = CType(resources.GetObject("bi_rezept_upload_empfangen.Image"), System.Drawing.Image)
        Me.bi_rezept_upload_empfangen.Name = "bi_rezept_upload_empfangen"
        Me.bi_rezept_upload_empfangen.SubItemsExpandWidth = 14
        Me.bi_rezept_upload_empfangen.Text = "empfangen"
        '
        'rib_rezept
        '
        Me.rib_rezept.AutoOverflowEnabled = False
        Me.rib_rezept.ContainerControlProcessDialogKey = True
        Me.rib_rezept.Dock = System.Windows.Forms.DockStyle.Left
        Me.rib_rezept.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.bi_neues_rezept, Me.bi_rezept_speichern, Me.bi_rezept_speichern_unter, Me.bi_rezept_kopieren, Me.bi_rezept_schliessen, Me.bi_rezept_loeschen, Me.bi_geraetezuordnung})
        Me.rib_rezept.ItemSpacing = 10
        Me.rib_rezept.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.rib_rezept.Location = New System.Drawing.Point(3, 0)
        Me.rib_rezept.Name = "rib_rezept"
        Me.rib_rezept.Size = New System.Drawing.Size(812, 68)
        Me.rib_rezept.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.rib_rezept.TabIndex = 0
        Me.rib_rezept.Text = "rezept"
        '
        'bi_neues_rezept
        '
        Me.bi_neues_rezept.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_neues_rezept.Icon = CType(resources.GetObject("bi_neues_rezept.Icon"), System.Drawing.Icon)
        Me.bi_neues_rezept.Name = "bi_neues_rezept"
        Me.bi_neues_rezept.SubItemsExpandWidth = 14
        Me.bi_neues_rezept.Text = "neu"
        '
        'bi_rezept_speichern
        '
        Me.bi_rezept_speichern.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_rezept_speichern.Icon = CType(resources.GetObject("bi_rezept_speichern.Icon"), System.Drawing.Icon)
        Me.bi_rezept_speichern.Name = "bi_rezept_speichern"
        Me.bi_rezept_speichern.SubItemsExpandWidth = 14
        Me.bi_rezept_speichern.Text = "ButtonItem1"
        '
        'bi_rezept_speichern_unter
        '
        Me.bi_rezept_speichern_unter.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_rezept_speichern_unter.Image = CType(resources.GetObject("bi_rezept_speichern_unter.Image"), System.Drawing.Image)
        Me.bi_rezept_speichern_unter.Name = "bi_rezept_speichern_unter"
        Me.bi_rezept_speichern_unter.Text = "speichern unter"
        '
        'bi_rezept_kopieren
        '
        Me.bi_rezept_kopieren.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_rezept_kopieren.Icon = CType(resources.GetObject("bi_rezept_kopieren.Icon"), System.Drawing.Icon)
        Me.bi_rezept_kopieren.Name = "bi_rezept_kopieren"
        Me.bi_rezept_kopieren.SubItemsExpandWidth = 14
        Me.bi_rezept_kopieren.Text = "kopieren"
        '
        'bi_rezept_schliessen
        '
        Me.bi_rezept_schliessen.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_rezept_schliessen.Icon = CType(resources.GetObject("bi_rezept_schliessen.Icon"), System.Drawing.Icon)
        Me.bi_rezept_schliessen.Name = "bi_rezept_schliessen"
        Me.bi_rezept_schliessen.SubItemsExpandWidth = 14
        Me.bi_rezept_schliessen.Text = "schliessen"
        '
        'bi_rezept_loeschen
        '
        Me.bi_rezept_loeschen.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_rezept_loeschen.Icon = CType(resources.GetObject("bi_rezept_loeschen.Icon"), System.Drawing.Icon)
        Me.bi_rezept_loeschen.Name = "bi_rezept_loeschen"
        Me.bi_rezept_loeschen.SubItemsExpandWidth = 14
        Me.bi_rezept_loeschen.Text = "löschen"
        '
        'bi_geraetezuordnung
        '
        Me.bi_geraetezuordnung.BeginGroup = True
        Me.bi_geraetezuordnung.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_geraetezuordnung.Icon = CType(resources.GetObject("bi_geraetezuordnung.Icon"), System.Drawing.Icon)
        Me.bi_geraetezuordnung.Name = "bi_geraetezuordnung"
        Me.bi_geraetezuordnung.SubItemsExpandWidth = 14
        Me.bi_geraetezuordnung.Text = "geraetezuordnung"
        '
        'RibbonPanel2
        '
        Me.RibbonPanel2.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonPanel2.Controls.Add(Me.rib_verwaltung)
        Me.RibbonPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RibbonPanel2.Location = New System.Drawing.Point(0, 55)
        Me.RibbonPanel2.Name = "RibbonPanel2"
        Me.RibbonPanel2.Padding = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.RibbonPanel2.Size = New System.Drawing.Size(1221, 71)
        Me.RibbonPanel2.TabIndex = 2
        Me.RibbonPanel2.Visible = False
        '
        'rib_verwaltung
        '
        Me.rib_verwaltung.AutoOverflowEnabled = False
        Me.rib_verwaltung.ContainerControlProcessDialogKey = True
        Me.rib_verwaltung.Dock = System.Windows.Forms.DockStyle.Left
        Me.rib_verwaltung.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.bi_rezept_laden, Me.bi_daten_reorganisieren, Me.bi_arbeitsverzeichnis_aendern, Me.bi_ecs2000_rezepte_importieren, Me.bi_werkstoffDB, Me.bi_sprachen})
        Me.rib_verwaltung.ItemSpacing = 25
        Me.rib_verwaltung.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.rib_verwaltung.Location = New System.Drawing.Point(3, 0)
        Me.rib_verwaltung.Name = "rib_verwaltung"
        Me.rib_verwaltung.Size = New System.Drawing.Size(1218, 68)
        Me.rib_verwaltung.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.rib_verwaltung.TabIndex = 0
        Me.rib_verwaltung.Text = "verwaltung"
        '
        'bi_rezept_laden
        '
        Me.bi_rezept_laden.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_rezept_laden.Icon = CType(resources.GetObject("bi_rezept_laden.Icon"), System.Drawing.Icon)
        Me.bi_rezept_laden.Name = "bi_rezept_laden"
        Me.bi_rezept_laden.SubItemsExpandWidth = 14
        Me.bi_rezept_laden.Text = "rezeptübersicht"
        '
        'bi_daten_reorganisieren
        '
        Me.bi_daten_reorganisieren.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_daten_reorganisieren.Icon = CType(resources.GetObject("bi_daten_reorganisieren.Icon"), System.Drawing.Icon)
        Me.bi_daten_reorganisieren.Name = "bi_daten_reorganisieren"
        Me.bi_daten_reorganisieren.SubItemsExpandWidth = 14
        Me.bi_daten_reorganisieren.Text = "daten reorganisieren"
        '
        'bi_arbeitsverzeichnis_aendern
        '
        Me.bi_arbeitsverzeichnis_aendern.BeginGroup = True
        Me.bi_arbeitsverzeichnis_aendern.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_arbeitsverzeichnis_aendern.Image = CType(resources.GetObject("bi_arbeitsverzeichnis_aendern.Image"), System.Drawing.Image)
        Me.bi_arbeitsverzeichnis_aendern.Name = "bi_arbeitsverzeichnis_aendern"
        Me.bi_arbeitsverzeichnis_aendern.SubItemsExpandWidth = 14
        Me.bi_arbeitsverzeichnis_aendern.Text = "arbeitsverzeichnis ändern"
        '
        'bi_ecs2000_rezepte_importieren
        '
        Me.bi_ecs2000_rezepte_importieren.BeginGroup = True
        Me.bi_ecs2000_rezepte_importieren.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_ecs2000_rezepte_importieren.Image = CType(resources.GetObject("bi_ecs2000_rezepte_importieren.Image"), System.Drawing.Image)
        Me.bi_ecs2000_rezepte_importieren.Name = "bi_ecs2000_rezepte_importieren"
        Me.bi_ecs2000_rezepte_importieren.SubItemsExpandWidth = 14
        Me.bi_ecs2000_rezepte_importieren.Text = "rezepte_importieren"
        '
        'bi_werkstoffDB
        '
        Me.bi_werkstoffDB.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_werkstoffDB.Icon = CType(resources.GetObject("bi_werkstoffDB.Icon"), System.Drawing.Icon)
        Me.bi_werkstoffDB.Name = "bi_werkstoffDB"
        Me.bi_werkstoffDB.SubItemsExpandWidth = 14
        Me.bi_werkstoffDB.Text = "bi_werkstoffDB"
        '
        'bi_sprachen
        '
        Me.bi_sprachen.AutoExpandOnClick = True
        Me.bi_sprachen.BeginGroup = True
        Me.bi_sprachen.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_sprachen.Icon = CType(resources.GetObject("bi_sprachen.Icon"), System.Drawing.Icon)
        Me.bi_sprachen.Name = "bi_sprachen"
        Me.bi_sprachen.SubItemsExpandWidth = 14
        Me.bi_sprachen.Text = "sprachen"
        '
        'RibbonPanel4
        '
        Me.RibbonPanel4.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonPanel4.Controls.Add(Me.rib_drucken)
        Me.RibbonPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RibbonPanel4.Location = New System.Drawing.Point(0, 55)
        Me.RibbonPanel4.Name = "RibbonPanel4"
        Me.RibbonPanel4.Padding = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.RibbonPanel4.Size = New System.Drawing.Size(1221, 71)
        Me.RibbonPanel4.TabIndex = 4
        Me.RibbonPanel4.Visible = False
        '
        'rib_drucken
        '
        Me.rib_drucken.AutoOverflowEnabled = False
        Me.rib_drucken.ContainerControlProcessDialogKey = True
        Me.rib_drucken.Dock = System.Windows.Forms.DockStyle.Left
        Me.rib_drucken.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.cb_drucken_rezeptdaten, Me.cb_drucken_rezeptgrid, Me.cb_drucken_graphen, Me.bi_drucken, Me.bi_seitenvorschau_drucken})
        Me.rib_drucken.ItemSpacing = 25
        Me.rib_drucken.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.rib_drucken.Location = New System.Drawing.Point(3, 0)
        Me.rib_drucken.Name = "rib_drucken"
        Me.rib_drucken.Size = New System.Drawing.Size(523, 68)
        Me.rib_drucken.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.rib_drucken.TabIndex = 0
        Me.rib_drucken.Text = "drucken"
        '
        'cb_drucken_rezeptdaten
        '
        Me.cb_drucken_rezeptdaten.Name = "cb_drucken_rezeptdaten"
        Me.cb_drucken_rezeptdaten.Text = "rezeptdaten"
        '
        'cb_drucken_rezeptgrid
        '
        Me.cb_drucken_rezeptgrid.Name = "cb_drucken_rezeptgrid"
        Me.cb_drucken_rezeptgrid.Text = "rezeptgrid"
        '
        'cb_drucken_graphen
        '
        Me.cb_drucken_graphen.Name = "cb_drucken_graphen"
        Me.cb_drucken_graphen.Text = "graph"
        '
        'bi_drucken
        '
        Me.bi_drucken.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_drucken.Icon = CType(resources.GetObject("bi_drucken.Icon"), System.Drawing.Icon)
        Me.bi_drucken.Name = "bi_drucken"
        Me.bi_drucken.SubItemsExpandWidth = 14
        Me.bi_drucken.Text = "drucken"
        '
        'bi_seitenvorschau_drucken
        '
        Me.bi_seitenvorschau_drucken.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_seitenvorschau_drucken.Icon = CType(resources.GetObject("bi_seitenvorschau_drucken.Icon"), System.Drawing.Icon)
        Me.bi_seitenvorschau_drucken.Name = "bi_seitenvorschau_drucken"
        Me.bi_seitenvorschau_drucken.SubItemsExpandWidth = 14
        Me.bi_seitenvorschau_drucken.Text = "vorschau"
        '
        'RibbonPanel3
        '
        Me.RibbonPanel3.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonPanel3.Controls.Add(Me.rib_hilfe)
        Me.RibbonPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RibbonPanel3.Location = New System.Drawing.Point(0, 55)
        Me.RibbonPanel3.Name = "RibbonPanel3"
        Me.RibbonPanel3.Padding = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.RibbonPanel3.Size = New System.Drawing.Size(1221, 71)
        Me.RibbonPanel3.TabIndex = 3
        Me.RibbonPanel3.Visible = False
        '
        'rib_hilfe
        '
        Me.rib_hilfe.AutoOverflowEnabled = False
        Me.rib_hilfe.ContainerControlProcessDialogKey = True
        Me.rib_hilfe.Dock = System.Windows.Forms.DockStyle.Left
        Me.rib_hilfe.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.bi_hilfe_sub, Me.bi_hotline, Me.bi_info})
        Me.rib_hilfe.ItemSpacing = 25
        Me.rib_hilfe.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.rib_hilfe.Location = New System.Drawing.Point(3, 0)
        Me.rib_hilfe.Name = "rib_hilfe"
        Me.rib_hilfe.Size = New System.Drawing.Size(461, 68)
        Me.rib_hilfe.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.rib_hilfe.TabIndex = 0
        Me.rib_hilfe.Text = "hilfe"
        '
        'bi_hilfe_sub
        '
        Me.bi_hilfe_sub.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_hilfe_sub.Icon = CType(resources.GetObject("bi_hilfe_sub.Icon"), System.Drawing.Icon)
        Me.bi_hilfe_sub.Name = "bi_hilfe_sub"
        Me.bi_hilfe_sub.SubItemsExpandWidth = 14
        Me.bi_hilfe_sub.Text = "hilfe ji"
        '
        'bi_hotline
        '
        Me.bi_hotline.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_hotline.Icon = CType(resources.GetObject("bi_hotline.Icon"), System.Drawing.Icon)
        Me.bi_hotline.Name = "bi_hotline"
        Me.bi_hotline.SubItemsExpandWidth = 14
        Me.bi_hotline.Text = "hotline iji"
        '
        'bi_info
        '
        Me.bi_info.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_info.Icon = CType(resources.GetObject("bi_info.Icon"), System.Drawing.Icon)
        Me.bi_info.Name = "bi_info"
        Me.bi_info.SubItemsExpandWidth = 14
        Me.bi_info.Text = "info ji"
        '
        'RibbonPanel5
        '
        Me.RibbonPanel5.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonPanel5.Controls.Add(Me.rib_sicherung)
        Me.RibbonPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RibbonPanel5.Location = New System.Drawing.Point(0, 55)
        Me.RibbonPanel5.Name = "RibbonPanel5"
        Me.RibbonPanel5.Padding = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.RibbonPanel5.Size = New System.Drawing.Size(1221, 71)
        Me.RibbonPanel5.TabIndex = 5
        Me.RibbonPanel5.Visible = False
        '
        'rib_sicherung
        '
        Me.rib_sicherung.AutoOverflowEnabled = False
        Me.rib_sicherung.ContainerControlProcessDialogKey = True
        Me.rib_sicherung.Dock = System.Windows.Forms.DockStyle.Left
        Me.rib_sicherung.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.bi_werkstoffe_sichern, Me.bi_rezepte_sichern, Me.bi_werkstoffe_wiederherstellen, Me.bi_rezepte_wiederherstellen})
        Me.rib_sicherung.ItemSpacing = 25
        Me.rib_sicherung.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.rib_sicherung.Location = New System.Drawing.Point(3, 0)
        Me.rib_sicherung.Name = "rib_sicherung"
        Me.rib_sicherung.Size = New System.Drawing.Size(768, 68)
        Me.rib_sicherung.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.rib_sicherung.TabIndex = 0
        Me.rib_sicherung.Text = "sicherung"
        '
        'bi_werkstoffe_sichern
        '
        Me.bi_werkstoffe_sichern.BeginGroup = True
        Me.bi_werkstoffe_sichern.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_werkstoffe_sichern.Icon = CType(resources.GetObject("bi_werkstoffe_sichern.Icon"), System.Drawing.Icon)
        Me.bi_werkstoffe_sichern.Name = "bi_werkstoffe_sichern"
        Me.bi_werkstoffe_sichern.SubItemsExpandWidth = 14
        Me.bi_werkstoffe_sichern.Text = "werkstoffe sichern"
        '
        'bi_rezepte_sichern
        '
        Me.bi_rezepte_sichern.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_rezepte_sichern.Icon = CType(resources.GetObject("bi_rezepte_sichern.Icon"), System.Drawing.Icon)
        Me.bi_rezepte_sichern.Name = "bi_rezepte_sichern"
        Me.bi_rezepte_sichern.SubItemsExpandWidth = 14
        Me.bi_rezepte_sichern.Text = "rezepte sichern"
        '
        'bi_werkstoffe_wiederherstellen
        '
        Me.bi_werkstoffe_wiederherstellen.BeginGroup = True
        Me.bi_werkstoffe_wiederherstellen.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_werkstoffe_wiederherstellen.Icon = CType(resources.GetObject("bi_werkstoffe_wiederherstellen.Icon"), System.Drawing.Icon)
        Me.bi_werkstoffe_wiederherstellen.Name = "bi_werkstoffe_wiederherstellen"
        Me.bi_werkstoffe_wiederherstellen.SubItemsExpandWidth = 14
        Me.bi_werkstoffe_wiederherstellen.Text = "werkstoffe wiederherstellen"
        '
        'bi_rezepte_wiederherstellen
        '
        Me.bi_rezepte_wiederherstellen.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_rezepte_wiederherstellen.Icon = CType(resources.GetObject("bi_rezepte_wiederherstellen.Icon"), System.Drawing.Icon)
        Me.bi_rezepte_wiederherstellen.Name = "bi_rezepte_wiederherstellen"
        Me.bi_rezepte_wiederherstellen.SubItemsExpandWidth = 14
        Me.bi_rezepte_wiederherstellen.Text = "rezepte wiederherstellen"
        '
        'RibbonPanel6
        '
        Me.RibbonPanel6.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonPanel6.Controls.Add(Me.rib_modus)
        Me.RibbonPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RibbonPanel6.Location = New System.Drawing.Point(0, 55)
        Me.RibbonPanel6.Name = "RibbonPanel6"
        Me.RibbonPanel6.Padding = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.RibbonPanel6.Size = New System.Drawing.Size(1221, 71)
        Me.RibbonPanel6.TabIndex = 6
        Me.RibbonPanel6.Visible = False
        '
        'rib_modus
        '
        Me.rib_modus.AutoOverflowEnabled = False
        Me.rib_modus.ContainerControlProcessDialogKey = True
        Me.rib_modus.Dock = System.Windows.Forms.DockStyle.Left
        Me.rib_modus.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.rb_modus_rezeptverwaltung, Me.rb_modus_offlinediffusion, Me.rb_modus_optipro})
        Me.rib_modus.ItemSpacing = 25
        Me.rib_modus.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.rib_modus.Location = New System.Drawing.Point(3, 0)
        Me.rib_modus.Name = "rib_modus"
        Me.rib_modus.Size = New System.Drawing.Size(401, 68)
        Me.rib_modus.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.rib_modus.TabIndex = 0
        Me.rib_modus.Text = "modus"
        '
        'rb_modus_rezeptverwaltung
        '
        Me.rb_modus_rezeptverwaltung.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.rb_modus_rezeptverwaltung.Name = "rb_modus_rezeptverwaltung"
        Me.rb_modus_rezeptverwaltung.Text = "rezeptverwaltung"
        '
        'rb_modus_offlinediffusion
        '
        Me.rb_modus_offlinediffusion.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.rb_modus_offlinediffusion.Name = "rb_modus_offlinediffusion"
        Me.rb_modus_offlinediffusion.Text = "offline-diffusion"
        '
        'rb_modus_optipro
        '
        Me.rb_modus_optipro.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.rb_modus_optipro.Name = "rb_modus_optipro"
        Me.rb_modus_optipro.Text = "optipro"
        '
        'rti_rezept
        '
        Me.rti_rezept.Checked = True
        Me.rti_rezept.Name = "rti_rezept"
        Me.rti_rezept.Panel = Me.RibbonPanel1
        Me.rti_rezept.Text = "rezept"
        '
        'rti_verwaltung
        '
        Me.rti_verwaltung.Name = "rti_verwaltung"
        Me.rti_verwaltung.Panel = Me.RibbonPanel2
        Me.rti_verwaltung.Text = "verwaltung"
        '
        'rti_drucken
        '
        Me.rti_drucken.Name = "rti_drucken"
        Me.rti_drucken.Panel = Me.RibbonPanel4
        Me.rti_drucken.Text = "drucken"
        '
        'rti_modus
        '
        Me.rti_modus.Name = "rti_modus"
        Me.rti_modus.Panel = Me.RibbonPanel6
        Me.rti_modus.Text = "modus"
        '
        'rti_sicherung
        '
        Me.rti_sicherung.Name = "rti_sicherung"
        Me.rti_sicherung.Panel = Me.RibbonPanel5
        Me.rti_sicherung.Text = "sicherung"
        '
        'rti_hilfe
        '
        Me.rti_hilfe.Name = "rti_hilfe"
        Me.rti_hilfe.Panel = Me.RibbonPanel3
        Me.rti_hilfe.Text = "?"
        '
        'bt_office_startbutton
        '
        Me.bt_office_startbutton.AutoCollapseOnClick = False
        Me.bt_office_startbutton.CanCustomize = False
        Me.bt_office_startbutton.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Image
        Me.bt_office_startbutton.Icon = CType(resources.GetObject("bt_office_startbutton.Icon"), System.Drawing.Icon)
        Me.bt_office_startbutton.ImagePaddingHorizontal = 2
        Me.bt_office_startbutton.ImagePaddingVertical = 2
        Me.bt_office_startbutton.Name = "bt_office_startbutton"
        Me.bt_office_startbutton.ShowSubItems = False
        Me.bt_office_startbutton.Text = "&File"
        '
        'bi_benutzer_main
        '
        Me.bi_benutzer_main.AutoExpandOnClick = True
        Me.bi_benutzer_main.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_benutzer_main.Icon = CType(resources.GetObject("bi_benutzer_main.Icon"), System.Drawing.Icon)
        Me.bi_benutzer_main.Name = "bi_benutzer_main"
        Me.bi_benutzer_main.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.bi_user_login, Me.bi_user_logout})
        Me.bi_benutzer_main.Text = "benutzer"
        '
        'bi_user_login
        '
        Me.bi_user_login.Icon = CType(resources.GetObject("bi_user_login.Icon"), System.Drawing.Icon)
        Me.bi_user_login.Name = "bi_user_login"
        Me.bi_user_login.Text = "login"
        '
        'bi_user_logout
        '
        Me.bi_user_logout.Icon = CType(resources.GetObject("bi_user_logout.Icon"), System.Drawing.Icon)
        Me.bi_user_logout.Name = "bi_user_logout"
        Me.bi_user_logout.Text = "logout"
        '
        'bi_farbschema
        '
        Me.bi_farbschema.AutoExpandOnClick = True
        Me.bi_farbschema.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_farbschema.Icon = CType(resources.GetObject("bi_farbschema.Icon"), System.Drawing.Icon)
        Me.bi_farbschema.Name = "bi_farbschema"
        Me.bi_farbschema.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.bi_farbschema_blau, Me.bi_farbschema_schwarz, Me.bi_farbschema_silber, Me.bi_farbschema_vistaglass})
        Me.bi_farbschema.Text = "farbschema"
        '
        'bi_farbschema_blau
        '
        Me.bi_farbschema_blau.Name = "bi_farbschema_blau"
        Me.bi_farbschema_blau.Text = "blau"
        '
        'bi_farbschema_schwarz
        '
        Me.bi_farbschema_schwarz.Name = "bi_farbschema_schwarz"
        Me.bi_farbschema_schwarz.Text = "schwarz"
        '
        'bi_farbschema_silber
        '
        Me.bi_farbschema_silber.Name = "bi_farbschema_silber"
        Me.bi_farbschema_silber.Text = "silber"
        '
        'bi_farbschema_vistaglass
        '
        Me.bi_farbschema_vistaglass.Name = "bi_farbschema_vistaglass"
        Me.bi_farbschema_vistaglass.Text = "vistaglass"
        '
        'sl_statusleiste
        '
        Me.sl_statusleiste.BackColor = System.Drawing.Color.Transparent
        Me.sl_statusleiste.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sl_statusleiste.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sl_spacer_vorne, Me.sl_rezept_no_bez, Me.sl_rezept_no, Me.sl_rezept_name_bez, Me.sl_rezept_name, Me.sl_rezept_status_bez, Me.sl_status, Me.sl_anwendung_modus_bez, Me.sl_anwendung_modus, Me.sl_user_pic, Me.sl_user})
        Me.sl_statusleiste.Location = New System.Drawing.Point(4, 844)
        Me.sl_statusleiste.Name = "sl_statusleiste"
        Me.sl_statusleiste.Size = New System.Drawing.Size(1221, 22)
        Me.sl_statusleiste.TabIndex = 7
        Me.sl_statusleiste.Text = "StatusStrip1"
        '
        'sl_spacer_vorne
        '
        Me.sl_spacer_vorne.AutoSize = False
        Me.sl_spacer_vorne.Name = "sl_spacer_vorne"
        Me.sl_spacer_vorne.Size = New System.Drawing.Size(13, 17)
        '
        'sl_rezept_no_bez
        '
        Me.sl_rezept_no_bez.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sl_rezept_no_bez.Name = "sl_rezept_no_bez"
        Me.sl_rezept_no_bez.Size = New System.Drawing.Size(121, 17)
        Me.sl_rezept_no_bez.Text = "sl_rezept_no_bez"
        Me.sl_rezept_no_bez.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'sl_rezept_no
        '
        Me.sl_rezept_no.AutoSize = False
        Me.sl_rezept_no.Name = "sl_rezept_no"
        Me.sl_rezept_no.Size = New System.Drawing.Size(100, 17)
        Me.sl_rezept_no.Text = "rezept_no"
        '
        'sl_rezept_name_bez
        '
        Me.sl_rezept_name_bez.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sl_rezept_name_bez.Name = "sl_rezept_name_bez"
        Me.sl_rezept_name_bez.Size = New System.Drawing.Size(141, 17)
        Me.sl_rezept_name_bez.Text = "sl_rezept_name_bez"
        Me.sl_rezept_name_bez.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'sl_rezept_name
        '
        Me.sl_rezept_name.AutoSize = False
        Me.sl_rezept_name.Name = "sl_rezept_name"
        Me.sl_rezept_name.Size = New System.Drawing.Size(250, 17)
        Me.sl_rezept_name.Text = "rezeptname"
        '
        'sl_rezept_status_bez
        '
        Me.sl_rezept_status_bez.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sl_rezept_status_bez.Name = "sl_rezept_status_bez"
        Me.sl_rezept_status_bez.Size = New System.Drawing.Size(143, 17)
        Me.sl_rezept_status_bez.Text = "sl_rezept_status_bez"
        Me.sl_rezept_status_bez.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'sl_status
        '
        Me.sl_status.AutoSize = False
        Me.sl_status.Name = "sl_status"
        Me.sl_status.Size = New System.Drawing.Size(140, 17)
        Me.sl_status.Text = "status"
        '
        'sl_anwendung_modus_bez
        '
        Me.sl_anwendung_modus_bez.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sl_anwendung_modus_bez.Name = "sl_anwendung_modus_bez"
        Me.sl_anwendung_modus_bez.Size = New System.Drawing.Size(50, 17)
        Me.sl_anwendung_modus_bez.Text = "modus"
        '
        'sl_anwendung_modus
        '
        Me.sl_anwendung_modus.Name = "sl_anwendung_modus"
        Me.sl_anwendung_modus.Size = New System.Drawing.Size(133, 17)
        Me.sl_anwendung_modus.Text = "sl_anwendung_modus"
        '
        'sl_user_pic
        '
        Me.sl_user_pic.AutoSize = False
        Me.sl_user_pic.Image = CType(resources.GetObject("sl_user_pic.Image"), System.Drawing.Image)
        Me.sl_user_pic.Name = "sl_user_pic"
        Me.sl_user_pic.Size = New System.Drawing.Size(35, 17)
        '
        'sl_user
        '
        Me.sl_user.Name = "sl_user"
        Me.sl_user.Size = New System.Drawing.Size(47, 17)
        Me.sl_user.Text = "sl_user"
        '
        'tim_lesemodus
        '
        Me.tim_lesemodus.Interval = 10
        '
        'lb_bitte_anmelden
        '
        Me.lb_bitte_anmelden.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lb_bitte_anmelden.AutoSize = True
        Me.lb_bitte_anmelden.BackColor = System.Drawing.Color.Transparent
        Me.lb_bitte_anmelden.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_bitte_anmelden.Location = New System.Drawing.Point(466, 409)
        Me.lb_bitte_anmelden.Name = "lb_bitte_anmelden"
        Me.lb_bitte_anmelden.Size = New System.Drawing.Size(292, 42)
        Me.lb_bitte_anmelden.TabIndex = 10
        Me.lb_bitte_anmelden.Text = "bitte anmelden..."
        Me.lb_bitte_anmelden.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lb_bitte_anmelden.Visible = False
        '
        'my_rezept_editor
        '
        Me.my_rezept_editor.BackColor = System.Drawing.Color.Transparent
        Me.my_rezept_editor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.my_rezept_editor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.my_rezept_editor.Location = New System.Drawing.Point(4, 129)
        Me.my_rezept_editor.Margin = New System.Windows.Forms.Padding(4)
        Me.my_rezept_editor.MaxGridHoehe = 619
        Me.my_rezept_editor.Name = "my_rezept_editor"
        Me.my_rezept_editor.NurLesemodus = False
        Me.my_rezept_editor.OfflineSimulationsmodus = False
        Me.my_rezept_editor.Size = New System.Drawing.Size(1221, 715)
        Me.my_rezept_editor.sperreControlEvents = False
        Me.my_rezept_editor.TabIndex = 8
        '
        'pic_watermark
        '
        Me.pic_watermark.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.pic_watermark.BackColor = System.Drawing.Color.Transparent
        Me.pic_watermark.InitialImage = Nothing
        Me.pic_watermark.Location = New System.Drawing.Point(410, 344)
        Me.pic_watermark.Name = "pic_watermark"
        Me.pic_watermark.Size = New System.Drawing.Size(401, 90)
        Me.pic_watermark.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pic_watermark.TabIndex = 9
        Me.pic_watermark.TabStop = False
        '
        'frmMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1229, 868)
        Me.Controls.Add(Me.lb_bitte_anmelden)
        Me.Controls.Add(Me.my_rezept_editor)
        Me.Controls.Add(Me.sl_statusleiste)
        Me.Controls.Add(Me.rib_ctrl)
        Me.Controls.Add(Me.pic_watermark)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(1024, 768)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Rezeptverwaltung -  Muster Firma"
        Me.rib_ctrl.ResumeLayout(False)
        Me.rib_ctrl.PerformLayout()
        Me.RibbonPanel1.ResumeLayout(False)
        Me.RibbonPanel2.ResumeLayout(False)
        Me.RibbonPanel4.ResumeLayout(False)
        Me.RibbonPanel3.ResumeLayout(False)
        Me.RibbonPanel5.ResumeLayout(False)
        Me.RibbonPanel6.ResumeLayout(False)
        Me.sl_statusleiste.ResumeLayout(False)
        Me.sl_statusleiste.PerformLayout()
        CType(Me.pic_watermark, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
