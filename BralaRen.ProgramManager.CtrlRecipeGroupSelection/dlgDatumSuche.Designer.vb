<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgDatumSuche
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
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.dti_von = New DevComponents.Editors.DateTimeAdv.DateTimeInput()
        Me.lb_von = New DevComponents.DotNetBar.LabelX()
        Me.lb_bis = New DevComponents.DotNetBar.LabelX()
        Me.dti_bis = New DevComponents.Editors.DateTimeAdv.DateTimeInput()
        Me.RibbonControl1 = New DevComponents.DotNetBar.RibbonControl()
        CType(Me.dti_von, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dti_bis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(101, 129)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(89, 32)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(198, 129)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(89, 32)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Abbrechen"
        '
        'dti_von
        '
        '
        '
        '
        Me.dti_von.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.dti_von.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown
        Me.dti_von.ButtonDropDown.Visible = True
        Me.dti_von.CustomFormat = "dd.MMMM.yyyy HH:mm:ss"
        Me.dti_von.Format = DevComponents.Editors.eDateTimePickerFormat.Custom
        Me.dti_von.Location = New System.Drawing.Point(139, 42)
        '
        '
        '
        Me.dti_von.MonthCalendar.AnnuallyMarkedDates = New Date(-1) {}
        '
        '
        '
        Me.dti_von.MonthCalendar.BackgroundStyle.BackColor = System.Drawing.SystemColors.Window
        Me.dti_von.MonthCalendar.ClearButtonVisible = True
        '
        '
        '
        Me.dti_von.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2
        Me.dti_von.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90
        Me.dti_von.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.dti_von.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.dti_von.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.dti_von.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1
        Me.dti_von.MonthCalendar.DisplayMonth = New Date(2011, 3, 1, 0, 0, 0, 0)
        Me.dti_von.MonthCalendar.FirstDayOfWeek = System.DayOfWeek.Monday
        Me.dti_von.MonthCalendar.MarkedDates = New Date(-1) {}
        Me.dti_von.MonthCalendar.MonthlyMarkedDates = New Date(-1) {}
        '
        '
        '
        Me.dti_von.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.dti_von.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90
        Me.dti_von.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.dti_von.MonthCalendar.TodayButtonVisible = True
        Me.dti_von.MonthCalendar.WeeklyMarkedDays = New System.DayOfWeek(-1) {}
        Me.dti_von.Name = "dti_von"
        Me.dti_von.ShowUpDown = True
        Me.dti_von.Size = New System.Drawing.Size(194, 25)
        Me.dti_von.TabIndex = 2
        Me.dti_von.Value = New Date(2011, 3, 24, 13, 54, 12, 0)
        '
        'lb_von
        '
        Me.lb_von.AutoSize = True
        Me.lb_von.Location = New System.Drawing.Point(56, 44)
        Me.lb_von.Name = "lb_von"
        Me.lb_von.Size = New System.Drawing.Size(27, 20)
        Me.lb_von.TabIndex = 3
        Me.lb_von.Text = "von:"
        '
        'lb_bis
        '
        Me.lb_bis.AutoSize = True
        Me.lb_bis.Location = New System.Drawing.Point(56, 85)
        Me.lb_bis.Name = "lb_bis"
        Me.lb_bis.Size = New System.Drawing.Size(23, 20)
        Me.lb_bis.TabIndex = 5
        Me.lb_bis.Text = "bis:"
        '
        'dti_bis
        '
        '
        '
        '
        Me.dti_bis.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.dti_bis.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown
        Me.dti_bis.ButtonDropDown.Visible = True
        Me.dti_bis.CustomFormat = "dd.MMMM.yyyy HH:mm:ss"
        Me.dti_bis.Format = DevComponents.Editors.eDateTimePickerFormat.Custom
        Me.dti_bis.Location = New System.Drawing.Point(139, 83)
        '
        '
        '
        Me.dti_bis.MonthCalendar.AnnuallyMarkedDates = New Date(-1) {}
        '
        '
        '
        Me.dti_bis.MonthCalendar.BackgroundStyle.BackColor = System.Drawing.SystemColors.Window
        Me.dti_bis.MonthCalendar.ClearButtonVisible = True
        '
        '
        '
        Me.dti_bis.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2
        Me.dti_bis.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90
        Me.dti_bis.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.dti_bis.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.dti_bis.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.dti_bis.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1
        Me.dti_bis.MonthCalendar.DisplayMonth = New Date(2011, 3, 1, 0, 0, 0, 0)
        Me.dti_bis.MonthCalendar.FirstDayOfWeek = System.DayOfWeek.Monday
        Me.dti_bis.MonthCalendar.MarkedDates = New Date(-1) {}
        Me.dti_bis.MonthCalendar.MonthlyMarkedDates = New Date(-1) {}
        '
        '
        '
        Me.dti_bis.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.dti_bis.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90
        Me.dti_bis.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.dti_bis.MonthCalendar.TodayButtonVisible = True
        Me.dti_bis.MonthCalendar.WeeklyMarkedDays = New System.DayOfWeek(-1) {}
        Me.dti_bis.Name = "dti_bis"
        Me.dti_bis.ShowUpDown = True
        Me.dti_bis.Size = New System.Drawing.Size(194, 25)
        Me.dti_bis.TabIndex = 4
        Me.dti_bis.Value = New Date(2011, 3, 24, 13, 54, 12, 0)
        '
        'RibbonControl1
        '
        Me.RibbonControl1.CaptionVisible = True
        Me.RibbonControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RibbonControl1.KeyTipsFont = New System.Drawing.Font("Tahoma", 7.0!)
        Me.RibbonControl1.Location = New System.Drawing.Point(4, 1)
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.RibbonControl1.Size = New System.Drawing.Size(380, 30)
        Me.RibbonControl1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonControl1.TabGroupHeight = 14
        Me.RibbonControl1.TabIndex = 6
        Me.RibbonControl1.Text = "RibbonControl1"
        '
        'DlgDatumSuche
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(388, 177)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Controls.Add(Me.lb_bis)
        Me.Controls.Add(Me.dti_bis)
        Me.Controls.Add(Me.lb_von)
        Me.Controls.Add(Me.dti_von)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgDatumSuche"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DlgDatumSuche"
        CType(Me.dti_von, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dti_bis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents dti_von As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents lb_von As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_bis As DevComponents.DotNetBar.LabelX
    Friend WithEvents dti_bis As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents RibbonControl1 As DevComponents.DotNetBar.RibbonControl
End Class
