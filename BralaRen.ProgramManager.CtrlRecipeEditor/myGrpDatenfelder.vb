' Builds an editor for a list of data-field configurations on a group panel. Each field gets a
' name label, a text box and a unit label, placed by field number: numbers up to 10 go in the left
' column and higher numbers go in the right column, shifted up by 10 rows. init must run before
' the public get, set and default methods, which throw until it has. Each text box keeps its field
' number in Tag, which links it back to its configuration. When focus leaves a box, numeric fields
' are clamped to Min/Max and reformatted.
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports BralaRen.ProgramManager.ProgramManagerCommon

Public Class myGrpDatenfelder
    Inherits DevComponents.DotNetBar.Controls.GroupPanel


#Region "private"

    ''' <summary>
    ''' Set only at the end of init and cleared by forceInitializationAgain; the public methods
    ''' refuse to run while it is False.
    ''' </summary>
    Private _inited As Boolean = False

    Private _df_konfig As List(Of AnwECSRecipeAndConfig.ICDatafield)

    ''' <summary>
    ''' These three lists each get one control per configured field, in configuration order, so init
    ''' can dispose them when it rebuilds.
    ''' </summary>
    Private _df_txt_ctrls As New List(Of DevComponents.DotNetBar.Controls.TextBoxX)
    Private _df_lb_ctrls As New List(Of DevComponents.DotNetBar.LabelX)
    Private _df_dimensions_label_ctrls As New List(Of DevComponents.DotNetBar.LabelX)

    '--- layout constants ---
    Private _c_label_with As Integer = 145  '--value with of a label
    ''' <summary>
    ''' The column positions are sums of these widths; for example, the right column starts at x =
    ''' 20+145+8+222+8+60+60 = 523.
    ''' </summary>
    Private _c_textbox_with As Integer = 222  '--value with of an textbox
    Private _c_dimension_with As Integer = 60  '--value with of an dimension of a value
    Private _c_space_with As Integer = 8  '--space between the control some textbox and labels
    Private _c_left_margin As Integer = 20  '--space between the control left and the start of the controls
    Private _c_col_space_with As Integer = 60  '--space between the controls from the left and the right column


    Private _last_with As Integer = 0

    Private Property ICDatenfeld


    Public Sub init(ByVal p_df_konfig As List(Of AnwECSRecipeAndConfig.ICDatafield))
        _df_konfig = p_df_konfig

        ' Controls.Clear only detaches the children, so the loops below dispose the controls
        ' created by the previous init.
        Me.Controls.Clear()
        For Each df_txt_ctrl In _df_txt_ctrls
            df_txt_ctrl.Dispose()
        Next
        _df_txt_ctrls.Clear()

        For Each df_lb_ctrls In _df_lb_ctrls
            df_lb_ctrls.Dispose()
        Next
        _df_lb_ctrls.Clear()

        For Each df_dim_lb_ctrls In _df_dimensions_label_ctrls
            df_dim_lb_ctrls.Dispose()
        Next
        _df_dimensions_label_ctrls.Clear()


        _last_with = Me.Width
        Dim myTextBox As DevComponents.DotNetBar.Controls.TextBoxX
        For Each df As AnwECSRecipeAndConfig.ICDatafield In _df_konfig

            Dim lb As New DevComponents.DotNetBar.LabelX
            lb.Location = getLabelLocation(df.No)
            lb.Text = df.Name
            lb.AutoSize = True
            lb.BackColor = Color.Transparent
            Me.Controls.Add(lb)
            _df_lb_ctrls.Add(lb)

            myTextBox = New DevComponents.DotNetBar.Controls.TextBoxX()
            Select Case df.Alignment
                Case AnwECSRecipeAndConfig.ICDatafield.enAlignment.enLeft
                    myTextBox.TextAlign = HorizontalAlignment.Left
                Case AnwECSRecipeAndConfig.ICDatafield.enAlignment.enCenter
                    myTextBox.TextAlign = HorizontalAlignment.Center
                Case AnwECSRecipeAndConfig.ICDatafield.enAlignment.enRight
                    myTextBox.TextAlign = HorizontalAlignment.Right
            End Select
            myTextBox.Location = getTextBoxLocation(df.No)
            myTextBox.MaxLength = df.Length
            myTextBox.Border.Class = "TextBoxBorder"
            myTextBox.Text = "012345678901234567890123456789"
            myTextBox.Size = New Size(_c_textbox_with, 25)
            ' The field number must be in Tag before the Leave handler fires, because ValueChanged
            ' and every lookup read it from there.
            Me.DatafieldNoByTextBox(myTextBox) = df.No
            Me.Controls.Add(myTextBox)
            _df_txt_ctrls.Add(myTextBox)

            ' Leave is used rather than TextChanged, so the value is clamped and reformatted once
            ' on exit instead of on every keystroke.
            AddHandler myTextBox.Leave, AddressOf ValueChanged

            Dim lb_d As New DevComponents.DotNetBar.LabelX
            lb_d.Location = getDimensionsabelLocation(df.No)
            lb_d.Text = df.Dimension
            lb_d.AutoSize = True
            lb_d.BackColor = Color.Transparent
            ' When the configuration has no dimension text, the unit label stays in the list but
            ' is hidden.
            lb_d.Visible = Not df.Dimension.Equals("")
            Me.Controls.Add(lb_d)
            _df_dimensions_label_ctrls.Add(lb_d)
        Next

        _inited = True
    End Sub

    ''' <summary>
    ''' Rows are 35 pixels apart, starting at y = 12; for example, field 3 lands at (20, 82) and
    ''' field 13 at (523, 82).
    ''' </summary>
    Private Function getLabelLocation(ByVal df_no As Integer) As Point
        If df_no <= 10 Then
            Return New Point(_c_left_margin, (df_no * 35) - 23)
        Else
            df_no -= 10
            Return New Point(_c_left_margin + _c_label_with + _c_space_with + _c_textbox_with + _c_space_with + _c_dimension_with + _c_col_space_with, (df_no * 35) - 23)
        End If
    End Function

    ''' <summary>
    ''' Text boxes sit 2 pixels above their labels; field 1 is at (173, 10) and field 11 at
    ''' 523+145+8 = 676.
    ''' </summary>
    Private Function getTextBoxLocation(ByVal df_no As Integer) As Point
        If df_no <= 10 Then
            Return New Point(_c_left_margin + _c_label_with + _c_space_with, (df_no * 35) - 25)
        Else
            df_no -= 10
            Return New Point(_c_left_margin + _c_label_with + _c_space_with + _c_textbox_with + _c_space_with + _c_dimension_with + _c_col_space_with + _c_label_with + _c_space_with, (df_no * 35) - 25)
        End If
    End Function

    ''' <summary>
    ''' The unit label follows the text box; its x is 403 in the left column and 676+222+8 = 906 in
    ''' the right.
    ''' </summary>
    Private Function getDimensionsabelLocation(ByVal df_no As Integer) As Point
        If df_no <= 10 Then
            Return New Point(_c_left_margin + _c_label_with + _c_space_with + _c_textbox_with + _c_space_with, (df_no * 35) - 23)
        Else
            df_no -= 10
            Return New Point(_c_left_margin + _c_label_with + _c_space_with + _c_textbox_with + _c_space_with + _c_dimension_with + _c_col_space_with + _c_label_with + _c_space_with + _c_textbox_with + _c_space_with, (df_no * 35) - 23)
        End If
    End Function

    ''' <summary>
    ''' Only clears the flag; the existing controls stay, but the public methods throw until init is
    ''' called again.
    ''' </summary>
    Public Sub forceInitializationAgain()
        _inited = False
    End Sub


    ''' <summary>
    ''' Linear search returning the first configuration with this number, or Nothing when none
    ''' matches.
    ''' </summary>
    Private Function getConfigByDfNo(ByVal df_no As Integer) As AnwECSRecipeAndConfig.ICDatafield
        For Each df As AnwECSRecipeAndConfig.ICDatafield In _df_konfig
            If df.No = df_no Then Return df
        Next
        Return Nothing
    End Function

    Private ReadOnly Property ConfigByTextBox(ByVal txt As DevComponents.DotNetBar.Controls.TextBoxX) As AnwECSRecipeAndConfig.ICDatafield
        Get
            Return getConfigByDfNo(Me.DatafieldNoByTextBox(txt))
        End Get
    End Property
    ''' <summary>
    ''' The setter passes the value through getFormatValue, updates only the first box with the
    ''' number and silently ignores unknown numbers.
    ''' </summary>
    Private Property TextboxStringValueByDatafieldNo(ByVal df_no As Integer) As String
        Get
            For Each la As DevComponents.DotNetBar.Controls.TextBoxX In _df_txt_ctrls
                If Me.DatafieldNoByTextBox(la) = df_no Then Return la.Text
            Next
            Return Nothing
        End Get
        Set(ByVal value As String)
            For Each la As DevComponents.DotNetBar.Controls.TextBoxX In _df_txt_ctrls
                If Me.DatafieldNoByTextBox(la) = df_no Then
                    la.Text = Me.getFormatValue(df_no, value)
                    Return
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Tag holds an Object, so the getter relies on implicit conversion back to Integer.
    ''' </summary>
    Private Property DatafieldNoByTextBox(ByVal txt As DevComponents.DotNetBar.Controls.TextBoxX) As Integer
        Get
            Return txt.Tag
        End Get
        Set(ByVal value As Integer)
            txt.Tag = value
        End Set
    End Property

    ''' <summary>
    ''' Normal-type fields are parsed with CDbl, clamped and formatted; for example, with Min 0 and
    ''' Max 100, "150" becomes the formatted 100 and unparsable text becomes the formatted Min.
    ''' Other types come back unchanged.
    ''' </summary>
    Private Function getFormatValue(ByVal df_no As Integer, ByVal p_value As String) As String
        Dim cf As AnwECSRecipeAndConfig.ICDatafield = getConfigByDfNo(df_no)

        If cf.Type = AnwECSRecipeAndConfig.ICDatafield.enType.enTypeNormal Then
            Dim my_value As Double
            Try
                my_value = CDbl(p_value)
                If my_value < cf.Min Then my_value = cf.Min
                If my_value > cf.Max Then my_value = cf.Max
                Return AnwKonfiguration.korrigiereDisplayFormat(cf.Format, my_value)
            Catch ex As Exception
                Return AnwKonfiguration.korrigiereDisplayFormat(cf.Format, cf.Min)
            End Try
        End If

        Return p_value
    End Function

    ''' <summary>
    ''' Reads the field number from the sender's Tag and writes the normalised text back into the
    ''' same box.
    ''' </summary>
    Private Sub ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cf_no As Integer = Me.DatafieldNoByTextBox(sender)
        CType(sender, DevComponents.DotNetBar.Controls.TextBoxX).Text = getFormatValue(cf_no, CType(sender, DevComponents.DotNetBar.Controls.TextBoxX).Text)
    End Sub

#End Region

#Region "public"
    ''' <summary>
    ''' Returns one entry per text box in creation order, holding the field number and the raw box
    ''' text.
    ''' </summary>
    Public Function getDatafieldValues() As List(Of HlpIntInfo)
        If Not _inited Then Throw New Exception("Call init() first!")

        Dim df_values As New List(Of HlpIntInfo)
        For Each txt_ctrl As DevComponents.DotNetBar.Controls.TextBoxX In _df_txt_ctrls
            df_values.Add(New HlpIntInfo(Me.DatafieldNoByTextBox(txt_ctrl), txt_ctrl.Text, False))
        Next
        Return df_values
    End Function

    ''' <summary>
    ''' Each value goes through the formatting setter, so out-of-range numbers are clamped; entries
    ''' whose Index matches no box are skipped.
    ''' </summary>
    Public Sub setDatafieldValues(ByVal df_values As List(Of HlpIntInfo))
        If Not _inited Then Throw New Exception("Call init() first!")

        For Each hlpInfo As HlpIntInfo In df_values
            Me.TextboxStringValueByDatafieldNo(hlpInfo.Index) = hlpInfo.Bezeichnung
        Next
    End Sub

    ''' <summary>
    ''' Clears and refills the caller's own list: blank-type fields get an empty string, and the
    ''' others get their Min formatted as the text box would show it.
    ''' </summary>
    Public Sub initDatafieldValuesWithDefault(ByVal df_values As List(Of HlpIntInfo))
        If Not _inited Then Throw New Exception("Call init() first!")

        df_values.Clear()
        For Each df As AnwECSRecipeAndConfig.ICDatafield In _df_konfig
            If df.Type = AnwECSRecipeAndConfig.ICDatafield.enType.enTypeBlanc Then
                df_values.Add(New HlpIntInfo(CInt(df.No), "", False))
            Else
                df_values.Add(New HlpIntInfo(CInt(df.No), getFormatValue(df.No, df.Min), False))
            End If
        Next
    End Sub

#End Region


#Region "overrides"


    ''' <summary>
    ''' Only forwards to the base class; the controls are not repositioned when the panel is
    ''' resized.
    ''' </summary>
    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        MyBase.OnSizeChanged(e)
    End Sub

#End Region



End Class
