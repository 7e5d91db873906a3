Imports C1.Win.C1FlexGrid
Imports Steema.TeeChart.Editors
Imports Steema.TeeChart.Tools

Partial Class CtrlRecipeEditor
    Inherits System.Windows.Forms.UserControl

#Region "Component Designer generated code"
    Friend WithEvents tb_rezept_bemerkung As System.Windows.Forms.TextBox
    Friend WithEvents tb_rezepttyp As System.Windows.Forms.TextBox
    Friend WithEvents tb_rezept_veraendert As System.Windows.Forms.TextBox
    Friend WithEvents tb_rezept_erzeugt As System.Windows.Forms.TextBox
    Friend WithEvents tb_rezept_dateiname As System.Windows.Forms.TextBox
    Friend WithEvents tb_rezept_no As System.Windows.Forms.TextBox
    Friend WithEvents tb_rezeptbezeichnung As System.Windows.Forms.TextBox
    Friend WithEvents lb_rezepttyp As System.Windows.Forms.Label
    Friend WithEvents lb_rezept_no As System.Windows.Forms.Label
    Friend WithEvents lb_rezeptbemerkung As System.Windows.Forms.Label
    Friend WithEvents lb_rezept_veraendert As System.Windows.Forms.Label
    Friend WithEvents lb_rezept_created As System.Windows.Forms.Label
    Friend WithEvents lb_rezept_dateiname As System.Windows.Forms.Label
    Friend WithEvents lb_rezeptbezeichnung As System.Windows.Forms.Label
    Friend WithEvents pb_eldetix_logo As System.Windows.Forms.PictureBox
    Friend WithEvents ti_rezeptdaten As DevComponents.DotNetBar.TabItem
    Friend WithEvents tcp_bemerkung As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents fg_kopfdaten As FGBerechnungsdatenFlexGrid
    Friend WithEvents fg_werkstoff As FGWerkstoffFlexGrid
    Friend WithEvents fg_programm As ProgrammFlexGrid
    Friend WithEvents ch_steuerspur_graph As MySteuerspurChart
    Friend WithEvents ch_sollwert_graph As MySollwertChart
    Friend WithEvents pd_rezept As HlpRezeptDrucken
    Friend WithEvents cb_legierungsfaktor_auto As System.Windows.Forms.CheckBox
    Friend WithEvents cb_carbidgrenze_auto As System.Windows.Forms.CheckBox
    Friend WithEvents tcp_loops As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents ti_loops As DevComponents.DotNetBar.TabItem
    Friend WithEvents p_loops As System.Windows.Forms.Panel
    Friend WithEvents lb_loops_no As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_loops_wiederholungen As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_loops_von As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_loops_bis As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_loops_no8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_loops_no7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_loops_no6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_loops_no5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_loops_no4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_loops_no3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_loops_no2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lb_loops_no1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents tb_loops_von_1 As NumericTextbox
    Friend WithEvents tb_loops_von_8 As NumericTextbox
    Friend WithEvents tb_loops_von_7 As NumericTextbox
    Friend WithEvents tb_loops_von_6 As NumericTextbox
    Friend WithEvents tb_loops_von_5 As NumericTextbox
    Friend WithEvents tb_loops_von_4 As NumericTextbox
    Friend WithEvents tb_loops_von_3 As NumericTextbox
    Friend WithEvents tb_loops_von_2 As NumericTextbox
    Friend WithEvents tb_loops_wiederholungen_8 As NumericTextbox
#End Region


End Class
