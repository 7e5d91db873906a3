<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrlRezepteSuchenLaden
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrlRezepteSuchenLaden))
        Me.gp_rezept_erstellt = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.dtp_erstellt_bis = New DevComponents.Editors.DateTimeAdv.DateTimeInput
        Me.dtp_erstellt_von = New DevComponents.Editors.DateTimeAdv.DateTimeInput
        Me.gp_rezept_veraendert = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.dtp_veaendert_bis = New DevComponents.Editors.DateTimeAdv.DateTimeInput
        Me.dtp_veaendert_von = New DevComponents.Editors.DateTimeAdv.DateTimeInput
        Me.gp_rezeptname = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.cb_bemerkung = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.tb_bemerkung = New System.Windows.Forms.TextBox
        Me.cb_name = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.tb_rezeptname = New System.Windows.Forms.TextBox
        Me.gp_ofengruppen = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.cb_oefen = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.cb_ofengruppen = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.cob_gruppen = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.ComboItem1 = New DevComponents.Editors.ComboItem
        Me.cob_oefen = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.ComboItem2 = New DevComponents.Editors.ComboItem
        Me.rib_rezept = New DevComponents.DotNetBar.RibbonBar
        Me.bi_rezept_loeschen = New DevComponents.DotNetBar.ButtonItem
        Me.bi_rezept_sichern = New DevComponents.DotNetBar.ButtonItem
        Me.rib_geraete = New DevComponents.DotNetBar.RibbonBar
        Me.bi_geraete_programmliste = New DevComponents.DotNetBar.ButtonItem
        Me.bi_geraete_download = New DevComponents.DotNetBar.ButtonItem
        Me.bi_geraete_uplaod = New DevComponents.DotNetBar.ButtonItem
        Me.bi_geraetezuordnung = New DevComponents.DotNetBar.ButtonItem
        Me.rib_filter = New DevComponents.DotNetBar.RibbonBar
        Me.bi_filter_aufheben = New DevComponents.DotNetBar.ButtonItem
        Me.bi_drucken = New DevComponents.DotNetBar.ButtonItem
        Me.bt_drucken = New DevComponents.DotNetBar.ButtonX
        Me.fg_rezeptverwaltung = New RezeptverwaltungFlexGrid
        Me.pd_uebersicht = New HlpUebersichtDrucken
        Me.gp_rezept_erstellt.SuspendLayout()
        CType(Me.dtp_erstellt_bis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtp_erstellt_von, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gp_rezept_veraendert.SuspendLayout()
        CType(Me.dtp_veaendert_bis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtp_veaendert_von, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gp_rezeptname.SuspendLayout()
        Me.gp_ofengruppen.SuspendLayout()
        CType(Me.fg_rezeptverwaltung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gp_rezept_erstellt
        '
        Me.gp_rezept_erstellt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gp_rezept_erstellt.CanvasColor = System.Drawing.SystemColors.Control
        Me.gp_rezept_erstellt.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gp_rezept_erstellt.Controls.Add(Me.dtp_erstellt_bis)
        Me.gp_rezept_erstellt.Controls.Add(Me.dtp_erstellt_von)
        Me.gp_rezept_erstellt.Location = New System.Drawing.Point(527, 127)
        Me.gp_rezept_erstellt.Name = "gp_rezept_erstellt"
        Me.gp_rezept_erstellt.Size = New System.Drawing.Size(536, 82)
        '
        '
        '
        Me.gp_rezept_erstellt.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.gp_rezept_erstellt.Style.BackColorGradientAngle = 90
        Me.gp_rezept_erstellt.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.gp_rezept_erstellt.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_rezept_erstellt.Style.BorderBottomWidth = 1
        Me.gp_rezept_erstellt.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gp_rezept_erstellt.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_rezept_erstellt.Style.BorderLeftWidth = 1
        Me.gp_rezept_erstellt.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_rezept_erstellt.Style.BorderRightWidth = 1
        Me.gp_rezept_erstellt.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_rezept_erstellt.Style.BorderTopWidth = 1
        Me.gp_rezept_erstellt.Style.CornerDiameter = 4
        Me.gp_rezept_erstellt.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.gp_rezept_erstellt.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.gp_rezept_erstellt.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.gp_rezept_erstellt.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        Me.gp_rezept_erstellt.TabIndex = 10
        Me.gp_rezept_erstellt.Text = "Rezept erstellt"
        '
        'dtp_erstellt_bis
        '
        Me.dtp_erstellt_bis.AllowEmptyState = False
        Me.dtp_erstellt_bis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.dtp_erstellt_bis.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.dtp_erstellt_bis.ButtonDropDown.Visible = True
        Me.dtp_erstellt_bis.Format = DevComponents.Editors.eDateTimePickerFormat.[Long]
        Me.dtp_erstellt_bis.InputHorizontalAlignment = DevComponents.Editors.eHorizontalAlignment.Center
        Me.dtp_erstellt_bis.Location = New System.Drawing.Point(253, 14)
        '
        '
        '
        Me.dtp_erstellt_bis.MonthCalendar.AnnuallyMarkedDates = New Date(-1) {}
        '
        '
        '
        Me.dtp_erstellt_bis.MonthCalendar.BackgroundStyle.BackColor = System.Drawing.SystemColors.Window
        Me.dtp_erstellt_bis.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2
        Me.dtp_erstellt_bis.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90
        Me.dtp_erstellt_bis.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.dtp_erstellt_bis.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.dtp_erstellt_bis.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.dtp_erstellt_bis.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1
        Me.dtp_erstellt_bis.MonthCalendar.DisplayMonth = New Date(2008, 10, 1, 0, 0, 0, 0)
        Me.dtp_erstellt_bis.MonthCalendar.FirstDayOfWeek = System.DayOfWeek.Monday
        Me.dtp_erstellt_bis.MonthCalendar.MarkedDates = New Date(-1) {}
        Me.dtp_erstellt_bis.MonthCalendar.MonthlyMarkedDates = New Date(-1) {}
        '
        '
        '
        Me.dtp_erstellt_bis.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.dtp_erstellt_bis.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90
        Me.dtp_erstellt_bis.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.dtp_erstellt_bis.MonthCalendar.TodayButtonVisible = True
        Me.dtp_erstellt_bis.MonthCalendar.WeeklyMarkedDays = New System.DayOfWeek(-1) {}
        Me.dtp_erstellt_bis.Name = "dtp_erstellt_bis"
        Me.dtp_erstellt_bis.Size = New System.Drawing.Size(244, 25)
        Me.dtp_erstellt_bis.TabIndex = 4
        Me.dtp_erstellt_bis.Value = New Date(2008, 10, 13, 11, 3, 13, 375)
        '
        'dtp_erstellt_von
        '
        Me.dtp_erstellt_von.AllowEmptyState = False
        '
        '
        '
        Me.dtp_erstellt_von.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.dtp_erstellt_von.ButtonDropDown.Visible = True
        Me.dtp_erstellt_von.Format = DevComponents.Editors.eDateTimePickerFormat.[Long]
        Me.dtp_erstellt_von.InputHorizontalAlignment = DevComponents.Editors.eHorizontalAlignment.Center
        Me.dtp_erstellt_von.Location = New System.Drawing.Point(19, 14)
        '
        '
        '
        Me.dtp_erstellt_von.MonthCalendar.AnnuallyMarkedDates = New Date(-1) {}
        '
        '
        '
        Me.dtp_erstellt_von.MonthCalendar.BackgroundStyle.BackColor = System.Drawing.SystemColors.Window
        Me.dtp_erstellt_von.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2
        Me.dtp_erstellt_von.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90
        Me.dtp_erstellt_von.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.dtp_erstellt_von.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.dtp_erstellt_von.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.dtp_erstellt_von.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1
        Me.dtp_erstellt_von.MonthCalendar.DisplayMonth = New Date(2008, 10, 1, 0, 0, 0, 0)
        Me.dtp_erstellt_von.MonthCalendar.FirstDayOfWeek = System.DayOfWeek.Monday
        Me.dtp_erstellt_von.MonthCalendar.MarkedDates = New Date(-1) {}
        Me.dtp_erstellt_von.MonthCalendar.MonthlyMarkedDates = New Date(-1) {}
        '
        '
        '
        Me.dtp_erstellt_von.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.dtp_erstellt_von.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90
        Me.dtp_erstellt_von.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.dtp_erstellt_von.MonthCalendar.TodayButtonVisible = True
        Me.dtp_erstellt_von.MonthCalendar.WeeklyMarkedDays = New System.DayOfWeek(-1) {}
        Me.dtp_erstellt_von.Name = "dtp_erstellt_von"
        Me.dtp_erstellt_von.Size = New System.Drawing.Size(215, 25)
        Me.dtp_erstellt_von.TabIndex = 3
        Me.dtp_erstellt_von.Value = New Date(2008, 10, 13, 11, 3, 13, 375)
        '
        'gp_rezept_veraendert
        '
        Me.gp_rezept_veraendert.CanvasColor = System.Drawing.SystemColors.Control
        Me.gp_rezept_veraendert.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gp_rezept_veraendert.Controls.Add(Me.dtp_veaendert_bis)
        Me.gp_rezept_veraendert.Controls.Add(Me.dtp_veaendert_von)
        Me.gp_rezept_veraendert.Location = New System.Drawing.Point(3, 127)
        Me.gp_rezept_veraendert.Name = "gp_rezept_veraendert"
        Me.gp_rezept_veraendert.Size = New System.Drawing.Size(511, 82)
        '
        '
        '
        Me.gp_rezept_veraendert.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.gp_rezept_veraendert.Style.BackColorGradientAngle = 90
        Me.gp_rezept_veraendert.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.gp_rezept_veraendert.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_rezept_veraendert.Style.BorderBottomWidth = 1
        Me.gp_rezept_veraendert.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gp_rezept_veraendert.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_rezept_veraendert.Style.BorderLeftWidth = 1
        Me.gp_rezept_veraendert.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_rezept_veraendert.Style.BorderRightWidth = 1
        Me.gp_rezept_veraendert.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_rezept_veraendert.Style.BorderTopWidth = 1
        Me.gp_rezept_veraendert.Style.CornerDiameter = 4
        Me.gp_rezept_veraendert.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.gp_rezept_veraendert.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.gp_rezept_veraendert.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.gp_rezept_veraendert.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        Me.gp_rezept_veraendert.TabIndex = 9
        Me.gp_rezept_veraendert.Text = "Rezept verändert"
        '
        'dtp_veaendert_bis
        '
        Me.dtp_veaendert_bis.AllowEmptyState = False
        '
        '
        '
        Me.dtp_veaendert_bis.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.dtp_veaendert_bis.ButtonDropDown.Visible = True
        Me.dtp_veaendert_bis.Format = DevComponents.Editors.eDateTimePickerFormat.[Long]
        Me.dtp_veaendert_bis.InputHorizontalAlignment = DevComponents.Editors.eHorizontalAlignment.Center
        Me.dtp_veaendert_bis.Location = New System.Drawing.Point(248, 17)
        '
        '
        '
        Me.dtp_veaendert_bis.MonthCalendar.AnnuallyMarkedDates = New Date(-1) {}
        '
        '
        '
        Me.dtp_veaendert_bis.MonthCalendar.BackgroundStyle.BackColor = System.Drawing.SystemColors.Window
        Me.dtp_veaendert_bis.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2
        Me.dtp_veaendert_bis.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90
        Me.dtp_veaendert_bis.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.dtp_veaendert_bis.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.dtp_veaendert_bis.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.dtp_veaendert_bis.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1
        Me.dtp_veaendert_bis.MonthCalendar.DisplayMonth = New Date(2008, 10, 1, 0, 0, 0, 0)
        Me.dtp_veaendert_bis.MonthCalendar.FirstDayOfWeek = System.DayOfWeek.Monday
        Me.dtp_veaendert_bis.MonthCalendar.MarkedDates = New Date(-1) {}
        Me.dtp_veaendert_bis.MonthCalendar.MonthlyMarkedDates = New Date(-1) {}
        '
        '
        '
        Me.dtp_veaendert_bis.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.dtp_veaendert_bis.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90
        Me.dtp_veaendert_bis.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.dtp_veaendert_bis.MonthCalendar.TodayButtonVisible = True
        Me.dtp_veaendert_bis.MonthCalendar.WeeklyMarkedDays = New System.DayOfWeek(-1) {}
        Me.dtp_veaendert_bis.Name = "dtp_veaendert_bis"
        Me.dtp_veaendert_bis.Size = New System.Drawing.Size(215, 25)
        Me.dtp_veaendert_bis.TabIndex = 3
        Me.dtp_veaendert_bis.Value = New Date(2008, 10, 13, 11, 3, 13, 375)
        '
        'dtp_veaendert_von
        '
        Me.dtp_veaendert_von.AllowEmptyState = False
        '
        '
        '
        Me.dtp_veaendert_von.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.dtp_veaendert_von.ButtonDropDown.Visible = True
        Me.dtp_veaendert_von.Format = DevComponents.Editors.eDateTimePickerFormat.[Long]
        Me.dtp_veaendert_von.InputHorizontalAlignment = DevComponents.Editors.eHorizontalAlignment.Center
        Me.dtp_veaendert_von.Location = New System.Drawing.Point(19, 17)
        '
        '
        '
        Me.dtp_veaendert_von.MonthCalendar.AnnuallyMarkedDates = New Date(-1) {}
        '
        '
        '
        Me.dtp_veaendert_von.MonthCalendar.BackgroundStyle.BackColor = System.Drawing.SystemColors.Window
        Me.dtp_veaendert_von.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2
        Me.dtp_veaendert_von.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90
        Me.dtp_veaendert_von.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.dtp_veaendert_von.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.dtp_veaendert_von.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.dtp_veaendert_von.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1
        Me.dtp_veaendert_von.MonthCalendar.DisplayMonth = New Date(2008, 10, 1, 0, 0, 0, 0)
        Me.dtp_veaendert_von.MonthCalendar.FirstDayOfWeek = System.DayOfWeek.Monday
        Me.dtp_veaendert_von.MonthCalendar.MarkedDates = New Date(-1) {}
        Me.dtp_veaendert_von.MonthCalendar.MonthlyMarkedDates = New Date(-1) {}
        '
        '
        '
        Me.dtp_veaendert_von.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.dtp_veaendert_von.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90
        Me.dtp_veaendert_von.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.dtp_veaendert_von.MonthCalendar.TodayButtonVisible = True
        Me.dtp_veaendert_von.MonthCalendar.WeeklyMarkedDays = New System.DayOfWeek(-1) {}
        Me.dtp_veaendert_von.Name = "dtp_veaendert_von"
        Me.dtp_veaendert_von.Size = New System.Drawing.Size(215, 25)
        Me.dtp_veaendert_von.TabIndex = 2
        Me.dtp_veaendert_von.Value = New Date(2008, 12, 24, 11, 3, 0, 0)
        '
        'gp_rezeptname
        '
        Me.gp_rezeptname.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gp_rezeptname.CanvasColor = System.Drawing.SystemColors.Control
        Me.gp_rezeptname.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gp_rezeptname.Controls.Add(Me.cb_bemerkung)
        Me.gp_rezeptname.Controls.Add(Me.tb_bemerkung)
        Me.gp_rezeptname.Controls.Add(Me.cb_name)
        Me.gp_rezeptname.Controls.Add(Me.tb_rezeptname)
        Me.gp_rezeptname.Location = New System.Drawing.Point(527, 0)
        Me.gp_rezeptname.Name = "gp_rezeptname"
        Me.gp_rezeptname.Size = New System.Drawing.Size(536, 118)
        '
        '
        '
        Me.gp_rezeptname.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.gp_rezeptname.Style.BackColorGradientAngle = 90
        Me.gp_rezeptname.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.gp_rezeptname.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_rezeptname.Style.BorderBottomWidth = 1
        Me.gp_rezeptname.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gp_rezeptname.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_rezeptname.Style.BorderLeftWidth = 1
        Me.gp_rezeptname.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_rezeptname.Style.BorderRightWidth = 1
        Me.gp_rezeptname.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_rezeptname.Style.BorderTopWidth = 1
        Me.gp_rezeptname.Style.CornerDiameter = 4
        Me.gp_rezeptname.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.gp_rezeptname.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.gp_rezeptname.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.gp_rezeptname.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        Me.gp_rezeptname.TabIndex = 8
        Me.gp_rezeptname.Text = "Rezeptname / Bemerkung"
        '
        'cb_bemerkung
        '
        Me.cb_bemerkung.BackColor = System.Drawing.Color.Transparent
        Me.cb_bemerkung.Location = New System.Drawing.Point(19, 53)
        Me.cb_bemerkung.Name = "cb_bemerkung"
        Me.cb_bemerkung.Size = New System.Drawing.Size(147, 23)
        Me.cb_bemerkung.TabIndex = 27
        Me.cb_bemerkung.Text = "bemerkung:"
        '
        'tb_bemerkung
        '
        Me.tb_bemerkung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_bemerkung.Location = New System.Drawing.Point(172, 53)
        Me.tb_bemerkung.Name = "tb_bemerkung"
        Me.tb_bemerkung.Size = New System.Drawing.Size(325, 25)
        Me.tb_bemerkung.TabIndex = 1
        '
        'cb_name
        '
        Me.cb_name.BackColor = System.Drawing.Color.Transparent
        Me.cb_name.Location = New System.Drawing.Point(19, 14)
        Me.cb_name.Name = "cb_name"
        Me.cb_name.Size = New System.Drawing.Size(147, 23)
        Me.cb_name.TabIndex = 25
        Me.cb_name.Text = "name:"
        '
        'tb_rezeptname
        '
        Me.tb_rezeptname.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_rezeptname.Location = New System.Drawing.Point(172, 14)
        Me.tb_rezeptname.Name = "tb_rezeptname"
        Me.tb_rezeptname.Size = New System.Drawing.Size(325, 25)
        Me.tb_rezeptname.TabIndex = 0
        '
        'gp_ofengruppen
        '
        Me.gp_ofengruppen.CanvasColor = System.Drawing.SystemColors.Control
        Me.gp_ofengruppen.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gp_ofengruppen.Controls.Add(Me.cb_oefen)
        Me.gp_ofengruppen.Controls.Add(Me.cb_ofengruppen)
        Me.gp_ofengruppen.Controls.Add(Me.cob_gruppen)
        Me.gp_ofengruppen.Controls.Add(Me.cob_oefen)
        Me.gp_ofengruppen.Location = New System.Drawing.Point(3, 0)
        Me.gp_ofengruppen.Name = "gp_ofengruppen"
        Me.gp_ofengruppen.Size = New System.Drawing.Size(511, 118)
        '
        '
        '
        Me.gp_ofengruppen.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.gp_ofengruppen.Style.BackColorGradientAngle = 90
        Me.gp_ofengruppen.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.gp_ofengruppen.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_ofengruppen.Style.BorderBottomWidth = 1
        Me.gp_ofengruppen.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gp_ofengruppen.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_ofengruppen.Style.BorderLeftWidth = 1
        Me.gp_ofengruppen.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_ofengruppen.Style.BorderRightWidth = 1
        Me.gp_ofengruppen.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_ofengruppen.Style.BorderTopWidth = 1
        Me.gp_ofengruppen.Style.CornerDiameter = 4
        Me.gp_ofengruppen.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.gp_ofengruppen.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.gp_ofengruppen.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.gp_ofengruppen.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        Me.gp_ofengruppen.TabIndex = 7
        Me.gp_ofengruppen.Text = "Ofengruppen / Öfen"
        '
        'cb_oefen
        '
        Me.cb_oefen.Location = New System.Drawing.Point(19, 55)
        Me.cb_oefen.Name = "cb_oefen"
        Me.cb_oefen.Size = New System.Drawing.Size(138, 23)
        Me.cb_oefen.TabIndex = 31
        Me.cb_oefen.Text = "cb_oefen"
        '
        'cb_ofengruppen
        '
        Me.cb_ofengruppen.BackColor = System.Drawing.Color.Transparent
        Me.cb_ofengruppen.Location = New System.Drawing.Point(19, 16)
        Me.cb_ofengruppen.Name = "cb_ofengruppen"
        Me.cb_ofengruppen.Size = New System.Drawing.Size(138, 23)
        Me.cb_ofengruppen.TabIndex = 30
        Me.cb_ofengruppen.Text = "cb_ofengruppen"
        '
        'cob_gruppen
        '
        Me.cob_gruppen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cob_gruppen.DisplayMember = "Text"
        Me.cob_gruppen.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cob_gruppen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cob_gruppen.FormattingEnabled = True
        Me.cob_gruppen.ItemHeight = 19
        Me.cob_gruppen.Items.AddRange(New Object() {Me.ComboItem1})
        Me.cob_gruppen.Location = New System.Drawing.Point(157, 16)
        Me.cob_gruppen.Name = "cob_gruppen"
        Me.cob_gruppen.Size = New System.Drawing.Size(324, 25)
        Me.cob_gruppen.TabIndex = 0
        '
        'ComboItem1
        '
        Me.ComboItem1.Text = "Ofengruppen (to do)"
        '
        'cob_oefen
        '
        Me.cob_oefen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cob_oefen.DisplayMember = "Text"
        Me.cob_oefen.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cob_oefen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cob_oefen.FormattingEnabled = True
        Me.cob_oefen.ItemHeight = 19
        Me.cob_oefen.Items.AddRange(New Object() {Me.ComboItem2})
        Me.cob_oefen.Location = New System.Drawing.Point(157, 54)
        Me.cob_oefen.Name = "cob_oefen"
        Me.cob_oefen.Size = New System.Drawing.Size(324, 25)
        Me.cob_oefen.TabIndex = 1
        '
        'ComboItem2
        '
        Me.ComboItem2.Text = "Öfen (to do)"
        '
        'rib_rezept
        '
        Me.rib_rezept.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rib_rezept.AutoOverflowEnabled = True
        Me.rib_rezept.HorizontalItemAlignment = DevComponents.DotNetBar.eHorizontalItemsAlignment.Center
        '
        '
        '
        Me.rib_rezept.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.bi_rezept_loeschen, Me.bi_rezept_sichern})
        Me.rib_rezept.ItemSpacing = 10
        Me.rib_rezept.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.rib_rezept.Location = New System.Drawing.Point(858, 608)
        Me.rib_rezept.Name = "rib_rezept"
        Me.rib_rezept.Size = New System.Drawing.Size(205, 34)
        Me.rib_rezept.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.rib_rezept.TabIndex = 12
        Me.rib_rezept.Text = "RibbonBar1"
        Me.rib_rezept.TitleVisible = False
        '
        'bi_rezept_loeschen
        '
        Me.bi_rezept_loeschen.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_rezept_loeschen.Image = CType(resources.GetObject("bi_rezept_loeschen.Image"), System.Drawing.Image)
        Me.bi_rezept_loeschen.ImagePaddingHorizontal = 8
        Me.bi_rezept_loeschen.Name = "bi_rezept_loeschen"
        Me.bi_rezept_loeschen.SubItemsExpandWidth = 14
        Me.bi_rezept_loeschen.Text = "löschen"
        '
        'bi_rezept_sichern
        '
        Me.bi_rezept_sichern.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_rezept_sichern.Image = CType(resources.GetObject("bi_rezept_sichern.Image"), System.Drawing.Image)
        Me.bi_rezept_sichern.ImagePaddingHorizontal = 8
        Me.bi_rezept_sichern.Name = "bi_rezept_sichern"
        Me.bi_rezept_sichern.SubItemsExpandWidth = 14
        Me.bi_rezept_sichern.Text = "sichern"
        '
        'rib_geraete
        '
        Me.rib_geraete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rib_geraete.AutoOverflowEnabled = True
        Me.rib_geraete.Enabled = False
        Me.rib_geraete.HorizontalItemAlignment = DevComponents.DotNetBar.eHorizontalItemsAlignment.Center
        '
        '
        '
        Me.rib_geraete.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.bi_geraete_programmliste, Me.bi_geraete_download, Me.bi_geraete_uplaod, Me.bi_geraetezuordnung})
        Me.rib_geraete.ItemSpacing = 10
        Me.rib_geraete.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.rib_geraete.Location = New System.Drawing.Point(3, 608)
        Me.rib_geraete.Name = "rib_geraete"
        Me.rib_geraete.Size = New System.Drawing.Size(596, 34)
        Me.rib_geraete.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.rib_geraete.TabIndex = 11
        Me.rib_geraete.Text = "RibbonBar1"
        Me.rib_geraete.TitleVisible = False
        '
        'bi_geraete_programmliste
        '
        Me.bi_geraete_programmliste.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_geraete_programmliste.Image = CType(resources.GetObject("bi_geraete_programmliste.Image"), System.Drawing.Image)
        Me.bi_geraete_programmliste.ImagePaddingHorizontal = 8
        Me.bi_geraete_programmliste.Name = "bi_geraete_programmliste"
        Me.bi_geraete_programmliste.SubItemsExpandWidth = 14
        Me.bi_geraete_programmliste.Text = "geräteprogrammliste"
        '
        'bi_geraete_download
        '
        Me.bi_geraete_download.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_geraete_download.Image = CType(resources.GetObject("bi_geraete_download.Image"), System.Drawing.Image)
        Me.bi_geraete_download.ImagePaddingHorizontal = 8
        Me.bi_geraete_download.Name = "bi_geraete_download"
        Me.bi_geraete_download.SubItemsExpandWidth = 14
        Me.bi_geraete_download.Text = "download"
        '
        'bi_geraete_uplaod
        '
        Me.bi_geraete_uplaod.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_geraete_uplaod.Image = CType(resources.GetObject("bi_geraete_uplaod.Image"), System.Drawing.Image)
        Me.bi_geraete_uplaod.ImagePaddingHorizontal = 8
        Me.bi_geraete_uplaod.Name = "bi_geraete_uplaod"
        Me.bi_geraete_uplaod.SubItemsExpandWidth = 14
        Me.bi_geraete_uplaod.Text = "upload"
        '
        'bi_geraetezuordnung
        '
        Me.bi_geraetezuordnung.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_geraetezuordnung.Image = CType(resources.GetObject("bi_geraetezuordnung.Image"), System.Drawing.Image)
        Me.bi_geraetezuordnung.ImagePaddingHorizontal = 8
        Me.bi_geraetezuordnung.Name = "bi_geraetezuordnung"
        Me.bi_geraetezuordnung.SubItemsExpandWidth = 14
        Me.bi_geraetezuordnung.Text = "gerätezuordnung"
        '
        'rib_filter
        '
        Me.rib_filter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rib_filter.AutoOverflowEnabled = True
        Me.rib_filter.HorizontalItemAlignment = DevComponents.DotNetBar.eHorizontalItemsAlignment.Center
        '
        '
        '
        Me.rib_filter.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.bi_filter_aufheben, Me.bi_drucken})
        Me.rib_filter.ItemSpacing = 15
        Me.rib_filter.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.rib_filter.Location = New System.Drawing.Point(605, 608)
        Me.rib_filter.Name = "rib_filter"
        Me.rib_filter.Size = New System.Drawing.Size(247, 34)
        Me.rib_filter.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.rib_filter.TabIndex = 13
        Me.rib_filter.Text = "RibbonBar1"
        Me.rib_filter.TitleVisible = False
        '
        'bi_filter_aufheben
        '
        Me.bi_filter_aufheben.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_filter_aufheben.Image = CType(resources.GetObject("bi_filter_aufheben.Image"), System.Drawing.Image)
        Me.bi_filter_aufheben.ImagePaddingHorizontal = 8
        Me.bi_filter_aufheben.Name = "bi_filter_aufheben"
        Me.bi_filter_aufheben.SubItemsExpandWidth = 14
        Me.bi_filter_aufheben.Text = "filter aufheben"
        '
        'bi_drucken
        '
        Me.bi_drucken.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.bi_drucken.Icon = CType(resources.GetObject("bi_drucken.Icon"), System.Drawing.Icon)
        Me.bi_drucken.ImagePaddingHorizontal = 8
        Me.bi_drucken.Name = "bi_drucken"
        Me.bi_drucken.SubItemsExpandWidth = 14
        Me.bi_drucken.Text = "drucken"
        '
        'bt_drucken
        '
        Me.bt_drucken.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bt_drucken.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.bt_drucken.Location = New System.Drawing.Point(646, 326)
        Me.bt_drucken.Name = "bt_drucken"
        Me.bt_drucken.Size = New System.Drawing.Size(75, 23)
        Me.bt_drucken.TabIndex = 4
        Me.bt_drucken.Text = "drucken"
        Me.bt_drucken.Visible = False
        '
        'fg_rezeptverwaltung
        '
        Me.fg_rezeptverwaltung.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fg_rezeptverwaltung.ColumnInfo = "10,0,0,0,0,110,Columns:"
        Me.fg_rezeptverwaltung.ExtendLastCol = True
        Me.fg_rezeptverwaltung.Location = New System.Drawing.Point(3, 221)
        Me.fg_rezeptverwaltung.Name = "fg_rezeptverwaltung"
        Me.fg_rezeptverwaltung.Rows.DefaultSize = 22
        Me.fg_rezeptverwaltung.Size = New System.Drawing.Size(1059, 374)
        Me.fg_rezeptverwaltung.StyleInfo = resources.GetString("fg_rezeptverwaltung.StyleInfo")
        Me.fg_rezeptverwaltung.TabIndex = 4
        '
        'CtrlRezepteSuchenLaden
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.rib_filter)
        Me.Controls.Add(Me.fg_rezeptverwaltung)
        Me.Controls.Add(Me.gp_rezept_erstellt)
        Me.Controls.Add(Me.gp_rezept_veraendert)
        Me.Controls.Add(Me.gp_rezeptname)
        Me.Controls.Add(Me.gp_ofengruppen)
        Me.Controls.Add(Me.rib_rezept)
        Me.Controls.Add(Me.rib_geraete)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "CtrlRezepteSuchenLaden"
        Me.Size = New System.Drawing.Size(1065, 646)
        Me.gp_rezept_erstellt.ResumeLayout(False)
        CType(Me.dtp_erstellt_bis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtp_erstellt_von, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gp_rezept_veraendert.ResumeLayout(False)
        CType(Me.dtp_veaendert_bis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtp_veaendert_von, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gp_rezeptname.ResumeLayout(False)
        Me.gp_rezeptname.PerformLayout()
        Me.gp_ofengruppen.ResumeLayout(False)
        CType(Me.fg_rezeptverwaltung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gp_rezept_erstellt As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents dtp_erstellt_bis As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents dtp_erstellt_von As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents gp_rezept_veraendert As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents dtp_veaendert_bis As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents dtp_veaendert_von As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents gp_rezeptname As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents cb_bemerkung As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents tb_bemerkung As System.Windows.Forms.TextBox
    Friend WithEvents cb_name As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents tb_rezeptname As System.Windows.Forms.TextBox
    Friend WithEvents gp_ofengruppen As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents cb_oefen As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cb_ofengruppen As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents cob_gruppen As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboItem1 As DevComponents.Editors.ComboItem
    Friend WithEvents cob_oefen As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboItem2 As DevComponents.Editors.ComboItem
    Friend WithEvents rib_rezept As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents bi_rezept_loeschen As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bi_rezept_sichern As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents rib_geraete As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents bi_geraete_programmliste As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bi_geraete_download As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bi_geraete_uplaod As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents fg_rezeptverwaltung As RezeptverwaltungFlexGrid
    Friend WithEvents bi_geraetezuordnung As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents rib_filter As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents bi_filter_aufheben As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents pd_uebersicht As HlpUebersichtDrucken
    Friend WithEvents bt_drucken As DevComponents.DotNetBar.ButtonX
    Friend WithEvents bi_drucken As DevComponents.DotNetBar.ButtonItem
End Class
