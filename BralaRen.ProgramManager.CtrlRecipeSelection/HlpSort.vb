''' <summary>
''' This Class, stores the informations about all sortings.
''' </summary>
Public Class HlpSort
#Region "local help class"

    ''' <summary>
    ''' One sort step: a grid column index and the sort flags to apply to that column.
    ''' </summary>
    Public Class ICOrder
        Private m_col_index As Integer = 0
        Private m_order As C1.Win.C1FlexGrid.SortFlags

        Public Sub New(ByVal col_index As Integer, ByVal order As C1.Win.C1FlexGrid.SortFlags)
            MyBase.New()
            m_col_index = col_index
            m_order = order
        End Sub

        Public ReadOnly Property ColumnIndex() As Integer
            Get
                Return m_col_index
            End Get
        End Property


        Public ReadOnly Property Order() As C1.Win.C1FlexGrid.SortFlags
            Get
                Return m_order
            End Get
        End Property

    End Class
#End Region

#Region "Member"
    ''' <summary>
    ''' Sort steps in the order they were added, with at most one entry per column index.
    ''' </summary>
    Private m_orders As List(Of ICOrder)

#End Region

#Region "Constructor"
    Public Sub New()
        MyBase.New()
        m_orders = New List(Of HlpSort.ICOrder)
    End Sub
#End Region

#Region "Public Method"
    Public Sub addSorting(ByVal order As ICOrder)
        ' A previous entry for the same column is removed, so the new one goes to the end as the
        ' most recent step. Only one match can exist, so the loop stops after it.
        For i As Integer = 0 To m_orders.Count - 1
            If m_orders(i).ColumnIndex = order.ColumnIndex Then
                m_orders.RemoveAt(i)
                Exit For
            End If
        Next
        m_orders.Add(order)
    End Sub
    Public Function SortInfo(ByVal index As Integer) As ICOrder
        Return m_orders(index)
    End Function
    ''' <summary>
    ''' Please be aware. No preorder structure is stored, also not by the data. So this method is strongly depend from the order where the information is added.
    ''' </summary>
    Public Sub doSorting(ByRef fg_rezeptverwaltung As RezeptverwaltungFlexGrid)
        If fg_rezeptverwaltung.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None Then
            Exit Sub
        ElseIf fg_rezeptverwaltung.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.MultiColumn Then
            For Each ord As ICOrder In m_orders
                ' Steps are applied in list order, so the most recently added column is sorted
                ' last.
                fg_rezeptverwaltung.Sort(ord.Order, ord.ColumnIndex)
            Next
        Else
            ' ---  sort default
            If m_orders.Count <= 0 Then
                Exit Sub
            End If
            ' Single-column mode applies only the last added step. For example, after adding
            ' column 2 and then column 5, only column 5 is sorted.
            fg_rezeptverwaltung.Sort(SortInfo(m_orders.Count - 1).Order, SortInfo(m_orders.Count - 1).ColumnIndex)

        End If

        ' Colours are reapplied after any sort that ran; the early exits skip this call.
        fg_rezeptverwaltung.setzteFarben()
    End Sub
#End Region

End Class
