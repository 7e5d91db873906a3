' Stand-in for the DevComponents DotNetBar library: the wizard control and its pages.
' A working wizard: the pages in WizardPages are shown one at a time below a header with the
' page title and description; the footer holds Back, Next, Finish, Cancel (and Help) buttons whose
' states come from the page (eWizardButtonState). Page and wizard events run with their args;
' Cancel stops the step and NewPage redirects it.


Namespace DevComponents.DotNetBar

    Public Class WizardPageChangeEventArgs
        Inherits EventArgs

        Public ReadOnly NewPage As WizardPage
        Public ReadOnly OldPage As WizardPage

        Public Sub New(ByVal new_page As WizardPage, ByVal old_page As WizardPage)
            NewPage = new_page
            OldPage = old_page
        End Sub
    End Class

    Public Class WizardCancelPageChangeEventArgs
        Inherits CancelEventArgs

        ''' <summary>The page about to be shown; a handler may set another page of the wizard.</summary>
        Public NewPage As WizardPage
        Public ReadOnly OldPage As WizardPage

        Public Sub New(ByVal new_page As WizardPage, ByVal old_page As WizardPage)
            NewPage = new_page
            OldPage = old_page
        End Sub
    End Class

    Public Delegate Sub WizardCancelPageChangeEventHandler(ByVal sender As Object, ByVal e As WizardCancelPageChangeEventArgs)
    Public Delegate Sub WizardPageChangeEventHandler(ByVal sender As Object, ByVal e As WizardPageChangeEventArgs)

    Public Class Wizard
        Inherits UserControl

        Private ReadOnly m_Header As New Panel With {.Dock = DockStyle.Top, .Height = 60}
        Private ReadOnly m_Title As New Label With {.Location = New Point(12, 8), .AutoSize = True}
        Private ReadOnly m_Description As New Label With {.Location = New Point(24, 30), .AutoSize = True}
        Private ReadOnly m_Footer As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 46, .FlowDirection = FlowDirection.RightToLeft, .Padding = New Padding(6)}
        Private ReadOnly m_Help As New Button With {.Text = "Help", .AutoSize = True}
        Private ReadOnly m_Cancel As New Button With {.Text = "Cancel", .AutoSize = True}
        Private ReadOnly m_Finish As New Button With {.Text = "Finish", .AutoSize = True}
        Private ReadOnly m_Next As New Button With {.Text = "Next >", .AutoSize = True}
        Private ReadOnly m_Back As New Button With {.Text = "< Back", .AutoSize = True}
        Private m_SelectedPage As WizardPage

        Public Event FinishButtonClick As CancelEventHandler
        Public Event CancelButtonClick As CancelEventHandler

        Public ReadOnly Property WizardPages As ItemCollection(Of WizardPage)
        ''' <summary>
        ''' HeaderStyle and FooterStyle are created but never applied to the header or footer panels
        ''' in this stub, unlike DotNetBar, where they set how the header and footer are drawn.
        ''' </summary>
        Public ReadOnly Property HeaderStyle As New ElementStyle
        Public ReadOnly Property FooterStyle As New ElementStyle
        ''' <summary>
        ''' ButtonStyle, LicenseKey and the five ButtonAutoSize flags are only stored: nothing in
        ''' this stub reads them, and every button stays AutoSize whatever they hold. DotNetBar uses
        ''' ButtonStyle for the button look and the AutoSize flags for button sizing.
        ''' </summary>
        Public Property ButtonStyle As eWizardStyle
        Public Property LicenseKey As String
        Public Property BackButtonAutoSize As Boolean
        Public Property NextButtonAutoSize As Boolean
        Public Property FinishButtonAutoSize As Boolean
        Public Property CancelButtonAutoSize As Boolean
        Public Property HelpButtonAutoSize As Boolean

        Public Sub New()
            WizardPages = New ItemCollection(Of WizardPage)(Me, AddressOf PagesChanged)
            m_Title.Font = New Font(Font, FontStyle.Bold)
            m_Header.Controls.AddRange(New Control() {m_Title, m_Description})
            m_Footer.Controls.AddRange(New Control() {m_Help, m_Cancel, m_Finish, m_Next, m_Back})
            Controls.AddRange(New Control() {m_Header, m_Footer})
            ' Help gets no click handler here, so pressing it does nothing in this stub, unlike
            ' DotNetBar's wizard, which raises HelpButtonClick.
            AddHandler m_Back.Click, Sub(sender As Object, e As EventArgs) GoToPage(-1)
            AddHandler m_Next.Click, Sub(sender As Object, e As EventArgs) GoToPage(1)
            AddHandler m_Finish.Click, AddressOf Finish_Click
            AddHandler m_Cancel.Click, AddressOf Cancel_Click
        End Sub

        Public Property BackButtonText As String
            Get
                Return m_Back.Text
            End Get
            Set(ByVal value As String)
                m_Back.Text = value
            End Set
        End Property

        Public Property NextButtonText As String
            Get
                Return m_Next.Text
            End Get
            Set(ByVal value As String)
                m_Next.Text = value
            End Set
        End Property

        Public Property FinishButtonText As String
            Get
                Return m_Finish.Text
            End Get
            Set(ByVal value As String)
                m_Finish.Text = value
            End Set
        End Property

        Public Property CancelButtonText As String
            Get
                Return m_Cancel.Text
            End Get
            Set(ByVal value As String)
                m_Cancel.Text = value
            End Set
        End Property

        Public Property HelpButtonText As String
            Get
                Return m_Help.Text
            End Get
            Set(ByVal value As String)
                m_Help.Text = value
            End Set
        End Property

        Public Property HelpButtonVisible As Boolean
            Get
                Return m_Help.Visible
            End Get
            Set(ByVal value As Boolean)
                m_Help.Visible = value
            End Set
        End Property

        Public Property FinishButtonTabIndex As Integer
            Get
                Return m_Finish.TabIndex
            End Get
            Set(ByVal value As Integer)
                m_Finish.TabIndex = value
            End Set
        End Property

        Public Property HeaderHeight As Integer
            Get
                Return m_Header.Height
            End Get
            Set(ByVal value As Integer)
                m_Header.Height = value
            End Set
        End Property

        Public Property HeaderCaptionFont As Font
            Get
                Return m_Title.Font
            End Get
            Set(ByVal value As Font)
                m_Title.Font = value
            End Set
        End Property

        Public ReadOnly Property SelectedPage As WizardPage
            Get
                Return m_SelectedPage
            End Get
        End Property

        Public ReadOnly Property SelectedPageIndex As Integer
            Get
                Return WizardPages.IndexOf(m_SelectedPage)
            End Get
        End Property

        ''' <summary>Pages become child controls; the shown page stays shown if still listed.</summary>
        Private Sub PagesChanged()
            For Each page As WizardPage In WizardPages
                If page.Parent IsNot Me Then Controls.Add(page)
            Next
            ShowPage(If(WizardPages.Contains(m_SelectedPage), m_SelectedPage, WizardPages.FirstOrDefault()))
        End Sub

        Private Sub ShowPage(ByVal page As WizardPage)
            m_SelectedPage = page
            For Each ctrl As Control In Controls
                If TypeOf ctrl Is WizardPage Then ctrl.Visible = (ctrl Is page)
            Next
            If page IsNot Nothing Then page.BringToFront()
            RefreshState()
        End Sub

        ''' <summary>Header texts and button states of the shown page. Auto: Back from the second
        ''' page on, Next up to the last but one, Finish on the last page, Cancel always.</summary>
        Friend Sub RefreshState()
            Dim page As WizardPage = m_SelectedPage
            If page Is Nothing Then Return
            Dim index As Integer = WizardPages.IndexOf(page)
            Dim last As Boolean = (index = WizardPages.Count - 1)
            m_Header.Visible = page.InteriorPage
            m_Title.Text = page.PageTitle
            m_Description.Text = page.PageDescription
            m_Back.Enabled = ButtonState(page.BackButtonEnabled, index > 0)
            m_Next.Enabled = ButtonState(page.NextButtonEnabled, Not last)
            m_Finish.Enabled = ButtonState(page.FinishButtonEnabled, last)
            m_Cancel.Enabled = ButtonState(page.CancelButtonEnabled, True)
        End Sub

        Private Shared Function ButtonState(ByVal state As eWizardButtonState, ByVal auto As Boolean) As Boolean
            If state = eWizardButtonState.Auto Then Return auto
            Return state = eWizardButtonState.True
        End Function

        ''' <summary>One step back or forward: the page's button event may cancel, then the new
        ''' page's BeforePageDisplayed may cancel or redirect, then AfterPageDisplayed runs.</summary>
        Private Sub GoToPage(ByVal direction As Integer)
            Dim old_page As WizardPage = m_SelectedPage
            If old_page Is Nothing Then Return
            If direction > 0 Then
                Dim ce As New CancelEventArgs
                old_page.OnNextButtonClick(ce)
                If ce.Cancel Then Return
            End If
            Dim index As Integer = WizardPages.IndexOf(old_page) + direction
            If index < 0 OrElse index >= WizardPages.Count Then Return
            Dim be As New WizardCancelPageChangeEventArgs(WizardPages(index), old_page)
            be.NewPage.OnBeforePageDisplayed(be)
            If be.Cancel OrElse Not WizardPages.Contains(be.NewPage) Then Return
            ShowPage(be.NewPage)
            be.NewPage.RaiseEnter()
            be.NewPage.OnAfterPageDisplayed(New WizardPageChangeEventArgs(be.NewPage, old_page))
        End Sub

        Private Sub Finish_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim ce As New CancelEventArgs
            If m_SelectedPage IsNot Nothing Then m_SelectedPage.OnFinishButtonClick(ce)
            If Not ce.Cancel Then RaiseEvent FinishButtonClick(Me, ce)
        End Sub

        Private Sub Cancel_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim ce As New CancelEventArgs
            If m_SelectedPage IsNot Nothing Then m_SelectedPage.OnCancelButtonClick(ce)
            If Not ce.Cancel Then RaiseEvent CancelButtonClick(Me, ce)
        End Sub
    End Class

    Public Class WizardPage
        Inherits Panel

        Private m_PageTitle As String = ""
        Private m_PageDescription As String = ""
        Private m_InteriorPage As Boolean = True
        Private m_BackButtonEnabled As eWizardButtonState
        Private m_NextButtonEnabled As eWizardButtonState
        Private m_FinishButtonEnabled As eWizardButtonState
        Private m_CancelButtonEnabled As eWizardButtonState

        Public Event BeforePageDisplayed As WizardCancelPageChangeEventHandler
        Public Event AfterPageDisplayed As WizardPageChangeEventHandler
        Public Event NextButtonClick As CancelEventHandler
        Public Event FinishButtonClick As CancelEventHandler
        Public Event CancelButtonClick As CancelEventHandler

        ''' <summary>
        ''' AntiAlias is only stored and has no effect on drawing in this stub, unlike DotNetBar,
        ''' where it turns on anti-aliased text on the page.
        ''' </summary>
        Public Property AntiAlias As Boolean

        Public Property PageTitle As String
            Get
                Return m_PageTitle
            End Get
            Set(ByVal value As String)
                m_PageTitle = value
                RefreshWizard()
            End Set
        End Property

        Public Property PageDescription As String
            Get
                Return m_PageDescription
            End Get
            Set(ByVal value As String)
                m_PageDescription = value
                RefreshWizard()
            End Set
        End Property

        ''' <summary>An interior page shows under the header; others fill the wizard above the footer.</summary>
        Public Property InteriorPage As Boolean
            Get
                Return m_InteriorPage
            End Get
            Set(ByVal value As Boolean)
                m_InteriorPage = value
                RefreshWizard()
            End Set
        End Property

        Public Property BackButtonEnabled As eWizardButtonState
            Get
                Return m_BackButtonEnabled
            End Get
            Set(ByVal value As eWizardButtonState)
                m_BackButtonEnabled = value
                RefreshWizard()
            End Set
        End Property

        Public Property NextButtonEnabled As eWizardButtonState
            Get
                Return m_NextButtonEnabled
            End Get
            Set(ByVal value As eWizardButtonState)
                m_NextButtonEnabled = value
                RefreshWizard()
            End Set
        End Property

        Public Property FinishButtonEnabled As eWizardButtonState
            Get
                Return m_FinishButtonEnabled
            End Get
            Set(ByVal value As eWizardButtonState)
                m_FinishButtonEnabled = value
                RefreshWizard()
            End Set
        End Property

        Public Property CancelButtonEnabled As eWizardButtonState
            Get
                Return m_CancelButtonEnabled
            End Get
            Set(ByVal value As eWizardButtonState)
                m_CancelButtonEnabled = value
                RefreshWizard()
            End Set
        End Property

        Private Sub RefreshWizard()
            If TypeOf Parent Is Wizard Then CType(Parent, Wizard).RefreshState()
        End Sub

        ''' <summary>The shown page takes the focus: its Enter runs.</summary>
        Friend Sub RaiseEnter()
            OnEnter(EventArgs.Empty)
        End Sub

        Friend Sub OnBeforePageDisplayed(ByVal e As WizardCancelPageChangeEventArgs)
            RaiseEvent BeforePageDisplayed(Me, e)
        End Sub

        Friend Sub OnAfterPageDisplayed(ByVal e As WizardPageChangeEventArgs)
            RaiseEvent AfterPageDisplayed(Me, e)
        End Sub

        Friend Sub OnNextButtonClick(ByVal e As CancelEventArgs)
            RaiseEvent NextButtonClick(Me, e)
        End Sub

        Friend Sub OnFinishButtonClick(ByVal e As CancelEventArgs)
            RaiseEvent FinishButtonClick(Me, e)
        End Sub

        Friend Sub OnCancelButtonClick(ByVal e As CancelEventArgs)
            RaiseEvent CancelButtonClick(Me, e)
        End Sub
    End Class

End Namespace
