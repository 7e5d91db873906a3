Imports C1.Win.C1FlexGrid

''' <summary>
''' A recipe grid with a group area above it. A column heading dragged onto the group area groups the rows by
''' that column; each group starts with a node row that a click closes and opens. Fixed row 1 is the filter
''' row: a click on one of its cells edits the filter of that column, and only the rows whose text contains
''' each filter (or equals it, with mustFilterStringBeExcacltyEqual) stay in the grid. A click on a heading
''' sorts by that column. The filter row and the sort are kept in My.Settings (FilterRowValues, SortColIndex,
''' SortColType). Subclasses that implement InfRezepteSuchenEvents get the selection and the double click,
''' otherwise ParentMainFrm gets them.
''' </summary>
Public Class FlexGroupControl
    Inherits System.Windows.Forms.UserControl
    Implements System.ComponentModel.ISupportInitialize

#Region " member variables "

    Private Const FilterZeile As Integer = 1

    Private WithEvents m_grid As New C1FlexGrid
    Private WithEvents m_gruppenbereich As New Label
    Private WithEvents m_filter_editor As New TextBox

    Private m_parent As CtrlRecipeSelection.InfRezepteSuchenEvents
    Private m_group_message As String = ""
    Private m_show_group_area As Boolean = True
    ''' <summary>
    ''' Grid columns in grouping order.
    ''' </summary>
    Private m_gruppen As New List(Of Integer)
    Private m_filter_spalte As Integer = -1
    Private m_sortier_spalte As Integer = -1
    Private m_sortier_typ As Integer = -1
    Private m_zieh_spalte As Integer = -1
    Private m_zieh_start As Point

#End Region '/ member variables

#Region " constructors "

    Public Sub New(ByVal p_MainFrm As CtrlRecipeSelection.InfRezepteSuchenEvents, ByVal p_ecs_sprachkuerzel As String)
        MyBase.New()
        m_parent = p_MainFrm

        m_gruppenbereich.Dock = DockStyle.Top
        m_gruppenbereich.Height = 38
        m_gruppenbereich.AllowDrop = True
        m_gruppenbereich.TextAlign = ContentAlignment.MiddleLeft
        m_gruppenbereich.ImageAlign = ContentAlignment.MiddleLeft
        m_grid.Dock = DockStyle.Fill
        m_filter_editor.Visible = False
        m_grid.Controls.Add(m_filter_editor)
        Controls.Add(m_grid)
        Controls.Add(m_gruppenbereich)
    End Sub

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub

    ''' <summary>
    ''' The grid fills the room below the group area, whatever the designer gave it.
    ''' </summary>
    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        m_grid.Dock = DockStyle.Fill
        m_grid.BringToFront()
    End Sub

#End Region '/ constructors

#Region " public interface "

    Public ReadOnly Property Grid() As C1FlexGrid
        Get
            Return m_grid
        End Get
    End Property

    Public Property ParentMainFrm() As CtrlRecipeSelection.InfRezepteSuchenEvents
        Get
            Return m_parent
        End Get
        Set(ByVal value As CtrlRecipeSelection.InfRezepteSuchenEvents)
            m_parent = value
        End Set
    End Property

    ''' <summary>
    ''' Shown in the group area while no column is grouped.
    ''' </summary>
    Public Property GroupMessage() As String
        Get
            Return m_group_message
        End Get
        Set(ByVal value As String)
            m_group_message = value
            zeigeGruppen()
        End Set
    End Property

    Public Property Image() As Image
        Get
            Return m_gruppenbereich.Image
        End Get
        Set(ByVal value As Image)
            m_gruppenbereich.Image = value
        End Set
    End Property

    Public Property FilterRowVisible() As Boolean
        Get
            Return m_grid.Rows(FilterZeile).Visible
        End Get
        Set(ByVal value As Boolean)
            m_grid.Rows(FilterZeile).Visible = value
        End Set
    End Property

    Public Property ShowGroupArea() As Boolean
        Get
            Return m_show_group_area
        End Get
        Set(ByVal value As Boolean)
            m_show_group_area = value
            m_gruppenbereich.Visible = value
        End Set
    End Property

    Public Property mustFilterStringBeExcacltyEqual() As Boolean

    Public Sub doTranslation(ByVal p_ecs_sprachkuerzel As String)
        ' No texts of its own: the owner sets GroupMessage and the column headings.
    End Sub

    Public Sub setFilterValueAndUpdate(ByVal p_spalte As Integer, ByVal p_wert As String)
        m_grid.Rows(FilterZeile)(p_spalte) = p_wert
        aktualisiereAnsicht()
    End Sub

    Public Function GroupsCount() As Integer
        Return m_gruppen.Count
    End Function

    Public Sub clearFilterrow()
        For spalte As Integer = 0 To m_grid.Cols.Count - 1
            m_grid.Rows(FilterZeile)(spalte) = Nothing
        Next
        aktualisiereAnsicht()
    End Sub

    Public Sub cancelGroups()
        m_gruppen.Clear()
        aktualisiereAnsicht()
    End Sub

    Public Sub expandAll()
        klappeAlleKnoten(False)
    End Sub

    Public Sub implodAll()
        klappeAlleKnoten(True)
    End Sub

    ''' <summary>
    ''' Keeps the filter texts (column=text, tab-separated: the settings lose leading tabs) and the sort for
    ''' ladeAktuelleFilterRow.
    ''' </summary>
    Public Sub speichereAktuelleFilterRow()
        Dim werte As New List(Of String)
        For spalte As Integer = 0 To m_grid.Cols.Count - 1
            werte.Add(spalte & "=" & zellText(FilterZeile, spalte))
        Next
        My.Settings.FilterRowValues = String.Join(vbTab, werte)
        My.Settings.SortColIndex = m_sortier_spalte
        My.Settings.SortColType = m_sortier_typ
        My.Settings.Save()
    End Sub

    Public Sub ladeAktuelleFilterRow()
        For Each wert As String In My.Settings.FilterRowValues.Split(CChar(vbTab))
            Dim teile() As String = wert.Split({"="c}, 2)
            If teile.Length = 2 AndAlso CInt(teile(0)) < m_grid.Cols.Count Then m_grid.Rows(FilterZeile)(CInt(teile(0))) = If(teile(1) = "", Nothing, teile(1))
        Next
        m_sortier_spalte = My.Settings.SortColIndex
        m_sortier_typ = My.Settings.SortColType
        aktualisiereAnsicht()
    End Sub

#End Region '/ public interface

#Region " filter, sort, groups "

    ''' <summary>
    ''' Binds the data again; ordneZeilen then filters, sorts and groups the fresh rows.
    ''' </summary>
    Private Sub aktualisiereAnsicht()
        If Not m_grid.DataSource Is Nothing Then m_grid.DataSource = m_grid.DataSource
        zeigeGruppen()
    End Sub

    Private Sub m_grid_AfterDataRefresh(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles m_grid.AfterDataRefresh
        ordneZeilen()
    End Sub

    Private Sub ordneZeilen()
        m_grid.Redraw = False
        For zeile As Integer = m_grid.Rows.Count - 1 To m_grid.Rows.Fixed Step -1
            With m_grid.Rows(zeile)
                .IsNode = False
                .UserData = Nothing
                .Visible = True
                .Selected = False
            End With
            If Not passtZumFilter(zeile) Then m_grid.Rows.Remove(zeile)
        Next

        ' The sort column first, then the groups from the last to the first: each sort keeps the order of equal rows.
        If m_sortier_spalte >= m_grid.Cols.Fixed AndAlso m_sortier_spalte < m_grid.Cols.Count Then
            m_grid.Sort(If(m_sortier_typ = SortFlags.Descending, SortFlags.Descending, SortFlags.Ascending), m_sortier_spalte)
        End If
        For i As Integer = m_gruppen.Count - 1 To 0 Step -1
            m_grid.Sort(SortFlags.Ascending, m_gruppen(i))
        Next

        ' A node row goes before each row whose group values differ from the row above, one per level from the
        ' first differing one.
        Dim vorher() As String = Nothing
        Dim zeile_nr As Integer = m_grid.Rows.Fixed
        While zeile_nr < m_grid.Rows.Count
            Dim r As Integer = zeile_nr
            Dim werte() As String = m_gruppen.Select(Function(spalte) zellText(r, spalte)).ToArray()
            Dim ebene As Integer = 0
            While Not vorher Is Nothing AndAlso ebene < werte.Length AndAlso werte(ebene) = vorher(ebene)
                ebene += 1
            End While
            For e As Integer = ebene To werte.Length - 1
                Dim knoten As Row = m_grid.Rows.Insert(zeile_nr)
                knoten.IsNode = True
                knoten.UserData = New ICGruppenknoten With {.Ebene = e, .Text = zellText(0, m_gruppen(e)) & ": " & werte(e)}
                zeile_nr += 1
            Next
            vorher = werte
            zeile_nr += 1
        End While

        zeigeKnoten()
        m_grid.Redraw = True
    End Sub

    Private Function passtZumFilter(ByVal p_zeile As Integer) As Boolean
        For spalte As Integer = m_grid.Cols.Fixed To m_grid.Cols.Count - 1
            Dim filter As String = zellText(FilterZeile, spalte)
            If filter = "" Then Continue For
            If mustFilterStringBeExcacltyEqual Then
                If String.Compare(zellText(p_zeile, spalte), filter, True) <> 0 Then Return False
            ElseIf zellText(p_zeile, spalte).IndexOf(filter, StringComparison.CurrentCultureIgnoreCase) < 0 Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Writes the node texts (with + for a closed and - for an open node) and hides the rows below closed nodes.
    ''' </summary>
    Private Sub zeigeKnoten()
        Dim zu_ab_ebene As Integer = Integer.MaxValue
        For zeile As Integer = m_grid.Rows.Fixed To m_grid.Rows.Count - 1
            Dim knoten As ICGruppenknoten = TryCast(m_grid.Rows(zeile).UserData, ICGruppenknoten)
            If Not knoten Is Nothing AndAlso knoten.Ebene <= zu_ab_ebene Then zu_ab_ebene = Integer.MaxValue
            m_grid.Rows(zeile).Visible = (zu_ab_ebene = Integer.MaxValue)
            If knoten Is Nothing Then Continue For
            m_grid.Rows(zeile)(m_grid.Cols.Fixed) = Space(2 * knoten.Ebene) & If(knoten.Zugeklappt, "+ ", "- ") & knoten.Text
            If knoten.Zugeklappt AndAlso zu_ab_ebene = Integer.MaxValue Then zu_ab_ebene = knoten.Ebene
        Next
    End Sub

    Private Sub klappeAlleKnoten(ByVal p_zu As Boolean)
        For Each zeile As Row In m_grid.Rows
            If zeile.IsNode Then DirectCast(zeile.UserData, ICGruppenknoten).Zugeklappt = p_zu
        Next
        zeigeKnoten()
    End Sub

    Private Sub zeigeGruppen()
        If m_gruppen.Count = 0 Then
            m_gruppenbereich.Text = m_group_message
        Else
            m_gruppenbereich.Text = String.Join(" > ", m_gruppen.Select(Function(spalte) zellText(0, spalte)))
        End If
    End Sub

    Private Function zellText(ByVal p_zeile As Integer, ByVal p_spalte As Integer) As String
        Dim wert As Object = m_grid.Rows(p_zeile)(p_spalte)
        Return If(wert Is Nothing, "", wert.ToString())
    End Function

    Private Class ICGruppenknoten
        Public Ebene As Integer
        Public Text As String
        Public Zugeklappt As Boolean
    End Class

#End Region '/ filter, sort, groups

#Region " mouse and keys "

    Private Sub m_grid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_grid.Click
        Dim zeile As Integer = m_grid.MouseRow
        Dim spalte As Integer = m_grid.MouseCol
        If spalte < m_grid.Cols.Fixed OrElse zeile < 0 Then Return
        If zeile = 0 Then
            m_sortier_typ = If(m_sortier_spalte = spalte AndAlso m_sortier_typ = SortFlags.Ascending, SortFlags.Descending, SortFlags.Ascending)
            m_sortier_spalte = spalte
            aktualisiereAnsicht()
        ElseIf zeile = FilterZeile Then
            m_filter_spalte = -1
            m_filter_editor.Bounds = m_grid.GetCellRect(zeile, spalte)
            m_filter_editor.Text = zellText(zeile, spalte)
            m_filter_spalte = spalte
            m_filter_editor.Visible = True
            m_filter_editor.Focus()
        ElseIf m_grid.Rows(zeile).IsNode Then
            Dim knoten As ICGruppenknoten = DirectCast(m_grid.Rows(zeile).UserData, ICGruppenknoten)
            knoten.Zugeklappt = Not knoten.Zugeklappt
            zeigeKnoten()
        End If
    End Sub

    Private Sub m_filter_editor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_filter_editor.TextChanged
        If m_filter_spalte >= 0 Then setFilterValueAndUpdate(m_filter_spalte, m_filter_editor.Text)
    End Sub

    Private Sub m_filter_editor_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_filter_editor.Leave
        m_filter_spalte = -1
        m_filter_editor.Visible = False
    End Sub

    Private Sub m_grid_AfterSelChange(ByVal sender As Object, ByVal e As RangeEventArgs) Handles m_grid.AfterSelChange
        If Not m_parent Is Nothing Then Empfaenger.RezeptSelektiert()
    End Sub

    Private Sub m_grid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_grid.DoubleClick
        If m_grid.MouseRow < m_grid.Rows.Fixed OrElse m_parent Is Nothing Then Return
        Empfaenger.RezeptSelektiertUndOKgedrueckt()
    End Sub

    Private ReadOnly Property Empfaenger() As CtrlRecipeSelection.InfRezepteSuchenEvents
        Get
            Return If(TryCast(Me, CtrlRecipeSelection.InfRezepteSuchenEvents), m_parent)
        End Get
    End Property

    Private Sub m_grid_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles m_grid.MouseDown
        m_zieh_spalte = If(e.Button = MouseButtons.Left AndAlso m_grid.MouseRow = 0 AndAlso m_grid.MouseCol >= m_grid.Cols.Fixed, m_grid.MouseCol, -1)
        m_zieh_start = e.Location
    End Sub

    Private Sub m_grid_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles m_grid.MouseMove
        If m_zieh_spalte < 0 OrElse e.Button <> MouseButtons.Left OrElse Not m_show_group_area Then Return
        If Math.Abs(e.X - m_zieh_start.X) + Math.Abs(e.Y - m_zieh_start.Y) < SystemInformation.DragSize.Width Then Return
        Dim spalte As Integer = m_zieh_spalte
        m_zieh_spalte = -1
        m_grid.DoDragDrop(spalte, DragDropEffects.Move)
    End Sub

    Private Sub m_gruppenbereich_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles m_gruppenbereich.DragEnter
        If e.Data.GetDataPresent(GetType(Integer)) Then e.Effect = DragDropEffects.Move
    End Sub

    Private Sub m_gruppenbereich_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles m_gruppenbereich.DragDrop
        Dim spalte As Integer = CInt(e.Data.GetData(GetType(Integer)))
        If Not m_gruppen.Contains(spalte) Then m_gruppen.Add(spalte)
        aktualisiereAnsicht()
    End Sub

#End Region '/ mouse and keys

End Class
