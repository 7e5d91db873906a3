' Stand-in for the DevComponents DotNetBar library: items (ButtonItem, CheckBoxItem, ...).
' Items are components; a RibbonBar, RibbonControl or TabControl shows each of them as a plain
' button, and a user's click on that button raises the item's Click event. Sub items open as a
' context menu.


Namespace DevComponents.DotNetBar

    ''' <summary>List of items or pages that tells its owner when it changes.</summary>
    Public Class ItemCollection(Of T)
        Inherits Collection(Of T)

        Private ReadOnly m_Owner As Object
        Private ReadOnly m_Changed As Action

        Friend Sub New(ByVal owner As Object, ByVal changed As Action)
            m_Owner = owner
            m_Changed = changed
        End Sub

        Public Sub AddRange(ByVal items As T())
            For Each item As T In items
                Add(item)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            MyBase.InsertItem(index, item)
            If TypeOf item Is BaseItem Then CType(CObj(item), BaseItem).Owner = m_Owner
            If m_Changed IsNot Nothing Then m_Changed()
        End Sub

        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As T)
            MyBase.SetItem(index, item)
            If TypeOf item Is BaseItem Then CType(CObj(item), BaseItem).Owner = m_Owner
            If m_Changed IsNot Nothing Then m_Changed()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            If m_Changed IsNot Nothing Then m_Changed()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If m_Changed IsNot Nothing Then m_Changed()
        End Sub
    End Class

    Public Class BaseItem
        Inherits Component

        Private m_Text As String = ""
        Private m_Enabled As Boolean = True
        Private m_Visible As Boolean = True
        Private m_Image As Image
        Private m_Icon As Icon
        Private ReadOnly m_Views As New List(Of ButtonBase)

        ''' <summary>The bar, ribbon or tab control that holds the item.</summary>
        Friend Owner As Object

        Public Event Click As EventHandler

        Public Property Name As String
        Public Property Tag As Object
        ''' <summary>
        ''' BeginGroup is only stored and no separator is drawn, unlike DotNetBar, where it starts a
        ''' new group with a separator before the item.
        ''' </summary>
        Public Property BeginGroup As Boolean

        Public Property Text As String
            Get
                Return m_Text
            End Get
            Set(ByVal value As String)
                m_Text = value
                UpdateViews()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return m_Enabled
            End Get
            Set(ByVal value As Boolean)
                m_Enabled = value
                UpdateViews()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return m_Visible
            End Get
            Set(ByVal value As Boolean)
                m_Visible = value
                UpdateViews()
                If TypeOf Owner Is TabControl Then CType(Owner, TabControl).UpdateTabs()
            End Set
        End Property

        Public Property Image As Image
            Get
                Return m_Image
            End Get
            Set(ByVal value As Image)
                m_Image = value
                UpdateViews()
            End Set
        End Property

        Public Property Icon As Icon
            Get
                Return m_Icon
            End Get
            Set(ByVal value As Icon)
                m_Icon = value
                UpdateViews()
            End Set
        End Property

        ''' <summary>Makes a button that shows this item and passes a user's click to it.</summary>
        Friend Function CreateView() As ButtonBase
            Dim view As ButtonBase = NewView()
            view.AutoSize = True
            view.TextImageRelation = TextImageRelation.ImageBeforeText
            m_Views.Add(view)
            AddHandler view.Click, Sub(sender As Object, e As EventArgs) OnUserClick(view)
            UpdateView(view)
            Return view
        End Function

        Protected Overridable Function NewView() As ButtonBase
            Return New Button
        End Function

        Protected Overridable Sub UpdateView(ByVal view As ButtonBase)
            view.Text = m_Text
            view.Enabled = m_Enabled
            view.Visible = m_Visible
            view.Image = If(m_Image, If(m_Icon Is Nothing, Nothing, m_Icon.ToBitmap()))
        End Sub

        Protected Sub UpdateViews()
            For Each view As ButtonBase In m_Views
                UpdateView(view)
            Next
        End Sub

        Protected Friend Overridable Sub OnUserClick(ByVal view As Control)
            OnClick(EventArgs.Empty)
        End Sub

        Protected Sub OnClick(ByVal e As EventArgs)
            RaiseEvent Click(Me, e)
        End Sub
    End Class

    Public Class ButtonItem
        Inherits BaseItem

        Public ReadOnly Property SubItems As New ItemCollection(Of BaseItem)(Me, Nothing)
        ''' <summary>
        ''' ButtonStyle is only stored: the view shows the image before the text whenever there is
        ''' an image, whatever style is set, unlike DotNetBar, where the style chooses what the
        ''' button shows.
        ''' </summary>
        Public Property ButtonStyle As eButtonStyle
        ''' <summary>
        ''' AutoExpandOnClick is only stored: any click on an item with sub items opens them and
        ''' raises no Click, while in DotNetBar that holds only when it is set.
        ''' </summary>
        Public Property AutoExpandOnClick As Boolean
        Public Property SubItemsExpandWidth As Integer
        Public Property ImagePaddingHorizontal As Integer

        ''' <summary>With sub items the click opens them as a menu; else the item's Click runs.</summary>
        Protected Friend Overrides Sub OnUserClick(ByVal view As Control)
            If SubItems.Count = 0 Then
                OnClick(EventArgs.Empty)
                Return
            End If
            Dim menu As New ContextMenuStrip
            For Each item As BaseItem In SubItems
                If Not item.Visible Then Continue For
                Dim sub_item As BaseItem = item
                Dim entry As New ToolStripMenuItem(item.Text, item.Image, Sub(sender As Object, e As EventArgs) sub_item.OnUserClick(view))
                entry.Enabled = item.Enabled
                menu.Items.Add(entry)
            Next
            menu.Show(view, New Point(0, view.Height))
        End Sub
    End Class

    Public Class Office2007StartButton
        Inherits ButtonItem

        Public Property AutoCollapseOnClick As Boolean
        Public Property CanCustomize As Boolean
        Public Property HotTrackingStyle As eHotTrackingStyle
        Public Property ImagePaddingVertical As Integer
        Public Property ShowSubItems As Boolean
    End Class

    Public Class CheckBoxItem
        Inherits BaseItem

        Private m_Checked As Boolean

        ''' <summary>
        ''' A radio-style item still shows as a square check box here, since NewView ignores this
        ''' style, while DotNetBar draws it as a round radio button.
        ''' </summary>
        Public Property CheckBoxStyle As eCheckBoxStyle

        Public Property Checked As Boolean
            Get
                Return m_Checked
            End Get
            Set(ByVal value As Boolean)
                m_Checked = value
                UpdateViews()
            End Set
        End Property

        Protected Overrides Function NewView() As ButtonBase
            Return New CheckBox With {.AutoCheck = False}
        End Function

        Protected Overrides Sub UpdateView(ByVal view As ButtonBase)
            MyBase.UpdateView(view)
            CType(view, CheckBox).Checked = m_Checked
        End Sub

        ''' <summary>A check box toggles; a radio button gets checked and its radio siblings unchecked.</summary>
        Protected Friend Overrides Sub OnUserClick(ByVal view As Control)
            If CheckBoxStyle = eCheckBoxStyle.RadioButton Then
                If TypeOf Owner Is RibbonBar Then
                    For Each item As BaseItem In CType(Owner, RibbonBar).Items
                        If TypeOf item Is CheckBoxItem AndAlso item IsNot Me AndAlso CType(item, CheckBoxItem).CheckBoxStyle = eCheckBoxStyle.RadioButton Then CType(item, CheckBoxItem).Checked = False
                    Next
                End If
                Checked = True
            Else
                Checked = Not m_Checked
            End If
            OnClick(EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>A tab of a TabControl or RibbonControl, shown as a toggle button: while it is selected its
    ''' control (a tab's AttachedControl, a ribbon tab's Panel) shows in front.</summary>
    Public MustInherit Class TabItemBase
        Inherits BaseItem

        Private m_Selected As Boolean
        Protected m_Shown As Control

        Friend ReadOnly Property Selected As Boolean
            Get
                Return m_Selected
            End Get
        End Property

        Friend Sub SetSelected(ByVal value As Boolean)
            m_Selected = value
            If m_Shown IsNot Nothing Then
                m_Shown.Visible = value
                If value Then m_Shown.BringToFront()
            End If
            UpdateViews()
        End Sub

        Protected Overrides Function NewView() As ButtonBase
            Return New RadioButton With {.AutoCheck = False, .Appearance = Appearance.Button}
        End Function

        Protected Overrides Sub UpdateView(ByVal view As ButtonBase)
            MyBase.UpdateView(view)
            CType(view, RadioButton).Checked = m_Selected
        End Sub
    End Class

    ''' <summary>A ribbon tab: selecting it shows its Panel.</summary>
    Public Class RibbonTabItem
        Inherits TabItemBase

        Public Property Checked As Boolean
            Get
                Return Selected
            End Get
            Set(ByVal value As Boolean)
                If value AndAlso TypeOf Owner Is RibbonControl Then
                    CType(Owner, RibbonControl).SelectedRibbonTabItem = Me
                Else
                    SetSelected(value)
                End If
            End Set
        End Property

        Public Property Panel As RibbonPanel
            Get
                Return CType(m_Shown, RibbonPanel)
            End Get
            Set(ByVal value As RibbonPanel)
                m_Shown = value
                If m_Shown IsNot Nothing AndAlso Selected Then m_Shown.Visible = True
            End Set
        End Property

        Protected Friend Overrides Sub OnUserClick(ByVal view As Control)
            Checked = True
            OnClick(EventArgs.Empty)
        End Sub
    End Class

End Namespace
