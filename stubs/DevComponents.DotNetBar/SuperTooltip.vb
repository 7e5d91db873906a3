' Stand-in for the DevComponents DotNetBar library: the rich tooltip component, shown here as a
' plain WinForms tooltip with header, body and footer as lines of text.


Namespace DevComponents.DotNetBar

    Public Class SuperTooltipInfo
        Public ReadOnly HeaderText As String
        Public ReadOnly BodyText As String
        Public ReadOnly FooterText As String
        Public ReadOnly BodyImage As Image
        Public ReadOnly FooterImage As Image
        Public ReadOnly Color As eTooltipColor

        Public Sub New(ByVal header_text As String, ByVal body_text As String, ByVal footer_text As String, ByVal body_image As Image, ByVal footer_image As Image, ByVal color As eTooltipColor)
            HeaderText = header_text
            BodyText = body_text
            FooterText = footer_text
            BodyImage = body_image
            FooterImage = footer_image
            Me.Color = color
        End Sub

        ''' <summary>
        ''' Only the three texts reach the plain tooltip; the images and Color are dropped, while
        ''' DotNetBar's SuperTooltip draws the images and colors its popup by Color.
        ''' </summary>
        Friend Function ToText() As String
            Return String.Join(vbCrLf, New String() {HeaderText, BodyText, FooterText}.Where(Function(t) Not String.IsNullOrEmpty(t)))
        End Function
    End Class

    Public Class SuperTooltip
        Inherits Component

        Private ReadOnly m_Tip As New ToolTip
        Private ReadOnly m_Infos As New Dictionary(Of Control, SuperTooltipInfo)
        Private m_Shown As Control

        Public Property LicenseKey As String
        Public Property MinimumTooltipSize As Size

        Public Property Enabled As Boolean
            Get
                Return m_Tip.Active
            End Get
            Set(ByVal value As Boolean)
                m_Tip.Active = value
            End Set
        End Property

        Public Sub SetSuperTooltip(ByVal ctrl As Control, ByVal info As SuperTooltipInfo)
            m_Infos(ctrl) = info
            m_Tip.SetToolTip(ctrl, If(info Is Nothing, Nothing, info.ToText()))
        End Sub

        ''' <summary>Shows the control's tooltip now, just below the mouse pointer.</summary>
        Public Sub ShowTooltip(ByVal ctrl As Control)
            Dim info As SuperTooltipInfo = Nothing
            If Not m_Tip.Active OrElse Not m_Infos.TryGetValue(ctrl, info) OrElse info Is Nothing Then Return
            HideTooltip()
            m_Shown = ctrl
            Dim pos As Point = ctrl.PointToClient(Cursor.Position)
            m_Tip.Show(info.ToText(), ctrl, pos.X, pos.Y + 20)
        End Sub

        Public Sub HideTooltip()
            If m_Shown IsNot Nothing Then m_Tip.Hide(m_Shown)
            m_Shown = Nothing
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then m_Tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
