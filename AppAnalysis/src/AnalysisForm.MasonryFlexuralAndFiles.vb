' Builds and plots a symmetric backbone, unloading and reloading model for masonry flexural
' failure from ParameterTable, and handles the form's plot, load, save and image-export buttons.
' The Plot button clears the graph and picks a plotting routine from ConnectionType; in case mode
' it also widens the axis limits to fit the ultimate displacement and the maximum force. LoadFile
' reads a line-oriented text file, possibly first extracted from a zip into the temp folder, whose
' line order must match ParameterTable's rows and then the four axis inputs. It then replots
' through UpdateGraph or OnApplyScale. Column 1 of ParameterTable is the state the plotting code
' reads and LoadFile writes.
Imports System.IO
Imports Ionic.Zip
Imports ZedGraph

Partial Public Class AnalysisForm
    Inherits Form

    'CurrentRow = 0 -> connector run "stand alone", CurrentRow = 1 -> connector run within a specific case

    Public Sub CalculateMasonryFlexural() 'parameters for masonry flexural failure

        Dim co As Single 'slope of the degrading branch of the backbone
        Dim incrementB As Double 'yield displacement
        Dim displu As Double 'displacement at maximum force
        Dim disr As Double
        Dim forceu As Double
        Dim forcer As Double
        Dim degprovider As Double

        ' co starts as the row 2 slope, which is also used for displu, and row 10 overrides it
        ' only when non-zero. Example: rows 0..3 = 10, 20, 2, 30, row 8 = 20, row 10 = 0 give
        ' yield displacement 20/10 = 2, displu 10/2 + 2 = 7 and forceu 30 + 13×2 = 56; with row 10
        ' = −1 forceu becomes 30 − 13 = 17.
        co = ParameterTable.Rows(2)(1)
        If ParameterTable.Rows(10)(1) <> 0 Then
            co = ParameterTable.Rows(10)(1)
        End If

        'yielding parameters
        incrementB = ParameterTable.Rows(1)(1) / ParameterTable.Rows(0)(1) 'increment equal to the yield displacement

        'displacement at maximum force
        displu = (ParameterTable.Rows(3)(1) - ParameterTable.Rows(1)(1)) / ParameterTable.Rows(2)(1) + ParameterTable.Rows(1)(1) / ParameterTable.Rows(0)(1)
        'force at ultimate displacement
        forceu = ParameterTable.Rows(3)(1) + (ParameterTable.Rows(8)(1) - displu) * co
        ' disr is the force drop used to place the degraded points, a fraction of the yield force
        ' set by row 5 (row1 = 20, row5 = 0.5 gives 10).
        disr = ParameterTable.Rows(1)(1) * ParameterTable.Rows(5)(1)

        'check parameters
        If (ParameterTable.Rows(1)(1) > ParameterTable.Rows(3)(1)) Then
            MsgBox("Attention: yield force greater than maximum force. Please correct to continue")
            Exit Sub
        ElseIf (displu > 1.1 * ParameterTable.Rows(8)(1)) Then
            ' The check tolerates displu up to 10% beyond row 8 before rejecting the input; either
            ' failed check exits before anything is plotted.
            MsgBox("Attention: ultimate displacement less than displacement at maximum force. Please correct to continue")
            Exit Sub
        End If

        'backbone curve
        Dim bact0 As New PointF(CSng(incrementB), ParameterTable.Rows(1)(1)) 'apex pt at yield displ
        Dim bact0m As New PointF(-incrementB, -ParameterTable.Rows(1)(1))
        Dim bact1 As New PointF(CSng(displu), ParameterTable.Rows(3)(1)) 'apex pt at maximum force
        Dim bact1m As New PointF(-displu, -ParameterTable.Rows(3)(1))
        Dim bactu As New PointF(CSng(ParameterTable.Rows(8)(1)), forceu) 'last degrading pt in backbone
        Dim bactum As New PointF(-CSng(ParameterTable.Rows(8)(1)), -forceu)

        'degradation
        degprovider = (ParameterTable.Rows(6)(1) - 1)
        ' degprovider makes the slope vary linearly with ductility: row 0 at ductility 1 and
        ' row0×row6 at ductility row8/yield displacement. Example: row6 = 0.5, row8 = 20 and yield
        ' displacement 2 give (0.5−1)/(10−1) ≈ −0.0556.
        degprovider = degprovider / ((ParameterTable.Rows(8)(1) / (ParameterTable.Rows(1)(1) / ParameterTable.Rows(0)(1))) - 1)
        ' forcer evaluates that line at the ductility of displu and is used as a slope below.
        ' Continuing the example, displu/2 = 3.5 gives 10×(1 − 0.0556×2.5) ≈ 8.61.
        forcer = ParameterTable.Rows(0)(1) * (1 + degprovider * (displu / (ParameterTable.Rows(1)(1) / ParameterTable.Rows(0)(1)) - 1))

        'degraded displacement at loading and reload
        Dim actdisli As PointF = New PointF(displu - disr / forcer, bact1.Y - disr)
        ' actdisli lies below the peak by disr along the forcer slope (7 − 10/8.61 ≈ 5.84, 30 − 10
        ' = 20); actisdli is its mirror on the negative side.
        Dim actisdli As PointF = New PointF(-displu + disr / forcer, bact1m.Y + disr)

        'initial stiffness
        Dim actstifl As PointF = New PointF((1 + ParameterTable.Rows(7)(1)) * incrementB, 0)
        ' actstifl and actsitifr are points on the zero-force axis at (1 + row 7) times the yield
        ' displacement, on either side.
        Dim actsitifr As PointF = New PointF(-(1 + ParameterTable.Rows(7)(1)) * incrementB, 0)


        'points to plot unload and reload
        Dim bact3ptu As PointF = New PointF(Me.IntersectLines(actdisli, ParameterTable.Rows(4)(1) * ParameterTable.Rows(2)(1), actstifl, Single.MaxValue).X, Me.IntersectLines(actdisli, ParameterTable.Rows(4)(1) * ParameterTable.Rows(2)(1), actstifl, Single.MaxValue).Y)
        ' Each corner point comes from IntersectLines with the row4×row2 slope through the
        ' degraded point and the axis point with ±Single.MaxValue. X and Y are read from two
        ' identical calls.
        Dim bact3ptr As PointF = New PointF(Me.IntersectLines(actisdli, ParameterTable.Rows(4)(1) * ParameterTable.Rows(2)(1), actsitifr, -Single.MaxValue).X, Me.IntersectLines(actisdli, ParameterTable.Rows(4)(1) * ParameterTable.Rows(2)(1), actsitifr, -Single.MaxValue).Y)

        ' Only the positive-side Y is tested, but both corners are recomputed with 0 as the last
        ' argument and their Y is set to 0, so neither can fall below the axis.
        If bact3ptu.Y < 0 Then
            bact3ptu = New PointF(Me.IntersectLines(actdisli, ParameterTable.Rows(4)(1) * ParameterTable.Rows(2)(1), actstifl, 0).X, 0)
            bact3ptr = New PointF(Me.IntersectLines(actisdli, ParameterTable.Rows(4)(1) * ParameterTable.Rows(2)(1), actsitifr, 0).X, 0)
        End If

        'backbone list
        Dim backboneL As New PointPairList
        ' Points run from the negative ultimate point through the origin to the positive one, in
        ' increasing displacement.
        backboneL.Add(-ParameterTable.Rows(8)(1), -forceu)
        backboneL.Add(-displu, -ParameterTable.Rows(3)(1))
        backboneL.Add(-incrementB, -ParameterTable.Rows(1)(1))
        backboneL.Add(0, 0)
        backboneL.Add(incrementB, ParameterTable.Rows(1)(1))
        backboneL.Add(displu, ParameterTable.Rows(3)(1))
        backboneL.Add(ParameterTable.Rows(8)(1), forceu)
        AddCurveToPlot(GraphControl, backboneL, "", "", "", Color.Red, 3, 0, "Backbone")

        'unloading curve
        Dim unloadingL As New PointPairList
        ' The unloading branch starts at the negative yield point and passes through the corner
        ' and the degraded point before ending at the positive peak.
        unloadingL.Add(-incrementB, -ParameterTable.Rows(1)(1))
        unloadingL.Add(bact3ptu.X, bact3ptu.Y)
        unloadingL.Add(actdisli.X, actdisli.Y)
        unloadingL.Add(displu, ParameterTable.Rows(3)(1))
        AddCurveToPlot(GraphControl, unloadingL, "", "", "", UnloadingColor, 3, 0, "Unloading")

        'reloading curve
        Dim reloadingL As New PointPairList
        ' Reloading mirrors unloading, running from the negative peak through the mirrored
        ' degraded and corner points to the positive yield point.
        reloadingL.Add(-displu, -ParameterTable.Rows(3)(1))
        reloadingL.Add(actisdli.X, actisdli.Y)
        reloadingL.Add(bact3ptr.X, bact3ptr.Y)
        reloadingL.Add(incrementB, ParameterTable.Rows(1)(1))
        AddCurveToPlot(GraphControl, reloadingL, "", "", "", ReloadingColor, 3, 0, "Reloading")
    End Sub

    ''' <summary>
    ''' Clears all curves, reloads the case data when CurrentRow is 1, then draws the curves of the
    ''' routine matching ConnectionType. An unmatched type leaves the graph empty.
    ''' </summary>
    Private Sub UpdateGraph(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlotButton.Click
        Me.Cursor = Cursors.WaitCursor
        Pane.CurveList.Clear()
        If CurrentRow = 1 Then
            Me.ReloadData(False)
        End If

        If ConnectionType = "Angle bracket" Or ConnectionType = "Diagonal" Then
            PlotCurves()
        ElseIf ConnectionType = "Hold-down" Then
            ValidateAndPlotCurves()
        ElseIf ConnectionType = "Screw" Then
            PlotCurves2()
        ElseIf ConnectionType = "Masonry - shear" Then
            PlotCurvesWithSlope()
        ElseIf ConnectionType = "Masonry - flexural" Then
            CalculateMasonryFlexural()
        End If

        If CurrentRow = 1 Then
            ' Limits are only widened, never narrowed, to 1.2 times row 8 and row 3. For example,
            ' row 8 = 20 raises XMax to 24 only if it is below 24.
            If Me.XMaxInput.Value < ParameterTable.Rows(8)(1) * 1.2 Then
                Me.XMaxInput.Value = ParameterTable.Rows(8)(1) * 1.2
            End If
            If XMinInput.Value > -ParameterTable.Rows(8)(1) * 1.2 Then
                XMinInput.Value = -ParameterTable.Rows(8)(1) * 1.2
            End If
            If Me.YMaxInput.Value < ParameterTable.Rows(3)(1) * 1.2 Then
                Me.YMaxInput.Value = ParameterTable.Rows(3)(1) * 1.2
            End If
            ' For Hold-down the lower Y limit is left unchanged.
            If ConnectionType <> "Hold-down" AndAlso Me.YMinInput.Value > -ParameterTable.Rows(3)(1) * 1.2 Then
                Me.YMinInput.Value = -ParameterTable.Rows(3)(1) * 1.2
            End If
        End If

        ' AxisChange recalculates the scales from the new curves and limits before the control is
        ' redrawn.
        Pane.AxisChange()
        GraphControl.Refresh()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub SaveButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        SaveFile()
    End Sub

    Private Sub OpenButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadDataButton.Click
        Dim flname As String = ""

        'open file 
        ImportDialog.Title = "Open Sophi file"
        ' Filter index 1 selects plain .sph files and index 2 zipped ones.
        ImportDialog.Filter = "Sophi files (*.sph)|*.sph|Zipped Sophi files (*.sph.zip)|*.sph.zip"
        ImportDialog.FilterIndex = 1
        ImportDialog.RestoreDirectory = True
        ' Clearing FileName makes a cancelled dialog leave it empty, so the check below skips
        ' loading.
        ImportDialog.FileName = ""
        ImportDialog.ShowDialog()

        'process the file
        If ImportDialog.FileName <> "" Then
            LoadFile(ImportDialog.FileName)
        End If
    End Sub

    Public Sub LoadFile(ByVal nameAddress As String)
        Dim tmpPath As String = System.IO.Path.GetTempPath
        Dim tmpDir As New DirectoryInfo(tmpPath)

        ' A name counts as zipped only if it ends with ".sph.zip" in exactly this case.
        Dim zipped As Boolean = Path.GetFileName(nameAddress).Length > 8 AndAlso nameAddress.Substring(nameAddress.Length - 8, 8) = ".sph.zip"
        'delete all sph files in the tmp folder, if any, before a zipped file is extracted there
        Dim pFiles() As FileInfo = tmpDir.GetFiles("*.sph")
        ' Existing .sph files and their .inp companions are removed first, so the rescan after
        ' extraction finds the archive's file.
        If zipped Then
            For Each fitem As FileInfo In pFiles
                If File.Exists(fitem.FullName) Then File.Delete(fitem.FullName)
                If File.Exists(fitem.FullName & ".inp") Then File.Delete(fitem.FullName & ".inp")
            Next
        End If

        'unzip and extract preprocessing file (if zipped) in the system temp folder
        If zipped Then
            ' The archive opened is the one named in ImportDialog.
            Using zip As ZipFile = ZipFile.Read(ImportDialog.FileName)
                Dim basePath As String = Path.GetFullPath(tmpPath)
                If Not basePath.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                    ' The trailing separator makes the prefix test reject sibling folders whose
                    ' names merely start with the temp path.
                    basePath &= Path.DirectorySeparatorChar
                End If
                For Each entry As ZipEntry In zip
                    Dim targetPath As String = Path.GetFullPath(Path.Combine(basePath, entry.FileName))
                    ' Entries whose resolved path leaves the temp folder, such as ones containing
                    ' "..", are not extracted.
                    If targetPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase) Then
                        entry.Extract(tmpPath, ExtractExistingFileAction.OverwriteSilently)
                    End If
                Next
            End Using
            pFiles = tmpDir.GetFiles("*.sph")
            For Each fitem As FileInfo In pFiles
                ' If several .sph files are present, nameAddress ends as the last one enumerated.
                nameAddress = fitem.FullName
            Next
        End If

        Dim myStream As New StreamReader(nameAddress)
        Dim filenames As String
        Try
            Dim mod1 As String = myStream.ReadLine
            ' The first line must name the current module; on a mismatch the Finally block still
            ' closes the reader.
            If mod1 <> ConnectionType Then
                MsgBox("Attention: choose the proper module to load this data")
                Exit Sub
            End If

            'filename
            filenames = myStream.ReadLine
            Dim pfilename As String = myStream.ReadLine
            ' The third line is either "no" or an integer interval; anything else makes CInt
            ' throw.
            If pfilename <> "no" Then
                LimitCsvCheckBox.Checked = True
                IntervalBox.Enabled = True
                IntervalBox.Value = CInt(pfilename)
                SyncRowCount()
            End If

            ' One line per parameter row, in table order, so the file must have exactly the
            ' table's row count here.
            For counter = 0 To ParameterTable.Rows.Count - 1
                ParameterTable.Rows(counter)(1) = myStream.ReadLine
            Next

            'read loading protocol parameters
            Me.XMaxInput.Value = myStream.ReadLine
            XMinInput.Value = myStream.ReadLine
            Me.YMaxInput.Value = myStream.ReadLine
            Me.YMinInput.Value = myStream.ReadLine
        Finally
            myStream.Close()
        End Try

        ' nameAddress is now the extracted .sph: it and its .inp are removed from the temp folder.
        If zipped Then
            Try
                ' Failures deleting the extracted files are ignored, so a leftover file does not
                ' stop loading.
                File.Delete(nameAddress)
                File.Delete(nameAddress & ".inp")
            Catch ex As Exception
            End Try
        End If

        'update module
        Me.Text = Me.ConnectionType & " module - " & filenames

        'Plot curves
        If CurrentRow = 1 Then
            ' UpdateGraph reloads and replots in case mode; otherwise only the scale is applied.
            UpdateGraph(Me, EventArgs.Empty)
        Else
            OnApplyScale(Me, EventArgs.Empty)
        End If

        'Once the file is opened, update the summary
        If Me.PivotCheckBox.Checked = True Then
            RefreshSummaryTable()
        End If

    End Sub

    Private Sub SaveGraphButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportImageButton.Click
        ' The save dialog starts in the folder and base name of SecondImportDialog's file when one
        ' is set.
        If SecondImportDialog.FileName <> "" Then
            'start from the directory on the same path where the image has been saved before
            ProjectSaveDialog.InitialDirectory = Path.GetDirectoryName(SecondImportDialog.FileName)
            ProjectSaveDialog.FileName = Path.GetFileNameWithoutExtension(SecondImportDialog.FileName)
        End If
        If ProjectSaveDialog.ShowDialog() = DialogResult.OK Then
            Dim graphImage As System.Drawing.Image = Pane.GetImage()
            ' Index 1 writes JPEG and index 2 writes BMP; any other index writes nothing, but the
            ' image is still disposed.
            If ProjectSaveDialog.FilterIndex = 1 Then
                graphImage.Save(ProjectSaveDialog.FileName, System.Drawing.Imaging.ImageFormat.Jpeg)
            ElseIf ProjectSaveDialog.FilterIndex = 2 Then
                graphImage.Save(ProjectSaveDialog.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
            End If
            graphImage.Dispose()
        End If
    End Sub

End Class
