' Stand-in for the DevComponents DotNetBar library: tab control, its tabs and tab panels.
' The tabs show as a row of toggle buttons; the selected tab's AttachedControl is shown.


Namespace DevComponents.DotNetBar

    Public Class TabControl
        Inherits Panel
        Implements ISupportInitialize

        Private ReadOnly m_Strip As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 26, .WrapContents = False}
        Private m_SelectedTabIndex As Integer

        Public ReadOnly Property Tabs As ItemCollection(Of TabItem)
        ''' <summary>
        ''' CanReorderTabs is only stored and the tab buttons cannot be dragged into a new order,
        ''' unlike DotNetBar, where they can while it is set.
        ''' </summary>
        Public Property CanReorderTabs As Boolean
        Public Property SelectedTabFont As Font
        Public Property Style As eTabStripStyle
        Public Property TabLayoutType As eTabLayoutType

        Public Sub New()
            Tabs = New ItemCollection(Of TabItem)(Me, AddressOf FillStrip)
            Controls.Add(m_Strip)
        End Sub

        Public Property SelectedTabIndex As Integer
            Get
                Return m_SelectedTabIndex
            End Get
            Set(ByVal value As Integer)
                m_SelectedTabIndex = value
                UpdateTabs()
            End Set
        End Property

        Public Property SelectedTab As TabItem
            Get
                If m_SelectedTabIndex >= 0 AndAlso m_SelectedTabIndex < Tabs.Count Then Return Tabs(m_SelectedTabIndex)
                Return Nothing
            End Get
            Set(ByVal value As TabItem)
                SelectedTabIndex = Tabs.IndexOf(value)
            End Set
        End Property

        Private Sub FillStrip()
            m_Strip.Controls.Clear()
            For Each tab As TabItem In Tabs
                m_Strip.Controls.Add(tab.CreateView())
            Next
            UpdateTabs()
        End Sub

        ''' <summary>Moves the selection off a hidden tab and shows only the selected tab's control.</summary>
        Friend Sub UpdateTabs()
            Dim selected As TabItem = SelectedTab
            If selected Is Nothing OrElse Not selected.Visible Then
                selected = Tabs.FirstOrDefault(Function(t) t.Visible)
                If selected IsNot Nothing Then m_SelectedTabIndex = Tabs.IndexOf(selected)
            End If
            For Each tab As TabItem In Tabs
                tab.SetSelected(tab Is selected)
            Next
        End Sub

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If e.Control IsNot m_Strip Then m_Strip.SendToBack()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            UpdateTabs()
        End Sub
    End Class

    Public Class TabItem
        Inherits TabItemBase

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Property AttachedControl As Control
            Get
                Return m_Shown
            End Get
            Set(ByVal value As Control)
                m_Shown = value
                If TypeOf Owner Is TabControl Then CType(Owner, TabControl).UpdateTabs()
            End Set
        End Property

        Protected Friend Overrides Sub OnUserClick(ByVal view As Control)
            If TypeOf Owner Is TabControl Then CType(Owner, TabControl).SelectedTab = Me
            OnClick(EventArgs.Empty)
        End Sub
    End Class

    Public Class TabControlPanel
        Inherits Panel

        ''' <summary>
        ''' Style is only held and the panel paints as a plain Panel, unlike DotNetBar's
        ''' TabControlPanel, which paints its background and borders from it.
        ''' </summary>
        Public ReadOnly Property Style As New TabPanelStyle
        Public Property TabItem As TabItem
        Public Property CanvasColor As Color
        Public Property ColorSchemeStyle As eDotNetBarStyle
    End Class

End Namespace
