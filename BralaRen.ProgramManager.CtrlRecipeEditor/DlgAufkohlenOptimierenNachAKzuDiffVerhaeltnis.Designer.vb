<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgAufkohlenOptimierenNachAKzuDiffVerhaeltnis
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgAufkohlenOptimierenNachAKzuDiffVerhaeltnis))
        Me.OK_Button = New System.Windows.Forms.Button
        Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl
        Me.bt_optimieren = New System.Windows.Forms.Button
        Me.gp_optipro = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.lb_meldung = New System.Windows.Forms.Label
        Me.fg_parameter = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cob_ak_abschnitt = New System.Windows.Forms.ComboBox
        Me.lb_ak_abschnitt = New System.Windows.Forms.Label
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.gp_optipro.SuspendLayout()
        CType(Me.fg_parameter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(135, 277)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(99, 32)
        Me.OK_Button.TabIndex = 1
        Me.OK_Button.Text = "ok"
        '
        'RibbonControl1
        '
        Me.RibbonControl1.CaptionVisible = True
        Me.RibbonControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RibbonControl1.KeyTipsFont = New System.Drawing.Font("Tahoma", 7.0!)
        Me.RibbonControl1.Location = New System.Drawing.Point(4, 1)
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.RibbonControl1.Size = New System.Drawing.Size(478, 30)
        Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonControl1.TabGroupHeight = 14
        Me.RibbonControl1.TabIndex = 2
        Me.RibbonControl1.Text = "RibbonControl1"
        '
        'bt_optimieren
        '
        Me.bt_optimieren.Location = New System.Drawing.Point(170, 130)
        Me.bt_optimieren.Margin = New System.Windows.Forms.Padding(4)
        Me.bt_optimieren.Name = "bt_optimieren"
        Me.bt_optimieren.Size = New System.Drawing.Size(99, 32)
        Me.bt_optimieren.TabIndex = 1
        Me.bt_optimieren.Text = "optimieren"
        '
        'gp_optipro
        '
        Me.gp_optipro.CanvasColor = System.Drawing.SystemColors.Control
        Me.gp_optipro.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.gp_optipro.Controls.Add(Me.lb_meldung)
        Me.gp_optipro.Controls.Add(Me.fg_parameter)
        Me.gp_optipro.Controls.Add(Me.cob_ak_abschnitt)
        Me.gp_optipro.Controls.Add(Me.lb_ak_abschnitt)
        Me.gp_optipro.Controls.Add(Me.bt_optimieren)
        Me.gp_optipro.Location = New System.Drawing.Point(21, 40)
        Me.gp_optipro.Name = "gp_optipro"
        Me.gp_optipro.Size = New System.Drawing.Size(445, 225)
        '
        '
        '
        Me.gp_optipro.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.gp_optipro.Style.BackColorGradientAngle = 90
        Me.gp_optipro.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.gp_optipro.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_optipro.Style.BorderBottomWidth = 1
        Me.gp_optipro.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.gp_optipro.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_optipro.Style.BorderLeftWidth = 1
        Me.gp_optipro.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_optipro.Style.BorderRightWidth = 1
        Me.gp_optipro.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.gp_optipro.Style.BorderTopWidth = 1
        Me.gp_optipro.Style.CornerDiameter = 4
        Me.gp_optipro.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.gp_optipro.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.gp_optipro.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.gp_optipro.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        Me.gp_optipro.TabIndex = 0
        '
        'lb_meldung
        '
        Me.lb_meldung.BackColor = System.Drawing.Color.Transparent
        Me.lb_meldung.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_meldung.Location = New System.Drawing.Point(18, 172)
        Me.lb_meldung.Name = "lb_meldung"
        Me.lb_meldung.Size = New System.Drawing.Size(403, 36)
        Me.lb_meldung.TabIndex = 5
        Me.lb_meldung.Text = "Der_vorgegebene_Aufkohlungzeitanteil_kann_nicht_hinreichend_genug_erreicht_werde" & _
            "n"
        Me.lb_meldung.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'fg_parameter
        '
        Me.fg_parameter.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fg_parameter.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fg_parameter.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fg_parameter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fg_parameter.ColumnInfo = resources.GetString("fg_parameter.ColumnInfo")
        Me.fg_parameter.ExtendLastCol = True
        Me.fg_parameter.Location = New System.Drawing.Point(18, 50)
        Me.fg_parameter.Name = "fg_parameter"
        Me.fg_parameter.Rows.Count = 3
        Me.fg_parameter.Rows.DefaultSize = 22
        Me.fg_parameter.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.fg_parameter.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.fg_parameter.Size = New System.Drawing.Size(403, 70)
        Me.fg_parameter.StyleInfo = resources.GetString("fg_parameter.StyleInfo")
        Me.fg_parameter.TabIndex = 0
        '
        'cob_ak_abschnitt
        '
        Me.cob_ak_abschnitt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cob_ak_abschnitt.FormattingEnabled = True
        Me.cob_ak_abschnitt.Location = New System.Drawing.Point(315, 12)
        Me.cob_ak_abschnitt.Name = "cob_ak_abschnitt"
        Me.cob_ak_abschnitt.Size = New System.Drawing.Size(68, 26)
        Me.cob_ak_abschnitt.TabIndex = 2
        '
        'lb_ak_abschnitt
        '
        Me.lb_ak_abschnitt.BackColor = System.Drawing.Color.Transparent
        Me.lb_ak_abschnitt.Location = New System.Drawing.Point(56, 15)
        Me.lb_ak_abschnitt.Name = "lb_ak_abschnitt"
        Me.lb_ak_abschnitt.Size = New System.Drawing.Size(250, 20)
        Me.lb_ak_abschnitt.TabIndex = 4
        Me.lb_ak_abschnitt.Text = "aufkohlungsabschnit wählen:"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(253, 277)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(99, 32)
        Me.Cancel_Button.TabIndex = 2
        Me.Cancel_Button.Text = "abbrechen"
        '
        'DlgAufkohlenOptimierenNachAKzuDiffVerhaeltnis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(486, 322)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.gp_optipro)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Controls.Add(Me.OK_Button)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgAufkohlenOptimierenNachAKzuDiffVerhaeltnis"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DlgAufkohlenOptimierenNachAKzuDiffVerhaeltnis"
        Me.gp_optipro.ResumeLayout(False)
        CType(Me.fg_parameter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
    Friend WithEvents bt_optimieren As System.Windows.Forms.Button
    Friend WithEvents gp_optipro As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents lb_ak_abschnitt As System.Windows.Forms.Label
    Friend WithEvents cob_ak_abschnitt As System.Windows.Forms.ComboBox
    Friend WithEvents fg_parameter As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lb_meldung As System.Windows.Forms.Label
End Class
