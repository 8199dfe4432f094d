' Handles the form's toolbar and menu actions: clearing the plot, keeping parameter-grid values in
' range, filling the grid from LoadParametersForm, trimming and restoring the loaded curve,
' writing batch scripts, refreshing the optimizer plot and starting an Abaqus or OpenSees export
' through InpExportForm. Most members share the form's state: CurveTable holds the curve,
' BackupTable keeps a copy of it, and column 1 of DataGrid holds one parameter per row, with the
' row meaning set by ConnectionType. BackupTable is filled only when LimitCsvCheckBox is checked,
' so SyncRowCount can add rows back only after that has happened.
Imports System.IO
Imports ZedGraph

Partial Public Class AnalysisForm
    Inherits Form

#Region "Declaration"

#End Region

#Region "Menu e cosi via"

    'Nuovo File
    Private Sub ResetPlot(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewButton.Click
        ' Empties the curve data and curves, then refreshes so the cleared chart is drawn at once;
        ' CurrentRow goes back to 0 so the next data starts from the first row.
        CurveTable.Rows.Clear()
        CurrentRow = 0 'imposta origine dati
        Pane.Chart.Fill = New Fill(Color.White, Brushes.White, FillType.None)
        Pane.CurveList.Clear()
        Me.GraphControl.Refresh()
        ' Blanking every dialog's FileName keeps the next open, save, import or export dialog from
        ' showing a file from the previous session.
        Me.ExportDialog.FileName = ""
        Me.ProjectOpenDialog.FileName = ""
        Me.ImportDialog.FileName = ""
        Me.ProjectSaveDialog.FileName = ""
        Me.SecondImportDialog.FileName = ""
        Me.Text = ConnectionType + " module"
    End Sub

    'Limitazione dei valori (opzioni)
    Public Sub ValidateInputs()
        ' Each check rewrites the grid value in place; row 5 is raised to at least 2, so 1 becomes
        ' 2.
        If Me.DataGrid.Rows(5).Cells(1).Value < 2 Then Me.DataGrid.Rows(5).Cells(1).Value = 2
        ' Zero, NaN or a magnitude above 1 becomes 0.6. A negative value inside the range, such as
        ' -0.4, passes here and is flipped to 0.4 only in the Screw branch below; -1.5 is replaced
        ' by 0.6 first.
        If (Me.DataGrid.Rows(6).Cells(1).Value = 0 Or Math.Abs(Me.DataGrid.Rows(6).Cells(1).Value) > 1 Or Double.IsNaN(Me.DataGrid.Rows(6).Cells(1).Value)) Then Me.DataGrid.Rows(6).Cells(1).Value = 0.6
        ' Same range rule with a default of 0.9, though NaN is not tested for this row.
        If (Me.DataGrid.Rows(7).Cells(1).Value = 0 Or Math.Abs(Me.DataGrid.Rows(7).Cells(1).Value) > 1) Then Me.DataGrid.Rows(7).Cells(1).Value = 0.9
        If ConnectionType = "Screw" Then
            If Double.IsNaN(Me.DataGrid.Rows(17).Cells(1).Value) Then Me.DataGrid.Rows(17).Cells(1).Value = 1
            ' Runs after the range check on row 6, so the value reaching this line is already
            ' between -1 and 1.
            If CDbl(Me.DataGrid.Rows(6).Cells(1).Value) < 0 Then Me.DataGrid.Rows(6).Cells(1).Value = Math.Abs(CDbl(Me.DataGrid.Rows(6).Cells(1).Value))
        End If
        If ConnectionType = "Angle bracket" Then
            ' A zero in row 15 is set to a tenth of row 1; for example, row 1 = 50 gives 5.
            If Me.DataGrid.Rows(15).Cells(1).Value = 0 Then Me.DataGrid.Rows(15).Cells(1).Value = 0.1 * Me.DataGrid.Rows(1).Cells(1).Value
        End If
    End Sub

    'Data importing method
    Private Sub ExportNumDataClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportNumDataMenuItem.Click
        ' Cancel exports nothing, though the name of an earlier export is still in the dialog.
        If Me.ExportAsDialog.ShowDialog() = DialogResult.OK Then
            ' The flag is raised only for the duration of OnExecuteEClick and lowered right after
            ' it returns.
            IsImporting = True
            OnExecuteEClick(Me, EventArgs.Empty)
            IsImporting = False
        End If
    End Sub

    Private Sub OnPlaceholderClick2(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    'IO FILE DI TESTO
    Public Sub PlotOptimizerProgress() Handles RefreshTimer.Tick
        ' Runs on every RefreshTimer tick, but does nothing until the optimizer's Optimization.txt
        ' exists.
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Optimization" & "\Optimization.txt") Then
            Dim myProcess As New System.Diagnostics.Process
            ' The text file path is wrapped in quotes so a directory with spaces still reaches
            ' History_Plot.exe as one argument.
            myProcess.StartInfo.Arguments = """" & My.Application.Info.DirectoryPath & "\Optimization" & "\Optimization.txt" & """"
            myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            myProcess.StartInfo.FileName = IO.Path.Combine(My.Application.Info.DirectoryPath, "binopt", "History_Plot.exe")
            Try
                myProcess.Start()
                ' The tick handler blocks here until the plotter exits, so the image below is
                ' loaded only once the plotter has finished.
                myProcess.WaitForExit()
                myProcess.Close()
                ' Points the OptimizationForm picture box at the produced image; any failure to
                ' start the plotter or set the image is swallowed.
                My.Forms.OptimizationForm.box.ImageLocation = My.Application.Info.DirectoryPath & "\Optimization" & "\Optimization_complete.jpg"
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Function CreateSortedView(ByVal ordinata As DataTable, ByVal todo As String, Optional ByVal Up As Boolean = True) As DataView
        Dim view As New DataView(ordinata)
        If Up Then
            view.Sort = todo + " ASC"
        Else
            view.Sort = todo + " DESC"
        End If
        Return view
    End Function

#End Region

    'DROP DOWN MENU
    Private Sub ImportParametersClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportTextButton.Click
        ' The chosen connection type is passed in first, and the file name box is cleared before
        ' the dialog is shown modally, so the Values read below come from this dialog session.
        My.Forms.LoadParametersForm.Material = ConnectionType
        My.Forms.LoadParametersForm.FileNameBox.Text = ""
        My.Forms.LoadParametersForm.ShowDialog()
        Try
            ' Only emptiness is checked. If there are fewer values than the indices read, the
            ' error is shown below, and rows already assigned keep their new values.
            If My.Forms.LoadParametersForm.Values.Count > 0 Then
                ' Angle bracket and Diagonal share one layout. Values 0–15 go to rows 0–15, value
                ' 16 goes to row 19 and value 17 to row 16, while rows 17 and 18 stay as they
                ' were.
                If (ConnectionType = "Angle bracket") Or (ConnectionType = "Diagonal") Then

                    Me.DataGrid.Rows(0).Cells(1).Value = My.Forms.LoadParametersForm.Values(0)
                    Me.DataGrid.Rows(1).Cells(1).Value = My.Forms.LoadParametersForm.Values(1)
                    Me.DataGrid.Rows(2).Cells(1).Value = My.Forms.LoadParametersForm.Values(2)
                    Me.DataGrid.Rows(3).Cells(1).Value = My.Forms.LoadParametersForm.Values(3)
                    Me.DataGrid.Rows(4).Cells(1).Value = My.Forms.LoadParametersForm.Values(4)
                    Me.DataGrid.Rows(5).Cells(1).Value = My.Forms.LoadParametersForm.Values(5)
                    Me.DataGrid.Rows(6).Cells(1).Value = My.Forms.LoadParametersForm.Values(6)
                    Me.DataGrid.Rows(7).Cells(1).Value = My.Forms.LoadParametersForm.Values(7)
                    Me.DataGrid.Rows(8).Cells(1).Value = My.Forms.LoadParametersForm.Values(8)
                    Me.DataGrid.Rows(9).Cells(1).Value = My.Forms.LoadParametersForm.Values(9)
                    Me.DataGrid.Rows(10).Cells(1).Value = My.Forms.LoadParametersForm.Values(10)
                    Me.DataGrid.Rows(11).Cells(1).Value = My.Forms.LoadParametersForm.Values(11)
                    Me.DataGrid.Rows(12).Cells(1).Value = My.Forms.LoadParametersForm.Values(12)
                    Me.DataGrid.Rows(13).Cells(1).Value = My.Forms.LoadParametersForm.Values(13)
                    Me.DataGrid.Rows(14).Cells(1).Value = My.Forms.LoadParametersForm.Values(14)
                    Me.DataGrid.Rows(15).Cells(1).Value = My.Forms.LoadParametersForm.Values(15)
                    Me.DataGrid.Rows(19).Cells(1).Value = My.Forms.LoadParametersForm.Values(16)
                    Me.DataGrid.Rows(16).Cells(1).Value = My.Forms.LoadParametersForm.Values(17)

                ElseIf ConnectionType = "Hold-down" Then

                    ' For Hold-down, values 0–12 go to rows 0–12, value 13 to row 18, and values
                    ' 14–18 are shifted up into rows 13–17.
                    Me.DataGrid.Rows(0).Cells(1).Value = My.Forms.LoadParametersForm.Values(0)
                    Me.DataGrid.Rows(1).Cells(1).Value = My.Forms.LoadParametersForm.Values(1)
                    Me.DataGrid.Rows(2).Cells(1).Value = My.Forms.LoadParametersForm.Values(2)
                    Me.DataGrid.Rows(3).Cells(1).Value = My.Forms.LoadParametersForm.Values(3)
                    Me.DataGrid.Rows(4).Cells(1).Value = My.Forms.LoadParametersForm.Values(4)
                    Me.DataGrid.Rows(5).Cells(1).Value = My.Forms.LoadParametersForm.Values(5)
                    Me.DataGrid.Rows(6).Cells(1).Value = My.Forms.LoadParametersForm.Values(6)
                    Me.DataGrid.Rows(7).Cells(1).Value = My.Forms.LoadParametersForm.Values(7)
                    Me.DataGrid.Rows(8).Cells(1).Value = My.Forms.LoadParametersForm.Values(8)
                    Me.DataGrid.Rows(9).Cells(1).Value = My.Forms.LoadParametersForm.Values(9)
                    Me.DataGrid.Rows(10).Cells(1).Value = My.Forms.LoadParametersForm.Values(10)
                    Me.DataGrid.Rows(11).Cells(1).Value = My.Forms.LoadParametersForm.Values(11)
                    Me.DataGrid.Rows(12).Cells(1).Value = My.Forms.LoadParametersForm.Values(12)
                    Me.DataGrid.Rows(18).Cells(1).Value = My.Forms.LoadParametersForm.Values(13)
                    Me.DataGrid.Rows(13).Cells(1).Value = My.Forms.LoadParametersForm.Values(14)
                    Me.DataGrid.Rows(14).Cells(1).Value = My.Forms.LoadParametersForm.Values(15)
                    Me.DataGrid.Rows(15).Cells(1).Value = My.Forms.LoadParametersForm.Values(16)
                    Me.DataGrid.Rows(16).Cells(1).Value = My.Forms.LoadParametersForm.Values(17)
                    Me.DataGrid.Rows(17).Cells(1).Value = My.Forms.LoadParametersForm.Values(18)

                ElseIf ConnectionType = "Screw" Then

                    ' For Screw, values 0–13 go to rows 0–13, value 14 to row 17 and value 15 to
                    ' row 14.
                    Me.DataGrid.Rows(0).Cells(1).Value = My.Forms.LoadParametersForm.Values(0)
                    Me.DataGrid.Rows(1).Cells(1).Value = My.Forms.LoadParametersForm.Values(1)
                    Me.DataGrid.Rows(2).Cells(1).Value = My.Forms.LoadParametersForm.Values(2)
                    Me.DataGrid.Rows(3).Cells(1).Value = My.Forms.LoadParametersForm.Values(3)
                    Me.DataGrid.Rows(4).Cells(1).Value = My.Forms.LoadParametersForm.Values(4)
                    Me.DataGrid.Rows(5).Cells(1).Value = My.Forms.LoadParametersForm.Values(5)
                    Me.DataGrid.Rows(6).Cells(1).Value = My.Forms.LoadParametersForm.Values(6)
                    Me.DataGrid.Rows(7).Cells(1).Value = My.Forms.LoadParametersForm.Values(7)
                    Me.DataGrid.Rows(8).Cells(1).Value = My.Forms.LoadParametersForm.Values(8)
                    Me.DataGrid.Rows(9).Cells(1).Value = My.Forms.LoadParametersForm.Values(9)
                    Me.DataGrid.Rows(10).Cells(1).Value = My.Forms.LoadParametersForm.Values(10)
                    Me.DataGrid.Rows(11).Cells(1).Value = My.Forms.LoadParametersForm.Values(11)
                    Me.DataGrid.Rows(12).Cells(1).Value = My.Forms.LoadParametersForm.Values(12)
                    Me.DataGrid.Rows(13).Cells(1).Value = My.Forms.LoadParametersForm.Values(13)
                    Me.DataGrid.Rows(17).Cells(1).Value = My.Forms.LoadParametersForm.Values(14)
                    Me.DataGrid.Rows(14).Cells(1).Value = My.Forms.LoadParametersForm.Values(15)

                End If
            End If
        Catch ex As Exception
            ' Any exception in the block reaches this message, not only a short value list.
            MsgBox("Attention: the file holds fewer values than the " & ConnectionType & " parameters; only the first ones were loaded")
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites script.bat inside folder materiale. Each single-argument copy line brings that
    ''' file from materiale into the batch's current directory.
    ''' </summary>
    Public Sub WriteBatchScript(ByVal materiale As String, ByVal cicla As String, ByVal lu As String, ByVal ti As String, ByVal pr As String)
        Dim sw As New StreamWriter(materiale + "\script.bat", False)
        sw.WriteLine("copy """ + materiale + "\optimorig.csv""")
        sw.WriteLine("copy """ + materiale + "\" & ti & """")
        sw.WriteLine("copy """ + materiale + "\" & cicla & """")
        sw.WriteLine("copy """ + materiale + "\CurveSQM.exe""")
        sw.WriteLine("copy """ + materiale + "\aspetta.exe""")
        sw.WriteLine("copy """ + materiale + "\CalcolaEN.exe""")
        ' After cicla finishes, the label and GoTo lines form a loop that repeats the IF test
        ' until file lu exists, then runs aspetta.exe.
        sw.WriteLine("START /WAIT /B " + cicla)
        sw.WriteLine(": cicla")
        sw.WriteLine("IF EXIST " + lu + " (")
        sw.WriteLine("START /WAIT /B aspetta.exe")
        sw.WriteLine(") ELSE (")
        sw.WriteLine("GoTo cicla")
        sw.WriteLine(")")
        ' CurveSQM.exe gets optimorig.csv and lu, and CalcolaEN.exe then gets lu and pr, in that
        ' order, each waited for before the next starts.
        sw.WriteLine("START /WAIT /B CurveSQM.exe optimorig.csv " + lu)
        sw.WriteLine("START /WAIT /B CalcolaEN.exe " + lu + " " + pr)
        sw.WriteLine("EXIT /b 0")
        sw.Close()
    End Sub

    ''' <summary>
    ''' Writes the same script.bat as WriteBatchScript, but copies lae.exe in place of aspetta.exe
    ''' and has no polling loop or EXIT line.
    ''' </summary>
    Public Sub WriteLaeScript(ByVal materiale As String, ByVal cicla As String, ByVal lu As String, ByVal ti As String, ByVal pr As String)
        Dim sw As New StreamWriter(materiale + "\script.bat", False)
        Dim time As Integer = 100
        sw.WriteLine("copy """ + materiale + "\optimorig.csv""")
        sw.WriteLine("copy """ + materiale + "\" & ti & """")
        sw.WriteLine("copy """ + materiale + "\" & cicla & """")
        sw.WriteLine("copy """ + materiale + "\CurveSQM.exe""")
        sw.WriteLine("copy """ + materiale + "\lae.exe""")
        sw.WriteLine("copy """ + materiale + "\CalcolaEN.exe""")
        ' Each of the three steps is started through lae with the same value 100 as its first
        ' argument.
        sw.WriteLine("lae " & time & " " & cicla)
        sw.WriteLine("lae " & time & " CurveSQM.exe optimorig.csv " & lu)
        sw.WriteLine("lae " & time & " CalcolaEN.exe " & lu & " " & pr)
        sw.Close()
    End Sub

    'Dat measure addition to grid
    Private Sub LimitCsvChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimitCsvCheckBox.CheckedChanged
        ' Checking the box takes a fresh snapshot of the whole curve into BackupTable, rebuilt
        ' with three Double columns, before any cutting can happen.
        If Me.LimitCsvCheckBox.Checked Then
            BackupTable.Clear()
            BackupTable.Columns.Clear()
            BackupTable.Columns.Add("Displacement", GetType(System.Double))
            BackupTable.Columns.Add("Force", GetType(System.Double))
            BackupTable.Columns.Add("Derivative", GetType(System.Double))
            Dim i As Integer = 0
            For i = 0 To CurveTable.Rows.Count - 1
                BackupTable.Rows.Add(New Object() {CurveTable.Rows(i).Item(0), CurveTable.Rows(i).Item(1), CurveTable.Rows(i).Item(2)})
            Next

            ' The interval starts at the full row count, so pressing Cut before changing it leaves
            ' the curve unchanged.
            Me.IntervalBox.Value = CurveTable.Rows.Count
            Me.IntervalBox.Enabled = True
            Me.CutButton.Enabled = True
        Else

            ' Unchecking restores every backed-up row, undoing any cuts made with SyncRowCount,
            ' and then reloads the data.
            CurveTable.Clear()

            For i As Integer = 0 To BackupTable.Rows.Count - 1
                CurveTable.Rows.Add(New Object() {BackupTable.Rows(i).Item(0), BackupTable.Rows(i).Item(1), BackupTable.Rows(i).Item(2)})
            Next

            Me.IntervalBox.Enabled = False
            Me.CutButton.Enabled = False
            Call ReloadData(False)
        End If
    End Sub
    'Dat removal from grid
    Public Sub SyncRowCount()
        Try
            ' Trims from the end. With 100 rows and an interval of 60, i runs from 99 down to 60,
            ' removing 40 rows and keeping rows 0–59.
            If Me.IntervalBox.Value < CurveTable.Rows.Count Then
                Dim i As Integer = CurveTable.Rows.Count - 1
                While i > Me.IntervalBox.Value - 1
                    CurveTable.Rows.RemoveAt(i)
                    i -= 1
                End While
            Else
                ' Grows the curve from the backup. With 60 rows and an interval of 80, backup rows
                ' 60–79 are appended. This relies on CurveTable being an unchanged prefix of
                ' BackupTable.
                Dim j As Integer = CurveTable.Rows.Count
                While j < Me.IntervalBox.Value
                    CurveTable.Rows.Add(New Object() {BackupTable.Rows(j).Item(0), BackupTable.Rows(j).Item(1), BackupTable.Rows(j).Item(2)})
                    j += 1
                End While
            End If
        Catch ex As Exception
            ' Shown when BackupTable has too few rows for the requested interval. Rows appended
            ' before the failure stay in CurveTable.
            MsgBox("Please load a datafile before execute this command!")
        End Try

        ' Called after the Try, so the data is reloaded even when the message was shown.
        Call ReloadData(False)
    End Sub
    'Dat removal (click)
    Private Sub CutClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CutButton.Click
        Call SyncRowCount()
    End Sub
    'Code engine (Complete)
    Private Sub OnExportClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles AbaqusSplitButton.ButtonClick
        ' Uses whichever target the split button text last named, so the main button repeats the
        ' last choice from the drop-down menu.
        Call Export()
    End Sub
    'Code engine (Abaqus)
    Private Sub OnAbaqusClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles AbaqusCodeMenuItem.Click

        ' Setting the text before calling Export is what routes Export into the Abaqus branch.
        Me.AbaqusSplitButton.Text = "Abaqus code"
        Export()
    End Sub
    'Code engine (Complete)
    Public Sub Export()
        ' Any text other than "Abaqus code" falls through to the OpenSees branch.
        If Me.AbaqusSplitButton.Text = "Abaqus code" Then
            ExportPath = "abaqus"
            If Me.PivotCheckBox.Checked Then
                ' The Abaqus output folder is pivot when PivotCheckBox is checked and abtemp
                ' otherwise.
                Call Impostamolle(My.Application.Info.DirectoryPath + "\pivot", 0)
            Else
                Call Impostamolle(My.Application.Info.DirectoryPath + "\abtemp", 0)
            End If
        Else
            ExportPath = "opensees"
            ' The OpenSees branch always writes into abtemp and ignores PivotCheckBox.
            Call WriteInputFile(My.Application.Info.DirectoryPath + "\abtemp", 0)
        End If

        If ConnectionType = "Diagonal" Then
            MsgBox("Remember to define W.panel and H.panel in parameters list!")
        End If
        ' The base name must match the folder chosen above, so pivot is used only when the box is
        ' checked and the target is Abaqus.
        If Me.PivotCheckBox.Checked And ExportPath = "abaqus" Then
            My.Forms.InpExportForm.InpBaseName = "pivot"
        Else
            My.Forms.InpExportForm.InpBaseName = "abtemp"
        End If
        ' The form's current title is passed on before InpExportForm is shown modally.
        My.Forms.InpExportForm.TitleSuffix = Me.Text
        My.Forms.InpExportForm.ShowDialog()
    End Sub
    'Code engine (Opensees)
    Private Sub OnOpenSeesClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenSeesCodeMenuItem.Click
        ' Like OnAbaqusClick, this fixes the split button text, so later main-button clicks keep
        ' exporting OpenSees code.
        Me.AbaqusSplitButton.Text = "OpenSees code"
        Export()
    End Sub

End Class
