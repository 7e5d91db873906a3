<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UCRecipeGroupSelection
    Inherits System.Windows.Forms.UserControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UCRecipeGroupSelection))
        Me.rib_filter = New DevComponents.DotNetBar.RibbonBar
        Me.bi_drucken = New DevComponents.DotNetBar.ButtonItem
        Me.rib_rezept = New DevComponents.DotNetBar.RibbonBar
        Me.bi_rezept_loeschen = New DevComponents.DotNetBar.ButtonItem
        Me.bi_rezept_sichern = New DevComponents.DotNetBar.ButtonItem
        Me.rib_geraete = New DevComponents.DotNetBar.RibbonBar
        Me.bi_geraete_programmliste = New DevComponents.DotNetBar.ButtonItem
        Me.bi_geraete_download = New DevComponents.DotNetBar.ButtonItem
        Me.bi_geraete_uplaod = New DevComponents.DotNetBar.ButtonItem
        Me.bi_geraetezuordnung = New DevComponents.DotNetBar.ButtonItem
        Me.bi_geraetezuordnung_mit_kopie = New DevComponents.DotNetBar.ButtonItem
        Me.rib_bar = New DevComponents.DotNetBar.RibbonBar
        Me.bi_gruppierung_aufheben = New DevComponents.DotNetBar.ButtonItem
        Me.bi_filter_aufheben = New DevComponents.DotNetBar.ButtonItem
        Me.bi_alle_aufklappen = New DevComponents.DotNetBar.ButtonItem
        Me.bi_alle_zuklappen = New DevComponents.DotNetBar.ButtonItem
        Me.bi_filterrow = New DevComponents.DotNetBar.ButtonItem
        Me.bi_grouparea = New DevComponents.DotNetBar.ButtonItem
        Me.my_flexGroupControl = New myFlexGroupRecipes
        Me.pd_uebersicht = New BralaRen.ProgramManager.CtrlRecipeSelection.HlpUebersichtDrucken
        CType(Me.my_flexGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rib_filter
        '
        Me.rib_filter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rib_filter.AutoOverflowEnabled = False
        Me.rib_filter.ContainerControlProcessDialogKey = True
        Me.rib_filter.HorizontalItemAlignment = DevComponents.DotNetBar.eHorizontalItemsAlignment.Center
        Me.rib_filter.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.bi_drucken})
        Me.rib_filter.ItemSpacing = 15
        Me.rib_filter.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.rib_filter.Location = New System.Drawing.Point(836, 609)
        Me.rib_filter.Name = "rib_filter"
        Me.rib_filter.Size = New System.Drawing.Size(129, 34)
        Me.rib_filter.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.rib_filter.TabIndex = 16
        Me.rib_filter.Text = "RibbonBar1"
        Me.rib_filter.TitleVisible = False
        '
        'bi_drucken
        '
        Me.bi_drucken.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_drucken.Icon = CType(resources.GetObject("bi_drucken.Icon"), System.Drawing.Icon)
        Me.bi_drucken.Name = "bi_drucken"
        Me.bi_drucken.SubItemsExpandWidth = 14
        Me.bi_drucken.Text = "drucken"
        '
        'rib_rezept
        '
        Me.rib_rezept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rib_rezept.AutoOverflowEnabled = True
        Me.rib_rezept.ContainerControlProcessDialogKey = True
        Me.rib_rezept.HorizontalItemAlignment = DevComponents.DotNetBar.eHorizontalItemsAlignment.Center
        Me.rib_rezept.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.bi_rezept_loeschen, Me.bi_rezept_sichern})
        Me.rib_rezept.ItemSpacing = 10
        Me.rib_rezept.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.rib_rezept.Location = New System.Drawing.Point(977, 608)
        Me.rib_rezept.Name = "rib_rezept"
        Me.rib_rezept.Size = New System.Drawing.Size(193, 34)
        Me.rib_rezept.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.rib_rezept.TabIndex = 15
        Me.rib_rezept.Text = "RibbonBar1"
        Me.rib_rezept.TitleVisible = False
        '
        'bi_rezept_loeschen
        '
        Me.bi_rezept_loeschen.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_rezept_loeschen.Image = CType(resources.GetObject("bi_rezept_loeschen.Image"), System.Drawing.Image)
        Me.bi_rezept_loeschen.Name = "bi_rezept_loeschen"
        Me.bi_rezept_loeschen.SubItemsExpandWidth = 14
        Me.bi_rezept_loeschen.Text = "löschen"
        '
        'bi_rezept_sichern
        '
        Me.bi_rezept_sichern.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_rezept_sichern.Image = CType(resources.GetObject("bi_rezept_sichern.Image"), System.Drawing.Image)
        Me.bi_rezept_sichern.Name = "bi_rezept_sichern"
        Me.bi_rezept_sichern.SubItemsExpandWidth = 14
        Me.bi_rezept_sichern.Text = "sichern"
        '
        'rib_geraete
        '
        Me.rib_geraete.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rib_geraete.AutoOverflowEnabled = True
        Me.rib_geraete.ContainerControlProcessDialogKey = True
        Me.rib_geraete.Enabled = False
        Me.rib_geraete.HorizontalItemAlignment = DevComponents.DotNetBar.eHorizontalItemsAlignment.Center
        Me.rib_geraete.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.bi_geraete_programmliste, Me.bi_geraete_download, Me.bi_geraete_uplaod, Me.bi_geraetezuordnung, Me.bi_geraetezuordnung_mit_kopie})
        Me.rib_geraete.ItemSpacing = 10
        Me.rib_geraete.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.rib_geraete.Location = New System.Drawing.Point(2, 608)
        Me.rib_geraete.Name = "rib_geraete"
        Me.rib_geraete.Size = New System.Drawing.Size(828, 34)
        Me.rib_geraete.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.rib_geraete.TabIndex = 14
        Me.rib_geraete.Text = "RibbonBar1"
        Me.rib_geraete.TitleVisible = False
        '
        'bi_geraete_programmliste
        '
        Me.bi_geraete_programmliste.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_geraete_programmliste.Image = CType(resources.GetObject("bi_geraete_programmliste.Image"), System.Drawing.Image)
        Me.bi_geraete_programmliste.Name = "bi_geraete_programmliste"
        Me.bi_geraete_programmliste.SubItemsExpandWidth = 14
        Me.bi_geraete_programmliste.Text = "geräteprogrammliste"
        '
        'bi_geraete_download
        '
        Me.bi_geraete_download.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_geraete_download.Image = CType(resources.GetObject("bi_geraete_download.Image"), System.Drawing.Image)
        Me.bi_geraete_download.Name = "bi_geraete_download"
        Me.bi_geraete_download.SubItemsExpandWidth = 14
        Me.bi_geraete_download.Text = "download"
        '
        'bi_geraete_uplaod
        '
        Me.bi_geraete_uplaod.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_geraete_uplaod.Image = CType(resources.GetObject("bi_geraete_uplaod.Image"), System.Drawing.Image)
        Me.bi_geraete_uplaod.Name = "bi_geraete_uplaod"
        Me.bi_geraete_uplaod.SubItemsExpandWidth = 14
        Me.bi_geraete_uplaod.Text = "upload"
        '
        'bi_geraetezuordnung
        '
        Me.bi_geraetezuordnung.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_geraetezuordnung.Image = CType(resources.GetObject("bi_geraetezuordnung.Image"), System.Drawing.Image)
        Me.bi_geraetezuordnung.Name = "bi_geraetezuordnung"
        Me.bi_geraetezuordnung.SubItemsExpandWidth = 14
        Me.bi_geraetezuordnung.Text = "gerätezuordnung"
        '
        'bi_geraetezuordnung_mit_kopie
        '
        Me.bi_geraetezuordnung_mit_kopie.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_geraetezuordnung_mit_kopie.Image = CType(resources.GetObject("bi_geraetezuordnung_mit_kopie.Image"), System.Drawing.Image)
        Me.bi_geraetezuordnung_mit_kopie.Name = "bi_geraetezuordnung_mit_kopie"
        Me.bi_geraetezuordnung_mit_kopie.SubItemsExpandWidth = 14
        Me.bi_geraetezuordnung_mit_kopie.Text = "gerätezuordnung (kopieren)"
        '
        'rib_bar
        '
        Me.rib_bar.AutoOverflowEnabled = True
        Me.rib_bar.ContainerControlProcessDialogKey = True
        Me.rib_bar.Dock = System.Windows.Forms.DockStyle.Top
        Me.rib_bar.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.bi_gruppierung_aufheben, Me.bi_filter_aufheben, Me.bi_alle_aufklappen, Me.bi_alle_zuklappen, Me.bi_filterrow, Me.bi_grouparea})
        Me.rib_bar.ItemSpacing = 25
        Me.rib_bar.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.rib_bar.Location = New System.Drawing.Point(0, 0)
        Me.rib_bar.Name = "rib_bar"
        Me.rib_bar.Size = New System.Drawing.Size(1170, 34)
        Me.rib_bar.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.rib_bar.TabIndex = 18
        Me.rib_bar.TitleVisible = False
        Me.rib_bar.VerticalItemAlignment = DevComponents.DotNetBar.eVerticalItemsAlignment.Middle
        '
        'bi_gruppierung_aufheben
        '
        Me.bi_gruppierung_aufheben.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_gruppierung_aufheben.Image = Global.BralaRen.ProgramManager.CtrlRecipeGroupSelection.My.Resources.Resources.gruppierung_aufheben
        Me.bi_gruppierung_aufheben.Name = "bi_gruppierung_aufheben"
        Me.bi_gruppierung_aufheben.SubItemsExpandWidth = 14
        Me.bi_gruppierung_aufheben.Text = "gruppierung aufheben"
        '
        'bi_filter_aufheben
        '
        Me.bi_filter_aufheben.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_filter_aufheben.Image = CType(resources.GetObject("bi_filter_aufheben.Image"), System.Drawing.Image)
        Me.bi_filter_aufheben.Name = "bi_filter_aufheben"
        Me.bi_filter_aufheben.SubItemsExpandWidth = 14
        Me.bi_filter_aufheben.Text = "filter aufheben"
        '
        'bi_alle_aufklappen
        '
        Me.bi_alle_aufklappen.BeginGroup = True
        Me.bi_alle_aufklappen.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_alle_aufklappen.Icon = CType(resources.GetObject("bi_alle_aufklappen.Icon"), System.Drawing.Icon)
        Me.bi_alle_aufklappen.Name = "bi_alle_aufklappen"
        Me.bi_alle_aufklappen.SubItemsExpandWidth = 14
        Me.bi_alle_aufklappen.Text = "alle aufklappen"
        '
        'bi_alle_zuklappen
        '
        Me.bi_alle_zuklappen.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_alle_zuklappen.Icon = CType(resources.GetObject("bi_alle_zuklappen.Icon"), System.Drawing.Icon)
        Me.bi_alle_zuklappen.Name = "bi_alle_zuklappen"
        Me.bi_alle_zuklappen.SubItemsExpandWidth = 14
        Me.bi_alle_zuklappen.Text = "alle zuklappen"
        '
        'bi_filterrow
        '
        Me.bi_filterrow.BeginGroup = True
        Me.bi_filterrow.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_filterrow.Name = "bi_filterrow"
        Me.bi_filterrow.SubItemsExpandWidth = 14
        Me.bi_filterrow.Text = "filterrow"
        '
        'bi_grouparea
        '
        Me.bi_grouparea.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_grouparea.Name = "bi_grouparea"
        Me.bi_grouparea.SubItemsExpandWidth = 14
        Me.bi_grouparea.Text = "gruppen"
        '
        'my_flexGroupControl
        '
        Me.my_flexGroupControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.my_flexGroupControl.BackColor = System.Drawing.SystemColors.ControlDark
        Me.my_flexGroupControl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.my_flexGroupControl.ForeColor = System.Drawing.SystemColors.ControlLightLight
        '
        'my_flexGroupControl.Grid
        '
        Me.my_flexGroupControl.Grid.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Nodes
        Me.my_flexGroupControl.Grid.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.my_flexGroupControl.Grid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.my_flexGroupControl.Grid.ColumnInfo = "10,1,0,0,0,110,Columns:0{Width:17;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.my_flexGroupControl.Grid.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.my_flexGroupControl.Grid.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw
        Me.my_flexGroupControl.Grid.Location = New System.Drawing.Point(0, 38)
        Me.my_flexGroupControl.Grid.Name = ""
        Me.my_flexGroupControl.Grid.Rows.Count = 2
        Me.my_flexGroupControl.Grid.Rows.DefaultSize = 22
        Me.my_flexGroupControl.Grid.Rows.Fixed = 2
        Me.my_flexGroupControl.Grid.ShowCursor = True
        Me.my_flexGroupControl.Grid.Size = New System.Drawing.Size(1163, 514)
        Me.my_flexGroupControl.Grid.StyleInfo = resources.GetString("resource.StyleInfo")
        Me.my_flexGroupControl.Grid.TabIndex = 1
        Me.my_flexGroupControl.Grid.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.Symbols
        Me.my_flexGroupControl.GroupMessage = "ZIehen Sie Spaltenköpfe hierher um Gruppen zu erzeugen."
        Me.my_flexGroupControl.Image = Nothing
        Me.my_flexGroupControl.Location = New System.Drawing.Point(0, 40)
        Me.my_flexGroupControl.mustFilterStringBeExcacltyEqual = False
        Me.my_flexGroupControl.Name = "my_flexGroupControl"
        Me.my_flexGroupControl.ParentMainFrm = Nothing
        Me.my_flexGroupControl.ShowGroupArea = True
        Me.my_flexGroupControl.Size = New System.Drawing.Size(1167, 556)
        Me.my_flexGroupControl.TabIndex = 17
        Me.my_flexGroupControl.TabStop = False
        '
        'UCRecipeGroupSelection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.rib_bar)
        Me.Controls.Add(Me.my_flexGroupControl)
        Me.Controls.Add(Me.rib_filter)
        Me.Controls.Add(Me.rib_rezept)
        Me.Controls.Add(Me.rib_geraete)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "UCRecipeGroupSelection"
        Me.Size = New System.Drawing.Size(1170, 646)
        CType(Me.my_flexGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rib_filter As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents bi_drucken As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents rib_rezept As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents bi_rezept_loeschen As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bi_rezept_sichern As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents rib_geraete As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents bi_geraete_programmliste As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bi_geraete_download As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bi_geraete_uplaod As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bi_geraetezuordnung As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents my_flexGroupControl As myFlexGroupRecipes
    Friend WithEvents pd_uebersicht As BralaRen.ProgramManager.CtrlRecipeSelection.HlpUebersichtDrucken
    Friend WithEvents rib_bar As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents bi_filter_aufheben As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bi_gruppierung_aufheben As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bi_alle_aufklappen As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bi_alle_zuklappen As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bi_filterrow As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bi_grouparea As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bi_geraetezuordnung_mit_kopie As DevComponents.DotNetBar.ButtonItem

End Class
