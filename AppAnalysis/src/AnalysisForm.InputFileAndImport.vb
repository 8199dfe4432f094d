' Writes the connection parameters in ParameterTable to a space-separated .inp text file, and
' handles two menu commands: importing CSV data and setting the chart's background image.
' WriteInputFile reads column 1 of fixed ParameterTable rows, and ConnectionType picks the row
' order and line layout; for diagonals, mode chooses between raw values and values scaled by the
' diagonal's geometry. ConnectionType also names the temporary image copy and the form title, so
' it must be set before either routine runs.
Imports System.IO

Partial Public Class AnalysisForm
    Inherits Form

    Public Sub WriteInputFile(ByVal basePath As String, ByVal mode As Int32)

        'Open the file
        Dim writer As StreamWriter
        ' False truncates any existing file, so a ConnectionType that matches no branch below
        ' still leaves an empty .inp file.
        writer = New StreamWriter(basePath + ".inp", False) 'append: false
        Try
            Dim N2, N1 As Double
            ' And binds tighter than Or, so "Angle bracket" takes this branch for any mode, while
            ' "Diagonal" takes it only when mode is 1.
            If ConnectionType = "Angle bracket" Or ConnectionType = "Diagonal" And mode = 1 Then
                ' Each line ending in "  \" continues onto the next written line of the same
                ' record.
                writer.WriteLine(ParameterTable.Rows(0).Item(1) & "  " & ParameterTable.Rows(1).Item(1) & "  " & ParameterTable.Rows(2).Item(1) & "  " &
                             ParameterTable.Rows(3).Item(1) & "  " & ParameterTable.Rows(4).Item(1) & "  " & ParameterTable.Rows(5).Item(1) &
                             "  " & ParameterTable.Rows(6).Item(1) & "  " & ParameterTable.Rows(7).Item(1) & "  \")
                writer.WriteLine(ParameterTable.Rows(8).Item(1) & "  " & ParameterTable.Rows(9).Item(1) & "  " & ParameterTable.Rows(10).Item(1) &
                             "  " & ParameterTable.Rows(11).Item(1) & "  " & ParameterTable.Rows(12).Item(1) & "  " & ParameterTable.Rows(13).Item(1) &
                             "  " & ParameterTable.Rows(14).Item(1) & "  " & ParameterTable.Rows(15).Item(1) & "  \")
                ' Row 19 is written before row 16, and a literal 0.0 stands in the slot between
                ' rows 16 and 18; row 17 is not written.
                writer.WriteLine(ParameterTable.Rows(19).Item(1) & "  " & ParameterTable.Rows(16).Item(1) & " , 0.0 , " & ParameterTable.Rows(18).Item(1))
            ElseIf ConnectionType = "Hold-down" Then
                writer.WriteLine(ParameterTable.Rows(0).Item(1) & "  " & ParameterTable.Rows(1).Item(1) & "  " & ParameterTable.Rows(2).Item(1) & "  " &
                             ParameterTable.Rows(3).Item(1) & "  " & ParameterTable.Rows(4).Item(1) & "  " & ParameterTable.Rows(5).Item(1) &
                             "  " & ParameterTable.Rows(6).Item(1) & "  " & ParameterTable.Rows(7).Item(1) & "  \")
                ' Row 18 is placed between rows 12 and 13 here, unlike the other layouts.
                writer.WriteLine(ParameterTable.Rows(8).Item(1) & "    " & ParameterTable.Rows(9).Item(1) & "  " & ParameterTable.Rows(10).Item(1) & "  " &
                             ParameterTable.Rows(11).Item(1) &
                             "  " & ParameterTable.Rows(12).Item(1) & "  " & ParameterTable.Rows(18).Item(1) & "  " & ParameterTable.Rows(13).Item(1) &
                             "  \")
                writer.WriteLine(ParameterTable.Rows(14).Item(1) & "  " & ParameterTable.Rows(15).Item(1) & "  " & ParameterTable.Rows(16).Item(1) &
                             "  " & ParameterTable.Rows(17).Item(1) &
                             "    " & ParameterTable.Rows(19).Item(1))
            ElseIf ConnectionType = "Screw" Then
                writer.WriteLine(ParameterTable.Rows(0).Item(1) & "  " & ParameterTable.Rows(1).Item(1) & "  " & ParameterTable.Rows(2).Item(1) & "  " &
                             ParameterTable.Rows(3).Item(1) & "  " & ParameterTable.Rows(4).Item(1) & "  " & ParameterTable.Rows(5).Item(1) &
                             "  " & ParameterTable.Rows(6).Item(1) & "  " & ParameterTable.Rows(7).Item(1) & "  \")
                ' Only two lines are written: row 17 goes before row 14, and rows 15 and 16 are
                ' left out.
                writer.WriteLine(ParameterTable.Rows(8).Item(1) & "  " & ParameterTable.Rows(9).Item(1) &
                             "  " & ParameterTable.Rows(10).Item(1) & "  " & ParameterTable.Rows(11).Item(1) & "  " & ParameterTable.Rows(12).Item(1) &
                             "  " & ParameterTable.Rows(13).Item(1) & "  " & ParameterTable.Rows(17).Item(1) & "  " & ParameterTable.Rows(14).Item(1))
            ElseIf ConnectionType = "Diagonal" And mode = 0 Then
                ' N2 is the ratio of row 21 to row 20, and N1 = 1/sqrt(1+N2²) is the cosine of the
                ' angle whose tangent is N2; e.g. 3/4 gives N2 = 0.75 and N1 = 0.8.
                N2 = ParameterTable.Rows(21).Item(1) / ParameterTable.Rows(20).Item(1)
                N1 = 1 / Math.Sqrt(1 + N2 ^ 2)
                ' Rows 0, 2 and 4 are halved and divided by N1², and rows 1 and 3 are halved and
                ' divided by N1, each rounded to 3 places; with N1 = 0.8, a value of 100 in row 0
                ' becomes 78.125.
                writer.WriteLine(Math.Round((0.5 * ParameterTable.Rows(0).Item(1)) / (N1 ^ 2), 3) & "  " &
                             Math.Round((0.5 * ParameterTable.Rows(1).Item(1)) / N1, 3) &
                             "  " & Math.Round((0.5 * ParameterTable.Rows(2).Item(1)) / (N1 ^ 2), 3) & "  " &
                             Math.Round((0.5 * ParameterTable.Rows(3).Item(1)) / N1, 3) &
                             "  " & Math.Round((0.5 * ParameterTable.Rows(4).Item(1)) / (N1 ^ 2), 3) & "  " & ParameterTable.Rows(5).Item(1) &
                             "  " & ParameterTable.Rows(6).Item(1) & "  " & ParameterTable.Rows(7).Item(1) & "  \")
                ' Row 8 is scaled the other way, multiplied by N1.
                writer.WriteLine(Math.Round(ParameterTable.Rows(8).Item(1) * N1, 3) & "  " &
                             ParameterTable.Rows(9).Item(1) &
                             "  " & ParameterTable.Rows(10).Item(1) & "  " & ParameterTable.Rows(11).Item(1) & "  " & ParameterTable.Rows(12).Item(1) &
                             "  " & ParameterTable.Rows(13).Item(1) & "  " & ParameterTable.Rows(14).Item(1) & "  " &
                             ParameterTable.Rows(15).Item(1) & "  \")
                writer.WriteLine(ParameterTable.Rows(19).Item(1) & "  " & ParameterTable.Rows(16).Item(1) & "  " & ParameterTable.Rows(17).Item(1) &
                             "  " & ParameterTable.Rows(18).Item(1))
            End If
        Finally
            ' Closing in Finally flushes and releases the file even if a table read or conversion
            ' throws midway.
            writer.Close()
        End Try

    End Sub

    Private Sub ImportCsvClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportCsvMenuItem.Click
        SecondImportDialog.ShowDialog()
        ' Runs whether the dialog was confirmed or cancelled.
        InitializeTables()
    End Sub

    Private Sub LoadBackgroundImage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportImageMenuItem.Click
        'Changes the background image
        ProjectOpenDialog.Title = "Open Image"
        ProjectOpenDialog.Filter = "Image files|*.bmp;*.png;*.jpg;*.jpeg;*.gif|All Files|*.*"
        ProjectOpenDialog.FilterIndex = 1
        ProjectOpenDialog.RestoreDirectory = True
        ' Clearing FileName first lets an empty name after ShowDialog mean the user cancelled.
        ProjectOpenDialog.FileName = ""
        ProjectOpenDialog.ShowDialog()

        If ProjectOpenDialog.FileName <> "" Then 'If the user did not press cancel, or close, then change the image
            ' The image is clamped to the chart's plotting area rather than tiled.
            Pane.Chart.Fill = New ZedGraph.Fill(Image.FromFile(ProjectOpenDialog.FileName),
                                              Drawing2D.WrapMode.Clamp)
            'Refresh the window
            GraphControl.Refresh()
            'Save the image as temp
            File.Copy(ProjectOpenDialog.FileName, ConnectionType & "temp.bmp", True)
            Me.Text = ConnectionType & " module - " & System.IO.Path.GetFileName(ProjectOpenDialog.FileName)
            ' Loading an image does not change the axis scales, so they must be matched to it by
            ' hand.
            MsgBox("ATTENTION: Axis limits may need to be corrected by hand")
        End If
    End Sub

End Class
