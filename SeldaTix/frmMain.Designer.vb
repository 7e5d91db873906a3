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
        Me.wiz_betriebprogramm = New DevComponents.DotNetBar.Wizard
        Me.pag1_betriebsprogramm_laden = New DevComponents.DotNetBar.WizardPage
        Me.pb_betriebsprogramm_laden = New System.Windows.Forms.PictureBox
        Me.bt_upload_starten = New DevComponents.DotNetBar.ButtonX
        Me.fg_status_betriebsprogramm_laden = New BralaRen.ProgramManager.ProgramManagerCommon.ImpFGResult
        Me.pgb_upload = New DevComponents.DotNetBar.Controls.ProgressBarX
        Me.pag2_editor = New DevComponents.DotNetBar.WizardPage
        Me.my_editor = New BralaRen.ProgramManager.CtrlRecipeEditor.CtrlRecipeEditor
        Me.pag3_download_freigeben = New DevComponents.DotNetBar.WizardPage
        Me.lb_download_freigeben = New System.Windows.Forms.Label
        Me.pb_download_freigabe = New System.Windows.Forms.PictureBox
        Me.bt_freigabe = New DevComponents.DotNetBar.ButtonX
        Me.pag4_download = New DevComponents.DotNetBar.WizardPage
        Me.bt_download_starten = New DevComponents.DotNetBar.ButtonX
        Me.fg_status_download = New BralaRen.ProgramManager.ProgramManagerCommon.ImpFGResult
        Me.pgr_download = New DevComponents.DotNetBar.Controls.ProgressBarX
        Me.pb_betriebsprogramm_senden = New System.Windows.Forms.PictureBox
        Me.tim_fernbedienung = New BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer(Me.components)
        Me.tim_empfangen = New BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer(Me.components)
        Me.tim_senden = New BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer(Me.components)
        Me.tim_empfang_vergleich = New BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer(Me.components)
        Me.tim_leseberechtigung = New BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer(Me.components)
        Me.wiz_betriebprogramm.SuspendLayout()
        Me.pag1_betriebsprogramm_laden.SuspendLayout()
        CType(Me.pb_betriebsprogramm_laden, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fg_status_betriebsprogramm_laden, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag2_editor.SuspendLayout()
        Me.pag3_download_freigeben.SuspendLayout()
        CType(Me.pb_download_freigabe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag4_download.SuspendLayout()
        CType(Me.fg_status_download, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_betriebsprogramm_senden, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.RibbonControl1.Size = New System.Drawing.Size(1180, 30)
        Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonControl1.TabGroupHeight = 14
        Me.RibbonControl1.TabIndex = 0
        Me.RibbonControl1.Text = "rib_ctrl"
        '
        'wiz_betriebprogramm
        '
        Me.wiz_betriebprogramm.AutoSize = True
        Me.wiz_betriebprogramm.BackButtonAutoSize = True
        Me.wiz_betriebprogramm.BackColor = System.Drawing.Color.FromArgb(CType(CType(205, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.wiz_betriebprogramm.BackgroundImage = CType(resources.GetObject("wiz_betriebprogramm.BackgroundImage"), System.Drawing.Image)
        Me.wiz_betriebprogramm.ButtonStyle = DevComponents.DotNetBar.eWizardStyle.Office2007
        Me.wiz_betriebprogramm.CancelButtonAutoSize = True
        Me.wiz_betriebprogramm.Cursor = System.Windows.Forms.Cursors.Default
        Me.wiz_betriebprogramm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wiz_betriebprogramm.FinishButtonAutoSize = True
        Me.wiz_betriebprogramm.FinishButtonTabIndex = 3
        Me.wiz_betriebprogramm.FooterStyle.BackColor = System.Drawing.Color.Transparent
        Me.wiz_betriebprogramm.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.wiz_betriebprogramm.HeaderCaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.wiz_betriebprogramm.HeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.wiz_betriebprogramm.HeaderStyle.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.wiz_betriebprogramm.HeaderStyle.BackColorGradientAngle = 90
        Me.wiz_betriebprogramm.HeaderStyle.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.RaisedInner
        Me.wiz_betriebprogramm.HeaderStyle.BorderBottomColor = System.Drawing.Color.FromArgb(CType(CType(121, Byte), Integer), CType(CType(157, Byte), Integer), CType(CType(182, Byte), Integer))
        Me.wiz_betriebprogramm.HeaderStyle.BorderBottomWidth = 1
        Me.wiz_betriebprogramm.HeaderStyle.BorderColor = System.Drawing.SystemColors.Control
        Me.wiz_betriebprogramm.HeaderStyle.BorderLeftWidth = 1
        Me.wiz_betriebprogramm.HeaderStyle.BorderRightWidth = 1
        Me.wiz_betriebprogramm.HeaderStyle.BorderTopWidth = 1
        Me.wiz_betriebprogramm.HeaderStyle.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.wiz_betriebprogramm.HeaderStyle.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.wiz_betriebprogramm.HelpButtonAutoSize = True
        Me.wiz_betriebprogramm.HelpButtonVisible = False
        Me.wiz_betriebprogramm.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.wiz_betriebprogramm.Location = New System.Drawing.Point(4, 31)
        Me.wiz_betriebprogramm.Name = "wiz_betriebprogramm"
        Me.wiz_betriebprogramm.NextButtonAutoSize = True
        Me.wiz_betriebprogramm.Size = New System.Drawing.Size(1180, 659)
        Me.wiz_betriebprogramm.TabIndex = 10
        Me.wiz_betriebprogramm.WizardPages.AddRange(New DevComponents.DotNetBar.WizardPage() {Me.pag1_betriebsprogramm_laden, Me.pag2_editor, Me.pag3_download_freigeben, Me.pag4_download})
        '
        'pag1_betriebsprogramm_laden
        '
        Me.pag1_betriebsprogramm_laden.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pag1_betriebsprogramm_laden.AntiAlias = False
        Me.pag1_betriebsprogramm_laden.BackColor = System.Drawing.Color.Transparent
        Me.pag1_betriebsprogramm_laden.Controls.Add(Me.pb_betriebsprogramm_laden)
        Me.pag1_betriebsprogramm_laden.Controls.Add(Me.bt_upload_starten)
        Me.pag1_betriebsprogramm_laden.Controls.Add(Me.fg_status_betriebsprogramm_laden)
        Me.pag1_betriebsprogramm_laden.Controls.Add(Me.pgb_upload)
        Me.pag1_betriebsprogramm_laden.Location = New System.Drawing.Point(7, 72)
        Me.pag1_betriebsprogramm_laden.Name = "pag1_betriebsprogramm_laden"
        Me.pag1_betriebsprogramm_laden.PageTitle = "laden sie durch betätigen der taste 'upload starten' das aktuelle betriebsprogramm" & _
            " von der anlage."
        Me.pag1_betriebsprogramm_laden.Size = New System.Drawing.Size(1166, 529)
        Me.pag1_betriebsprogramm_laden.TabIndex = 7
        '
        'pb_betriebsprogramm_laden
        '
        Me.pb_betriebsprogramm_laden.Image = CType(resources.GetObject("pb_betriebsprogramm_laden.Image"), System.Drawing.Image)
        Me.pb_betriebsprogramm_laden.Location = New System.Drawing.Point(57, 24)
        Me.pb_betriebsprogramm_laden.Name = "pb_betriebsprogramm_laden"
        Me.pb_betriebsprogramm_laden.Size = New System.Drawing.Size(214, 410)
        Me.pb_betriebsprogramm_laden.TabIndex = 7
        Me.pb_betriebsprogramm_laden.TabStop = False
        '
        'bt_upload_starten
        '
        Me.bt_upload_starten.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bt_upload_starten.AutoSize = True
        Me.bt_upload_starten.Image = CType(resources.GetObject("bt_upload_starten.Image"), System.Drawing.Image)
        Me.bt_upload_starten.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.bt_upload_starten.Location = New System.Drawing.Point(695, 319)
        Me.bt_upload_starten.Name = "bt_upload_starten"
        Me.bt_upload_starten.Size = New System.Drawing.Size(145, 35)
        Me.bt_upload_starten.TabIndex = 10
        Me.bt_upload_starten.Text = "upload starten"
        '
        'fg_status_betriebsprogramm_laden
        '
        Me.fg_status_betriebsprogramm_laden.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fg_status_betriebsprogramm_laden.AllowEditing = False
        Me.fg_status_betriebsprogramm_laden.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fg_status_betriebsprogramm_laden.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fg_status_betriebsprogramm_laden.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fg_status_betriebsprogramm_laden.ColumnInfo = resources.GetString("fg_status_betriebsprogramm_laden.ColumnInfo")
        Me.fg_status_betriebsprogramm_laden.Counter = 0
        Me.fg_status_betriebsprogramm_laden.ExtendLastCol = True
        Me.fg_status_betriebsprogramm_laden.Location = New System.Drawing.Point(335, 34)
        Me.fg_status_betriebsprogramm_laden.Name = "fg_status_betriebsprogramm_laden"
        Me.fg_status_betriebsprogramm_laden.Rows.Count = 11
        Me.fg_status_betriebsprogramm_laden.Rows.DefaultSize = 19
        Me.fg_status_betriebsprogramm_laden.Rows.Fixed = 0
        Me.fg_status_betriebsprogramm_laden.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fg_status_betriebsprogramm_laden.Size = New System.Drawing.Size(825, 246)
        Me.fg_status_betriebsprogramm_laden.StyleInfo = resources.GetString("fg_status_betriebsprogramm_laden.StyleInfo")
        Me.fg_status_betriebsprogramm_laden.TabIndex = 8
        '
        'pgb_upload
        '
        Me.pgb_upload.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pgb_upload.Location = New System.Drawing.Point(335, 0)
        Me.pgb_upload.Margin = New System.Windows.Forms.Padding(4)
        Me.pgb_upload.Name = "pgb_upload"
        Me.pgb_upload.Size = New System.Drawing.Size(825, 27)
        Me.pgb_upload.TabIndex = 9
        Me.pgb_upload.Text = "pgr_upload"
        '
        'pag2_editor
        '
        Me.pag2_editor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pag2_editor.AntiAlias = False
        Me.pag2_editor.BackColor = System.Drawing.Color.Transparent
        Me.pag2_editor.Controls.Add(Me.my_editor)
        Me.pag2_editor.Location = New System.Drawing.Point(7, 72)
        Me.pag2_editor.Name = "pag2_editor"
        Me.pag2_editor.PageDescription = "< Wizard step description >"
        Me.pag2_editor.PageTitle = "< Wizard step title >"
        Me.pag2_editor.Size = New System.Drawing.Size(1166, 529)
        Me.pag2_editor.TabIndex = 8
        '
        'my_editor
        '
        Me.my_editor.BackColor = System.Drawing.Color.Transparent
        Me.my_editor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.my_editor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.my_editor.Location = New System.Drawing.Point(0, 0)
        Me.my_editor.Margin = New System.Windows.Forms.Padding(4)
        Me.my_editor.MaxGridHoehe = 433
        Me.my_editor.Name = "my_editor"
        Me.my_editor.NurLesemodus = False
        Me.my_editor.OfflineSimulationsmodus = False
        Me.my_editor.Size = New System.Drawing.Size(1166, 529)
        Me.my_editor.sperreControlEvents = False
        Me.my_editor.TabIndex = 0
        '
        'pag3_download_freigeben
        '
        Me.pag3_download_freigeben.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pag3_download_freigeben.AntiAlias = False
        Me.pag3_download_freigeben.BackColor = System.Drawing.Color.Transparent
        Me.pag3_download_freigeben.Controls.Add(Me.lb_download_freigeben)
        Me.pag3_download_freigeben.Controls.Add(Me.pb_download_freigabe)
        Me.pag3_download_freigeben.Controls.Add(Me.bt_freigabe)
        Me.pag3_download_freigeben.Location = New System.Drawing.Point(7, 72)
        Me.pag3_download_freigeben.Name = "pag3_download_freigeben"
        Me.pag3_download_freigeben.PageDescription = "< Wizard step description >"
        Me.pag3_download_freigeben.PageTitle = "< Wizard step title >"
        Me.pag3_download_freigeben.Size = New System.Drawing.Size(1166, 529)
        Me.pag3_download_freigeben.TabIndex = 9
        '
        'lb_download_freigeben
        '
        Me.lb_download_freigeben.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_download_freigeben.Location = New System.Drawing.Point(409, 1)
        Me.lb_download_freigeben.Name = "lb_download_freigeben"
        Me.lb_download_freigeben.Size = New System.Drawing.Size(744, 263)
        Me.lb_download_freigeben.TabIndex = 9
        Me.lb_download_freigeben.Text = "Label1feropfkop fkopr fe werk fe werfk pweo "
        '
        'pb_download_freigabe
        '
        Me.pb_download_freigabe.Image = CType(resources.GetObject("pb_download_freigabe.Image"), System.Drawing.Image)
        Me.pb_download_freigabe.Location = New System.Drawing.Point(95, 26)
        Me.pb_download_freigabe.Name = "pb_download_freigabe"
        Me.pb_download_freigabe.Size = New System.Drawing.Size(202, 417)
        Me.pb_download_freigabe.TabIndex = 8
        Me.pb_download_freigabe.TabStop = False
        '
        'bt_freigabe
        '
        Me.bt_freigabe.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bt_freigabe.AutoSize = True
        Me.bt_freigabe.Image = CType(resources.GetObject("bt_freigabe.Image"), System.Drawing.Image)
        Me.bt_freigabe.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.bt_freigabe.Location = New System.Drawing.Point(669, 289)
        Me.bt_freigabe.Name = "bt_freigabe"
        Me.bt_freigabe.Size = New System.Drawing.Size(121, 35)
        Me.bt_freigabe.TabIndex = 0
        Me.bt_freigabe.Text = "freigabe"
        '
        'pag4_download
        '
        Me.pag4_download.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pag4_download.AntiAlias = False
        Me.pag4_download.BackColor = System.Drawing.Color.Transparent
        Me.pag4_download.Controls.Add(Me.bt_download_starten)
        Me.pag4_download.Controls.Add(Me.fg_status_download)
        Me.pag4_download.Controls.Add(Me.pgr_download)
        Me.pag4_download.Controls.Add(Me.pb_betriebsprogramm_senden)
        Me.pag4_download.Location = New System.Drawing.Point(7, 72)
        Me.pag4_download.Name = "pag4_download"
        Me.pag4_download.PageDescription = "< Wizard step description >"
        Me.pag4_download.PageTitle = "< Wizard step title >"
        Me.pag4_download.Size = New System.Drawing.Size(1166, 529)
        Me.pag4_download.TabIndex = 10
        '
        'bt_download_starten
        '
        Me.bt_download_starten.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bt_download_starten.AutoSize = True
        Me.bt_download_starten.Image = CType(resources.GetObject("bt_download_starten.Image"), System.Drawing.Image)
        Me.bt_download_starten.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.bt_download_starten.Location = New System.Drawing.Point(695, 319)
        Me.bt_download_starten.Name = "bt_download_starten"
        Me.bt_download_starten.Size = New System.Drawing.Size(145, 35)
        Me.bt_download_starten.TabIndex = 0
        Me.bt_download_starten.Text = "download starten"
        '
        'fg_status_download
        '
        Me.fg_status_download.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fg_status_download.AllowEditing = False
        Me.fg_status_download.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fg_status_download.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fg_status_download.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fg_status_download.ColumnInfo = resources.GetString("fg_status_download.ColumnInfo")
        Me.fg_status_download.Counter = 0
        Me.fg_status_download.ExtendLastCol = True
        Me.fg_status_download.Location = New System.Drawing.Point(403, 39)
        Me.fg_status_download.Name = "fg_status_download"
        Me.fg_status_download.Rows.Count = 11
        Me.fg_status_download.Rows.DefaultSize = 19
        Me.fg_status_download.Rows.Fixed = 0
        Me.fg_status_download.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fg_status_download.Size = New System.Drawing.Size(758, 246)
        Me.fg_status_download.StyleInfo = resources.GetString("fg_status_download.StyleInfo")
        Me.fg_status_download.TabIndex = 11
        '
        'pgr_download
        '
        Me.pgr_download.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pgr_download.Location = New System.Drawing.Point(403, 5)
        Me.pgr_download.Margin = New System.Windows.Forms.Padding(4)
        Me.pgr_download.Name = "pgr_download"
        Me.pgr_download.Size = New System.Drawing.Size(758, 27)
        Me.pgr_download.TabIndex = 12
        Me.pgr_download.Text = "pgr_download"
        '
        'pb_betriebsprogramm_senden
        '
        Me.pb_betriebsprogramm_senden.Image = CType(resources.GetObject("pb_betriebsprogramm_senden.Image"), System.Drawing.Image)
        Me.pb_betriebsprogramm_senden.Location = New System.Drawing.Point(89, 19)
        Me.pb_betriebsprogramm_senden.Name = "pb_betriebsprogramm_senden"
        Me.pb_betriebsprogramm_senden.Size = New System.Drawing.Size(205, 418)
        Me.pb_betriebsprogramm_senden.TabIndex = 10
        Me.pb_betriebsprogramm_senden.TabStop = False
        '
        'tim_fernbedienung
        '
        Me.tim_fernbedienung.Enabled = True
        '
        'tim_empfangen
        '
        Me.tim_empfangen.Enabled = True
        '
        'tim_senden
        '
        Me.tim_senden.Enabled = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1188, 692)
        Me.Controls.Add(Me.wiz_betriebprogramm)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.Text = "betriebsprogramm aendern"
        Me.wiz_betriebprogramm.ResumeLayout(False)
        Me.pag1_betriebsprogramm_laden.ResumeLayout(False)
        Me.pag1_betriebsprogramm_laden.PerformLayout()
        CType(Me.pb_betriebsprogramm_laden, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fg_status_betriebsprogramm_laden, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag2_editor.ResumeLayout(False)
        Me.pag3_download_freigeben.ResumeLayout(False)
        Me.pag3_download_freigeben.PerformLayout()
        CType(Me.pb_download_freigabe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag4_download.ResumeLayout(False)
        Me.pag4_download.PerformLayout()
        CType(Me.fg_status_download, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_betriebsprogramm_senden, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents wiz_betriebprogramm As DevComponents.DotNetBar.Wizard
    Friend WithEvents pag1_betriebsprogramm_laden As DevComponents.DotNetBar.WizardPage
    Friend WithEvents fg_status_betriebsprogramm_laden As BralaRen.ProgramManager.ProgramManagerCommon.ImpFGResult
    Friend WithEvents fg_status_download As BralaRen.ProgramManager.ProgramManagerCommon.ImpFGResult
    Friend WithEvents pgb_upload As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents pb_betriebsprogramm_laden As System.Windows.Forms.PictureBox
    Friend WithEvents pag2_editor As DevComponents.DotNetBar.WizardPage
    Friend WithEvents pag3_download_freigeben As DevComponents.DotNetBar.WizardPage
    Friend WithEvents pag4_download As DevComponents.DotNetBar.WizardPage
    Friend WithEvents my_editor As BralaRen.ProgramManager.CtrlRecipeEditor.CtrlRecipeEditor
    Friend WithEvents bt_freigabe As DevComponents.DotNetBar.ButtonX
    Friend WithEvents pgr_download As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents pb_betriebsprogramm_senden As System.Windows.Forms.PictureBox
    Friend WithEvents tim_fernbedienung As BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer
    Friend WithEvents tim_empfangen As BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer
    Friend WithEvents tim_senden As BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer
    Friend WithEvents pb_download_freigabe As System.Windows.Forms.PictureBox
    Friend WithEvents lb_download_freigeben As System.Windows.Forms.Label
    Friend WithEvents bt_upload_starten As DevComponents.DotNetBar.ButtonX
    Friend WithEvents bt_download_starten As DevComponents.DotNetBar.ButtonX
    Friend WithEvents tim_empfang_vergleich As BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer
    Friend WithEvents tim_leseberechtigung As BralaRen.ProgramManager.CtrlRecipeEditor.HlpTimer

End Class
