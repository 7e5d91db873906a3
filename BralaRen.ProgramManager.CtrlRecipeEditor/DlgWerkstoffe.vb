''' <summary>
''' Lists the materials of the material database and returns the one the user picks. The
''' constructor reads the database; its ByRef flag tells the caller whether that worked and so
''' whether the dialog may be shown.
''' </summary>
Public Class DlgWerkstoffe
    Dim m_werkstoffe As New XMLMaterial
    Dim m_ECS_Sprachkuerzel As String

    Public Sub New(ByVal ECS_Sprachkuerzel As String, ByRef datenbank_eingelesen As Boolean, ByRef select_ws_name As String, ByRef select_ws_norm As String, ByRef select_ws_intern As String)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        m_ECS_Sprachkuerzel = ECS_Sprachkuerzel

        ' A missing or damaged database is replaced by the default one before the second read.
        datenbank_eingelesen = True
        XMLMaterial.initWerkstoffe(m_werkstoffe, datenbank_eingelesen)
        If datenbank_eingelesen = False Then
            Dim ecs_spr As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
            MessageBox.Show(ecs_spr.translateText(3502, m_ECS_Sprachkuerzel, "Die Werkstoff-Datenbank konnte nicht eingelesen werden") & "!", ecs_spr.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        m_werkstoffe.Werkstoffe.Sort(New XMLMaterial.ICWerkstoff.NameComparer)
        fuelleListe()

        ' The material shown in the editor is selected when all three texts match.
        For Each item As ListViewItem In Me.lv_werkstoffe.Items
            Dim ws As XMLMaterial.ICWerkstoff = CType(item.Tag, XMLMaterial.ICWerkstoff)
            If ws.Name(m_ECS_Sprachkuerzel) = select_ws_name And ws(m_ECS_Sprachkuerzel) = select_ws_norm And ws.Intern(m_ECS_Sprachkuerzel) = select_ws_intern Then
                item.Selected = True
                item.EnsureVisible()
                Exit For
            End If
        Next
    End Sub

    Private Sub fuelleListe()
        Me.lv_werkstoffe.Items.Clear()
        For Each ws As XMLMaterial.ICWerkstoff In m_werkstoffe.Werkstoffe
            Dim item As New ListViewItem(New String() {ws(m_ECS_Sprachkuerzel), ws.Name(m_ECS_Sprachkuerzel), ws.Intern(m_ECS_Sprachkuerzel), _
                ws.C.ToString("0.00##"), ws.Si.ToString("0.00##"), ws.Mn.ToString("0.00##"), ws.P.ToString("0.00##"), ws.S.ToString("0.00##"), ws.Cr.ToString("0.00##"), _
                ws.Mo.ToString("0.00##"), ws.Ni.ToString("0.00##"), ws.V.ToString("0.00##"), ws.Al.ToString("0.00##"), ws.Cu.ToString("0.00##")})
            item.Tag = ws
            Me.lv_werkstoffe.Items.Add(item)
        Next
    End Sub

    Private Sub DlgWerkstoffe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ecs_spr As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        Me.Text = ecs_spr.translateText(3314, m_ECS_Sprachkuerzel, "Werkstoff-Datenbank")
        Me.ch_norm.Text = ecs_spr.translateText(829, m_ECS_Sprachkuerzel, "Werkstoff-Nr. nach DIN")
        Me.ch_name.Text = ecs_spr.translateText(830, m_ECS_Sprachkuerzel, "Werkstoffbezeichnung")
        Me.ch_intern.Text = ecs_spr.translateText(3304, m_ECS_Sprachkuerzel, "Interne Bezeichnung")
        Me.OK_Button.Text = ecs_spr.translateText(301, m_ECS_Sprachkuerzel, "OK")
        Me.Cancel_Button.Text = ecs_spr.translateText(300, m_ECS_Sprachkuerzel, "Abbrechen")
    End Sub

    ''' <summary>
    ''' The three text columns sort the list by their text; the rate columns do not sort.
    ''' </summary>
    Private Sub lv_werkstoffe_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lv_werkstoffe.ColumnClick
        Select Case e.Column
            Case 0
                m_werkstoffe.Werkstoffe.Sort(New XMLMaterial.ICWerkstoff.NormComparer)
            Case 1
                m_werkstoffe.Werkstoffe.Sort(New XMLMaterial.ICWerkstoff.NameComparer)
            Case 2
                m_werkstoffe.Werkstoffe.Sort(New XMLMaterial.ICWerkstoff.InternComparer)
            Case Else
                Return
        End Select
        Dim auswahl As XMLMaterial.ICWerkstoff = WerkstoffAuswahl
        fuelleListe()
        For Each item As ListViewItem In Me.lv_werkstoffe.Items
            If item.Tag Is auswahl Then item.Selected = True : item.EnsureVisible()
        Next
    End Sub

    Private Sub lv_werkstoffe_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv_werkstoffe.DoubleClick
        OK_Button_Click(sender, e)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' The material of the selected list row, or Nothing when none is selected.
    ''' </summary>
    Public ReadOnly Property WerkstoffAuswahl() As XMLMaterial.ICWerkstoff
        Get
            If Me.lv_werkstoffe.SelectedItems.Count = 0 Then Return Nothing
            Return CType(Me.lv_werkstoffe.SelectedItems(0).Tag, XMLMaterial.ICWerkstoff)
        End Get
    End Property

End Class
