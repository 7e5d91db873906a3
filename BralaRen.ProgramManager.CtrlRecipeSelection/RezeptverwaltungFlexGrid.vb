' Lists recipes in a C1FlexGrid with one header row, and keeps each row's recipe data as a
' HlpRezeptInfo object in the hidden first column. initGrid must run first. It sets the selection
' mode, the column layout and the translated headers, and it stores the language code that
' addRezept later uses. sucheRezepte refills the grid from an AnwECSExport search through
' addRezept, then sorts, recolours with setzteFarben and reselects the recipe that was selected
' before. Rezepte and alleRezepte read the HlpRezeptInfo objects back, either to report the
' selection or to match the full recipes in the export.
Option Strict On
Option Explicit On 

Imports BralaRen.ProgramManager.ProgramManagerCommon
Public Class RezeptverwaltungFlexGrid
    Inherits C1.Win.C1FlexGrid.C1FlexGrid

#Region "Variablendefinitionen"
    ''' <summary>
    ''' Language code passed to translateText. initGrid sets it, and addRezept uses it for the
    ''' Yes/No cells.
    ''' </summary>
    Private m_ECS_Sprachkuerzel As String
    ''' <summary>
    ''' Index of the row that addRezept fills next. Rows.Add appends at the end, so this must equal
    ''' Rows.Count. It is reset to 1 (the header row only) each time the grid is cleared.
    ''' </summary>
    Private m_row_counter As Integer = 0

#End Region

#Region "Spaltendefinition"
    ''' <summary>
    ''' Grid column indexes. There are no fixed columns, so each value is the column index itself,
    ''' and the values 0 to 7 match the eight columns that initGrid creates.
    ''' </summary>
    Private Enum RVFGColumnTyp As Integer
        Infos = 0
        OfenGruppe = 1
        Nr = 2
        Name = 3
        Letzte_Aenderung = 4
        Erstellt_AM = 5
        Versuchsrezept = 6
        Bemerkung = 7
        'usw
    End Enum
#End Region


#Region "Konstruktoren etc"
    ''' <summary>
    ''' Can be called again: it cuts the grid back to the header row. With allow_multiselect the
    ''' grid uses ListBox mode, where Rezepte returns every selected row; otherwise it uses Row
    ''' mode, where only the top selected row is reported.
    ''' </summary>
    Public Sub initGrid(ByVal ecs_sprachkuerzel As String, ByVal allow_multiselect As Boolean, ByVal zeige_versuchsrezeptspalte As Boolean)

        If allow_multiselect = True Then
            SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Else
            SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        End If
        AllowAddNew = False
        AllowDelete = False
        AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        AllowEditing = False
        AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
        ' Free merging works only on columns with AllowMerging set, which here is only the furnace
        ' group column. For example, three adjacent rows with the same group text show that text
        ' once in a merged cell.
        AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
        AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Columns
        AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.SingleColumn


        Cols.Fixed = 0
        Cols.Count = 8
        ' The single fixed row is the header, so recipe rows start at index 1. This is why the
        ' loops below skip row 0.
        Rows.Fixed = 1
        Rows.Count = 1

        m_row_counter = Rows.Count

        'Spalten initialisieren:
        Cols(RVFGColumnTyp.Infos).Visible = False
        Cols(RVFGColumnTyp.Infos).Width = 0

        Cols(RVFGColumnTyp.OfenGruppe).Visible = True
        Cols(RVFGColumnTyp.OfenGruppe).Width = 155
        Cols(RVFGColumnTyp.OfenGruppe).AllowMerging = True

        Cols(RVFGColumnTyp.Nr).Visible = True
        Cols(RVFGColumnTyp.Nr).Width = 33
        Cols(RVFGColumnTyp.Nr).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        Cols(RVFGColumnTyp.Nr).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

        Cols(RVFGColumnTyp.Name).Visible = True
        Cols(RVFGColumnTyp.Name).Width = 225
        Cols(RVFGColumnTyp.Name).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
        Cols(RVFGColumnTyp.Name).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

        Cols(RVFGColumnTyp.Bemerkung).Visible = True
        Cols(RVFGColumnTyp.Bemerkung).Width = 200
        Cols(RVFGColumnTyp.Bemerkung).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
        Cols(RVFGColumnTyp.Bemerkung).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

        Cols(RVFGColumnTyp.Erstellt_AM).Visible = True
        Cols(RVFGColumnTyp.Erstellt_AM).Width = 105
        Cols(RVFGColumnTyp.Erstellt_AM).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        Cols(RVFGColumnTyp.Erstellt_AM).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

        Cols(RVFGColumnTyp.Letzte_Aenderung).Visible = True
        Cols(RVFGColumnTyp.Letzte_Aenderung).Width = 105
        Cols(RVFGColumnTyp.Letzte_Aenderung).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        Cols(RVFGColumnTyp.Letzte_Aenderung).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

        ' Only the visibility depends on the parameter. addRezept fills this column in either
        ' case.
        Cols(RVFGColumnTyp.Versuchsrezept).Visible = zeige_versuchsrezeptspalte
        Cols(RVFGColumnTyp.Versuchsrezept).Width = 55
        Cols(RVFGColumnTyp.Versuchsrezept).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        Cols(RVFGColumnTyp.Versuchsrezept).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

        'Sprachabhängigen Texte eintragen:
        m_ECS_Sprachkuerzel = ecs_sprachkuerzel
        Dim sprachzugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        Rows(0).Item(RVFGColumnTyp.OfenGruppe) = sprachzugriff.translateText(100, m_ECS_Sprachkuerzel, "Anlagengruppe")
        Rows(0).Item(RVFGColumnTyp.Nr) = sprachzugriff.translateText(700, m_ECS_Sprachkuerzel, "Nr")
        Rows(0).Item(RVFGColumnTyp.Name) = sprachzugriff.translateText(1606, m_ECS_Sprachkuerzel, "Rezeptname")
        Rows(0).Item(RVFGColumnTyp.Bemerkung) = sprachzugriff.translateText(1311, m_ECS_Sprachkuerzel, "Bemerkung")
        Rows(0).Item(RVFGColumnTyp.Versuchsrezept) = sprachzugriff.translateText(4429, m_ECS_Sprachkuerzel, "Versuchsprg.")
        Rows(0).Item(RVFGColumnTyp.Letzte_Aenderung) = sprachzugriff.translateText(103, m_ECS_Sprachkuerzel, "Letzte Änderung")
        Rows(0).Item(RVFGColumnTyp.Erstellt_AM) = sprachzugriff.translateText(101, m_ECS_Sprachkuerzel, "Erstellt am")

    End Sub


    ''' <summary>
    ''' Appends one recipe row at m_row_counter and then advances the counter. Callers must have run
    ''' initGrid so that m_ECS_Sprachkuerzel is set.
    ''' </summary>
    Private Sub addRezept(ByVal dateiname As String, ByVal rez_bezeichnung As String, ByVal rez_no As Integer, ByRef bemerkung As String, ByVal rez_guid As System.Guid, ByVal ofengruppe As String, ByVal refOfenID As Integer, ByVal erstellt_am As String, ByVal letzte_aenderung As String, ByVal p_versuchrezept As Boolean)

        Dim sprachzugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

        Rows.Add()
        ' The HlpRezeptInfo in column 0 is what Rezepte, alleRezepte and the reselection in
        ' sucheRezepte read back, whatever the visible cells show.
        Rows(m_row_counter)(0) = New HlpRezeptInfo(rez_guid, dateiname, rez_no, rez_bezeichnung, ofengruppe, refOfenID, p_versuchrezept)
        Rows(m_row_counter).Item(RVFGColumnTyp.OfenGruppe) = ofengruppe
        Rows(m_row_counter).Item(RVFGColumnTyp.Nr) = rez_no
        Rows(m_row_counter).Item(RVFGColumnTyp.Name) = rez_bezeichnung
        Rows(m_row_counter).Item(RVFGColumnTyp.Bemerkung) = bemerkung

        If p_versuchrezept = True Then
            Rows(m_row_counter).Item(RVFGColumnTyp.Versuchsrezept) = sprachzugriff.translateText(4405, m_ECS_Sprachkuerzel, "Ja")
        Else
            Rows(m_row_counter).Item(RVFGColumnTyp.Versuchsrezept) = sprachzugriff.translateText(4406, m_ECS_Sprachkuerzel, "Nein")
        End If
        Rows(m_row_counter).Item(RVFGColumnTyp.Erstellt_AM) = erstellt_am
        Rows(m_row_counter).Item(RVFGColumnTyp.Letzte_Aenderung) = letzte_aenderung
        m_row_counter += 1
        ' Resizes the columns to their content after every added row, so the widths from initGrid
        ' can change once recipes are shown.
        AutoSizeCols(15)
    End Sub

    ''' <summary>
    ''' Colours depend on the row's current index, so this must run after sorting. Row 1 becomes
    ''' LightSteelBlue, row 2 white, row 3 LightSteelBlue again, and the header row 0 gets white.
    ''' </summary>
    Public Sub setzteFarben()

        For Each row As C1.Win.C1FlexGrid.Row In Rows
            If (row.Index Mod 2) = 1 Then
                Rows(row.Index).StyleNew.ForeColor = System.Drawing.Color.Black
                Rows(row.Index).StyleNew.BackColor = System.Drawing.Color.LightSteelBlue
            Else
                Rows(row.Index).StyleNew.ForeColor = System.Drawing.Color.Black
                Rows(row.Index).StyleNew.BackColor = System.Drawing.Color.White
            End If
        Next

        Cols(RVFGColumnTyp.OfenGruppe).StyleNew.ForeColor = System.Drawing.Color.Black
        Cols(RVFGColumnTyp.OfenGruppe).StyleNew.BackColor = System.Drawing.Color.Khaki
    End Sub

    ''' <summary>
    ''' Returns new ICRezept objects built from the export's recipes, in the grid's current row
    ''' order, for every grid row whose stored ID matches.
    ''' </summary>
    Public Function alleRezepte(ByVal ecs_export As AnwECSExport) As List(Of AnwECSExport.ICRezept)
        Dim rezeptListe As New List(Of AnwECSExport.ICRezept)
        For Each row As C1.Win.C1FlexGrid.Row In Rows
            For Each rezept As AnwECSExport.ICRezept In ecs_export.Rezepte
                ' Row 0 is the header and holds no HlpRezeptInfo, so only recipe rows are
                ' compared.
                If row.Index > 0 Then
                    If DirectCast(row.Item(0), HlpRezeptInfo).ID.Equals(rezept.ID) Then
                        rezeptListe.Add(New AnwECSExport.ICRezept(rezept))
                        ' Stops at the first matching ID, so each grid row adds at most one
                        ' recipe.
                        Exit For
                    End If
                End If
            Next
        Next
        Return rezeptListe
    End Function

    Public Sub sucheRezepte(ByRef ecs_export As AnwECSExport, ByVal with_ofengruppe As Boolean, ByVal ofengruppe As String, ByVal with_ofen As Boolean, ByVal ofenID As Integer, ByVal erstellt_von As Date, ByVal erstellt_bis As Date, ByVal veraendert_von As Date, ByVal veraendert_bis As Date, ByVal with_name As Boolean, ByVal name As String, ByVal with_bemerkung As Boolean, ByVal bemerkung As String)

        ' The sort column is read before the rows are cleared, so the user's chosen sort can be
        ' applied to the new results.
        Dim sortCol As C1.Win.C1FlexGrid.Column = SortColumn

        ' With no selection the ID is a fresh random Guid, which matches none of the results, so
        ' the reselection loop below selects nothing.
        Dim vormalRezeptID As System.Guid = System.Guid.NewGuid
        If Not Me.Rezepte Is Nothing Then
            vormalRezeptID = Rezepte(0).ID
        End If

        'alle Rezepte löschen
        Rows.Fixed = 1
        ' Removes all recipe rows, keeping only the header, and resets the counter to match.
        Rows.Count = 1
        m_row_counter = Rows.Count

        ' The furnace group column is shown only when neither the group filter nor the furnace
        ' filter is on. For example, with_ofengruppe True hides it.
        Cols(RVFGColumnTyp.OfenGruppe).Visible = (Not with_ofengruppe) And (Not with_ofen)

        'mit ofengruppe suchen
        Dim versuchrezepte As Boolean = False
        Dim z As Integer = 0
        ' Rows are added in the order the search returns them. z counts them only for the debug
        ' output.
        For Each rez As AnwECSExport.ICRezept In ecs_export.sucheRezepte(with_ofengruppe, ofengruppe, with_ofen, ofenID, erstellt_von, erstellt_bis, veraendert_von, veraendert_bis, with_name, name, with_bemerkung, bemerkung)
            addRezept(rez.Dateiname, rez.Rezeptname, rez.Nr, rez.Bemerkung, rez.ID, rez.Ofengruppe, rez.ReferenzOfenID, rez.ErstelltAmString, rez.LetzteAenderungString, rez.Versuchsrezept)
            If rez.ID.Equals(vormalRezeptID) Then
                versuchrezepte = True
            End If
            z += 1
        Next

        'flexgrid sortieren, gemäss Einschränkungen
        If sortCol Is Nothing Then
            If Cols(RVFGColumnTyp.Name).Visible Then
                Me.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, RVFGColumnTyp.Name)
            Else
                Me.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, RVFGColumnTyp.Nr)
            End If
        Else
            ' Reuses the direction and the column of the earlier sort.
            Me.Sort(sortCol.Sort, sortCol.Index)
        End If

        ' Colours are applied after sorting so that the row alternation follows the final order.
        setzteFarben()

        'welche Zeile erneut selektieren?
        For Each row As C1.Win.C1FlexGrid.Row In Rows
            If row.Index > 0 Then
                If DirectCast(row.Item(0), HlpRezeptInfo).ID.Equals(vormalRezeptID) Then
                    ' Selects the earlier recipe again if it is still among the results. Otherwise
                    ' this loop changes nothing.
                    Me.Select(row.Index, RVFGColumnTyp.Name)
                    Exit For
                End If
            End If
        Next

        Diagnostics.Debug.WriteLine("sucheRezepte -> anzahl: " & z)
    End Sub

    ''' <summary>
    ''' Removes only the grid row at the top of the current selection. The export is not touched.
    ''' Exceptions are written to Se.Monitor and go no further.
    ''' </summary>
    Public Sub loescheRezept()
        Try
            RemoveItem(Selection.r1)
        Catch ex As Exception
            Se.Monitor.Write(ex)
            Exit Sub
        End Try
    End Sub
#End Region

#Region ""

    ''' <summary>
    ''' Returns new HlpRezeptInfo objects built from the selected rows, or Nothing when there are
    ''' none. Callers treat Nothing as "no selection".
    ''' </summary>
    Public ReadOnly Property Rezepte() As List(Of HlpRezeptInfo)
        Get
            Try
                Dim rezeptliste As New List(Of HlpRezeptInfo)
                If SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row Then
                    ' In Row mode only Selection.r1 counts. If the header row is selected, the
                    ' cast fails and the Catch returns Nothing.
                    rezeptliste.Add(New HlpRezeptInfo(DirectCast(Rows(Selection.r1)(0), HlpRezeptInfo)))
                    If rezeptliste.Count = 0 Then Return Nothing Else Return rezeptliste
                Else
                    ' In ListBox mode every row with Selected set is collected, in grid order.
                    For Each row As C1.Win.C1FlexGrid.Row In Rows
                        If row.Selected Then
                            rezeptliste.Add(New HlpRezeptInfo(DirectCast(row(0), HlpRezeptInfo)))
                        End If
                    Next
                    If rezeptliste.Count = 0 Then Return Nothing Else Return rezeptliste
                End If
            Catch ex As Exception
                ' Any exception while reading the selection gives the same result as an empty
                ' selection.
                Return Nothing
            End Try
        End Get
    End Property
#End Region
End Class
