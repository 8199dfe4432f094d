''' <summary>
''' Loads the .inp file named by InpBaseName from the application folder into an editable box, then
''' lets the user copy or save its text. Set TitleSuffix and InpBaseName before the form loads.
''' </summary>
Public Class InpExportForm
    Public TitleSuffix As String
    Public InpBaseName As String = "abtemp"
    Private Sub OkButton_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles OkButton.Click
        Me.Close()
    End Sub

    Private Sub CopyButton_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles CopyButton.Click
        ' Clipboard.SetText rejects an empty string, so a single space is put in its place.
        If ContentBox.Text = "" Then
            ContentBox.Text = " "
        End If
        Clipboard.SetText(ContentBox.Text)
    End Sub

    Private Sub InpExportForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Props code - " & TitleSuffix
        Dim tempo As String
        ContentBox.Text = ""
        Dim PathTxt As New System.IO.StreamReader(My.Application.Info.DirectoryPath & "\" & InpBaseName & ".inp")
        Do While PathTxt.Peek <> -1
            tempo = PathTxt.ReadLine()
            ' Reading stops at the first line containing the AxialComp marker, and that line is
            ' left out. Each kept line is prefixed with a newline, so the box starts with a blank
            ' line.
            If tempo.Contains("** AxialComp") = True Then
                Exit Do
            Else
                ContentBox.Text = ContentBox.Text & vbNewLine & tempo
            End If
        Loop
        PathTxt.Close()
    End Sub

    Private Sub SaveButton_Click( _
       ByVal sender As System.Object, _
       ByVal e As System.EventArgs) _
       Handles SaveButton.Click
        Dim strTemp As String
        Dim objReader As System.IO.StreamWriter
        SaveDialog.FileName = ""
        SaveDialog.ShowDialog()
        ' FileName was cleared first, so cancelling the dialog writes nothing.
        If SaveDialog.FileName <> "" Then
            ' False overwrites any existing file.
            objReader = New System.IO.StreamWriter(SaveDialog.FileName, False)
            For Each strTemp In ContentBox.Lines
                objReader.WriteLine(strTemp)
            Next
            objReader.Close()
        End If
    End Sub
End Class
