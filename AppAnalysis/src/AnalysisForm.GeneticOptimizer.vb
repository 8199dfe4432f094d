' Builds the input files for an external genetic optimizer from the selected connection type, the
' pivot option and the form's grids, then runs the optimizer and copies its best result back into
' the grids. RunGeneticOptimizer does this in a fixed order: it clears the old Optimization
' folder, sets execute mode 1, writes the text files in the application directory, and starts the
' process. It then waits on the process while the report form and RefreshTimer run, reads
' Optimization\Optimization.txt, and reruns the analysis. The method shares ConnectionType,
' PivotCheckBox, ParameterTable, SecondDataGrid, CurveTable and EdTarget with the rest of the
' form. ScanOptimizerClick forwards to RunScanOptimizer.
Imports System.IO

Partial Public Class AnalysisForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Reads and writes only by fixed row and line positions, so the grids, the templates and the
    ''' optimizer output must keep their layouts.
    ''' </summary>
    Private Sub RunGeneticOptimizer(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GeneticOptMenuItem.Click
        RunAnalysis(Me, EventArgs.Empty)

        'pulisco la cartella di optimization se esiste
        If (System.IO.Directory.Exists(My.Application.Info.DirectoryPath & "\Optimization")) Then

            Try
                ' The recursive delete clears results from an earlier run, so the File.Exists
                ' check after the wait can only find output from this run.
                System.IO.Directory.Delete(My.Application.Info.DirectoryPath & "\Optimization", True)
            Catch ex As Exception
                ' Aborting here means no file is written and no process is started.
                MsgBox("Cannot delete Optimization folder. Please delete by your own and relaunch.")
                Exit Sub
            End Try

        End If

        ' Only CurrentRow = 1 goes on; any other value shows a message and returns, even though
        ' the folder has already been deleted.
        If CurrentRow = 1 Then
            'rende disponibile divampo
            ExecuteMode = 1
            ExecuteSplitButton.Text = "Execute(E)"
            RunAnalysis(Me, EventArgs.Empty)
        Else
            MsgBox("This functionality works only with data series")
            Exit Sub
        End If

        'file di input
        Dim inp As String
        Dim inpex As String
        Dim inpts As String
        Dim outpt As String
        Dim spost As String

        ' These defaults stay in place when ConnectionType matches none of the three names and the
        ' pivot box is unchecked.
        inpts = "input"
        inpex = "input"
        inp = ""
        outpt = "none"
        spost = "disp"

        ' Each connection type sets four names: the .inp name written into the GA parameters, the
        ' executable, the result file, and the spost file name.
        If ConnectionType = "Angle bracket" Or ConnectionType = "Diagonal" Then
            inpts = "ang8in"
            inp = "combo.exe"
            outpt = "angular8.txt"
            spost = "spostang.txt"
        ElseIf ConnectionType = "Hold-down" Then
            inpts = "hdin"
            inp = "hd.exe"
            outpt = "hd.txt"
            spost = "sposthd.txt"
        ElseIf ConnectionType = "Screw" Then
            inpts = "screwsin"
            inp = "screws.exe"
            outpt = "screws.txt"
            spost = "spostscr.txt"
        End If

        ' The pivot option overrides the connection type, and it is the only case that changes
        ' inpex, which selects the .inp copied as the template.
        If PivotCheckBox.Checked = True Then
            inpts = "pivot"
            inpex = "pivot"
            inp = "pivotExe.exe"
            outpt = "pivotOUT.txt"
            spost = "spostpiv.txt"
        End If

        'copia file sost e pivot
        Impostamolle(My.Application.Info.DirectoryPath & "\" & inpex, 1)

        'verifica delle linee
        Dim linenumb As Long
        linenumb = 0
        ' The StreamReader constructor throws FileNotFoundException if outpt does not name an
        ' existing file in the application directory.
        Dim leo As New StreamReader(My.Application.Info.DirectoryPath & "\" & outpt)
        While (leo.Peek <> -1)
            leo.ReadLine()
            linenumb += 1
        End While
        leo.Close()

        'fase del print out
        Dim sw As New StreamWriter(My.Application.Info.DirectoryPath & "\optimorig.csv", False)
        ' Each CurveTable row is written as its first two columns joined by a semicolon; for
        ' example, a row (0.5, 12) becomes "0.5;12".
        For i As Integer = 0 To CurveTable.Rows.Count - 1
            sw.WriteLine(CurveTable.Rows(i)(0) & ";" & CurveTable.Rows(i)(1))
        Next
        sw.Close()

        'output file che deve essere prodotto dal programma
        Dim sqm As String
        ' Drops the last four characters, the ".txt" extension, and adds ".sqm"; for example,
        ' "hd.txt" becomes "hd.sqm".
        sqm = outpt.Remove(outpt.Length - 4, 4) & ".sqm"

        'correzione parametri
        Dim gap As StreamReader
        Dim ga1 As New List(Of String)
        gap = New StreamReader(My.Application.Info.DirectoryPath & "\GA_ParametersTEM.txt")
        While (gap.Peek <> -1)
            ga1.Add(gap.ReadLine)

        End While
        gap.Close()

        For i As Integer = 0 To ga1.Count - 1
            ' The match must be exact, tab and trailing comment included. The line after it is
            ' overwritten as the output line; for Screw the two lines become "inputFile :
            ' screwsin.inp" and "outputFile : screws.sqm".
            If ga1(i) = "inputFile : sost.inp" & vbTab & "//valore di default=input.txt" Then
                ga1(i) = "inputFile : " & inpts & ".inp" & vbTab & "//valore di default=input.txt"
                ga1(i + 1) = "outputFile : " & sqm & vbTab & "//valore di default=output.txt"
            End If
        Next

        'Scrivo su GA_Parameters sulla base di GA_ParametersTEM
        Dim gas As New StreamWriter(My.Application.Info.DirectoryPath & "\GA_Parameters.txt", False)
        ' GA_Parameters.txt is rebuilt from the TEM template on every run, so the template itself
        ' keeps the marker line for the next match.
        For i As Integer = 0 To ga1.Count - 1
            gas.WriteLine(ga1(i).ToString)
        Next
        gas.Close()

        'correzione delle variabili
        Dim var As StreamReader
        Dim varList As New List(Of String)
        var = New StreamReader(My.Application.Info.DirectoryPath & "\InputVariablesMEM.txt")
        While (var.Peek <> -1)
            varList.Add(var.ReadLine)

        End While
        var.Close()

        If PivotCheckBox.Checked = True Then
            varList(1) = "alpha: 1"
            varList(2) = "beta: 0"
            varList(3) = "gamma: 0"
        Else
            varList(4) = "alpha1: 100"
            varList(5) = "beta1: 0.5"
            varList(6) = "alpha2: 100"
            varList(7) = "beta2: 0.5"
        End If

        'scrittura variabile di input
        Dim vars As New StreamWriter(My.Application.Info.DirectoryPath & "\InputVariables.txt", False)
        For i As Integer = 0 To varList.Count - 1
            vars.WriteLine(varList(i).ToString)
        Next
        vars.Close()


        ' The overwrite flag lets the copy replace an earlier InputTemplate.txt; the edits below
        ' change only the copy.
        File.Copy(My.Application.Info.DirectoryPath & "\" & inpex & ".inp", My.Application.Info.DirectoryPath & "\InputTemplate.txt", True)

        'correzione input file
        Dim inpf As StreamReader
        Dim inpf1 As New List(Of String)
        inpf = New StreamReader(My.Application.Info.DirectoryPath & "\InputTemplate.txt")
        While (inpf.Peek <> -1)
            inpf1.Add(inpf.ReadLine)

        End While
        inpf.Close()

        ' After each matched header line, the following line is rebuilt. Fixed values come from
        ' the grids, and the fitted parameters become <!name!> tokens named like the entries in
        ' InputVariables.txt.
        For i As Integer = 0 To inpf1.Count - 1

            If PivotCheckBox.Checked = True Then
                If (inpf1(i) = "** FmaxN , Kp2N , UuP , UuN , alpha1 , beta1 , gamma1 , alpha2 , ") Then
                    'modifica della scrittura sul file testo

                    inpf1(i + 1) = SecondDataGrid.Rows(8).Cells(1).Value & " , " & SecondDataGrid.Rows(9).Cells(1).Value & " , " & SecondDataGrid.Rows(10).Cells(1).Value & " , " & SecondDataGrid.Rows(11).Cells(1).Value & " , <!alpha1!> , <!beta1!> , 0 , <!alpha2!> , "
                    ' Line i+3, not i+2, takes the beta2 token; the line between them is left as
                    ' it is in the template.
                    inpf1(i + 3) = " <!beta2!> , 0, 0, 0, 0, 0, 0, 0 "
                End If
            Else
                If ConnectionType = "Angle bracket" Or ConnectionType = "Diagonal" Then

                    If (inpf1(i) = "** Uult , PinDeg , kdeg , alpha , beta , gamma , 8thneg , 8thfact , ") Then
                        ' Uses ParameterTable rows 8, 9 and 10 before the tokens and rows 14 and
                        ' 15 after them.
                        inpf1(i + 1) = (ParameterTable.Rows(8)(1)) & " , " & (ParameterTable.Rows(9)(1)) & " , " & (ParameterTable.Rows(10)(1)) & " , " & "<!alpha!> , <!beta!> , <!gamma!> , " & (ParameterTable.Rows(14)(1)) & " , " & (ParameterTable.Rows(15)(1)) & " , "
                    End If

                ElseIf ConnectionType = "Hold-down" Then
                    If (inpf1(i) = "** alpha , beta , gamma , K5-rdc ,  , free") Then
                        'modifica della scrittura sul file testo
                        inpf1(i + 1) = "<!alpha!> , <!beta!> , <!gamma!>" & " ," & (ParameterTable.Rows(17)(1)) & " ,  , " & (ParameterTable.Rows(19)(1))
                    End If

                ElseIf ConnectionType = "Screw" Then
                    If (inpf1(i) = "** Uult , PinDeg , kdeg , alpha , beta , gamma , K5-rdc , NoElCyc") Then

                        ' Row 17 comes before row 14 here, the reverse of their row order.
                        inpf1(i + 1) = (ParameterTable.Rows(8)(1)) & " , " & (ParameterTable.Rows(9)(1)) & " , " & (ParameterTable.Rows(10)(1)) & " , " & "<!alpha!> , <!beta!> , <!gamma!> ," & (ParameterTable.Rows(17)(1)) & " , " & (ParameterTable.Rows(14)(1))

                    End If
                End If
            End If

        Next

        'salvataggio file modificato
        Dim inpfs As New StreamWriter(My.Application.Info.DirectoryPath & "\InputTemplate.txt", False)
        For i As Integer = 0 To inpf1.Count - 1
            inpfs.WriteLine(inpf1(i).ToString)
        Next
        inpfs.Close()

        'scrittura output file
        Dim output As New StreamWriter(My.Application.Info.DirectoryPath & "\OutputVariables.txt", False)
        ' The objective adds NSQM scaled by Fmax squared to the squared relative ED error; for
        ' example, with EDm 100 and ED 110 the second term is 0.01.
        output.WriteLine("//Variabili di output da ottenere")
        output.WriteLine("NSQM")
        output.WriteLine("ED")
        output.WriteLine("EDm: " & EdTarget)
        output.WriteLine("Fmax: " & ParameterTable.Rows(3)(1))
        output.WriteLine("//Obiettivo")
        output.WriteLine(" :NSQM/(Fmax^2)+((ED-EDm)/EDm)^2,minimize" & vbTab & vbTab & "//expression, type")
        output.WriteLine("//Vincoli")
        output.WriteLine("vinc1:NSQM,1,0,150000000")
        output.Close()


        'file GMath
        WriteLaeScript(My.Application.Info.DirectoryPath, inp, outpt, spost, sqm)


        'avvio del processo
        _isRunning = False

        Dim ProcessA As New Process()
        ' The executable sits in the binopt subfolder. The application path is quoted so that a
        ' directory with spaces reaches it as a single argument.
        ProcessA.StartInfo.FileName = IO.Path.Combine(My.Application.Info.DirectoryPath, "binopt", "CylaTor.exe")
        ProcessA.StartInfo.Arguments = """" & My.Application.Info.DirectoryPath & """"
        ProcessA.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        ProcessA.Start()


        'show della console di output
        My.Forms.OptimizationForm.Show()

        RefreshTimer.Enabled = True
        RefreshTimer.Start()
        ' DoEvents keeps the report form and timer responsive during the wait; the loop ends when
        ' OptimizationForm.Terminated is True or the optimizer exits.
        While (True)
            Application.DoEvents()


            If (My.Forms.OptimizationForm.Terminated = True) Or ProcessA.HasExited = True Then
                ' Errors from Kill or Close are swallowed so that the timer, the form and the loop
                ' are still shut down.
                Try
                    ' Only a process still running is killed; the handle is released either way.
                    If Not ProcessA.HasExited Then ProcessA.Kill()
                    ProcessA.Close()
                Catch ex As Exception

                End Try

                RefreshTimer.Stop()
                RefreshTimer.Enabled = False
                My.Forms.OptimizationForm.Close()
                Exit While
                'exit while per terminare il ciclo
            End If


        End While

        ' The loop's only exit sets Enabled to False, so this block runs once the loop ends,
        ' unless the run was stopped or ended before the optimizer wrote any result.
        If RefreshTimer.Enabled = False And File.Exists(My.Application.Info.DirectoryPath & "\Optimization\Optimization.txt") Then
            'leggo i risultati
            Dim res() = File.ReadAllLines(My.Application.Info.DirectoryPath & "\Optimization\Optimization.txt")
            Dim dtout As New DataTable
            dtout.Columns.Add("ID", GetType(Integer))
            dtout.Columns.Add("Alpha", GetType(Double))
            dtout.Columns.Add("Beta", GetType(Double))
            dtout.Columns.Add("Gamma", GetType(Double))
            dtout.Columns.Add("Alpha1", GetType(Double))
            dtout.Columns.Add("Beta1", GetType(Double))
            dtout.Columns.Add("Alpha2", GetType(Double))
            dtout.Columns.Add("Beta2", GetType(Double))
            dtout.Columns.Add("Scarto", GetType(Double))

            ' Index 0 is skipped as a header line. RemoveEmptyEntries means empty fields between
            ' commas do not count, so each line needs at least eleven non-empty fields; fields 1
            ' and 9 are not read.
            For i As Integer = 1 To res.Length - 1
                Dim resf() = res(i).Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)

                dtout.Rows.Add(resf(0), resf(2), resf(3), resf(4), resf(5), resf(6), resf(7), resf(8), resf(10))
            Next

            Dim rr As New DataView
            ' rr(0) is the first row of the view sorted on Scarto. Column 8 is the Scarto shown in
            ' the message, and columns 1–7 are copied into the grids.
            rr = CreateSortedView(dtout, "Scarto", True)
            MsgBox("Standard deviation: " & rr(0)(8), MsgBoxStyle.Information)

            If PivotCheckBox.Checked = True Then
                ' Pivot mode takes Alpha1, Beta1, Alpha2 and Beta2 (columns 4–7) into
                ' SecondDataGrid rows 12–15.
                SecondDataGrid.Rows(12).Cells(1).Value = rr(0)(4)
                SecondDataGrid.Rows(13).Cells(1).Value = rr(0)(5)
                SecondDataGrid.Rows(14).Cells(1).Value = rr(0)(6)
                SecondDataGrid.Rows(15).Cells(1).Value = rr(0)(7)

            Else


                If ConnectionType = "Angle bracket" Or ConnectionType = "Diagonal" Then
                    'aggiornamento per il settaggio delle variabili
                    ParameterTable.Rows(11)(1) = rr(0)(1)
                    ParameterTable.Rows(12)(1) = rr(0)(2)
                    ParameterTable.Rows(13)(1) = rr(0)(3)

                ElseIf ConnectionType = "Hold-down" Then
                    'aggiornamento per il settaggio delle variabili
                    ParameterTable.Rows(14)(1) = rr(0)(1)
                    ParameterTable.Rows(15)(1) = rr(0)(2)
                    ParameterTable.Rows(16)(1) = rr(0)(3)

                ElseIf ConnectionType = "Screw" Then
                    'aggiornamento per il settaggio delle variabili
                    ParameterTable.Rows(11)(1) = rr(0)(1)
                    ParameterTable.Rows(12)(1) = rr(0)(2)
                    ParameterTable.Rows(13)(1) = rr(0)(3)

                End If

            End If

            ' The analysis is rerun only after the grid values have been replaced by the best
            ' result.
            RunAnalysis(Me, EventArgs.Empty)

            'elimino la cartella creata
            If (System.IO.Directory.Exists(My.Application.Info.DirectoryPath & "\Optimization")) Then

                Try
                    ' A failed delete is ignored here; the cleanup at the start of the next run
                    ' tries again and aborts that run if it also fails.
                    System.IO.Directory.Delete(My.Application.Info.DirectoryPath & "\Optimization", True)
                Catch ex As Exception
                End Try

            End If

        End If


    End Sub

    Private Sub ScanOptimizerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScanOptimizerMenuItem.Click
        ' Passes the form and empty event arguments instead of the menu item's sender and e.
        RunScanOptimizer(Me, EventArgs.Empty)
    End Sub

End Class
