' Stand-in for the DevComponents DotNetBar library: styled controls (LabelX, ButtonX, TextBoxX,
' ComboBoxEx, CheckBoxX, ProgressBarX, ListViewEx, GroupPanel), each a plain WinForms control.

Namespace DevComponents.DotNetBar

    Public Class LabelX
        Inherits Label

        Private m_TextAlignment As StringAlignment
        Private m_TextLineAlignment As StringAlignment

        ''' <summary>
        ''' In this stub WordWrap is only stored and changes nothing, unlike DotNetBar's LabelX,
        ''' where it turns wrapping of the label's text on or off.
        ''' </summary>
        Public Property WordWrap As Boolean

        Public Property TextAlignment As StringAlignment
            Get
                Return m_TextAlignment
            End Get
            Set(ByVal value As StringAlignment)
                m_TextAlignment = value
                SetTextAlign()
            End Set
        End Property

        Public Property TextLineAlignment As StringAlignment
            Get
                Return m_TextLineAlignment
            End Get
            Set(ByVal value As StringAlignment)
                m_TextLineAlignment = value
                SetTextAlign()
            End Set
        End Property

        ''' <summary>ContentAlignment has one bit per cell: Near/Center/Far across, 4 bits per line.</summary>
        Private Sub SetTextAlign()
            TextAlign = CType(1 << (CInt(m_TextAlignment) + 4 * CInt(m_TextLineAlignment)), ContentAlignment)
        End Sub
    End Class

    Public Class ButtonX
        Inherits Button

        Private m_ImagePosition As eImagePosition

        ''' <summary>
        ''' ColorTable is only stored and the button paints in plain WinForms colors, unlike
        ''' DotNetBar's ButtonX, which paints from the chosen color table.
        ''' </summary>
        Public Property ColorTable As eButtonColor

        Public Sub New()
            TextImageRelation = TextImageRelation.ImageBeforeText
        End Sub

        Public Property ImagePosition As eImagePosition
            Get
                Return m_ImagePosition
            End Get
            Set(ByVal value As eImagePosition)
                m_ImagePosition = value
                If value = eImagePosition.Right Then TextImageRelation = TextImageRelation.TextBeforeImage
            End Set
        End Property
    End Class

End Namespace

Namespace DevComponents.DotNetBar.Controls

    Public Class TextBoxX
        Inherits TextBox

        Public ReadOnly Property Border As New ElementStyle
    End Class

    Public Class ComboBoxEx
        Inherits ComboBox
    End Class

    ''' <summary>A value outside Minimum..Maximum shows as the nearest end; the callers count past it.</summary>
    Public Class ProgressBarX
        Inherits ProgressBar

        Public Shadows Property Value As Integer
            Get
                Return MyBase.Value
            End Get
            Set(ByVal value As Integer)
                MyBase.Value = Math.Max(Minimum, Math.Min(Maximum, value))
            End Set
        End Property
    End Class

    Public Class ListViewEx
        Inherits ListView

        Public ReadOnly Property Border As New ElementStyle
    End Class

    ''' <summary>A check box that can look and act as a radio button among its CheckBoxX siblings.</summary>
    Public Class CheckBoxX
        Inherits CheckBox

        Private m_CheckBoxStyle As eCheckBoxStyle

        Public Property CheckValue As String

        Public Property CheckBoxStyle As eCheckBoxStyle
            Get
                Return m_CheckBoxStyle
            End Get
            Set(ByVal value As eCheckBoxStyle)
                m_CheckBoxStyle = value
                AutoCheck = (value <> eCheckBoxStyle.RadioButton)
            End Set
        End Property

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            If Not AutoCheck Then Checked = True
            MyBase.OnClick(e)
        End Sub

        Protected Overrides Sub OnCheckedChanged(ByVal e As EventArgs)
            If m_CheckBoxStyle = eCheckBoxStyle.RadioButton AndAlso Checked AndAlso Parent IsNot Nothing Then
                For Each ctrl As Control In Parent.Controls
                    If ctrl IsNot Me AndAlso TypeOf ctrl Is CheckBoxX AndAlso CType(ctrl, CheckBoxX).CheckBoxStyle = eCheckBoxStyle.RadioButton Then CType(ctrl, CheckBoxX).Checked = False
                Next
            End If
            MyBase.OnCheckedChanged(e)
        End Sub
    End Class

    ''' <summary>A panel with a caption (its Text) drawn at the top.</summary>
    Public Class GroupPanel
        Inherits Panel

        ''' <summary>
        ''' Style is only held and the painting below ignores it, unlike DotNetBar's GroupPanel,
        ''' which draws its background, border and caption from it.
        ''' </summary>
        Public ReadOnly Property Style As New ElementStyle
        Public Property CanvasColor As Color
        Public Property ColorSchemeStyle As eDotNetBarStyle

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            TextRenderer.DrawText(e.Graphics, Text, Font, New Point(4, 2), ForeColor)
            ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub
    End Class

End Namespace
