' Shows one read-only grid row for each segment of the given comparison, then asks a yes/no
' question, with all texts in the given language. The constructor stores the language code and
' comparison and sizes the grid. The Load handler fills the captions, rows and question. The
' caller reads the answer from DialogResult.
Imports BralaRen.ProgramManager.ProgramManagerCommon
Public Class DlgProgrammAbschnittszeitenVergleich
    Private _dordanor_sprachkuerzel As String
    Private _segment_comparer As HlpRecipeSegmentComparison

    Public Sub New(ByVal p_dordanor_sprachkuerzel As String, ByVal p_segment_comparer As HlpRecipeSegmentComparison)
        InitializeComponent()

        _dordanor_sprachkuerzel = p_dordanor_sprachkuerzel
        _segment_comparer = p_segment_comparer

        ' The grid is sized from Segments.Count here, but rows are only added in Load. The count
        ' and the rows match as long as the segment list is unchanged between the two steps.
        Me.fg_result.init(p_segment_comparer.Segments.Count, InfFGResult.enModus.READ)
    End Sub

    Private Sub DlgProgrammAbschnittszeitenVergleich_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim l_Language As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

        '--------------------------------------------
        'set formular captions in chosen language
        Me.Text = l_Language.translateText(3806, _dordanor_sprachkuerzel, "Programm-Manager") & "  -  " & My.Application.Info.CompanyName

        Me.Yes_Button.Text = l_Language.translateText(4405, _dordanor_sprachkuerzel, "Ja")
        Me.No_Button.Text = l_Language.translateText(4406, _dordanor_sprachkuerzel, "Nein")
        '--------------------------------------------


        Me.lb_abschnittszeitenvergleich.Text = l_Language.translateText(4355, _dordanor_sprachkuerzel, "Die Aufkohlungsberechnngsergebnisse vom Gerät und PC unterscheiden sich zu stark") & "!"

        ' Rows follow the order of Segments. An empty list leaves the grid without rows, but the
        ' question is still shown.
        For Each l_seg As HlpRecipeSegmentComparison.ICSegment In _segment_comparer.Segments
            '--------------------------------------------
            'segment time comparison info row
            Me.fg_result.addResultRow(False, l_seg.getTimeComparisonStr(_dordanor_sprachkuerzel))
            '--------------------------------------------
        Next


        Me.lb_question.Text = HlpRecipeSegmentComparison.getMsgBoxQuestionIfSegmentTimeShouldBeReplacedOrProgrammSetToManual(_dordanor_sprachkuerzel, False)
    End Sub

    Private Sub Yes_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Yes_Button.Click
        ' DialogResult is set before Close so the caller can read Yes once the dialog has closed.
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub No_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles No_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.No
        Me.Close()
    End Sub
End Class
