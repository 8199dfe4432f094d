Imports System.IO
''' <summary>
''' Reads back the values of a saved .inp file ("Import parameters"). The numbers are read in
''' the order the file holds them, skipping the "**" lines and empty fields, so the caller puts
''' each one back in its grid row. Fields end at commas, spaces, tabs or the "\" line ends, so
''' both layouts (Abaqus code and OpenSees code) are read.
''' </summary>
Public Class LoadParametersForm
    Inherits System.Windows.Forms.Form
    Public Material As String
    Public Values As List(Of Double) = New List(Of Double)
    Friend WithEvents FileNameBox As New TextBox
    Friend WithEvents BrowseButton As New Button
    Friend WithEvents OkButton As New Button
    Friend WithEvents CancelBtn As New Button
    Friend WithEvents OpenInpDialog As New OpenFileDialog

    Public Sub New()
        FileNameBox.SetBounds(8, 12, 300, 22)
        BrowseButton.SetBounds(314, 10, 80, 26)
        BrowseButton.Text = "Browse..."
        OkButton.SetBounds(228, 44, 80, 26)
        OkButton.Text = "OK"
        CancelBtn.SetBounds(314, 44, 80, 26)
        CancelBtn.Text = "Cancel"
        OpenInpDialog.Filter = "INP file|*.inp|All files|*.*"
        Me.Controls.AddRange(New Control() {FileNameBox, BrowseButton, OkButton, CancelBtn})
        Me.AcceptButton = OkButton
        Me.CancelButton = CancelBtn
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ClientSize = New Size(402, 78)
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub LoadParametersForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Import parameters - " & Material
        Values.Clear()
    End Sub

    Private Sub BrowseButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrowseButton.Click
        If OpenInpDialog.ShowDialog() = DialogResult.OK Then FileNameBox.Text = OpenInpDialog.FileName
    End Sub

    Private Sub OkButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Values.Clear()
        If Not File.Exists(FileNameBox.Text) Then
            MsgBox("Cannot find file " & FileNameBox.Text)
            Exit Sub
        End If
        For Each line As String In File.ReadAllLines(FileNameBox.Text)
            If Not line.Trim().StartsWith("**") Then
                For Each field As String In line.Split(New Char() {","c, " "c, ControlChars.Tab, "\"c})
                    If field.Trim() <> "" Then Values.Add(CDbl(field))
                Next
            End If
        Next
        Me.Close()
    End Sub

    Private Sub CancelBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelBtn.Click
        Me.Close()
    End Sub
End Class
