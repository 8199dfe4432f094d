''' <summary>
''' An About dialog that shows a build stamp read from the main window and passes each link click to
''' the operating system, which opens the registered browser or mail program for that target.
''' </summary>
Public Class AboutForm
#Region "LinkLabel"
    ''' <summary>
    ''' Going through My.Forms.MainWindow uses the project's default form instance. The label then
    ''' reads "version " followed by the compilation date and time, joined by a hyphen.
    ''' </summary>
    Private Sub AboutForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        VersionLabel.Text = "version " & My.Forms.MainWindow.compilationDATE & "-" & My.Forms.MainWindow.compilationTIME
    End Sub
    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        ' Closing is the button's only action; nothing is returned to the code that opened the
        ' dialog.
        Me.Close()
    End Sub
    Private Sub WebsiteLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles WebsiteLink.LinkClicked
        ' Process.Start hands the URL to the shell, and any exception it throws is not caught
        ' here.
        System.Diagnostics.Process.Start("http://author.example")
    End Sub
    Private Sub EmailLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles EmailLink.LinkClicked
        ' A mailto target opens the default mail client with the recipient filled in; the contact
        ' links below follow the same pattern.
        System.Diagnostics.Process.Start("mailto:author@first-university.example")
    End Sub
    Private Sub DotNetZipLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles DotNetZipLink.LinkClicked
        System.Diagnostics.Process.Start("http://dotnetzip.codeplex.com/")
    End Sub
#End Region

    Private Sub OptimizationContactLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles OptimizationContactLink.LinkClicked
        System.Diagnostics.Process.Start("mailto:optimization.contributor@mail.example")
    End Sub

    Private Sub UnitsEmailLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles UnitsEmailLink.LinkClicked
        System.Diagnostics.Process.Start("mailto:author@second-university.example")
    End Sub

    Private Sub EnvelopesContactLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles EnvelopesContactLink.LinkClicked
        System.Diagnostics.Process.Start("mailto:envelopes.contributor@mail.example")
    End Sub
End Class
