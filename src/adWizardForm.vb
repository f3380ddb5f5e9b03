''' <summary>
''' Base form of the backup and restore wizards. It holds the wizard control, which fills the form,
''' and passes the control's page change, Cancel and Finish on to the overridable methods.
''' </summary>
Public Class adWizardForm
    Inherits System.Windows.Forms.Form

    ' Created here, before a derived form's InitializeComponent adds its pages.
    Friend WithEvents Wizard As New ActiproSoftware.Wizard.Wizard

    Public Sub New()
        MyBase.New()
        Wizard.Dock = DockStyle.Fill
        Controls.Add(Wizard)
    End Sub

    Public Property TitleBarText() As String
        Get
            Return Text
        End Get
        Set(ByVal value As String)
            Text = value
        End Set
    End Property

    Protected Overridable Sub OnSelectionChanged(ByVal e As EventArgs)
    End Sub

    Protected Overridable Sub OnCancelButtonClick(ByVal e As EventArgs)
    End Sub

    Protected Overridable Sub OnFinishButtonClick(ByVal e As EventArgs)
    End Sub

    Private Sub Wizard_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Wizard.SelectionChanged
        OnSelectionChanged(e)
    End Sub

    Private Sub Wizard_CancelButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Wizard.CancelButtonClick
        OnCancelButtonClick(e)
    End Sub

    Private Sub Wizard_FinishButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Wizard.FinishButtonClick
        OnFinishButtonClick(e)
    End Sub
End Class
