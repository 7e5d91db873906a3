' Shows the recipes of an AnwECSExport in a read-only, filterable grid and turns the user's choice
' back into recipe records. initGrid must run first. It builds a 27-column DataTable with
' translated captions, binds it, tags the columns, marks the grid ready and then calls
' fillWithData. fillWithData refills the table from the export's Rezepte and can limit it to the
' group names returned for one p_anlagen_no_only value. Each row carries an ICDateiname_AND_ID
' cell holding the recipe's Guid, file name, reference id and test flag; the reading methods use
' that cell to map grid rows back to recipes. The two event methods pass selection events on to
' the parent form only when at least one recipe can be resolved.
Imports C1.Win.C1FlexGrid
Imports System.Collections.Generic
Imports Se.Monitor.Se_Monitor
Imports BralaRen.ProgramManager.ProgramManagerCommon

Public Class myFlexGroupRecipes
    Inherits FlexGroupControl
    Implements CtrlRecipeSelection.InfRezepteSuchenEvents

#Region " member variables "

    ''' <summary>
    ''' Set to True only inside initGrid, after the table is bound. fillWithData and
    ''' setAnlagengruppeVorauswahl refuse to work while it is False.
    ''' </summary>
    Private _is_grid_initialized As Boolean = False
    ''' <summary>
    ''' Copied from initGrid's argument. It decides between ListBox and Row selection mode, and that
    ''' mode in turn decides how the Rezepte property reads the selection.
    ''' </summary>
    Private _allow_multiselect As Boolean = True
    ''' <summary>
    ''' Language code used for the column captions. Each constructor overwrites it, and initGrid
    ''' overwrites it again with its own argument.
    ''' </summary>
    Private _ecs_sprachkuerzel As String = "eng"

#End Region '/ member variables

#Region " constructors "

    ''' <summary>
    ''' Parameterless form, which passes no parent and the language code "DEU" to the base. With no
    ''' parent given, the two event methods have no form to pass events on to.
    ''' </summary>
    Public Sub New()
        MyBase.New(Nothing, "DEU")
        _ecs_sprachkuerzel = "DEU"
    End Sub

    ''' <summary>
    ''' Stores the parent so RezeptSelektiert and RezeptSelektiertUndOKgedrueckt can pass events on
    ''' to it. The language defaults to "eng" when none is given.
    ''' </summary>
    Public Sub New(ByVal p_MainFrm As CtrlRecipeSelection.InfRezepteSuchenEvents, Optional ByVal p_ecs_sprachkuerzel As String = "eng")
        MyBase.New(p_MainFrm, p_ecs_sprachkuerzel)
        _ecs_sprachkuerzel = p_ecs_sprachkuerzel
    End Sub

#End Region '/ constructors

#Region " public interface "

    ''' <summary>
    ''' Sets up the grid and loads the first data in one call, and always returns True.
    ''' p_fg_programme is not read here. The order matters: captions and the bound table come first,
    ''' then column formats, then the ready flag, and only then the data, because fillWithData
    ''' returns False while the flag is unset.
    ''' </summary>
    Public Function initGrid(ByVal p_fg_programme As FlexGroupControl, _
                             ByVal p_ecs_sprachkuerzel As String, _
                             ByVal p_allow_multiselect As Boolean, _
                             ByVal p_ecs_export As AnwECSExport) As Boolean

        ' fill ECS_SprachzugriffDict:
        ' necessary on: new window
        _ecs_sprachkuerzel = p_ecs_sprachkuerzel
        doTranslation(_ecs_sprachkuerzel)

        Dim local_data_table As New DataTable
        Dim ecs_sprachzugriff As ECS_Sprachzugriff = Nothing

        ' The last column stretches to fill the remaining width.
        Grid.ExtendLastCol = True

        ' One fixed column sits in front of the bound data. Because of it, DataTable column k
        ' appears as grid column k+1, which is why enGridColumnIndex starts at 1.
        Grid.Cols.Fixed = 1
        ' 28 is the 1 fixed column plus the 27 DataTable columns added below.
        Grid.Cols.Count = 28
        Grid.Rows.Count = 2

        ' Shows the base control's filter row; setAnlagengruppeVorauswahl writes into this filter.
        FilterRowVisible = True

        ' Together with the read-only DataTable columns, this makes the grid a pure selection
        ' list: users cannot add, delete or edit rows.
        Grid.AllowAddNew = False
        Grid.AllowDelete = False

        _allow_multiselect = p_allow_multiselect
        ' ListBox mode allows several separately chosen rows, which Rezepte finds through
        ' Row.Selected. Row mode keeps a single selection, which Rezepte reads from Selection.r1.
        If _allow_multiselect Then
            Grid.SelectionMode = SelectionModeEnum.ListBox
        Else
            Grid.SelectionMode = SelectionModeEnum.Row
        End If


        ' Sprachzugriff:
        ecs_sprachzugriff = ECS_Sprachzugriff.getInstance()

        ' Tabellenkoepfe einrichten:
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(1714, _ecs_sprachkuerzel, "Anlagengruppe"), GetType(System.String))
        ' Nr is typed UInt16, so every recipe number added by fillWithData must fit 0 to 65535.
        ' Otherwise Rows.Add throws, and fillWithData does not catch it.
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(700, _ecs_sprachkuerzel, "Nr"), GetType(System.UInt16))
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(1606, _ecs_sprachkuerzel, "Rezeptname"), GetType(System.String))
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(103, _ecs_sprachkuerzel, "Letzte Änderung"), GetType(System.DateTime))
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(101, _ecs_sprachkuerzel, "Erstellt am"), GetType(System.DateTime))
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(1311, _ecs_sprachkuerzel, "Bemerkung"), GetType(System.String))
        ' The twenty data field columns share one translated caption and differ only by the
        ' two-digit suffix appended here, " 01" to " 20".
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(4310, _ecs_sprachkuerzel, "Datenfeld") + " 01", GetType(System.String))
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(4310, _ecs_sprachkuerzel, "Datenfeld") + " 02", GetType(System.String))
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(4310, _ecs_sprachkuerzel, "Datenfeld") + " 03", GetType(System.String))
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(4310, _ecs_sprachkuerzel, "Datenfeld") + " 04", GetType(System.String))
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(4310, _ecs_sprachkuerzel, "Datenfeld") + " 05", GetType(System.String))
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(4310, _ecs_sprachkuerzel, "Datenfeld") + " 06", GetType(System.String))
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(4310, _ecs_sprachkuerzel, "Datenfeld") + " 07", GetType(System.String))
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(4310, _ecs_sprachkuerzel, "Datenfeld") + " 08", GetType(System.String))
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(4310, _ecs_sprachkuerzel, "Datenfeld") + " 09", GetType(System.String))
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(4310, _ecs_sprachkuerzel, "Datenfeld") + " 10", GetType(System.String))
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(4310, _ecs_sprachkuerzel, "Datenfeld") + " 11", GetType(System.String))
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(4310, _ecs_sprachkuerzel, "Datenfeld") + " 12", GetType(System.String))
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(4310, _ecs_sprachkuerzel, "Datenfeld") + " 13", GetType(System.String))
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(4310, _ecs_sprachkuerzel, "Datenfeld") + " 14", GetType(System.String))
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(4310, _ecs_sprachkuerzel, "Datenfeld") + " 15", GetType(System.String))
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(4310, _ecs_sprachkuerzel, "Datenfeld") + " 16", GetType(System.String))
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(4310, _ecs_sprachkuerzel, "Datenfeld") + " 17", GetType(System.String))
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(4310, _ecs_sprachkuerzel, "Datenfeld") + " 18", GetType(System.String))
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(4310, _ecs_sprachkuerzel, "Datenfeld") + " 19", GetType(System.String))
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(4310, _ecs_sprachkuerzel, "Datenfeld") + " 20", GetType(System.String))
        ' The last column holds whole ICDateiname_AND_ID objects, not text. The grid shows their
        ' ToString, which is the file name, while the Guid and flags stay attached to the row.
        local_data_table.Columns.Add(ecs_sprachzugriff.translateText(1313, _ecs_sprachkuerzel, "Dateiname"), GetType(ICDateiname_AND_ID))

        ' Marks every column read-only so edits cannot change the values that are later mapped
        ' back to recipes.
        For Each col As System.Data.DataColumn In local_data_table.Columns
            col.ReadOnly = True
        Next

        Grid.DataSource = local_data_table

        ' Each alignment is set through the enum index, so the formats only line up while the enum
        ' values match the order in which the columns were added above.
        Grid.Cols(enGridColumnIndex.Anlagengruppe).TextAlign = TextAlignEnum.RightCenter
        Grid.Cols(enGridColumnIndex.Nr).TextAlign = TextAlignEnum.RightCenter
        Grid.Cols(enGridColumnIndex.Name).TextAlign = TextAlignEnum.RightCenter
        Grid.Cols(enGridColumnIndex.Veraendert).TextAlign = TextAlignEnum.CenterCenter
        Grid.Cols(enGridColumnIndex.Erstellt).TextAlign = TextAlignEnum.CenterCenter
        Grid.Cols(enGridColumnIndex.Bemerkung).TextAlign = TextAlignEnum.RightCenter
        Grid.Cols(enGridColumnIndex.Datenfeld1).TextAlign = TextAlignEnum.RightCenter
        Grid.Cols(enGridColumnIndex.Datenfeld2).TextAlign = TextAlignEnum.RightCenter
        Grid.Cols(enGridColumnIndex.Datenfeld3).TextAlign = TextAlignEnum.RightCenter
        Grid.Cols(enGridColumnIndex.Datenfeld4).TextAlign = TextAlignEnum.RightCenter
        Grid.Cols(enGridColumnIndex.Datenfeld5).TextAlign = TextAlignEnum.RightCenter
        Grid.Cols(enGridColumnIndex.Datenfeld6).TextAlign = TextAlignEnum.RightCenter
        Grid.Cols(enGridColumnIndex.Datenfeld7).TextAlign = TextAlignEnum.RightCenter
        Grid.Cols(enGridColumnIndex.Datenfeld8).TextAlign = TextAlignEnum.RightCenter
        Grid.Cols(enGridColumnIndex.Datenfeld9).TextAlign = TextAlignEnum.RightCenter
        Grid.Cols(enGridColumnIndex.Datenfeld10).TextAlign = TextAlignEnum.RightCenter
        Grid.Cols(enGridColumnIndex.Datenfeld11).TextAlign = TextAlignEnum.RightCenter
        Grid.Cols(enGridColumnIndex.Datenfeld12).TextAlign = TextAlignEnum.RightCenter
        Grid.Cols(enGridColumnIndex.Datenfeld13).TextAlign = TextAlignEnum.RightCenter
        Grid.Cols(enGridColumnIndex.Datenfeld14).TextAlign = TextAlignEnum.RightCenter
        Grid.Cols(enGridColumnIndex.Datenfeld15).TextAlign = TextAlignEnum.RightCenter
        Grid.Cols(enGridColumnIndex.Datenfeld16).TextAlign = TextAlignEnum.RightCenter
        Grid.Cols(enGridColumnIndex.Datenfeld17).TextAlign = TextAlignEnum.RightCenter
        Grid.Cols(enGridColumnIndex.Datenfeld18).TextAlign = TextAlignEnum.RightCenter
        Grid.Cols(enGridColumnIndex.Datenfeld19).TextAlign = TextAlignEnum.RightCenter
        Grid.Cols(enGridColumnIndex.Datenfeld20).TextAlign = TextAlignEnum.RightCenter
        Grid.Cols(enGridColumnIndex.Dateiname_and_ID).TextAlign = TextAlignEnum.RightCenter

        ' Each column is tagged with its own enum value, so code holding only a Column object can
        ' tell which field it shows.
        Grid.Cols(enGridColumnIndex.Anlagengruppe).UserData = enGridColumnIndex.Anlagengruppe
        Grid.Cols(enGridColumnIndex.Nr).UserData = enGridColumnIndex.Nr
        Grid.Cols(enGridColumnIndex.Name).UserData = enGridColumnIndex.Name
        Grid.Cols(enGridColumnIndex.Veraendert).UserData = enGridColumnIndex.Veraendert
        Grid.Cols(enGridColumnIndex.Erstellt).UserData = enGridColumnIndex.Erstellt
        Grid.Cols(enGridColumnIndex.Bemerkung).UserData = enGridColumnIndex.Bemerkung
        Grid.Cols(enGridColumnIndex.Datenfeld1).UserData = enGridColumnIndex.Datenfeld1
        Grid.Cols(enGridColumnIndex.Datenfeld2).UserData = enGridColumnIndex.Datenfeld2
        Grid.Cols(enGridColumnIndex.Datenfeld3).UserData = enGridColumnIndex.Datenfeld3
        Grid.Cols(enGridColumnIndex.Datenfeld4).UserData = enGridColumnIndex.Datenfeld4
        Grid.Cols(enGridColumnIndex.Datenfeld5).UserData = enGridColumnIndex.Datenfeld5
        Grid.Cols(enGridColumnIndex.Datenfeld6).UserData = enGridColumnIndex.Datenfeld6
        Grid.Cols(enGridColumnIndex.Datenfeld7).UserData = enGridColumnIndex.Datenfeld7
        Grid.Cols(enGridColumnIndex.Datenfeld8).UserData = enGridColumnIndex.Datenfeld8
        Grid.Cols(enGridColumnIndex.Datenfeld9).UserData = enGridColumnIndex.Datenfeld9
        Grid.Cols(enGridColumnIndex.Datenfeld10).UserData = enGridColumnIndex.Datenfeld10
        Grid.Cols(enGridColumnIndex.Datenfeld11).UserData = enGridColumnIndex.Datenfeld11
        Grid.Cols(enGridColumnIndex.Datenfeld12).UserData = enGridColumnIndex.Datenfeld12
        Grid.Cols(enGridColumnIndex.Datenfeld13).UserData = enGridColumnIndex.Datenfeld13
        Grid.Cols(enGridColumnIndex.Datenfeld14).UserData = enGridColumnIndex.Datenfeld14
        Grid.Cols(enGridColumnIndex.Datenfeld15).UserData = enGridColumnIndex.Datenfeld15
        Grid.Cols(enGridColumnIndex.Datenfeld16).UserData = enGridColumnIndex.Datenfeld16
        Grid.Cols(enGridColumnIndex.Datenfeld17).UserData = enGridColumnIndex.Datenfeld17
        Grid.Cols(enGridColumnIndex.Datenfeld18).UserData = enGridColumnIndex.Datenfeld18
        Grid.Cols(enGridColumnIndex.Datenfeld19).UserData = enGridColumnIndex.Datenfeld19
        Grid.Cols(enGridColumnIndex.Datenfeld20).UserData = enGridColumnIndex.Datenfeld20
        Grid.Cols(enGridColumnIndex.Dateiname_and_ID).UserData = enGridColumnIndex.Dateiname_and_ID

        ' Must be set before fillWithData below, which returns False while this flag is still
        ' False.
        _is_grid_initialized = True

        fillWithData(p_ecs_export)

        ' Column widths are fitted after the data is loaded so they match the content. Users may
        ' then resize columns, but not rows.
        Grid.AutoSizeCols()
        Grid.AllowResizing = AllowResizingEnum.Columns

        Return True

    End Function

    ''' <summary>
    ''' Replaces all rows with recipes from p_ecs_export. It returns False, leaving the rows
    ''' untouched, when the grid is not set up or the export is Nothing. A p_anlagen_no_only of zero
    ''' or less (the default is -1) loads every recipe.
    ''' </summary>
    Public Overloads Function fillWithData(ByVal p_ecs_export As AnwECSExport, _
                                           Optional ByVal p_anlagen_no_only As Integer = -1) As Boolean

        If Not _is_grid_initialized Then
            Return False
        End If
        If p_ecs_export Is Nothing Then
            Return False
        End If

        ' Despite its name, this flag means "filter by group name". It is only set when a positive
        ' p_anlagen_no_only produced at least one group name.
        Dim add_to_grid As Boolean = False
        ' Old rows are cleared before any filtering, so an early return below leaves the grid
        ' empty rather than stale.
        DirectCast(Grid.DataSource, DataTable).Rows.Clear()
        Dim anlagengruppen_namen As New List(Of String)

        ' Example: p_anlagen_no_only = 3 and the lookup returns {"A", "B"}. Then only recipes
        ' whose Ofengruppe is "A" or "B" are added. If the lookup returns an empty list, the grid
        ' stays empty and the method still returns True.
        If p_anlagen_no_only > 0 Then
            anlagengruppen_namen = p_ecs_export.getOfengruppennamenByOfenID(p_anlagen_no_only)
            If anlagengruppen_namen.Count <= 0 Then
                Return True
            End If
            add_to_grid = True
        End If
        ' Rows are added in the order of p_ecs_export.Rezepte. Values are given in the same order
        ' as the DataTable columns, ending with the ICDateiname_AND_ID that the reading methods
        ' use to map a row back to its recipe.
        For Each rezept As AnwECSExport.ICRezept In p_ecs_export.Rezepte
            If Not add_to_grid Then
                DirectCast(Grid.DataSource, DataTable).Rows.Add(rezept.Ofengruppe, _
                                                                rezept.Nr, _
                                                                rezept.Rezeptname, _
                                                                rezept.LetzteAenderung, _
                                                                rezept.ErstelltAm, _
                                                                rezept.Bemerkung, _
                                                                rezept.DatenfeldByNo(1), _
                                                                rezept.DatenfeldByNo(2), _
                                                                rezept.DatenfeldByNo(3), _
                                                                rezept.DatenfeldByNo(4), _
                                                                rezept.DatenfeldByNo(5), _
                                                                rezept.DatenfeldByNo(6), _
                                                                rezept.DatenfeldByNo(7), _
                                                                rezept.DatenfeldByNo(8), _
                                                                rezept.DatenfeldByNo(9), _
                                                                rezept.DatenfeldByNo(10), _
                                                                rezept.DatenfeldByNo(11), _
                                                                rezept.DatenfeldByNo(12), _
                                                                rezept.DatenfeldByNo(13), _
                                                                rezept.DatenfeldByNo(14), _
                                                                rezept.DatenfeldByNo(15), _
                                                                rezept.DatenfeldByNo(16), _
                                                                rezept.DatenfeldByNo(17), _
                                                                rezept.DatenfeldByNo(18), _
                                                                rezept.DatenfeldByNo(19), _
                                                                rezept.DatenfeldByNo(20), _
                                                                New ICDateiname_AND_ID(rezept.Dateiname, rezept.ID, rezept.ReferenzOfenID, rezept.Versuchsrezept))
            Else
                ' The match is an exact, case-sensitive string comparison against the looked-up
                ' group names.
                If anlagengruppen_namen.Contains(rezept.Ofengruppe) Then
                    DirectCast(Grid.DataSource, DataTable).Rows.Add(rezept.Ofengruppe, _
                                                                    rezept.Nr, _
                                                                    rezept.Rezeptname, _
                                                                    rezept.LetzteAenderung, _
                                                                    rezept.ErstelltAm, _
                                                                    rezept.Bemerkung, _
                                                                    rezept.DatenfeldByNo(1), _
                                                                    rezept.DatenfeldByNo(2), _
                                                                    rezept.DatenfeldByNo(3), _
                                                                    rezept.DatenfeldByNo(4), _
                                                                    rezept.DatenfeldByNo(5), _
                                                                    rezept.DatenfeldByNo(6), _
                                                                    rezept.DatenfeldByNo(7), _
                                                                    rezept.DatenfeldByNo(8), _
                                                                    rezept.DatenfeldByNo(9), _
                                                                    rezept.DatenfeldByNo(10), _
                                                                    rezept.DatenfeldByNo(11), _
                                                                    rezept.DatenfeldByNo(12), _
                                                                    rezept.DatenfeldByNo(13), _
                                                                    rezept.DatenfeldByNo(14), _
                                                                    rezept.DatenfeldByNo(15), _
                                                                    rezept.DatenfeldByNo(16), _
                                                                    rezept.DatenfeldByNo(17), _
                                                                    rezept.DatenfeldByNo(18), _
                                                                    rezept.DatenfeldByNo(19), _
                                                                    rezept.DatenfeldByNo(20), _
                                                                    New ICDateiname_AND_ID(rezept.Dateiname, rezept.ID, rezept.ReferenzOfenID, rezept.Versuchsrezept))
                End If
            End If
        Next

        ' The printed row count includes the grid's fixed rows and any group nodes, so it can be
        ' larger than the number of recipes added.
        Debug.WriteLine("fillWithData -> Rezepte: " & p_ecs_export.Rezepte.Count & ", rows: " & Grid.Rows.Count)
        Return True

    End Function

    ''' <summary>
    ''' Builds a HlpRezeptInfo from one grid row. It returns Nothing for group node rows and
    ''' whenever reading the row fails. On a header row, for example, TryCast yields Nothing,
    ''' reading .Guid throws, and the Catch turns that into Nothing.
    ''' </summary>
    Private Function getHlpRezeptInfoFromRowIndex(ByVal row_index As Integer) As HlpRezeptInfo

        Try
            If Grid.Rows(row_index).IsNode Then
                Return Nothing
            Else
                Debug.WriteLine(" Me.GroupsCount: " & Me.GroupsCount())
                ' Debug-only dump of every cell. The inner Try keeps a value that CStr cannot
                ' convert from stopping the lookup.
                For i As Integer = 0 To Grid.Cols.Count - 1
                    If Not Grid.Rows(row_index).Item(i) Is Nothing Then
                        Try
                            Debug.WriteLine("i: " & i & ", val: " & CStr(Grid.Rows(row_index).Item(i)))
                        Catch ex As Exception
                        End Try
                    End If
                Next
                ' Guid, file name, reference id and test flag come from the hidden object cell.
                ' Nr, name and group come from their visible columns, and CInt converts the stored
                ' UInt16 back to Integer.
                Return New HlpRezeptInfo(TryCast(Grid.Rows(row_index).Item(enGridColumnIndex.Dateiname_and_ID), ICDateiname_AND_ID).Guid, _
                                         TryCast(Grid.Rows(row_index).Item(enGridColumnIndex.Dateiname_and_ID), ICDateiname_AND_ID).Dateiname, _
                                         CInt(Grid.Rows(row_index).Item(enGridColumnIndex.Nr)), _
                                         CStr(Grid.Rows(row_index).Item(enGridColumnIndex.Name)), _
                                         CStr(Grid.Rows(row_index).Item(enGridColumnIndex.Anlagengruppe)), _
                                         TryCast(Grid.Rows(row_index).Item(enGridColumnIndex.Dateiname_and_ID), ICDateiname_AND_ID).ReferenzOfenID, _
                                         TryCast(Grid.Rows(row_index).Item(enGridColumnIndex.Dateiname_and_ID), ICDateiname_AND_ID).Versuchsrezept)
            End If
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Preselects a group by putting p_anlagengruppe into the group column's filter and applying
    ''' it. Before initGrid has run, it does nothing.
    ''' </summary>
    Public Sub setAnlagengruppeVorauswahl(ByVal p_anlagengruppe As String)

        If Not _is_grid_initialized Then Return

        setFilterValueAndUpdate(enGridColumnIndex.Anlagengruppe, p_anlagengruppe)

    End Sub

    ''' <summary>
    ''' Lists the recipes behind all data rows currently in the grid, for every selection. The
    ''' row-by-recipe nested scan grows with rows times recipes. With no matching rows the result is
    ''' an empty list, unlike the Rezepte property; any exception, including one from a Nothing
    ''' p_ecs_export, yields Nothing.
    ''' </summary>
    Public Function getAlleRezepte(ByVal p_ecs_export As AnwECSExport) As List(Of AnwECSExport.ICRezept)

        Try
            Dim rezepte As New List(Of AnwECSExport.ICRezept)
            For Each selRow As C1.Win.C1FlexGrid.Row In Grid.Rows
                For Each rezept As AnwECSExport.ICRezept In p_ecs_export.Rezepte
                    ' Fixed rows and group nodes are skipped. A row matches the first recipe whose ID
                    ' equals the Guid stored in its file cell. The result follows grid order,
                    ' including the current sort and filter, not the order of
                    ' p_ecs_export.Rezepte.
                    If selRow.Index >= Grid.Rows.Fixed AndAlso Not selRow.IsNode AndAlso TryCast(Grid.Rows(selRow.Index).Item(enGridColumnIndex.Dateiname_and_ID), ICDateiname_AND_ID).Guid.Equals(rezept.ID) Then
                        ' Adds a new ICRezept built from the matching recipe. Exit For stops at
                        ' the first recipe with that ID, so duplicate IDs in the export add only
                        ' one entry per row.
                        rezepte.Add(New AnwECSExport.ICRezept(rezept))
                        Exit For
                    End If
                Next
            Next
            Return rezepte
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Rezepte() returns the selected recipes, Rezepte(False) returns all
    ''' listed recipes in ListBox mode. The result is Nothing if none are found or if an error
    ''' occurs.
    ''' </summary>
    Public ReadOnly Property Rezepte(Optional ByVal only_selected As Boolean = True) As List(Of HlpRezeptInfo)
        Get
            ' Both branches return Nothing instead of an empty list, so callers only need to test
            ' for Nothing.
            Try
                Dim rezepte_liste As New List(Of HlpRezeptInfo)
                ' In Row mode only the top row of the selection is read, so at most one recipe is
                ' returned and only_selected has no effect.
                If Grid.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row Then
                    Dim infRzpFromRow As HlpRezeptInfo = getHlpRezeptInfoFromRowIndex(Grid.Selection.r1)
                    If Not infRzpFromRow Is Nothing Then rezepte_liste.Add(infRzpFromRow)
                    If rezepte_liste.Count = 0 Then
                        Return Nothing
                    Else
                        Return rezepte_liste
                    End If
                Else
                    For Each selRow As C1.Win.C1FlexGrid.Row In Grid.Rows
                        ' Row 0 is excluded by index here. Other non-recipe rows, such as group
                        ' nodes, are dropped because getHlpRezeptInfoFromRowIndex returns Nothing
                        ' for them.
                        If selRow.Selected Or ((Not only_selected) And selRow.Index > 0) Then
                            Dim infRzpFromRow As HlpRezeptInfo = getHlpRezeptInfoFromRowIndex(selRow.Index)
                            If Not infRzpFromRow Is Nothing Then rezepte_liste.Add(infRzpFromRow)
                        End If
                    Next
                    If rezepte_liste.Count = 0 Then
                        Return Nothing
                    Else
                        Return rezepte_liste
                    End If
                End If
            Catch ex As Exception
                Debug.Write(ex.ToString)
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Passes the selection event on to the parent only if at least one recipe can be read from the
    ''' grid. Rezepte is evaluated twice, and each call scans the grid again.
    ''' </summary>
    Public Overloads Sub RezeptSelektiert() Implements CtrlRecipeSelection.InfRezepteSuchenEvents.RezeptSelektiert
        If Not Rezepte() Is Nothing Then
            If Rezepte().Count > 0 Then
                ParentMainFrm.RezeptSelektiert()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same gate as RezeptSelektiert: the parent is told about OK only when the current selection
    ''' resolves to at least one recipe.
    ''' </summary>
    Public Overloads Sub RezeptSelektiertUndOKgedrueckt() Implements CtrlRecipeSelection.InfRezepteSuchenEvents.RezeptSelektiertUndOKgedrueckt
        If Not Rezepte() Is Nothing Then
            If Rezepte().Count > 0 Then
                ParentMainFrm.RezeptSelektiertUndOKgedrueckt()
            End If
        End If
    End Sub

#End Region '/ public interface

#Region " ICDateiname_AND_ID "

    ''' <summary>
    ''' Cell value for the last grid column. It keeps a recipe's file name together with its Guid,
    ''' reference id and test flag, so a row can be mapped back to its recipe.
    ''' </summary>
    Public Class ICDateiname_AND_ID
        Private _dateiname As String = ""
        Public Property Dateiname() As String
            Get
                Return _dateiname
            End Get
            Set(ByVal value As String)
                _dateiname = value
            End Set
        End Property

        Public Sub New(ByVal p_dateiname As String, ByVal p_id As Guid, ByVal p_referenz_ofen_id As Integer, ByVal p_versuchsrezept As Boolean)
            _dateiname = p_dateiname
            _id = p_id
            _referenz_ofen_id = p_referenz_ofen_id
            _versuchsrezept = p_versuchsrezept
        End Sub
        ''' <summary>
        ''' Set only through the constructor; unlike the other values, it has no setter.
        ''' </summary>
        Private _versuchsrezept As Boolean = False
        Public ReadOnly Property Versuchsrezept() As Boolean
            Get
                Return _versuchsrezept
            End Get
        End Property
        Private _id As Guid
        Public Property Guid() As Guid
            Get
                Return _id
            End Get
            Set(ByVal value As Guid)
                _id = value
            End Set
        End Property
        Private _referenz_ofen_id As Integer
        Public Property ReferenzOfenID() As Integer
            Get
                Return _referenz_ofen_id
            End Get
            Set(ByVal value As Integer)
                _referenz_ofen_id = value
            End Set
        End Property

        ''' <summary>
        ''' Returning the file name is what makes the grid cell show the file name instead of the
        ''' type name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return _dateiname
        End Function

    End Class

#End Region '/ ICDateiname_AND_ID

#Region " aufzaehlungen "

    ''' <summary>
    ''' Grid column positions of the bound fields. Each value is the DataTable column index plus 1
    ''' because of the single fixed column. For example, Dateiname_and_ID = 27 is table column 26,
    ''' the last of 27.
    ''' </summary>
    Private Enum enGridColumnIndex As Byte
        Anlagengruppe = 1
        Nr = 2
        Name = 3
        Veraendert = 4
        Erstellt = 5
        Bemerkung = 6
        Datenfeld1 = 7
        Datenfeld2 = 8
        Datenfeld3 = 9
        Datenfeld4 = 10
        Datenfeld5 = 11
        Datenfeld6 = 12
        Datenfeld7 = 13
        Datenfeld8 = 14
        Datenfeld9 = 15
        Datenfeld10 = 16
        Datenfeld11 = 17
        Datenfeld12 = 18
        Datenfeld13 = 19
        Datenfeld14 = 20
        Datenfeld15 = 21
        Datenfeld16 = 22
        Datenfeld17 = 23
        Datenfeld18 = 24
        Datenfeld19 = 25
        Datenfeld20 = 26
        Dateiname_and_ID = 27
    End Enum

#End Region '/ aufzaehlungen

End Class
