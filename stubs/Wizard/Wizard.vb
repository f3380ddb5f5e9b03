' Stand-in for the commercial wizard control that the backup and restore wizards are built on,
' which no package registry serves. Only the members that the program calls are here: it shows
' one page at a time with Back, Next, Finish and Cancel buttons.
Namespace Global.ActiproSoftware.Wizard

    Public Class WizardPageCancelEventArgs
        Inherits System.ComponentModel.CancelEventArgs
    End Class

    Public Class WizardPage
        Inherits System.Windows.Forms.Panel

        Public Event NextButtonClick(ByVal sender As Object, ByVal e As WizardPageCancelEventArgs)

        Public Property PageCaption As String = ""
        Public Property PageDescription As String = ""
        Public Property HelpButtonVisible As Boolean
        ''' <summary>
        ''' Interior pages show their caption and description in the header above them.
        ''' </summary>
        Public Property IsInteriorPage As Boolean = True

        Friend Sub RaiseNextButtonClick(ByVal e As WizardPageCancelEventArgs)
            RaiseEvent NextButtonClick(Me, e)
        End Sub
    End Class

    Public Class WizardWelcomePage
        Inherits WizardPage
    End Class

    Public Class WizardPageCollection
        Inherits System.Collections.ObjectModel.Collection(Of WizardPage)

        Private ReadOnly owner As Wizard

        Friend Sub New(ByVal w As Wizard)
            owner = w
        End Sub

        Public Sub AddRange(ByVal pages() As WizardPage)
            For Each page As WizardPage In pages
                Add(page)
                page.Visible = False
                owner.Controls.Add(page)
            Next
        End Sub
    End Class

    Public Class Wizard
        Inherits System.Windows.Forms.Control

        Public Event SelectionChanged As EventHandler
        Public Event CancelButtonClick As EventHandler
        Public Event FinishButtonClick As EventHandler

        Private ReadOnly header As New Panel
        Private ReadOnly captionLabel As New Label
        Private ReadOnly descriptionLabel As New Label
        Private ReadOnly buttonBar As New Panel
        Friend WithEvents backButton As New Button
        Friend WithEvents nextButton As New Button
        Friend WithEvents finishButton As New Button
        Friend WithEvents cancelButton As New Button
        Private ReadOnly pageList As WizardPageCollection
        Private selected As WizardPage

        Public Sub New()
            pageList = New WizardPageCollection(Me)
            header.Dock = DockStyle.Top
            header.Height = 66
            header.BackColor = SystemColors.Window
            captionLabel.SetBounds(17, 10, 480, 18)
            captionLabel.Font = New Font(Font, FontStyle.Bold)
            descriptionLabel.SetBounds(34, 32, 463, 30)
            header.Controls.AddRange(New Control() {captionLabel, descriptionLabel})
            buttonBar.Dock = DockStyle.Bottom
            buttonBar.Height = 40
            Dim x As Integer = 110
            For Each b As Button In New Button() {backButton, nextButton, finishButton, cancelButton}
                b.SetBounds(x, 9, 90, 23)
                x += 100
                buttonBar.Controls.Add(b)
            Next
            backButton.Text = "< &Back"
            nextButton.Text = "&Next >"
            finishButton.Text = "&Finish"
            cancelButton.Text = "Cancel"
            Controls.AddRange(New Control() {header, buttonBar})
        End Sub

        Public ReadOnly Property Pages As WizardPageCollection
            Get
                Return pageList
            End Get
        End Property

        ''' <summary>
        ''' Showing a page sets the buttons for its place (no Back on the first page, no Next on the
        ''' last, Finish only there) and then raises SelectionChanged, whose handlers may change them.
        ''' </summary>
        Public Property SelectedPage As WizardPage
            Get
                Return selected
            End Get
            Set(ByVal value As WizardPage)
                If selected IsNot Nothing Then selected.Visible = False
                selected = value
                Dim index As Integer = pageList.IndexOf(value)
                header.Visible = value.IsInteriorPage
                captionLabel.Text = value.PageCaption
                descriptionLabel.Text = value.PageDescription
                value.Visible = True
                backButton.Enabled = index > 0
                nextButton.Enabled = index < pageList.Count - 1
                finishButton.Enabled = index = pageList.Count - 1
                cancelButton.Enabled = True
                RaiseEvent SelectionChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property BackButtonEnabled As Boolean
            Get
                Return backButton.Enabled
            End Get
            Set(ByVal value As Boolean)
                backButton.Enabled = value
            End Set
        End Property

        Public Property FinishButtonEnabled As Boolean
            Get
                Return finishButton.Enabled
            End Get
            Set(ByVal value As Boolean)
                finishButton.Enabled = value
            End Set
        End Property

        Public Property CancelButtonEnabled As Boolean
            Get
                Return cancelButton.Enabled
            End Get
            Set(ByVal value As Boolean)
                cancelButton.Enabled = value
            End Set
        End Property

        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            If selected Is Nothing AndAlso pageList.Count > 0 Then SelectedPage = pageList(0)
        End Sub

        Private Sub backButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles backButton.Click
            SelectedPage = pageList(pageList.IndexOf(selected) - 1)
        End Sub

        ''' <summary>
        ''' The page's NextButtonClick handlers may set Cancel to stay on the page.
        ''' </summary>
        Private Sub nextButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles nextButton.Click
            Dim args As New WizardPageCancelEventArgs
            selected.RaiseNextButtonClick(args)
            If Not args.Cancel Then SelectedPage = pageList(pageList.IndexOf(selected) + 1)
        End Sub

        Private Sub finishButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles finishButton.Click
            RaiseEvent FinishButtonClick(Me, e)
        End Sub

        Private Sub cancelButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cancelButton.Click
            RaiseEvent CancelButtonClick(Me, e)
        End Sub
    End Class

End Namespace
