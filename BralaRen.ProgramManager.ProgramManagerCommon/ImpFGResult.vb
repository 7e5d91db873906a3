' Shows a read-only list of results in a C1FlexGrid: each row has a positive or negative icon in
' column 0, then either a text (Standard mode) or a recipe name and a text (MultipleRezepte mode).
' init must run first, because it fixes the mode and the column layout the other methods write
' into. Both addResultRow overloads write at one shared row counter, add a row when the grid is
' full, and then advance the counter. clearContent blanks the cells and resets the counter to 0,
' so later results overwrite from the top, while Counter lets callers read or move the write
' position.
Imports System.Drawing

Public Class ImpFGResult
    Inherits C1.Win.C1FlexGrid.C1FlexGrid
    Implements InfFGResult

#Region "Eigenschaften & Properties"

    ''' <summary>
    ''' Row index the next addResultRow call writes to; shared by both overloads, reset by
    ''' clearContent and exposed through Counter.
    ''' </summary>
    Private m_fg_row_counter As Integer = 0
    ''' <summary>
    ''' Set by init; decides the column count and which addResultRow overload does the work.
    ''' </summary>
    Private m_modus As InfFGResult.enModus = InfFGResult.enModus.Standard

    Public ReadOnly Property Modus() As InfFGResult.enModus
        Get
            Return m_modus
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Pre-sizes the grid to p_anzahl_reihen rows of 24 px. Standard mode gets two columns (icon,
    ''' text); any other mode gets three (icon, name column 150 wide, text), and the last column
    ''' stretches to fill the width.
    ''' </summary>
    Public Sub init(ByVal p_anzahl_reihen As Integer, ByVal p_modus As InfFGResult.enModus)
        m_modus = p_modus

        ' With no fixed rows, row 0 is the first data row, so the write counter indexes Rows
        ' directly.
        Me.Rows.Fixed = 0
        Me.Rows.Count = p_anzahl_reihen
        Dim counter_i As Integer = 1
        For Each row As C1.Win.C1FlexGrid.Row In Me.Rows
            row.Height = 24

        Next


        Me.Cols.Fixed = 0
        If m_modus = InfFGResult.enModus.Standard Then
            Me.Cols.Count = 2
        Else
            Me.Cols.Count = 3
            Me.Cols(1).Width = 150
            Me.Cols(1).WidthDisplay = Me.Cols(1).Width
            Me.Cols(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            Me.Cols(2).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            Me.ScrollBars = System.Windows.Forms.ScrollBars.Vertical

        End If
        Me.Cols(0).ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
        Me.Cols(0).ImageAlignFixed = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
        Me.Cols(0).Width = 35
        Me.Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
        Me.Cols(1).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
        Me.ExtendLastCol = True

        Me.AllowEditing = False
        Me.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.AllowDelete = False
        Me.AllowAddNew = False
        Me.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        ' Highlight takes the normal colours, so the row selection set by addResultRow does not
        ' change how the row looks.
        Me.Styles.Highlight.ForeColor = Me.Styles.Normal.ForeColor
        Me.Styles.Highlight.BackColor = Me.Styles.Normal.BackColor
        Me.ScrollOptions = C1.Win.C1FlexGrid.ScrollFlags.None
        Me.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
    End Sub

    ''' <summary>
    ''' Keeps the row count and only blanks cells and icons, so the grid does not shrink; exceptions
    ''' are only written to debug output.
    ''' </summary>
    Public Sub clearContent()
        m_fg_row_counter = 0
        Try
            If Not Me Is Nothing Then      'Siehe MantisID 17442
                If Not Me.Rows Is Nothing Then
                    For Each row As C1.Win.C1FlexGrid.Row In Me.Rows
                        row.Item(0) = ""
                        Me.SetCellImage(row.Index, 0, Nothing)
                        row.Item(1) = ""
                        ' The third column is blanked only in MultipleRezepte mode.
                        If m_modus = InfFGResult.enModus.MultipleRezepte Then
                            row.Item(2) = ""
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' In any other mode this passes the call to the two-argument overload, which itself does
    ''' nothing unless the mode is Standard.
    ''' </summary>
    Public Sub addResultRow(ByVal p_ist_positiv As Boolean, ByVal p_text As String, ByVal p_rezeptname As String) Implements InfFGResult.addResultRow
        If m_modus = InfFGResult.enModus.MultipleRezepte = False Then
            addResultRow(p_ist_positiv, p_text)
        Else
            ' Grows by exactly one row when the counter reaches the end; e.g. after init with 3
            ' rows, the fourth call sets Count to 4 and writes row 3.
            If Me.m_fg_row_counter = Me.Rows.Count Then
                Me.Rows.Count += 1
            End If

            If p_ist_positiv = True Then
                Me.SetCellImage(m_fg_row_counter, 0, My.Resources.Pic_Positiv)
            Else
                Me.SetCellImage(m_fg_row_counter, 0, My.Resources.Pic_Negativ)
            End If
            Me.Rows(m_fg_row_counter).Item(1) = p_rezeptname
            ' Refits the name column after every name written.
            Me.AutoSizeCol(1)
            Me.Rows(m_fg_row_counter).Item(2) = p_text
            ' After the growth step the counter is below Rows.Count, so the icon and name cells
            ' are selected and the counter moves on.
            If m_fg_row_counter < Me.Rows.Count Then
                Me.Select(m_fg_row_counter, 0, m_fg_row_counter, 1)
                m_fg_row_counter += 1
            End If

        End If
    End Sub

    ''' <summary>
    ''' Works only in Standard mode; in any other mode it returns without writing.
    ''' </summary>
    Public Sub addResultRow(ByVal p_ist_positiv As Boolean, ByVal p_text As String) Implements InfFGResult.addResultRow
        If m_modus = InfFGResult.enModus.Standard = False Then
            Return
        End If
        If Me.m_fg_row_counter = Me.Rows.Count Then
            Me.Rows.Count += 1
        End If

        If p_ist_positiv = True Then
            Me.SetCellImage(m_fg_row_counter, 0, My.Resources.Pic_Positiv)
        Else
            Me.SetCellImage(m_fg_row_counter, 0, My.Resources.Pic_Negativ)
        End If
        Me.Rows(m_fg_row_counter).Item(1) = p_text
        If m_fg_row_counter < Me.Rows.Count Then
            Me.Select(m_fg_row_counter, 0, m_fg_row_counter, 1)
            m_fg_row_counter += 1
        End If

    End Sub

    ''' <summary>
    ''' A new value is where the next row is written; since only one row is ever added, a value
    ''' above Rows.Count points past the end of the grid.
    ''' </summary>
    Public Property Counter() As Integer Implements InfFGResult.Counter
        Get
            Return m_fg_row_counter
        End Get
        Set(ByVal value As Integer)
            m_fg_row_counter = value
        End Set
    End Property
End Class
