' Shows a recipe's user data as a grid with one row per entry, and writes the edited values back
' into the recipe. The grid subclasses C1FlexGrid and uses five columns: the entry number, a
' hidden real Boolean value, a hidden text value for masked entries, a caption and the shown
' value. initGrid fills the rows from the recipe's configs and values. The host calls
' BeforeTryToEdit and AfterTryToEdit around each cell edit; these two share the editor controls
' and the pre-edit text held in fields. exportUserdataValues copies every row back through
' setUserdataValueByNo, and a flag blocks the edit handlers while initGrid is filling the grid.
Option Explicit On

Imports DevComponents.DotNetBar
Imports Se.Monitor

Imports BralaRen.ProgramManager.CtrlRecipeEditor.AnwKonfiguration
Imports BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRecipeAndConfig
Imports BralaRen.ProgramManager.ProgramManagerCommon

''' <summary>
''' Rows are matched to their recipe configuration through the number in the Ud_No column, so every
''' method that reads a row depends on initGrid having written that column.
''' </summary>
Public Class FGUserdaten
    Inherits C1.Win.C1FlexGrid.C1FlexGrid

    ''' <summary>
    ''' Column indices. Ud_No and Boolean_Value are the two fixed columns. Boolean_Value and
    ''' Hidden_Value get zero width, so only the number, caption and value columns are visible.
    ''' </summary>
    Private Enum enColContent
        Ud_No = 0
        Boolean_Value = 1
        Hidden_Value = 2
        Bezeichnung = 3
        Wert = 4
    End Enum

    ''' <summary>
    ''' These editors are replaced on every BeforeTryToEdit and read again in AfterTryToEdit.
    ''' AfterTryToEdit therefore expects BeforeTryToEdit to have run first for the same cell.
    ''' </summary>
    Private m_textbox_editor As New DevComponents.DotNetBar.Controls.TextBoxX
    Private m_combobox_editor As New DevComponents.DotNetBar.Controls.ComboBoxEx
    ''' <summary>
    ''' Holds the cell text from before the edit, or the masked text for hidden entries.
    ''' AfterTryToEdit uses it to detect changes and to restore a value it cannot format.
    ''' </summary>
    Private m_beforeedit As String = ""
    ''' <summary>
    ''' While True, both edit handlers return True at once. This keeps the cell writes made by
    ''' initGrid from running the edit logic.
    ''' </summary>
    Private m_eingabe_ist_gesperrt As Boolean = False

    ''' <summary>
    ''' Returns False if formatting fails or an exception occurs. In both cases the input lock stays
    ''' set, so the edit handlers do nothing until a later call succeeds.
    ''' </summary>
    Public Function initGrid(ByVal p_ecs_sprachkuerzel As String, _
                             ByVal p_recipe As AnwRezept, _
                             ByVal p_ist_AK_Rezept As Boolean) As Boolean
        Dim r_i As Integer = 1
        Try
            ' Set before any cell is touched. It is cleared only on the successful path at the
            ' end.
            m_eingabe_ist_gesperrt = True

            Dim l_row_height As Integer = 25
            Dim l_max_anzahl_userdaten As UInt32 = 0
            ' One data row per user data entry of this recipe kind, plus one header row. The value
            ' in l_max_anzahl_userdaten after this call is used only to size the control's height.
            Dim l_anzahl_row As Integer = p_recipe.KonfigDeprecatedDontUseIt.getUserdatenAnzahlDieUnabhaengigSindVomAufkohlenOPT(p_ist_AK_Rezept, l_max_anzahl_userdaten)
            Me.Rows.Fixed = 1
            Me.Rows.Count = l_anzahl_row + 1

            ' The first two columns (Ud_No and Boolean_Value) are fixed and cannot be edited.
            Me.Cols.Fixed = 2
            Me.Cols.Count = 5
            Dim r_i_fixedrow As Integer = 1
            ' Clears column 0 of every data row and gives each row, header included, the same
            ' height. The sizing arithmetic below relies on that height.
            For Each l_row As C1.Win.C1FlexGrid.Row In Me.Rows
                If l_row.Index <> 0 Then
                    l_row.Item(0) = ""
                    r_i_fixedrow += 1
                End If
                l_row.Height = l_row_height
            Next l_row

            Debug.WriteLine("################ initGrid ##############")
            Me.Cols(enColContent.Bezeichnung).StyleNew.BackColor = Color.Gray
            Me.Cols(enColContent.Bezeichnung).StyleNew.ForeColor = Color.White
            Me.Cols(enColContent.Ud_No).Width = 25
            Me.Cols(enColContent.Bezeichnung).Width = 200
            Me.Cols(enColContent.Wert).Width = 200

            ' Zero width hides these columns even though Hidden_Value itself stays visible; they
            ' only carry data for editing and export.
            Me.Cols(enColContent.Boolean_Value).Width = 0
            Me.Cols(enColContent.Hidden_Value).Width = 0

            Me.Cols(enColContent.Bezeichnung).DataType = GetType(String)
            Me.Cols(enColContent.Wert).DataType = GetType(String)
            Me.Cols(enColContent.Ud_No).DataType = GetType(UInt32)
            Me.Cols(enColContent.Boolean_Value).DataType = GetType(Boolean)
            Me.Cols(enColContent.Hidden_Value).DataType = GetType(String)

            Me.Cols(enColContent.Ud_No).StyleFixedNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            Me.Cols(enColContent.Bezeichnung).StyleFixedNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            Me.Cols(enColContent.Wert).StyleFixedNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            Me.Cols(enColContent.Ud_No).StyleNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            Me.Cols(enColContent.Bezeichnung).StyleNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            Me.Cols(enColContent.Wert).StyleNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

            ' Caps the visible height at a header plus 20 rows. With height 25, 20 or more entries
            ' give 21*25+4 = 529 pixels; 5 entries give (1+5)*25+4 = 154 pixels.
            If l_max_anzahl_userdaten >= 20 Then
                Me.Size = New Size(Me.Size.Width, 21 * l_row_height + 4)
            Else
                Me.Size = New Size(Me.Size.Width, (1 + l_max_anzahl_userdaten) * l_row_height + 4)
            End If
            Me.Cols(enColContent.Ud_No).Visible = True
            Me.Cols(enColContent.Boolean_Value).Visible = False

            Dim l_sprachzugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

            ' translateText takes a text number, the language code and a fallback text.
            Me.Rows(0).Item(enColContent.Ud_No) = l_sprachzugriff.translateText(700, p_ecs_sprachkuerzel, "Nr.")
            Me.Rows(0).Item(enColContent.Bezeichnung) = l_sprachzugriff.translateText(3302, p_ecs_sprachkuerzel, "Bezeichnung")
            Me.Rows(0).Item(enColContent.Wert) = l_sprachzugriff.translateText(4606, p_ecs_sprachkuerzel, "Werte")

            Debug.WriteLine("TODO: initGrid -> die Encrypteten werden gehidden!!!")

            r_i = 1

            ' Each config fills the next row in order. For an AK recipe, configs that
            ' istValueTypeIDAufkohlungsUserdate accepts are skipped, so they use no row.
            For Each l_konfig As AnwECSRecipeAndConfig.ICUserdataSetKonfig In p_recipe.UserdataKonfigs
                If p_ist_AK_Rezept Then
                    'Die Aufkohlenspezifischen Userdaten sollen nicht im grid aufscheinen
                    If Not p_recipe.KonfigDeprecatedDontUseIt.istValueTypeIDAufkohlungsUserdate(l_konfig.ValueTypeID) Then

                        ' Encrypted entries keep their row, and their number and value are still
                        ' written and exported, but the row is not shown.
                        Me.Rows(r_i).Visible = Not l_konfig.DataAttributeEncrypted
                        Me.Rows(r_i).Item(enColContent.Bezeichnung) = l_konfig.Name & " " & l_konfig.Dimension
                        Me.Rows(r_i).Item(enColContent.Ud_No) = l_konfig.No
                        r_i += 1
                    Else
                        'Nothing to do
                    End If
                Else
                    Me.Rows(r_i).Visible = Not l_konfig.DataAttributeEncrypted
                    Me.Rows(r_i).Item(enColContent.Bezeichnung) = l_konfig.Name & " " & l_konfig.Dimension
                    Me.Rows(r_i).Item(enColContent.Ud_No) = l_konfig.No
                    r_i += 1
                End If

            Next l_konfig

            ' Values are placed by position, not by number. UserdataValues must list entries in
            ' the same order as UserdataKonfigs, after the same filtering, or values land next to
            ' the wrong captions.
            r_i = 1
            For Each l_value As AnwECSRecipeAndConfig.ICUserdataSetValues In p_recipe.UserdataValues
                ' The config is looked up by the value's number to get its type, format and
                ' attributes.
                Dim l_konfig As AnwECSRecipeAndConfig.ICUserdataSetKonfig = p_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByNo(l_value.No)

                If p_ist_AK_Rezept Then
                    'Die Aufkohlenspezifischen Userdaten sollen nicht im grid aufscheinen
                    If Not p_recipe.KonfigDeprecatedDontUseIt.istValueTypeIDAufkohlungsUserdate(l_konfig.ValueTypeID) Then

                        ' Boolean values show a translated AKTIV/AUS text. Hidden Booleans show
                        ' nothing.
                        If l_konfig.DataType = AnwECSRecipeAndConfig.ICUserdataSetKonfig.enDataType.CT_Bool Then
                            If l_konfig.DataAttributeHidden Then
                                Me.Rows(r_i).Item(enColContent.Wert) = ""
                            Else
                                If l_value.BoolValue = True Then
                                    Me.Rows(r_i).Item(enColContent.Wert) = l_sprachzugriff.translateText(1300, p_ecs_sprachkuerzel, "AKTIV")
                                Else
                                    Me.Rows(r_i).Item(enColContent.Wert) = l_sprachzugriff.translateText(1301, p_ecs_sprachkuerzel, "AUS")
                                End If
                            End If
                            ' The real Boolean is always stored here, hidden or not.
                            ' BeforeTryToEdit and exportUserdataValues read it from this column,
                            ' never from the display text.
                            Me.Rows(r_i).Item(enColContent.Boolean_Value) = l_value.BoolValue

                        Else
                            ' In this AK branch a formatting result of Nothing is written as-is,
                            ' without the warning and early return used for other recipes.
                            If l_konfig.DataAttributeHidden Then
                                Me.Rows(r_i).Item(enColContent.Hidden_Value) = AnwKonfiguration.korrigiereDisplayFormat(l_konfig.Format, l_value.StrValue)
                                Me.Rows(r_i).Item(enColContent.Wert) = ""
                            Else
                                Me.Rows(r_i).Item(enColContent.Wert) = AnwKonfiguration.korrigiereDisplayFormat(l_konfig.Format, l_value.StrValue)
                            End If
                        End If

                        r_i += 1
                    Else
                        'Nothing to do
                    End If

                Else
                    If l_konfig.DataType = AnwECSRecipeAndConfig.ICUserdataSetKonfig.enDataType.CT_Bool Then
                        If l_konfig.DataAttributeHidden Then
                            Me.Rows(r_i).Item(enColContent.Wert) = ""
                        Else
                            If l_value.BoolValue = True Then
                                Me.Rows(r_i).Item(enColContent.Wert) = l_sprachzugriff.translateText(1300, p_ecs_sprachkuerzel, "AKTIV")
                            Else
                                Me.Rows(r_i).Item(enColContent.Wert) = l_sprachzugriff.translateText(1301, p_ecs_sprachkuerzel, "AUS")
                            End If
                        End If

                        Me.Rows(r_i).Item(enColContent.Boolean_Value) = l_value.BoolValue

                    Else
                        If l_konfig.DataAttributeHidden Then
                            Dim l_hidden_value_text As String = AnwKonfiguration.korrigiereDisplayFormat(l_konfig.Format, l_value.StrValue)
                            ' A failed format stops the whole fill with False. Later rows stay
                            ' empty and the input lock remains set.
                            If l_hidden_value_text Is Nothing Then
                                Se.Monitor.Msg(Se.Monitor.Type.WARNING, _
                                         "UserdataValue could not be formatted", _
                                         l_konfig.Format.ToString, l_value.StrValue, l_value.DblValue, l_value.Datatype.ToString, "Hidden: " & l_konfig.DataAttributeHidden.ToString)
                                Return False
                            Else
                                Me.Rows(r_i).Item(enColContent.Hidden_Value) = l_hidden_value_text
                                Me.Rows(r_i).Item(enColContent.Wert) = ""
                            End If
                        Else

                            Dim l_value_text As String = AnwKonfiguration.korrigiereDisplayFormat(l_konfig.Format, l_value.StrValue)
                            If l_value_text Is Nothing Then
                                Se.Monitor.Msg(Se.Monitor.Type.WARNING, _
                                         "UserdataValue could not be formatted", _
                                         l_konfig.Format.ToString, l_value.StrValue, l_value.DblValue, l_value.Datatype.ToString, "Hidden: " & l_konfig.DataAttributeHidden.ToString)
                                Return False
                            End If

                            Me.Rows(r_i).Item(enColContent.Wert) = l_value_text
                        End If
                    End If
                    r_i += 1
                End If

            Next l_value

            ' Opens the value column for editing and releases the lock, so the edit handlers work
            ' from here on.
            Me.Cols(enColContent.Wert).AllowEditing = True
            m_eingabe_ist_gesperrt = False
            Return True
        Catch ex As Exception
            Debug.WriteLine("row_index: " & r_i)
            Se.Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Prepares the editor for a value cell and records the value before the edit. It always
    ''' returns True unless an exception occurs. Header row and other columns are left alone. A
    ''' read-only entry turns editing off for the whole value column unless the user has admin login
    ''' level.
    ''' </summary>
    Public Function BeforeTryToEdit(ByVal c1 As Integer, ByVal r1 As Integer, ByRef p_recipe As AnwRezept, ByVal p_ecs_sprachkuerzel As String, ByVal p_ist_Admin_LoginLevel As Boolean) As Boolean
        Try
            If m_eingabe_ist_gesperrt = True Then
                Return True
            End If

            If c1 = enColContent.Wert Then
                If r1 > 0 Then
                    ' Reads the entry number from the row to find its config.
                    Dim l_konfig_No As UInt32 = Me.Cols(enColContent.Ud_No).Item(r1)
                    Dim l_konfiguration As ICUserdataSetKonfig = p_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByNo(l_konfig_No)

                    ' Editing is switched off for the whole column. OnSelChange and AfterTryToEdit
                    ' switch it back on.
                    If l_konfiguration.DataAttributeReadonly And Not p_ist_Admin_LoginLevel Then
                        Me.Cols(enColContent.Wert).AllowEditing = False
                        Return True

                    End If
                    Me.Cols(enColContent.Wert).AllowEditing = True

                    ' Both editors are dropped first, and the column's editor and combo list are
                    ' cleared. Only the editor needed for this row's type is then created, and
                    ' plain rows use the grid's built-in text editor.
                    m_combobox_editor = Nothing
                    m_textbox_editor = Nothing

                    Me.Cols(c1).Editor = Nothing
                    Me.Cols(c1).ComboList = ""

                    Dim l_sprachzugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

                    ' Index 0 is AUS and index 1 is AKTIV. AfterTryToEdit maps the selected index
                    ' back to False or True with the same order.
                    If l_konfiguration.DataType = AnwECSRecipeAndConfig.ICUserdataSetKonfig.enDataType.CT_Bool Then
                        m_combobox_editor = New DevComponents.DotNetBar.Controls.ComboBoxEx
                        m_combobox_editor.DropDownStyle = ComboBoxStyle.DropDownList
                        m_combobox_editor.Items.Add(l_sprachzugriff.translateText(1301, p_ecs_sprachkuerzel, "AUS"))
                        m_combobox_editor.Items.Add(l_sprachzugriff.translateText(1300, p_ecs_sprachkuerzel, "AKTIV"))

                        ' The current selection comes from the hidden Boolean column (index 1),
                        ' not from the translated text.
                        If CBool(Me.Cols(1).Item(r1)) Then
                            m_combobox_editor.SelectedIndex = 1
                        Else
                            m_combobox_editor.SelectedIndex = 0
                        End If

                        Me.Cols(c1).Editor = m_combobox_editor

                    Else
                        ' Masked entries are edited in a password box filled with the hidden
                        ' value. The visible cell stays empty, so the value never appears in the
                        ' grid.
                        If l_konfiguration.DataAttributeHidden Then
                            m_beforeedit = Me.Cols(enColContent.Hidden_Value).Item(r1)

                            m_textbox_editor = New DevComponents.DotNetBar.Controls.TextBoxX
                            m_textbox_editor.PasswordChar = "*"c
                            m_textbox_editor.UseSystemPasswordChar = True

                            m_textbox_editor.TextAlign = HorizontalAlignment.Center

                            m_textbox_editor.Text = Me.Cols(enColContent.Hidden_Value).Item(r1)
                            Me.Cols(c1).Editor = m_textbox_editor
                        Else
                            ' For plain entries the text shown before the edit is remembered, so
                            ' an unchanged edit can be detected.
                            m_beforeedit = Me.Cols(c1).Item(r1)
                        End If

                    End If


                End If

            End If

            Return True
        Catch ex As Exception
            ' On failure the saved pre-edit text is cleared and the column is made editable again,
            ' so it is not left locked.
            m_beforeedit = ""
            Me.Cols(enColContent.Wert).AllowEditing = True
            Debug.WriteLine("BeforeTryToEdit - c1: " & c1 & ", r1: " & r1)
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Switches value editing back on whenever the selection moves, undoing the column-wide lock
    ''' set for a read-only row.
    ''' </summary>
    Protected Overrides Sub OnSelChange(ByVal e As System.EventArgs)
        MyBase.OnSelChange(e)
        Me.Cols(enColContent.Wert).AllowEditing = True
        Debug.WriteLine("OnSelChange -> AllowEditing = True")
    End Sub

    ''' <summary>
    ''' Checks and stores an edited value, and marks the recipe as modified through
    ''' aktualisiereStatus when something changed. Booleans come from the combo box and strings are
    ''' compared with the saved pre-edit text. Other types are formatted and range-checked first. A
    ''' value outside the range is replaced by the nearest limit, and the recipe is not marked as
    ''' modified. Unlike BeforeTryToEdit, there is no header-row check here.
    ''' </summary>
    Public Function AfterTryToEdit(ByVal c1 As Integer, ByVal r1 As Integer, ByRef p_recipe As AnwRezept, ByRef p_frmMain As CtrlRecipeEditor, ByVal p_ecs_sprachkuerzel As String, ByVal p_ist_Admin_LoginLevel As Boolean) As Boolean
        Try
            If m_eingabe_ist_gesperrt = True Then
                Return True
            End If

            If c1 = enColContent.Wert Then
                Dim l_sprachzugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

                ' The config is found again through the row's entry number, so both handlers agree
                ' on the type.
                Dim l_konfig_No As UInt32 = Me.Cols(enColContent.Ud_No).Item(r1)
                Dim l_konfiguration As ICUserdataSetKonfig = p_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByNo(l_konfig_No)

                If l_konfiguration.DataAttributeReadonly And Not p_ist_Admin_LoginLevel Then
                    Debug.WriteLine("AfterTryToEdit -> UD-Value ist Readonly und kein Admin!")
                    Me.Cols(enColContent.Wert).AllowEditing = True
                    Return True
                End If

                ' The raw text of the cell after the edit.
                Dim l_wert As String = Me.Cols(c1).Item(r1)

                ' Time entries are scaled to thousandths before formatting. For format decimal_0,
                ' "2.5" becomes "2500" when the current culture uses a point. Conversion errors
                ' are swallowed here and leave the text as typed.
                If l_konfiguration.DataType = ICUserdataSetKonfig.enDataType.CT_Time Then
                    Try
                        If l_konfiguration.Format = enFormat.decimal_0 Then
                            l_wert = CStr(CDbl(l_wert) * 1000)
                        End If

                        ' An input that getTimeStringToSekunden reports as UngueltigeZeiteingabe
                        ' becomes Nothing. Otherwise the result is multiplied by 1000.
                        If l_konfiguration.Format = enFormat.hh_mm_ss Then
                            Dim l_wert_sec As Long = ProgrammFlexGrid.getTimeStringToSekunden(l_wert)
                            If l_wert_sec = ProgrammFlexGrid.UngueltigeZeiteingabe Then
                                l_wert = Nothing
                            Else
                                l_wert = CStr(l_wert_sec * 1000L)
                            End If
                        End If
                    Catch ex As Exception

                    End Try

                End If

                ' Relies on m_combobox_editor, which BeforeTryToEdit built for this Boolean row.
                ' The display text and the hidden Boolean are written together.
                If l_konfiguration.DataType = ICUserdataSetKonfig.enDataType.CT_Bool Then
                    If m_combobox_editor.SelectedIndex = 0 Then
                        Me.Cols(c1).Item(r1) = l_sprachzugriff.translateText(1301, p_ecs_sprachkuerzel, "AUS")
                        Me.Cols(enColContent.Boolean_Value).Item(r1) = False
                    Else
                        Me.Cols(c1).Item(r1) = l_sprachzugriff.translateText(1300, p_ecs_sprachkuerzel, "AKTIV")
                        Me.Cols(enColContent.Boolean_Value).Item(r1) = True
                    End If
                    p_frmMain.aktualisiereStatus(AnwECSRegistry.enAnwStatus.Modified, True, p_recipe, False, False)
                    Return True
                End If

                ' Strings are taken without formatting or range checks. The recipe is marked as
                ' modified only when the text differs from m_beforeedit.
                If l_konfiguration.DataType = ICUserdataSetKonfig.enDataType.CT_String Then
                    If l_konfiguration.DataAttributeHidden Then
                        If Not m_textbox_editor.Text.Equals(m_beforeedit) Then
                            Me.Cols(c1).Item(r1) = ""
                            Me.Cols(enColContent.Hidden_Value).Item(r1) = m_textbox_editor.Text
                            p_frmMain.aktualisiereStatus(AnwECSRegistry.enAnwStatus.Modified, True, p_recipe, False, False)
                        End If

                    Else
                        If Not l_wert.Equals(m_beforeedit) Then
                            Me.Cols(c1).Item(r1) = l_wert
                            p_frmMain.aktualisiereStatus(AnwECSRegistry.enAnwStatus.Modified, True, p_recipe, False, False)
                        End If
                    End If

                    Return True
                End If

                ' For masked entries the text comes from the password box, because the visible
                ' cell holds nothing.
                If l_konfiguration.DataAttributeHidden Then
                    l_wert = AnwKonfiguration.korrigiereDisplayFormat(l_konfiguration.Format, m_textbox_editor.Text)
                Else
                    l_wert = AnwKonfiguration.korrigiereDisplayFormat(l_konfiguration.Format, l_wert)
                End If


                ' Input that cannot be formatted is thrown away and the value from before the edit
                ' is put back. The recipe is not marked as modified.
                If l_wert Is Nothing Then
                    If l_konfiguration.DataAttributeHidden Then
                        Me.Cols(c1).Item(r1) = ""
                        Me.Cols(enColContent.Hidden_Value).Item(r1) = m_beforeedit
                    Else
                        Me.Cols(c1).Item(r1) = m_beforeedit
                    End If
                Else

                    ' The number compared with the limits. Time entries are scaled by 1000, so
                    ' LowRange and HighRange must be given in the same scaled units.
                    Dim l_eingabe_wert_dbl As Double = 0.0
                    If l_konfiguration.DataType = ICUserdataSetKonfig.enDataType.CT_Time Then
                        If l_konfiguration.Format = enFormat.hh_mm_ss Then
                            l_eingabe_wert_dbl = ProgrammFlexGrid.getTimeStringToSekunden(l_wert) * 1000L
                        Else
                            l_eingabe_wert_dbl = CDbl(l_wert) * 1000
                        End If
                    Else
                        l_eingabe_wert_dbl = CDbl(l_wert)
                    End If

                    ' Clamping example: with LowRange 0 and HighRange 100, an input of 150 leaves
                    ' the formatted text of 100 in the cell. For masked entries the raw limit
                    ' number goes into Hidden_Value without formatting.
                    If l_eingabe_wert_dbl < l_konfiguration.LowRange Then
                        If l_konfiguration.DataAttributeHidden Then
                            Me.Cols(c1).Item(r1) = ""
                            Me.Cols(enColContent.Hidden_Value).Item(r1) = l_konfiguration.LowRange
                        Else
                            Me.Cols(c1).Item(r1) = AnwKonfiguration.korrigiereDisplayFormat(l_konfiguration.Format, CStr(l_konfiguration.LowRange))
                        End If
                        ' Returns without aktualisiereStatus, so a clamped edit does not mark the
                        ' recipe as modified.
                        Return True
                    End If

                    If l_eingabe_wert_dbl > l_konfiguration.HighRange Then
                        If l_konfiguration.DataAttributeHidden Then
                            Me.Cols(c1).Item(r1) = ""
                            Me.Cols(enColContent.Hidden_Value).Item(r1) = l_konfiguration.HighRange
                        Else
                            Me.Cols(c1).Item(r1) = AnwKonfiguration.korrigiereDisplayFormat(l_konfiguration.Format, CStr(l_konfiguration.HighRange))
                        End If
                        Return True
                    End If

                    ' Accepted value: masked entries keep only the hidden copy, and the visible
                    ' cell stays empty.
                    If l_konfiguration.DataAttributeHidden Then
                        Me.Cols(c1).Item(r1) = ""
                        Me.Cols(enColContent.Hidden_Value).Item(r1) = l_wert
                    Else
                        Me.Cols(c1).Item(r1) = l_wert
                    End If

                    ' Marks the recipe as modified. Only this path and the Boolean and string
                    ' branches above call aktualisiereStatus.
                    p_frmMain.aktualisiereStatus(AnwECSRegistry.enAnwStatus.Modified, True, p_recipe, False, False)
                End If
            End If
            Return True
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            Me.Cols(enColContent.Wert).AllowEditing = True
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Rewrites Real and Time values so their decimal mark matches the current culture. Only "."
    ''' and "," are handled. For example, "1,5" becomes "1.5" when the culture uses a point. Any
    ''' other separator leaves the cells unchanged. There is no exception handler, so a missing
    ''' config or number in a row is passed to the caller.
    ''' </summary>
    Public Sub doValueTranslationIfCultureChanges(ByVal p_recipe As AnwRezept)
        For l_row As Integer = 1 To Me.Rows.Count - 1
            Dim l_konfig_No As UInt32 = Me.Rows(l_row).Item(0)
            Dim l_konfiguration As ICUserdataSetKonfig = p_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByNo(l_konfig_No)

            If l_konfiguration.DataType = ICUserdataSetKonfig.enDataType.CT_Real Or _
               l_konfiguration.DataType = ICUserdataSetKonfig.enDataType.CT_Time Then
                ' Every comma (or point) in the text is replaced, not only the decimal mark.
                If My.Application.Culture.NumberFormat.NumberDecimalSeparator.Equals(".") Then
                    If l_konfiguration.DataAttributeHidden Then
                        Me.Rows(l_row).Item(enColContent.Hidden_Value) = CStr(Me.Rows(l_row).Item(enColContent.Hidden_Value)).Replace(",", ".")
                    Else
                        Me.Rows(l_row).Item(enColContent.Wert) = CStr(Me.Rows(l_row).Item(enColContent.Wert)).Replace(",", ".")
                    End If
                End If
                If My.Application.Culture.NumberFormat.NumberDecimalSeparator.Equals(",") Then
                    If l_konfiguration.DataAttributeHidden Then
                        Me.Rows(l_row).Item(enColContent.Hidden_Value) = CStr(Me.Rows(l_row).Item(enColContent.Hidden_Value)).Replace(".", ",")
                    Else
                        Me.Rows(l_row).Item(enColContent.Wert) = CStr(Me.Rows(l_row).Item(enColContent.Wert)).Replace(".", ",")
                    End If
                End If
            End If
        Next l_row
    End Sub

    ''' <summary>
    ''' Writes every data row back into the recipe by entry number, including rows hidden because
    ''' they are encrypted. It first normalizes decimal marks to the current culture, changing the
    ''' grid cells themselves, so CDbl below reads them the same way the user sees them. Returns
    ''' False on the first exception, and rows written before it stay written.
    ''' </summary>
    Public Function exportUserdataValues(ByVal p_recipe As AnwRezept) As Boolean
        Try
            'Sichern der editierten Userdaten in die Original-Userdaten
            For l_row As Integer = 1 To Me.Rows.Count - 1
                Dim l_konfig_No As UInt32 = Me.Rows(l_row).Item(enColContent.Ud_No)
                Dim l_konfiguration As ICUserdataSetKonfig = p_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByNo(l_konfig_No)

                ' Uses the same separator normalization as doValueTranslationIfCultureChanges.
                If l_konfiguration.DataType = ICUserdataSetKonfig.enDataType.CT_Real Or _
                  l_konfiguration.DataType = ICUserdataSetKonfig.enDataType.CT_Time Then
                    If My.Application.Culture.NumberFormat.NumberDecimalSeparator.Equals(".") Then
                        If l_konfiguration.DataAttributeHidden Then
                            Me.Rows(l_row).Item(enColContent.Hidden_Value) = CStr(Me.Rows(l_row).Item(enColContent.Hidden_Value)).Replace(",", ".")
                        Else
                            Me.Rows(l_row).Item(enColContent.Wert) = CStr(Me.Rows(l_row).Item(enColContent.Wert)).Replace(",", ".")
                        End If
                    End If
                    If My.Application.Culture.NumberFormat.NumberDecimalSeparator.Equals(",") Then
                        If l_konfiguration.DataAttributeHidden Then
                            Me.Rows(l_row).Item(enColContent.Hidden_Value) = CStr(Me.Rows(l_row).Item(enColContent.Hidden_Value)).Replace(".", ",")
                        Else
                            Me.Rows(l_row).Item(enColContent.Wert) = CStr(Me.Rows(l_row).Item(enColContent.Wert)).Replace(".", ",")
                        End If
                    End If
                End If

                ' Booleans are exported from the hidden Boolean column as the text CStr gives for
                ' the value, never from the translated display text.
                If l_konfiguration.DataType = ICUserdataSetKonfig.enDataType.CT_Bool Then
                    p_recipe.setUserdataValueByNo(Me.Rows(l_row).Item(enColContent.Ud_No), CStr(CBool(Me.Cols(enColContent.Boolean_Value).Item(l_row))))
                Else
                    ' Masked entries are exported as stored in Hidden_Value, with no time scaling
                    ' applied.
                    If l_konfiguration.DataAttributeHidden Then
                        p_recipe.setUserdataValueByNo(Me.Rows(l_row).Item(enColContent.Ud_No), CStr(Me.Rows(l_row).Item(enColContent.Hidden_Value)))
                    Else
                        ' Visible time values go back in thousandths. With format decimal_0, "2,5"
                        ' under a comma culture becomes 2500; other formats go through
                        ' getTimeStringToSekunden and are then multiplied by 1000.
                        If l_konfiguration.DataType = ICUserdataSetKonfig.enDataType.CT_Time Then
                            If l_konfiguration.Format = enFormat.decimal_0 Then
                                p_recipe.setUserdataValueByNo(Me.Rows(l_row).Item(enColContent.Ud_No), CStr(CDbl(Me.Rows(l_row).Item(enColContent.Wert)) * 1000))
                            Else

                                p_recipe.setUserdataValueByNo(Me.Rows(l_row).Item(enColContent.Ud_No), CStr(ProgrammFlexGrid.getTimeStringToSekunden(CStr(Me.Rows(l_row).Item(enColContent.Wert))) * 1000L))
                            End If
                        Else
                            p_recipe.setUserdataValueByNo(Me.Rows(l_row).Item(enColContent.Ud_No), CStr(Me.Rows(l_row).Item(enColContent.Wert)))
                        End If

                    End If
                End If

            Next l_row
            Return True
        Catch ex As Exception
            Se.Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Renders rows 1 through the last row and every column into an image. Rows.Fixed is set to 0
    ''' only during the capture and then restored to 1, so the grid keeps its header row layout
    ''' afterwards.
    ''' </summary>
    Public Function getImageForPrinting() As Image
        Me.Rows.Fixed = 0
        Dim l_img As Image = CreateImage(1, 0, Me.Rows.Count - 1, Me.Cols.Count - 1)
        Me.Rows.Fixed = 1
        Return l_img
    End Function

End Class
