' Stand-in for the DevComponents DotNetBar library: ribbon forms, ribbon control, panels and bars.
' The ribbon is drawn as plain WinForms buttons: a strip with the quick toolbar items and the tabs,
' below it the selected tab's panel whose bars list their items as clickable buttons.

Namespace DevComponents.DotNetBar

    Public Class Office2007RibbonForm
        Inherits Form
    End Class

    Public Class Office2007Form
        Inherits Form
    End Class

    ''' <summary>Only imported by the code.</summary>
    Public Class StyleManager
    End Class

    Public Class RibbonControl
        Inherits Panel

        Private ReadOnly m_Strip As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .WrapContents = False}
        Private m_SelectedTab As RibbonTabItem

        Public ReadOnly Property Items As ItemCollection(Of BaseItem)
        Public ReadOnly Property QuickToolbarItems As ItemCollection(Of BaseItem)
        Public Property AutoExpand As Boolean
        Public Property CanCustomize As Boolean
        Public Property CaptionFont As Font
        Public Property CaptionVisible As Boolean
        Public Property KeyTipsFont As Font
        Public Property Office2007ColorTable As Rendering.eOffice2007ColorScheme
        Public Property Style As eDotNetBarStyle
        Public Property TabGroupHeight As Integer

        Public Sub New()
            Items = New ItemCollection(Of BaseItem)(Me, AddressOf FillStrip)
            QuickToolbarItems = New ItemCollection(Of BaseItem)(Me, AddressOf FillStrip)
            Controls.Add(m_Strip)
        End Sub

        ''' <summary>Checks the given tab, unchecks the others and shows only its panel.</summary>
        Public Property SelectedRibbonTabItem As RibbonTabItem
            Get
                Return m_SelectedTab
            End Get
            Set(ByVal value As RibbonTabItem)
                m_SelectedTab = value
                For Each item As BaseItem In Items
                    If TypeOf item Is RibbonTabItem AndAlso item IsNot value Then CType(item, RibbonTabItem).SetSelected(False)
                Next
                If value IsNot Nothing Then value.SetSelected(True)
            End Set
        End Property

        Private Sub FillStrip()
            m_Strip.Controls.Clear()
            For Each item As BaseItem In QuickToolbarItems
                m_Strip.Controls.Add(item.CreateView())
            Next
            For Each item As BaseItem In Items
                m_Strip.Controls.Add(item.CreateView())
            Next
        End Sub

        ''' <summary>The strip docks first, so panels docked to fill stay below it.</summary>
        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If e.Control IsNot m_Strip Then m_Strip.SendToBack()
        End Sub
    End Class

    Public Class RibbonPanel
        Inherits Panel

        Public Property ColorSchemeStyle As eDotNetBarStyle
    End Class

    Public Class RibbonBar
        Inherits Panel

        Private ReadOnly m_Flow As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False}

        Public ReadOnly Property Items As ItemCollection(Of BaseItem)
        Public Property AutoOverflowEnabled As Boolean
        Public Property ContainerControlProcessDialogKey As Boolean
        Public Property HorizontalItemAlignment As eHorizontalItemsAlignment
        Public Property VerticalItemAlignment As eVerticalItemsAlignment
        Public Property ItemSpacing As Integer
        Public Property LicenseKey As String
        Public Property Style As eDotNetBarStyle
        Public Property TitleVisible As Boolean

        Public Sub New()
            Items = New ItemCollection(Of BaseItem)(Me, AddressOf FillBar)
            Controls.Add(m_Flow)
        End Sub

        Private Sub FillBar()
            m_Flow.Controls.Clear()
            For Each item As BaseItem In Items
                m_Flow.Controls.Add(item.CreateView())
            Next
        End Sub
    End Class

End Namespace
