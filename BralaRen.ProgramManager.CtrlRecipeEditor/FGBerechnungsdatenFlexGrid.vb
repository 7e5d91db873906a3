' Holds the carburizing inputs of a recipe in a three-column C1FlexGrid: a hidden number column, a
' translated label column and a value column. It has one fixed header row and six data rows. Two
' shared lookups, getGridIndex and getAufkohlKonfigMappingByGridindex, tie each carburizing
' configuration mapping to a fixed row, and the value accessors index through them. Values come in
' from built-in defaults, from a diffusion workpiece or from user edits, and go out to a workpiece
' for the diffusion calculation. m_sperre_eingabe is raised around programmatic writes so the edit
' hooks ignore them, and initGrid builds the rows that every other row access indexes into.
Option Strict On

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Util
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports DORDANOR.Common
Imports C1.Win.C1Input


''' <summary>
''' Grid control subclass; its row layout is fixed by initGrid and the two index mappings, so adding
''' a value means changing initGrid, getGridIndex, getAufkohlKonfigMappingByGridindex and the
''' defaults together.
''' </summary>
Public Class FGBerechnungsdatenFlexGrid
    Inherits C1FlexGrid

    ''' <summary>
    ''' Input lock: while True, BeforeTryToEdit and AfterTryToEdit return at once, so values written
    ''' by code are not clamped, reformatted or reported to the editor form.
    ''' </summary>
    Private m_sperre_eingabe As Boolean = False
    ''' <summary>
    ''' Cell text captured by BeforeTryToEdit; AfterTryToEdit writes it back when an edit yields no
    ''' usable value.
    ''' </summary>
    Private m_beforeedit As String = ""

    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Returns seven mappings, one more than the grid has rows: Endtemp_Abschreckprozess has no row
    ''' here, and getGridIndex gives -1 for it.
    ''' </summary>
    Public Shared Function getAufkohlwerteListe() As List(Of AnwKonfiguration.enAufkohlenKonfigMapping)
        Dim ak_liste As New List(Of AnwKonfiguration.enAufkohlenKonfigMapping)
        ak_liste.Add(AnwKonfiguration.enAufkohlenKonfigMapping.Abschreckintensitaet)
        ak_liste.Add(AnwKonfiguration.enAufkohlenKonfigMapping.Aufkohlungstiefe)
        ak_liste.Add(AnwKonfiguration.enAufkohlenKonfigMapping.C_Gehalt_Fuer_Grenzhaerte)
        ak_liste.Add(AnwKonfiguration.enAufkohlenKonfigMapping.Endtemp_Abschreckprozess)
        ak_liste.Add(AnwKonfiguration.enAufkohlenKonfigMapping.Grenzhaerte)
        ak_liste.Add(AnwKonfiguration.enAufkohlenKonfigMapping.Korngroesse)
        ak_liste.Add(AnwKonfiguration.enAufkohlenKonfigMapping.Repraesentativer_Werkstoffdurchmesser)
        Return ak_liste
    End Function


    ''' <summary>
    ''' Builds the header row and six data rows with translated labels for the given language code.
    ''' The lock flag is held for the whole build so cell writes do not reach the edit hooks.
    ''' </summary>
    Public Sub initGrid(ByVal dordanor_sprachkuerzel As String)
        Debug.WriteLine("FGBerechnungsdatenFlexGrid.initGrid -> A N F A N G")
        m_sperre_eingabe = True

        'SPALTEN

        Me.Cols(0).StyleNew.BackColor = Color.Gray
        ' Column 0 (numbers) and column 1 (labels) are styled as gray read-only caption columns;
        ' only column 2 holds values.
        Me.Cols(0).StyleNew.ForeColor = Color.White
        Me.Cols(1).StyleNew.BackColor = Color.Gray
        Me.Cols(1).StyleNew.ForeColor = Color.White

        ' The number column is hidden here, which keeps initSollwerteNos from writing anything
        ' until it is shown again.
        Me.Cols(0).Visible = False
        Me.Cols(0).Width = 25
        Me.Cols(1).Width = 320
        Me.Cols(2).Width = 80


        ' ZEILEN
        Me.Rows.Fixed = 1
        ' One fixed header row plus rows 1 to 6, which matches the indices 1 to 6 returned by
        ' getGridIndex.
        Me.Rows.Count = 7
        Me.Cols(0).AllowEditing = False
        Me.Cols(1).AllowEditing = False

        ' Clears the number cell of each data row and gives every row, header included, a height
        ' of 25; idx counts the data rows.
        Dim idx As Integer = 1
        For Each r As C1.Win.C1FlexGrid.Row In Me.Rows
            If r.Index > 0 Then
                r(0) = ""
                idx = idx + 1
            End If

            r.Height = 25
        Next

        ' Each translateText call passes a text id, the language code and a German text.
        Dim babel As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

        Me.Rows(0)(0) = babel.translateText(700, dordanor_sprachkuerzel, "Nr.")
        Me.Rows(0)(1) = babel.translateText(3302, dordanor_sprachkuerzel, "Bezeichnung")
        Me.Rows(0)(2) = babel.translateText(4606, dordanor_sprachkuerzel, "Werte")


        ' Labels are placed through getGridIndex rather than literal rows, so the label always
        ' sits on the row its value accessor uses.
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Repraesentativer_Werkstoffdurchmesser))(1) = babel.translateText(826, dordanor_sprachkuerzel, "Repräsentativer Werkstoffdurchmesser [mm]")
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.C_Gehalt_Fuer_Grenzhaerte))(1) = babel.translateText(815, dordanor_sprachkuerzel, "C-Gehalt für Grenzhärte") & " [%]"
        ' The C content row is read-only and its value cell is shown in blue; no method in this
        ' class fills or reads its value.
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.C_Gehalt_Fuer_Grenzhaerte)).AllowEditing = False
        ' A range of a single cell: row of C_Gehalt_Fuer_Grenzhaerte, column 2.
        Dim r_cg_frm As CellRange = Me.GetCellRange(CInt(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.C_Gehalt_Fuer_Grenzhaerte)), 2, _
                                                               CInt(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.C_Gehalt_Fuer_Grenzhaerte)), 2)
        r_cg_frm.StyleNew.ForeColor = Color.Blue

        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Aufkohlungstiefe))(1) = babel.translateText(812, dordanor_sprachkuerzel, "Aufkohlungstiefe At [mm]")
        ' The carburizing depth row is shown in bold; edits to this row also move the hardness
        ' axis in AfterTryToEdit.
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Aufkohlungstiefe)).StyleNew.Font = New Font("Arial Unicode MS", 9.75!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))

        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Korngroesse))(1) = babel.translateText(823, dordanor_sprachkuerzel, "Korngröße [ASTM]")
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Grenzhaerte))(1) = babel.translateText(821, dordanor_sprachkuerzel, "Grenzhärte [HV]")
        ' Sets the boundary hardness row to editable and right-aligned.
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Grenzhaerte)).TextAlign = TextAlignEnum.RightCenter

        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Grenzhaerte)).AllowEditing = True

        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Abschreckintensitaet))(1) = babel.translateText(800, dordanor_sprachkuerzel, "Abschreckintensität")

        Me.Cols(0).StyleNew.TextAlign = TextAlignEnum.CenterCenter
        Me.Cols(1).StyleNew.TextAlign = TextAlignEnum.RightCenter
        Me.Cols(2).StyleNew.TextAlign = TextAlignEnum.RightCenter
        Me.Cols(0).StyleFixedNew.TextAlign = TextAlignEnum.CenterCenter
        Me.Cols(1).StyleFixedNew.TextAlign = TextAlignEnum.CenterCenter
        Me.Cols(2).StyleFixedNew.TextAlign = TextAlignEnum.CenterCenter

        ' Releases the lock only at the end; an exception earlier in the method would leave the
        ' lock set and the edit hooks disabled.
        m_sperre_eingabe = False
        Debug.WriteLine("FGBerechnungsdatenFlexGrid.initGrid -> E N D E")
    End Sub


    ''' <summary>
    ''' Fills the hidden number column of five rows with the recipe's initial value for each
    ''' mapping. It does nothing for a missing recipe or while column 0 is hidden, as initGrid
    ''' leaves it.
    ''' </summary>
    Public Sub initSollwerteNos(ByRef p_recipe As AnwRezept)
        If p_recipe Is Nothing Then
            Return
        End If

        ' Column 0 is hidden by initGrid, so this guard makes the call a no-op unless the column
        ' has been made visible.
        If Me.Cols(0).Visible = False Then
            Return
        End If

        Try
            ' The C content row gets no number; any failure in the recipe lookups is logged and
            ' leaves the remaining rows as they were.
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Repraesentativer_Werkstoffdurchmesser))(0) = p_recipe.getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(AnwKonfiguration.enAufkohlenKonfigMapping.Repraesentativer_Werkstoffdurchmesser)
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Aufkohlungstiefe))(0) = p_recipe.getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(AnwKonfiguration.enAufkohlenKonfigMapping.Aufkohlungstiefe)
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Korngroesse))(0) = p_recipe.getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(AnwKonfiguration.enAufkohlenKonfigMapping.Korngroesse)
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Grenzhaerte))(0) = p_recipe.getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(AnwKonfiguration.enAufkohlenKonfigMapping.Grenzhaerte)
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Abschreckintensitaet))(0) = p_recipe.getAufkohlungsInitValueByWerteIDIndependendIfSetvalueOrUserdata(AnwKonfiguration.enAufkohlenKonfigMapping.Abschreckintensitaet)

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the built-in defaults into the value column of five rows: 35, 3, 5, 550 and 0.35 for
    ''' diameter, depth, grain size, boundary hardness and quench intensity. The recipe is only
    ''' checked for Nothing.
    ''' </summary>
    Public Sub resetData(ByVal p_recipe As AnwRezept)
        If p_recipe Is Nothing Then
            Return
        End If

        Try
            m_sperre_eingabe = True

            ' Each default is found by turning the mapping into a row and back inside
            ' getKopfdatenDefault; row 6, the C content row, is left out because no default case
            ' matches it.
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Repraesentativer_Werkstoffdurchmesser))(2) = getKopfdatenDefault(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Repraesentativer_Werkstoffdurchmesser))
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Aufkohlungstiefe))(2) = getKopfdatenDefault(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Aufkohlungstiefe))
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Korngroesse))(2) = getKopfdatenDefault(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Korngroesse))
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Grenzhaerte))(2) = getKopfdatenDefault(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Grenzhaerte))
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Abschreckintensitaet))(2) = getKopfdatenDefault(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Abschreckintensitaet))

            m_sperre_eingabe = False

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
        End Try

    End Sub

#Region " Image "
    ''' <summary>
    ''' Renders the grid to an image for printing by capturing rows 1 to the last row across all
    ''' columns.
    ''' </summary>
    Public Function getImageForPrinting() As Image
        ' With no fixed rows the captured rows are drawn as ordinary cells; the single fixed
        ' header row is restored right after so the grid on screen is unchanged.
        Me.Rows.Fixed = 0
        Dim grid_img As Image = Me.CreateImage(1, 0, Me.Rows.Count - 1, Me.Cols.Count - 1)
        Me.Rows.Fixed = 1

        Return grid_img
    End Function

#End Region

    ' ########################
    ' ### A U T O F I L L ####
    ' ########################


    Public Sub BeforeTryToEdit(ByVal c1 As Integer, ByVal r1 As Integer)
        ' Records the cell text before an edit so AfterTryToEdit can restore it. It is ignored
        ' while the lock is set and for the header row.
        Try
            If m_sperre_eingabe = True Then
                Return
            End If

            ' nur zeilen > 0 interessieren
            If r1 > 0 Then
                ' Columns are indexed by row here (Cols(c1)(r1)); an empty cell makes ToString
                ' throw, which lands in the Catch and leaves an empty restore text.
                m_beforeedit = Me.Cols(c1)(r1).ToString
            End If

        Catch ex As Exception
            ' On failure the restore text is emptied so a failed edit later restores an empty cell
            ' rather than a stale value.
            m_beforeedit = ""
            Debug.WriteLine("BeforeTryToEdit - c1: " & c1 & ", r1: " & r1)
            Debug.WriteLine(ex.ToString)

        End Try
    End Sub

    ''' <summary>
    ''' Validates a finished edit, clamps it to the configured range, and tells the editor form to
    ''' mark the recipe unsaved and recompute. The steps run in this order: restore on empty,
    ''' reformat, clamp, store, notify.
    ''' </summary>
    Public Sub AfterTryToEdit(ByVal c1 As Integer, ByVal r1 As Integer, _
                              ByRef p_recipe As AnwRezept, _
                              ByRef p_frmMain As CtrlRecipeEditor)

        If m_sperre_eingabe = True Then
            Return
        End If

        ' An emptied cell is put back to the text captured before the edit and nothing is
        ' reported.
        If Me.Cols(c1)(r1) Is Nothing Then
            Me.Cols(c1)(r1) = m_beforeedit
            Return
        End If

        ' Reformats the entered text for the value type of this row; a result of Nothing means the
        ' text was rejected and the old value is restored.
        Dim eing_value As String = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(getAufkohlKonfigMappingByGridindex(r1), Me.Cols(c1)(r1).ToString)
        ' Restoring here skips all form notifications, so a rejected edit leaves the recipe status
        ' unchanged.
        If eing_value Is Nothing Then
            Me.Cols(c1)(r1) = m_beforeedit
            Return
        End If

        ' Clamps against LowRange first and HighRange second, so with a range of 1 to 8 an entry
        ' of 0 becomes "1" and an entry of 10 becomes "8". If LowRange were above HighRange,
        ' HighRange would win.
        If CType(eing_value, Double) < getKopfdatenMinimum(r1, p_recipe) Then
            eing_value = getKopfdatenMinimum(r1, p_recipe).ToString
        End If

        ' The maximum lookup takes a Short row index, hence CShort; the row number itself is the
        ' same.
        If CType(eing_value, Double) > getKopfdatenMaxium(CShort(r1), p_recipe) Then
            eing_value = getKopfdatenMaxium(CShort(r1), p_recipe).ToString
        End If

        ' The clamped text is written back while the lock is not set; the edit hooks are only
        ' called from outside, so this write does not re-enter them.
        Me.Cols(c1)(r1) = eing_value
        ' Marks the recipe as not saved before the recalculation steps below use the new value.
        p_frmMain.aktualisiereStatus(AnwECSRegistry.enAnwStatus.nichtGespeichert, True, p_recipe, False, False)

        ' schalte Diffberechnung in Vorschau aus, damit Grafiken neu berechnet werden
        p_frmMain.reset_Diffberechnung(False)

        ' Only the carburizing depth row (row 2) feeds the hardness axis, using the clamped value
        ' as a number.
        If r1 = getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Aufkohlungstiefe) Then
            p_frmMain.aktualisiereHaerteachse(CType(eing_value, Double), 0)
        End If

        ' Runs last, after status, diffusion reset and axis are updated.
        p_frmMain.aktualisiereSimualtionMitNeuenDaten()

    End Sub

    ''' <summary>
    ''' Writes a value text into column 2 of the mapped row under the lock, with no formatting or
    ''' range check; a mapping without a row gives index -1 and the write fails.
    ''' </summary>
    Public Sub setValueByAufkohlenKonfigMapping(ByVal map As AnwKonfiguration.enAufkohlenKonfigMapping, _
                                                ByVal value As String)
        m_sperre_eingabe = True

        Me.Rows(getGridIndex(map))(2) = value

        m_sperre_eingabe = False
    End Sub

    ''' <summary>
    ''' Reads column 2 of the mapped row as text; the cell must hold a value, because ToString on an
    ''' empty cell throws.
    ''' </summary>
    Public Function getValueByAufkohlenKonfigMappingAsString(ByVal map As AnwKonfiguration.enAufkohlenKonfigMapping) As String
        Return Me.Rows(getGridIndex(map))(2).ToString
    End Function

    ''' <summary>
    ''' Converts column 2 of the mapped row to Double; an empty or non-numeric cell makes the
    ''' conversion throw.
    ''' </summary>
    Public Function getValueByAufkohlenKonfigMappingAsDouble(ByVal map As AnwKonfiguration.enAufkohlenKonfigMapping) As Double
        Return CType(Me.Rows(getGridIndex(map))(2), Double)
    End Function

    ''' <summary>
    ''' Copies the value column into the workpiece for the diffusion calculation; the C content row
    ''' is not read.
    ''' </summary>
    Public Sub uebernehmeWerteAusGridFuerDiffBerechnung(ByRef p_Werkstueck As BralaRen.ProgramManager.Diffusion.SEWerkstueck)
        ' The representative diameter fills both Abmessung and RepWerkstoffdurchmesser.
        p_Werkstueck.Abmessung = CDbl(Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Repraesentativer_Werkstoffdurchmesser))(2))
        p_Werkstueck.RepWerkstoffdurchmesser = CDbl(Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Repraesentativer_Werkstoffdurchmesser))(2))
        ' Grain size goes through CInt, which rounds to the nearest integer with halves to even,
        ' so 5.5 becomes 6 and 4.5 becomes 4.
        p_Werkstueck.Korngroesse = CInt(Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Korngroesse))(2))
        p_Werkstueck.AbschreckIntensitaet = CDbl(Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Abschreckintensitaet))(2))
        p_Werkstueck.EHT = CDbl(Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Aufkohlungstiefe))(2))
        p_Werkstueck.Grenzhaerte = CDbl(Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Grenzhaerte))(2))
    End Sub

    ''' <summary>
    ''' Reverse of uebernehmeWerteAusGridFuerDiffBerechnung: writes five workpiece values into the
    ''' value column, each formatted by the recipe configuration, under the lock so no edit handling
    ''' or clamping runs.
    ''' </summary>
    Public Sub uebernehmeKopfdaten(ByRef p_Werkstueck As BralaRen.ProgramManager.Diffusion.SEWerkstueck, ByRef p_recipe As AnwRezept)
        m_sperre_eingabe = True

        ' The recipe is used only for its configuration formatting; unlike user edits, these
        ' values are not clamped to LowRange and HighRange.
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Repraesentativer_Werkstoffdurchmesser))(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Repraesentativer_Werkstoffdurchmesser, CType(p_Werkstueck.RepWerkstoffdurchmesser, String))
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Korngroesse))(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Korngroesse, CType(p_Werkstueck.Korngroesse, String))
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Abschreckintensitaet))(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Abschreckintensitaet, CType(p_Werkstueck.AbschreckIntensitaet, String))
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Aufkohlungstiefe))(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Aufkohlungstiefe, CType(p_Werkstueck.EHT, String))
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Grenzhaerte))(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Grenzhaerte, CType(p_Werkstueck.Grenzhaerte, String))

        m_sperre_eingabe = False
    End Sub


    ''' <summary>
    ''' Returns the built-in start value for a grid row by mapping the row back to its configuration
    ''' value.
    ''' </summary>
    Private Shared Function getKopfdatenDefault(ByVal row_index As Int16) As Double
        ' diese werte sollen initial in die grids geladen werden
        Dim aw_kmap As AnwKonfiguration.enAufkohlenKonfigMapping = getAufkohlKonfigMappingByGridindex(row_index)
        ' Rows 1 to 5 each have a case here; row 6 (C content) has none and ends in the Throw, and
        ' rows outside 1 to 6 already throw in the row lookup.
        Select Case aw_kmap
            Case AnwKonfiguration.enAufkohlenKonfigMapping.Repraesentativer_Werkstoffdurchmesser
                Return 35

            Case AnwKonfiguration.enAufkohlenKonfigMapping.Aufkohlungstiefe
                Return 3

            Case AnwKonfiguration.enAufkohlenKonfigMapping.Korngroesse
                Return 5

            Case AnwKonfiguration.enAufkohlenKonfigMapping.Grenzhaerte
                Return 550

            Case AnwKonfiguration.enAufkohlenKonfigMapping.Abschreckintensitaet
                Return 0.35

            Case AnwKonfiguration.enAufkohlenKonfigMapping.Endtemp_Abschreckprozess
                Return 20

        End Select
        Throw New Exception("getKopfdatenMaxium -> Unbekannter Typ: " & CInt(aw_kmap).ToString)
    End Function

    ''' <summary>
    ''' Upper bound for the value in a row. It comes from the recipe's user data configuration when
    ''' the mapping counts as carburizing user data, otherwise from its setpoint configuration.
    ''' </summary>
    Private Shared Function getKopfdatenMaxium(ByVal row_index As Int16, ByVal p_recipe As AnwRezept) As Double
        Dim aw_kmap As AnwKonfiguration.enAufkohlenKonfigMapping = getAufkohlKonfigMappingByGridindex(row_index)

        ' The same user-data-or-setpoint choice is made in getKopfdatenMinimum, so both bounds of
        ' a row come from one configuration entry.
        If p_recipe.KonfigDeprecatedDontUseIt.istValueTypeIDAufkohlungsUserdate(aw_kmap) = True Then
            Return p_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByWerteID(aw_kmap).HighRange
        Else
            Return p_recipe.KonfigDeprecatedDontUseIt.SollwertKonfigByWerteID(aw_kmap).HighRange
        End If

    End Function

    ''' <summary>
    ''' Lower bound for the value in a row, taken from the same configuration entry as the maximum;
    ''' a missing recipe gives 0.
    ''' </summary>
    Private Shared Function getKopfdatenMinimum(ByVal row_index As Integer, ByVal p_recipe As AnwRezept) As Double
        If p_recipe Is Nothing Then
            Return 0
        End If

        Dim aw_kmap As AnwKonfiguration.enAufkohlenKonfigMapping = getAufkohlKonfigMappingByGridindex(row_index)

        If p_recipe.KonfigDeprecatedDontUseIt.istValueTypeIDAufkohlungsUserdate(aw_kmap) = True Then
            Return p_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByWerteID(aw_kmap).LowRange
        Else
            Return p_recipe.KonfigDeprecatedDontUseIt.SollwertKonfigByWerteID(aw_kmap).LowRange
        End If

    End Function

#Region " GridIndex Mappings "
    ''' <summary>
    ''' Inverse of getGridIndex for rows 1 to 6; for example row 4 gives Grenzhaerte. The header row
    ''' 0 and any row above 6 throw.
    ''' </summary>
    Private Shared Function getAufkohlKonfigMappingByGridindex(ByVal row_index As Integer) As AnwKonfiguration.enAufkohlenKonfigMapping
        Select Case row_index
            Case 1
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Repraesentativer_Werkstoffdurchmesser
            Case 2
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Aufkohlungstiefe
            Case 3
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Korngroesse
            Case 4
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Grenzhaerte
            Case 5
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Abschreckintensitaet
            Case 6
                Return AnwKonfiguration.enAufkohlenKonfigMapping.C_Gehalt_Fuer_Grenzhaerte
            Case Else
                Throw New Exception("getAufkohlKonfigMappingByGridindex -> row: " & row_index.ToString)
        End Select
    End Function
#End Region

    ''' <summary>
    ''' Translated tooltip title for the label cell under the mouse, or an empty string when the
    ''' mouse is not over a data row of column 1 or a lookup fails.
    ''' </summary>
    Public Function getTooltipTitle() As String
        Try
            ' MouseRow is -1 off the grid and 0 on the header, so only data rows 1 to 6 reach the
            ' row lookup; unlike initGrid, the text uses the global language code.
            If Me.MouseRow >= 1 And Me.MouseCol = 1 Then
                Dim babel As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
                Select Case getAufkohlKonfigMappingByGridindex(Me.MouseRow)
                    Case AnwKonfiguration.enAufkohlenKonfigMapping.Repraesentativer_Werkstoffdurchmesser
                        Return babel.translateText(826, AnwECSRegistry.Sprachkuerzel, "Repräsentativer Werkstoffdurchmesser")

                    Case AnwKonfiguration.enAufkohlenKonfigMapping.Aufkohlungstiefe
                        Return babel.translateText(840, AnwECSRegistry.Sprachkuerzel, "Aufkohlungstiefe")

                    Case AnwKonfiguration.enAufkohlenKonfigMapping.Korngroesse
                        Return babel.translateText(843, AnwECSRegistry.Sprachkuerzel, "Körngröße")

                    Case AnwKonfiguration.enAufkohlenKonfigMapping.Grenzhaerte
                        Return babel.translateText(842, AnwECSRegistry.Sprachkuerzel, "Grenzhärte")

                    Case AnwKonfiguration.enAufkohlenKonfigMapping.Abschreckintensitaet
                        Return babel.translateText(800, AnwECSRegistry.Sprachkuerzel, "Abschreckintensität")

                    Case AnwKonfiguration.enAufkohlenKonfigMapping.C_Gehalt_Fuer_Grenzhaerte
                        Return babel.translateText(815, AnwECSRegistry.Sprachkuerzel, "C-Gehalt für Grenzhärte")

                End Select
            End If

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)

        End Try

        Return ""


    End Function

    ''' <summary>
    ''' Translated tooltip body for the label cell under the mouse; multi-part texts are joined with
    ''' a space between parts. Off-cell positions and failures give an empty string.
    ''' </summary>
    Public Function getTooltipDiscription() As String

        Try
            If Me.MouseRow >= 1 And Me.MouseCol = 1 Then
                Dim babel As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
                Select Case getAufkohlKonfigMappingByGridindex(Me.MouseRow)
                    Case AnwKonfiguration.enAufkohlenKonfigMapping.Repraesentativer_Werkstoffdurchmesser
                        Return babel.translateText(4091, AnwECSRegistry.Sprachkuerzel, "Der Durchmesser eines Probebolzens in Millimetern, der das gleiche ") & _
                               " " & _
                               babel.translateText(4092, AnwECSRegistry.Sprachkuerzel, "Abkühlverhalten wie das Werkstück aufweist. Ein üblicher Wert ist 30 mm.")

                    Case AnwKonfiguration.enAufkohlenKonfigMapping.Aufkohlungstiefe
                        Return babel.translateText(4056, AnwECSRegistry.Sprachkuerzel, "Der senkrechte Abstand von der Werkstückoberfläche in Millimetern, ") & _
                               " " & _
                               babel.translateText(4057, AnwECSRegistry.Sprachkuerzel, "bei dem der Wert für den Grenzkohlenstoff noch erreicht wird. Abkürzung At.")

                    Case AnwKonfiguration.enAufkohlenKonfigMapping.Korngroesse
                        Return babel.translateText(4082, AnwECSRegistry.Sprachkuerzel, "Ein Maß für den mittleren Korndurchmesser. Sie wird in ASTM festgelegt ") & _
                               " " & _
                               babel.translateText(4083, AnwECSRegistry.Sprachkuerzel, "(American Society for Testing and Materials). Der Wert liegt zwischen 1 und 8.")

                    Case AnwKonfiguration.enAufkohlenKonfigMapping.Grenzhaerte
                        Return babel.translateText(4066, AnwECSRegistry.Sprachkuerzel, "Die zu erzielende Härte in einer bestimmten Tiefe des Werkstückes (s. ") & _
                               " " & _
                               babel.translateText(4067, AnwECSRegistry.Sprachkuerzel, "Einsatzhärtetiefe). Sie wird in HV (Vickers) angegeben und beträgt ") & _
                               " " & _
                               babel.translateText(4068, AnwECSRegistry.Sprachkuerzel, "üblicherweise 550 HV (entspricht 52,5 HRC).")

                    Case AnwKonfiguration.enAufkohlenKonfigMapping.Abschreckintensitaet
                        Return babel.translateText(4050, AnwECSRegistry.Sprachkuerzel, "Ein Maß für die Güte des Abschreckens des Werkstückes im Öl- bzw. Salzbad ") & _
                               " " & _
                               babel.translateText(4051, AnwECSRegistry.Sprachkuerzel, "oder an der Luft. ") & _
                               " " & _
                               babel.translateText(4052, AnwECSRegistry.Sprachkuerzel, "Sie ist von den jeweiligen Anlagenbedingungen, vom Abschreckmedium ") & _
                               " " & _
                               babel.translateText(4053, AnwECSRegistry.Sprachkuerzel, "und von der Art der Umwälzung des Mediums abhängig. ") & _
                               " " & _
                               babel.translateText(4054, AnwECSRegistry.Sprachkuerzel, "Sie muß durch Versuche ermittelt werden. Bei ruhendem Öl beträgt ") & _
                               " " & _
                               babel.translateText(4055, AnwECSRegistry.Sprachkuerzel, "die Abschreckintensität ca. 0,25 und bei stark bewegtem Öl ca. 0,9.")

                    Case AnwKonfiguration.enAufkohlenKonfigMapping.C_Gehalt_Fuer_Grenzhaerte
                        Return babel.translateText(4058, AnwECSRegistry.Sprachkuerzel, "Der erforderliche Kohlenstoffgehalt in %C, um die EHT zu erreichen.")

                End Select
            End If

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)

        End Try

        Return ""

    End Function

#Region " GridIndex Mappings "
    ''' <summary>
    ''' Fixed row of each mapping: 1 diameter, 2 depth, 3 grain size, 4 boundary hardness, 5 quench
    ''' intensity, 6 C content.
    ''' </summary>
    Private Shared Function getGridIndex(ByVal berechnungstyp As AnwKonfiguration.enAufkohlenKonfigMapping) As Int16
        Select Case berechnungstyp
            Case AnwKonfiguration.enAufkohlenKonfigMapping.Repraesentativer_Werkstoffdurchmesser
                Return 1
            Case AnwKonfiguration.enAufkohlenKonfigMapping.Aufkohlungstiefe
                Return 2
            Case AnwKonfiguration.enAufkohlenKonfigMapping.Korngroesse
                Return 3
            Case AnwKonfiguration.enAufkohlenKonfigMapping.Grenzhaerte
                Return 4
            Case AnwKonfiguration.enAufkohlenKonfigMapping.Abschreckintensitaet
                Return 5
            Case AnwKonfiguration.enAufkohlenKonfigMapping.C_Gehalt_Fuer_Grenzhaerte
                Return 6

            ' Any other mapping, for example Endtemp_Abschreckprozess from getAufkohlwerteListe,
            ' has no row and gives -1.
            Case Else
                Return -1

        End Select
    End Function


    ''' <summary>
    ''' Sorts a mapping into the grid that shows it: any mapping with a row here belongs to
    ''' Kopfdaten, everything else, including Endtemp_Abschreckprozess, to Werkstoff. An exception
    ''' is logged and also yields Werkstoff.
    ''' </summary>
    Public Shared Function getGridTyp(ByVal map As AnwKonfiguration.enAufkohlenKonfigMapping) As HlpRezeptEditor.enGridTyp
        Try
            If getGridIndex(map) > -1 Then
                Return HlpRezeptEditor.enGridTyp.Kopfdaten
            End If

        Catch ex As Exception
            Se.Monitor.Write(ex)
        End Try

        Return HlpRezeptEditor.enGridTyp.Werkstoff
    End Function

#End Region


#Region "getBasicShapeTypeTranslation"
    ''' <summary>
    ''' Picks the label for the defining dimension of a basic shape: nominal diameter, distance
    ''' across flats, smallest edge length or wall thickness, all in mm. An unlisted shape throws.
    ''' </summary>
    Public Shared Function getGrundformTypDurchmesserTranslation(ByVal gft As BralaRen.ProgramManager.Diffusion.SEWerkstueck.GrundformTyp, babelfish As ECS_Sprachzugriff) As String
        Select Case gft
            Case Diffusion.SEWerkstueck.GrundformTyp.BARofCIRCLE
                Return babelfish.translateText(4039, AnwECSRegistry.Sprachkuerzel, "Nenndurchmesser [mm]")

            Case Diffusion.SEWerkstueck.GrundformTyp.BARofSIXCORNER
                Return babelfish.translateText(4100, AnwECSRegistry.Sprachkuerzel, "Nennabstand zwischen gegenüberl. Seiten") & " [mm]"

            Case Diffusion.SEWerkstueck.GrundformTyp.BARofFOURCORNER, _
                    Diffusion.SEWerkstueck.GrundformTyp.CYLINDRICAL_INFULLbodyD200mm, _
                   Diffusion.SEWerkstueck.GrundformTyp.RINGofRING
                Return babelfish.translateText(4101, AnwECSRegistry.Sprachkuerzel, "Kleinste Kantenlänge") & " [mm]"

            Case Diffusion.SEWerkstueck.GrundformTyp.RINGofHOLLOWBODY, _
                    Diffusion.SEWerkstueck.GrundformTyp.HOLLOWBODYofHOLLOWBODY, _
                    Diffusion.SEWerkstueck.GrundformTyp.HOLLOWBODYofRING, _
                   Diffusion.SEWerkstueck.GrundformTyp.ONESIDECLOSEDHOLLOWBODY
                Return babelfish.translateText(4102, AnwECSRegistry.Sprachkuerzel, "Wandstärke") & " [mm]"

            Case Else
                Throw New Exception("unknown basic-shape-type: " & gft.ToString)

        End Select
    End Function


    ''' <summary>
    ''' Translated display name of each basic shape type, in the global language; an unlisted shape
    ''' throws.
    ''' </summary>
    Public Shared Function getGrundformTypTranslation(ByVal gft As BralaRen.ProgramManager.Diffusion.SEWerkstueck.GrundformTyp, babelfish As ECS_Sprachzugriff) As String
        Select Case gft
            Case Diffusion.SEWerkstueck.GrundformTyp.BARofCIRCLE
                Return babelfish.translateText(4030, AnwECSRegistry.Sprachkuerzel, "Rundstahl")

            Case Diffusion.SEWerkstueck.GrundformTyp.BARofSIXCORNER
                Return babelfish.translateText(4031, AnwECSRegistry.Sprachkuerzel, "Sechskant- und Achtkantstahl")

            Case Diffusion.SEWerkstueck.GrundformTyp.BARofFOURCORNER
                Return babelfish.translateText(4032, AnwECSRegistry.Sprachkuerzel, "Vierkant- und Flachstahl")

            Case Diffusion.SEWerkstueck.GrundformTyp.CYLINDRICAL_INFULLbodyD200mm
                Return babelfish.translateText(4033, AnwECSRegistry.Sprachkuerzel, "Vollstück (Scheibeninnendurch. < 200mm)")

            Case Diffusion.SEWerkstueck.GrundformTyp.RINGofRING
                Return babelfish.translateText(4034, AnwECSRegistry.Sprachkuerzel, "Ringe (Scheibeninnendurch. > 200mm)")

            Case Diffusion.SEWerkstueck.GrundformTyp.RINGofHOLLOWBODY
                Return babelfish.translateText(4035, AnwECSRegistry.Sprachkuerzel, "zyl. Hohlkörperinnendurchmesser < 80mm")

            Case Diffusion.SEWerkstueck.GrundformTyp.HOLLOWBODYofHOLLOWBODY
                Return babelfish.translateText(4036, AnwECSRegistry.Sprachkuerzel, "zyl. Hohlkörperinnendurchmesser < 200mm")

            Case Diffusion.SEWerkstueck.GrundformTyp.HOLLOWBODYofRING
                Return babelfish.translateText(4037, AnwECSRegistry.Sprachkuerzel, "zyl. Hohlkörperinnendurchmesser > 200mm")

            Case Diffusion.SEWerkstueck.GrundformTyp.ONESIDECLOSEDHOLLOWBODY
                Return babelfish.translateText(4038, AnwECSRegistry.Sprachkuerzel, "einseitig und beidseitig geschlossene zyl. Hohlkörper")

            Case Else
                Throw New Exception("unknown basic-shape-type: " & gft.ToString)


        End Select
    End Function

#End Region


End Class
