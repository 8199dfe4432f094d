' Implements the connection-analysis form's scan optimizer, pivot mode and several menu actions.
' RunScanOptimizer writes parameter, curve and settings files next to the executable, runs
' ScanOpt.exe and waits for it to finish. It then loads res.csv and, if the user accepts, copies
' the best row into ParameterTable or, in pivot mode, into SecondDataGrid. The pivot checkbox
' swaps DataGrid for SecondDataGrid, and RefreshSummaryTable builds SecondDataGrid's 16 rows from
' DataGrid. ConnectionType and PivotCheckBox.Checked together pick the file names, the parameter
' count and where accepted values go.
Partial Public Class AnalysisForm
    Inherits Form

    Private Sub RunScanOptimizer(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Each connection type maps to its own sparam file, and the suffix chosen again below must
        ' name the same file. For example, Hold-down gives sparam-hdm.txt here and suffix "hdm"
        ' there.
        Dim paramFile As String = ""
        If ConnectionType = "Hold-down" Then
            paramFile = "sparam-hdm.txt"
        ElseIf ConnectionType = "Screw" Then
            paramFile = "sparam-scr.txt"
        ElseIf ConnectionType = "Angle bracket" Or ConnectionType = "Diagonal" Then
            paramFile = "sparam-ang.txt"
        ElseIf ConnectionType = "Masonry - shear" Then
            paramFile = "sparam-tom.txt"
        ElseIf ConnectionType = "Masonry - flexural" Then
            paramFile = "sparam-ssh.txt"
        End If

        ' Overwrites the file rather than appending. Rows whose name cell is "free" are left out.
        ' Each written line is name, value, "exclude" and three trailing tabs.
        Dim paramWriter As New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "\" & paramFile, False)
        For i = 0 To DataGrid.Rows.Count - 1
            If DataGrid.Rows(i).Cells(0).Value <> "free" Then
                paramWriter.WriteLine(DataGrid.Rows(i).Cells(0).Value & vbTab & DataGrid.Rows(i).Cells(1).Value & vbTab & "exclude" & vbTab & vbTab & vbTab)
            End If
        Next
        paramWriter.Close()
        ParameterEditorForm.AnalysisType = "no"

        If PivotCheckBox.Checked = True Then
            Dim pivotWriter As New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "\sparam-piv.txt", False)
            ' Every summary row is written, with no "free" filter. In pivot mode this file, not
            ' the connection's, is the one passed to ScanOpt, because the suffix becomes "piv".
            For j = 0 To SecondDataGrid.Rows.Count - 1
                pivotWriter.WriteLine(SecondDataGrid.Rows(j).Cells(0).Value & vbTab & SecondDataGrid.Rows(j).Cells(1).Value & vbTab & "exclude" & vbTab & vbTab & vbTab)
            Next
            pivotWriter.Close()
            ' This must come after AnalysisType = "no" so that pivot mode wins when the box is checked.
            ParameterEditorForm.AnalysisType = "pivot"
        End If

        ' Shown modally, so DialogAccepted is read only after the editor closes.
        ParameterEditorForm.ShowDialog()

        If ParameterEditorForm.DialogAccepted = True Then

            ' Names the curve file that is written to optimorig.csv below. The two names must
            ' match.
            Dim checkFile As String = "optimorig.csv" ' original part
            Dim executable, templateFile, inputName, exeOutput, displacementFile, suffix As String
            executable = "" : templateFile = "" : inputName = "" : exeOutput = "" : displacementFile = "" : suffix = ""
            Dim paramCount As Integer = 0

            If ConnectionType = "Angle bracket" Or ConnectionType = "Diagonal" Then
                inputName = "ang8in"
                executable = "combo.exe"
                exeOutput = "angular8.txt"
                displacementFile = "spostang.txt"
                suffix = "ang"
                ' Diagonal takes the angle-bracket setup plus two extra parameters, 22 instead of
                ' 20.
                paramCount = If(ConnectionType = "Diagonal", 22, 20)

            ElseIf ConnectionType = "Hold-down" Then
                inputName = "hdin"
                executable = "hd.exe"
                exeOutput = "hd.txt"
                displacementFile = "sposthd.txt"
                suffix = "hdm"
                paramCount = 19

            ElseIf ConnectionType = "Screw" Then
                inputName = "screwsin"
                executable = "screws.exe"
                exeOutput = "screws.txt"
                displacementFile = "spostscr.txt"
                suffix = "scr"
                paramCount = 16

            ElseIf ConnectionType = "Masonry - shear" Then
                inputName = "masonryT"
                executable = "masonryTOM.exe"
                exeOutput = "masTOUT.txt"
                suffix = "tom"
                displacementFile = "spostmast.txt"
                paramCount = 9

            ElseIf ConnectionType = "Masonry - flexural" Then
                inputName = "masonryF"
                executable = "masonrySSH.exe"
                exeOutput = "masFOUT.txt"
                suffix = "ssh"
                displacementFile = "spostmasf.txt"
                paramCount = 10

            End If

            ' Pivot mode replaces every name chosen above, whatever the connection type. Its count
            ' of 16 equals the row count RefreshSummaryTable gives SecondDataGrid.
            If PivotCheckBox.Checked = True Then
                inputName = "pivot"
                executable = "pivotExe.exe"
                exeOutput = "pivotOUT.txt"
                displacementFile = "spostpiv.txt"
                suffix = "piv"
                paramCount = 16
            End If

            ' Built from the input name, so Hold-down gives TEMhdin.inp and pivot gives
            ' TEMpivot.inp.
            templateFile = "TEM" & inputName & ".inp"

            ' Exports the curve table as "first;second" lines, one per row, replacing any earlier
            ' file.
            Dim csvWriter As New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "\optimorig.csv", False)
            For k = 0 To CurveTable.Rows.Count - 1
                csvWriter.WriteLine(CurveTable.Rows(k)(0) & ";" & CurveTable.Rows(k)(1))
            Next
            csvWriter.Close()

            ' Writes one "#" header line before each value line, in a fixed order: check file,
            ' executable, template, input, executable output, displacement series and result file.
            ' The result file res.csv is the one read back below.
            Dim settingsWriter As New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "\scanopt.txt", False)
            settingsWriter.WriteLine("# file to check")
            settingsWriter.WriteLine(checkFile)
            settingsWriter.WriteLine("# executable")
            settingsWriter.WriteLine(executable)
            settingsWriter.WriteLine("# template file")
            settingsWriter.WriteLine(templateFile)
            settingsWriter.WriteLine("# input file")
            settingsWriter.WriteLine(inputName & ".inp")
            settingsWriter.WriteLine("# executable output")
            settingsWriter.WriteLine(exeOutput)
            settingsWriter.WriteLine("# displacement series as input")
            settingsWriter.WriteLine(displacementFile)
            settingsWriter.WriteLine("# result files")
            settingsWriter.WriteLine("res.csv")
            settingsWriter.Close()

            ' The third argument to ScanOpt is 1 when the energy option is selected in the
            ' settings form and 0 otherwise.
            Dim scanOption As Integer = 0
            If OptimizerSettingsForm.EnergyRadioButton.Checked = True Then
                scanOption = 1
            Else
                scanOption = 0
            End If

            Dim scanProcess As New System.Diagnostics.Process
            scanProcess.StartInfo.FileName = IO.Path.Combine(My.Application.Info.DirectoryPath, "ScanOpt.exe")
            ' Screw with the non-energy option gives " sparam-scr.txt scanopt.txt 0".
            scanProcess.StartInfo.Arguments = " sparam-" & suffix & ".txt scanopt.txt " & scanOption
            scanProcess.StartInfo.UseShellExecute = False
            scanProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            scanProcess.Start()
            ' Blocks the form's thread until ScanOpt exits. The result file is checked only after
            ' that.
            scanProcess.WaitForExit()

            Dim resultFile As String = My.Application.Info.DirectoryPath & "\res.csv"

            ' If ScanOpt left no res.csv, the method ends quietly and the analysis is not rerun.
            If System.IO.File.Exists(resultFile) Then

                ' Columns are P1 to Pn, then INdep, then Scarto. For Screw, with n = 16, they sit
                ' at indexes 0 to 15, 16 and 17.
                Dim resultTable As New DataTable
                For m = 1 To paramCount
                    resultTable.Columns.Add("P" & m, GetType(Double))
                Next
                resultTable.Columns.Add("INdep", GetType(Integer))
                resultTable.Columns.Add("Scarto", GetType(Double))

                Try
                    Using reader As New System.IO.StreamReader(resultFile, True)
                        Do While reader.Peek <> -1
                            ' Each line is split on ";" and the string fields are converted to the
                            ' column types. A field that fails to convert, or a line with more
                            ' fields than columns, throws and lands in the Catch.
                            resultTable.Rows.Add(reader.ReadLine.Split(";".ToCharArray))
                        Loop
                    End Using
                Catch ex As Exception
                    MsgBox("Cannot read the scan results in " & resultFile & ": " & ex.Message)
                    Exit Sub
                End Try

                Dim sortedView As New DataView
                ' Only the first row of this view is used, as the best case.
                sortedView = CreateSortedView(resultTable, "Scarto", True)

                ' Index paramCount + 1 is the Scarto column. For Hold-down (19 parameters) that is
                ' index 20, after INdep at 19.
                If MsgBox(("Best case: " & sortedView(0)(paramCount + 1)) & vbNewLine & "Accept parameters?", MsgBoxStyle.YesNo, "Accept parameters?") = MsgBoxResult.Yes Then
                    If PivotCheckBox.Checked = True Then
                        ' Copies P1 to P16 back into the summary grid's value column. The Exit Sub
                        ' that follows means an accepted pivot result does not rerun the analysis.
                        SecondDataGrid.Rows(0).Cells(1).Value = sortedView(0)(0)
                        SecondDataGrid.Rows(1).Cells(1).Value = sortedView(0)(1)
                        SecondDataGrid.Rows(2).Cells(1).Value = sortedView(0)(2)
                        SecondDataGrid.Rows(3).Cells(1).Value = sortedView(0)(3)
                        SecondDataGrid.Rows(4).Cells(1).Value = sortedView(0)(4)
                        SecondDataGrid.Rows(5).Cells(1).Value = sortedView(0)(5)
                        SecondDataGrid.Rows(6).Cells(1).Value = sortedView(0)(6)
                        SecondDataGrid.Rows(7).Cells(1).Value = sortedView(0)(7)
                        SecondDataGrid.Rows(8).Cells(1).Value = sortedView(0)(8)
                        SecondDataGrid.Rows(9).Cells(1).Value = sortedView(0)(9)
                        SecondDataGrid.Rows(10).Cells(1).Value = sortedView(0)(10)
                        SecondDataGrid.Rows(11).Cells(1).Value = sortedView(0)(11)
                        SecondDataGrid.Rows(12).Cells(1).Value = sortedView(0)(12)
                        SecondDataGrid.Rows(13).Cells(1).Value = sortedView(0)(13)
                        SecondDataGrid.Rows(14).Cells(1).Value = sortedView(0)(14)
                        SecondDataGrid.Rows(15).Cells(1).Value = sortedView(0)(15)
                        Exit Sub
                    Else
                        ' Rows 0 to 8 take P1 to P9 for every connection type. Masonry - shear has
                        ' exactly nine parameters, so nothing more is copied for it.
                        ParameterTable.Rows(0)(1) = sortedView(0)(0)
                        ParameterTable.Rows(1)(1) = sortedView(0)(1)
                        ParameterTable.Rows(2)(1) = sortedView(0)(2)
                        ParameterTable.Rows(3)(1) = sortedView(0)(3)
                        ParameterTable.Rows(4)(1) = sortedView(0)(4)
                        ParameterTable.Rows(5)(1) = sortedView(0)(5)
                        ParameterTable.Rows(6)(1) = sortedView(0)(6)
                        ParameterTable.Rows(7)(1) = sortedView(0)(7)
                        ParameterTable.Rows(8)(1) = sortedView(0)(8)
                        ' Angle bracket fills rows 9 to 19 from P10 to P20. Diagonal also fills
                        ' rows 20 and 21.
                        If ConnectionType = "Angle bracket" Or ConnectionType = "Diagonal" Then
                            ParameterTable.Rows(9)(1) = sortedView(0)(9)
                            ParameterTable.Rows(10)(1) = sortedView(0)(10)
                            ParameterTable.Rows(11)(1) = sortedView(0)(11)
                            ParameterTable.Rows(12)(1) = sortedView(0)(12)
                            ParameterTable.Rows(13)(1) = sortedView(0)(13)
                            ParameterTable.Rows(14)(1) = sortedView(0)(14)
                            ParameterTable.Rows(15)(1) = sortedView(0)(15)
                            ParameterTable.Rows(16)(1) = sortedView(0)(16)
                            ParameterTable.Rows(17)(1) = sortedView(0)(17)
                            ParameterTable.Rows(18)(1) = sortedView(0)(18)
                            ParameterTable.Rows(19)(1) = sortedView(0)(19)
                            If ConnectionType = "Diagonal" Then
                                ParameterTable.Rows(20)(1) = sortedView(0)(20)
                                ParameterTable.Rows(21)(1) = sortedView(0)(21)
                            End If
                        ElseIf ConnectionType = "Hold-down" Then
                            ' Hold-down's 19 parameters map one to one onto rows 0 to 18.
                            ParameterTable.Rows(9)(1) = sortedView(0)(9)
                            ParameterTable.Rows(10)(1) = sortedView(0)(10)
                            ParameterTable.Rows(11)(1) = sortedView(0)(11)
                            ParameterTable.Rows(12)(1) = sortedView(0)(12)
                            ParameterTable.Rows(13)(1) = sortedView(0)(13)
                            ParameterTable.Rows(14)(1) = sortedView(0)(14)
                            ParameterTable.Rows(15)(1) = sortedView(0)(15)
                            ParameterTable.Rows(16)(1) = sortedView(0)(16)
                            ParameterTable.Rows(17)(1) = sortedView(0)(17)
                            ParameterTable.Rows(18)(1) = sortedView(0)(18)
                        ElseIf ConnectionType = "Screw" Then
                            ' Screw's 16th value goes to row 17, so rows 15 and 16 keep their
                            ' current values.
                            ParameterTable.Rows(9)(1) = sortedView(0)(9)
                            ParameterTable.Rows(10)(1) = sortedView(0)(10)
                            ParameterTable.Rows(11)(1) = sortedView(0)(11)
                            ParameterTable.Rows(12)(1) = sortedView(0)(12)
                            ParameterTable.Rows(13)(1) = sortedView(0)(13)
                            ParameterTable.Rows(14)(1) = sortedView(0)(14)
                            ParameterTable.Rows(17)(1) = sortedView(0)(15)
                        ElseIf ConnectionType = "Masonry - flexural" Then
                            ' "free" (row 9) is left out of the scan, so the 10th value is K2pl's.
                            ParameterTable.Rows(10)(1) = sortedView(0)(9)
                        End If
                    End If
                End If

                ' Reached on a declined result and on an accepted non-pivot result, so the
                ' analysis reruns with whatever ParameterTable now holds.
                RunAnalysis(Me, System.EventArgs.Empty)

            End If

        End If

    End Sub

    Private Sub OpenSettings(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Tables are reinitialized after the dialog closes, whatever button closed it.
        SecondImportDialog.ShowDialog()
        InitializeTables()
    End Sub

    Private Sub PivotModeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PivotCheckBox.CheckedChanged

        ' Pivot mode hides and disables the main grid and turns off loading and saving. The
        ' summary grid is rebuilt from DataGrid each time the box is checked, so values edited in
        ' it are replaced.
        If PivotCheckBox.Checked = True Then

            SecondDataGrid.Visible = True
            DataGrid.Enabled = False
            DataGrid.Visible = False
            LoadDataButton.Enabled = False
            SaveButton.Enabled = False
            RefreshSummaryTable()

            ' The rerun happens only for CurrentRow = 1, the data-series case, both when entering
            ' and when leaving pivot mode.
            If CurrentRow = 1 Then
                RunAnalysis(Me, System.EventArgs.Empty)
            End If

        Else

            SecondDataGrid.Visible = False
            DataGrid.Enabled = True
            DataGrid.Visible = True
            LoadDataButton.Enabled = True
            SaveButton.Enabled = True

            If CurrentRow = 1 Then
                RunAnalysis(Me, System.EventArgs.Empty)
            End If

        End If

    End Sub

    Public Sub RefreshSummaryTable()

        ' Rebuilding columns as well as rows gives a fixed layout of Name and Value. DataGrid must
        ' have at least 9 rows, and at least 12 for Hold-down.
        SecondDataGrid.Rows.Clear()
        SecondDataGrid.Columns.Clear()
        SecondDataGrid.Columns.Add("Name", "Name")
        SecondDataGrid.Columns.Add("Value", "Value")

        SecondDataGrid.Rows.Add("KelP", DataGrid.Rows(0).Cells(1).Value)
        SecondDataGrid.Rows.Add("FyP", DataGrid.Rows(1).Cells(1).Value)
        SecondDataGrid.Rows.Add("Kp1P", DataGrid.Rows(2).Cells(1).Value)
        SecondDataGrid.Rows.Add("FmaxP", DataGrid.Rows(3).Cells(1).Value)
        SecondDataGrid.Rows.Add("Kp2P", DataGrid.Rows(4).Cells(1).Value)

        If ConnectionType = "Hold-down" Then
            ' For Hold-down, the negative-side stiffnesses are row 0 times row 11. With row 0 = 2
            ' and row 11 = 0.5, KelN, Kp1N and Kp2N are each 1. FyN and FmaxN are the positive
            ' values scaled by -3 and -3.1.
            SecondDataGrid.Rows.Add("KelN", DataGrid.Rows(0).Cells(1).Value * DataGrid.Rows(11).Cells(1).Value)
            SecondDataGrid.Rows.Add("FyN", 3 * -DataGrid.Rows(1).Cells(1).Value)
            SecondDataGrid.Rows.Add("Kp1N", DataGrid.Rows(0).Cells(1).Value * DataGrid.Rows(11).Cells(1).Value)
            SecondDataGrid.Rows.Add("FmaxN", 3.1 * -DataGrid.Rows(3).Cells(1).Value)
            SecondDataGrid.Rows.Add("Kp2N", DataGrid.Rows(0).Cells(1).Value * DataGrid.Rows(11).Cells(1).Value)
        Else
            ' For other types, the negative side mirrors the positive side: the stiffnesses are
            ' copied and the forces negated.
            SecondDataGrid.Rows.Add("KelN", DataGrid.Rows(0).Cells(1).Value)
            SecondDataGrid.Rows.Add("FyN", -DataGrid.Rows(1).Cells(1).Value)
            SecondDataGrid.Rows.Add("Kp1N", DataGrid.Rows(2).Cells(1).Value)
            SecondDataGrid.Rows.Add("FmaxN", -DataGrid.Rows(3).Cells(1).Value)
            SecondDataGrid.Rows.Add("Kp2N", DataGrid.Rows(4).Cells(1).Value)
        End If

        SecondDataGrid.Rows.Add("UuP", DataGrid.Rows(8).Cells(1).Value)

        If ConnectionType = "Hold-down" Then
            ' With row 10 = 3, row 0 = 2 and row 11 = 0.5, UuN = 300 / 1 = 300. The product of
            ' rows 0 and 11 must be nonzero for a finite result.
            SecondDataGrid.Rows.Add("UuN", (100 * DataGrid.Rows(10).Cells(1).Value) / (DataGrid.Rows(0).Cells(1).Value * DataGrid.Rows(11).Cells(1).Value))
        Else
            SecondDataGrid.Rows.Add("UuN", -DataGrid.Rows(8).Cells(1).Value)
        End If

        If ConnectionType = "Hold-down" Then
            ' Only the beta values differ by type: 0.05 for Hold-down and 0.2 otherwise. This
            ' makes 16 rows in all, matching pivot mode's paramCount.
            SecondDataGrid.Rows.Add("alpha1", 100)
            SecondDataGrid.Rows.Add("beta1", 0.05)
            SecondDataGrid.Rows.Add("alpha2", 100)
            SecondDataGrid.Rows.Add("beta2", 0.05)
        Else
            SecondDataGrid.Rows.Add("alpha1", 100)
            SecondDataGrid.Rows.Add("beta1", 0.2)
            SecondDataGrid.Rows.Add("alpha2", 100)
            SecondDataGrid.Rows.Add("beta2", 0.2)
        End If

    End Sub

    Private Sub EnergyPlotsClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnergyPlotsMenuItem.Click

        If CurrentRow = 1 Then

            ' Switches to execute mode 1 and flags the form as executed before rerunning, so the
            ' plot below follows that run.
            ExecuteMode = 1
            ExecuteSplitButton.Text = "Execute(E)"

            _executed = True
            RunAnalysis(Me, System.EventArgs.Empty)

            ' The title is built after RunAnalysis returns, from EdTarget, NumericalT and
            ' DamageRatio, each rounded to two decimals.
            Dim titolo As String = "Exp.T.E.: " & Math.Round(EdTarget, 2) & " - Num.T.E.: " & Math.Round(NumericalT, 2) & " - D=" & Math.Round(DamageRatio, 2) & "%"

            ' Clears the pane so only the experimental (red) and numerical (black) curves are
            ' shown. AxisChange then rescales to them.
            Pane.CurveList.Clear()

            AddCurveToPlot(GraphControl, Me._expectedPoints, titolo, "", "", Drawing.Color.Red, 1, 0, "Experimental")
            AddCurveToPlot(GraphControl, Me._numericPoints, titolo, "", "", Drawing.Color.Black, 2, 0, "Numerical")
            GraphControl.AxisChange()

        Else

            MsgBox("This functionality works only with data series")

        End If

    End Sub

    Private Sub CopyActiveGrid(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyTableMenuItem.Click

        ' Copies whichever grid is visible, which is the summary grid in pivot mode.
        If SecondDataGrid.Visible = True Then
            CopyGridToClipboard(SecondDataGrid)
        Else
            CopyGridToClipboard(DataGrid)
        End If

    End Sub
    ''' <summary>
    ''' Produces tab-separated rows ending in newlines. Every cell must hold a value, since ToString
    ''' is called on each one.
    ''' </summary>
    Public Sub CopyGridToClipboard(ByVal grid As System.Windows.Forms.DataGridView)

        Dim clipText As String = ""
        For rowIndex = 0 To grid.Rows.Count - 1
            For colIndex = 0 To grid.Columns.Count - 1
                clipText = clipText & grid.Rows(rowIndex).Cells(colIndex).Value.ToString & vbTab
            Next
            ' TrimEnd removes every trailing tab, so trailing empty cells vanish too. A row "a",
            ' "" becomes "a".
            clipText = clipText.TrimEnd(vbTab.ToCharArray) & vbNewLine
        Next
        Clipboard.SetText(clipText)

    End Sub

    ''' <summary>
    ''' Backbone curves > Tri-linear curve: the backbone points of the module's parameters.
    ''' </summary>
    Private Sub ShowBackbone(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrilinearMenuItem.Click
        ' The string is the model name, the row count, then each row's value, all separated by
        ' ";". Three Screw rows holding 1, 2 and 3 give "Screw;3;1;2;3". ParameterTable is used
        ' even when the label is "Pivot".
        Dim data As String = If(PivotCheckBox.Checked, "Pivot", ConnectionType) & ";" & ParameterTable.Rows.Count
        For Each row As DataRow In ParameterTable.Rows
            data &= ";" & row(1)
        Next
        ' The model name is always ConnectionType, even in pivot mode.
        My.Forms.BackboneForm._modelName = ConnectionType
        My.Forms.BackboneForm.ModelData = data
        My.Forms.BackboneForm.Show()
    End Sub

    ''' <summary>
    ''' Backbone curves > EN / ISO envelope curves. The index is the number of single cycles that
    ''' come before the first triplet in each protocol: 2 in EN 12512, 5 in ISO 16670.
    ''' </summary>
    Private Sub ShowEnvelopes(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnvelopeEnMenuItem.Click, EnvelopeIsoMenuItem.Click
        ' The menu item that raised the event picks the index: 2 for the EN item, 5 for the ISO
        ' item.
        My.Forms.EnvelopeForm.EnvelopeIndex = If(sender Is EnvelopeEnMenuItem, 2, 5)
        ' Shown owned by MainWindow only when hidden. An already open form just receives the new
        ' index.
        If Not My.Forms.EnvelopeForm.Visible Then My.Forms.EnvelopeForm.Show(My.Forms.MainWindow)
    End Sub

End Class
