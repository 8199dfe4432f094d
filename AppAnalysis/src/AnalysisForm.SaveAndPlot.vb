' Saves the form's analysis settings to a line-based .sph text file, optionally zipped with a
' companion .inp file, runs external programs, and draws hysteresis shapes on GraphControl from
' column 1 of ParameterTable. The row order of that table is shared state: SaveFile writes every
' row in table order, and both plot methods read fixed row indices. Each plot method computes a
' backbone and unloading and reloading paths, then passes each point list to AddCurveToPlot. Both
' refuse to plot and show a message when the yield force exceeds the maximum force or the peak
' displacement is more than 10% beyond the ultimate displacement.
Imports ZedGraph
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO
Imports System.Math
Imports System.Diagnostics


Partial Public Class AnalysisForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Asks for a target path, writes the settings text file and, for the zipped filter, bundles it
    ''' into an archive; it returns 0 whether the user saves or cancels.
    ''' </summary>
    Public Function SaveFile()
        '"this subroutine saves all of the data in the current sph structure window
        ExportDialog.Title = "Save Sophi file"
        ' FilterIndex is 1-based, so 1 is plain .sph and 2 is .sph.zip; the code after the dialog
        ' branches on that value.
        ExportDialog.Filter = "Sophi files (*.sph)|*.sph|Zipped Sophi files (*.sph.zip)|*.sph.zip"
        ExportDialog.FilterIndex = 1
        ExportDialog.RestoreDirectory = True
        ' When SecondImportDialog already holds a file name, its folder and base name become the
        ' suggested save location and name.
        If SecondImportDialog.FileName <> "" Then
            ExportDialog.InitialDirectory = Path.GetDirectoryName(SecondImportDialog.FileName)
            ExportDialog.FileName = Path.GetFileNameWithoutExtension(SecondImportDialog.FileName)
        End If
        If ExportDialog.ShowDialog() = DialogResult.OK Then
            ' For the plain filter, "C:\runs\test1.sph" gives fileName "test1", sphPath
            ' "C:\runs\test1.sph" and basePath "C:\runs\test1"; the extension is always forced
            ' back to .sph.
            Dim fileName As String = Me.StripExtension(ExportDialog.FileName)
            Dim sphPath As String = Path.GetDirectoryName(ExportDialog.FileName) & "\" + fileName & ".sph"
            Dim basePath As String = Path.GetDirectoryName(ExportDialog.FileName) & "\" & fileName

            ' A zipped name carries two extensions, so the four-character ".zip" is cut first and
            ' StripExtension then removes ".sph": "C:\runs\test1.sph.zip" becomes "test1", and
            ' sphPath again points to "C:\runs\test1.sph", the plain file written before zipping.
            If ExportDialog.FilterIndex = 2 Then
                fileName = Me.StripExtension(ExportDialog.FileName.Substring(0, ExportDialog.FileName.Length - 4))
                sphPath = Path.GetDirectoryName(ExportDialog.FileName.Substring(0, ExportDialog.FileName.Length - 4)) & "\" + fileName & ".sph"
                basePath = Path.GetDirectoryName(ExportDialog.FileName.Substring(0, ExportDialog.FileName.Length - 4)) & "\" & fileName
            End If

            ' Line order here is the whole file format: connection type, base name, the interval
            ' or the word "no", one line per ParameterTable row from column 1, then X max, X min,
            ' Y max, Y min. Inserting or moving a write shifts every later line, and the number of
            ' parameter lines follows the table's row count.
            Dim writer As New StreamWriter(sphPath)
            writer.WriteLine(ConnectionType)
            writer.WriteLine(fileName)
            If LimitCsvCheckBox.Checked = True Then
                writer.WriteLine(IntervalBox.Value)
            Else
                writer.WriteLine("no")
            End If
            Dim i As Integer
            For i = 0 To Me.ParameterTable.Rows.Count - 1
                writer.WriteLine(Me.ParameterTable.Rows(i).Item(1))
            Next
            writer.WriteLine(XMaxInput.Value)
            writer.WriteLine(XMinInput.Value)
            writer.WriteLine(YMaxInput.Value)
            writer.WriteLine(YMinInput.Value)

            ' Closing here flushes the text to disk before the zip step reads sphPath.
            writer.Close()
            Dim encoders As System.Drawing.Imaging.ImageCodecInfo() = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
            encoders = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()

            Dim encoderParams As New System.Drawing.Imaging.EncoderParameters(1)
            encoderParams.Param(0) = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.Quality, 90)

            ' Impostamolle is called with the .sph path before zipping; the archive then expects
            ' "<sph path>.inp" to exist beside it, and both files go to the archive root because
            ' the directory argument is empty. After saving to "<sph path>.zip" the two loose
            ' files are deleted, leaving only the archive.
            If ExportDialog.FilterIndex = 2 Then
                Impostamolle(sphPath, 0)
                Using zip As New Ionic.Zip.ZipFile
                    zip.AddFile(sphPath, "")
                    zip.AddFile(sphPath + ".inp", "")
                    zip.Save(sphPath & ".zip")
                End Using
                File.Delete(sphPath)
                File.Delete(sphPath + ".inp")
            End If
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Drops the directory as well as the last extension, so "C:\a\b.sph.zip" yields "b.sph";
    ''' callers rebuild full paths with Path.GetDirectoryName.
    ''' </summary>
    Public Function StripExtension(ByVal filePath As String) As String
        Return Path.GetFileNameWithoutExtension(filePath)
    End Function
    ''' <summary>
    ''' Starts the program hidden and blocks the calling thread until it exits, so when called from
    ''' the UI thread the form does not respond meanwhile; start failures are shown in a message box
    ''' instead of being thrown. An empty workingDirectory leaves the process default in place.
    ''' </summary>
    Public Sub RunExternalProgram(ByVal program As String, Optional ByVal workingDirectory As String = "")
        'run the commands on a process 
        Dim proc As New Process
        If workingDirectory <> "" Then
            proc.StartInfo.WorkingDirectory = workingDirectory
        End If
        proc.StartInfo.FileName = program
        proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden

        Try
            proc.Start()
            proc.WaitForExit()
            proc.Close()
        Catch ex As Exception
            MsgBox("Cannot run: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a piecewise-linear backbone symmetric about the origin and two paths between the
    ''' negative and positive peaks with pinching corners. From the formulas, row 0 acts as initial
    ''' stiffness, row 1 yield force, row 2 post-yield stiffness, row 3 maximum force, row 4
    ''' post-peak slope and row 8 ultimate displacement. Example: rows 0 to 4 = 1000, 50, 100, 80,
    ''' -50 and row 8 = 1 give yieldDisp 0.05, peakDisp 0.30 + 0.05 = 0.35 and ultimateForce 80 +
    ''' 0.65 × -50 = 47.5.
    ''' </summary>
    Public Sub PlotCurves()
        'GENERATES A HYSTERESIS SHAPE
        Dim yieldDisp As Double = ParameterTable.Rows(1).Item(1) / ParameterTable.Rows(0).Item(1)
        Dim peakDisp As Double = (ParameterTable.Rows(3).Item(1) - ParameterTable.Rows(1).Item(1)) / ParameterTable.Rows(2).Item(1) + _
            ParameterTable.Rows(1).Item(1) / ParameterTable.Rows(0).Item(1)
        Dim ultimateForce As Double = ParameterTable.Rows(3).Item(1) + (ParameterTable.Rows(8).Item(1) - peakDisp) * ParameterTable.Rows(4).Item(1)

        If ParameterTable.Rows(1).Item(1) > ParameterTable.Rows(3).Item(1) Then
            MsgBox("Attention: yield force greater than maximum force. Please correct to continue")
        Else
            ' The 1.1 factor tolerates a peak up to 10% past the ultimate displacement; with row 8
            ' = 1 any peakDisp up to 1.1 passes.
            If peakDisp > 1.1 * ParameterTable.Rows(8).Item(1) Then
                MsgBox("Attention: ultimate displacement less than displacement at maximum force. Please correct to continue")
            Else

                ' PointF holds Single values, so the Double results are narrowed here and keep
                ' only about seven significant digits.
                Dim yieldPoint As System.Drawing.PointF = New System.Drawing.PointF(yieldDisp, ParameterTable.Rows(1).Item(1))
                Dim negYieldPoint As System.Drawing.PointF = New System.Drawing.PointF(-yieldDisp, -ParameterTable.Rows(1).Item(1))
                Dim peakPoint As System.Drawing.PointF = New System.Drawing.PointF(peakDisp, ParameterTable.Rows(3).Item(1))
                Dim negPeakPoint As System.Drawing.PointF = New System.Drawing.PointF(-peakDisp, -ParameterTable.Rows(3).Item(1))

                Dim ultimatePoint As System.Drawing.PointF = New System.Drawing.PointF(ParameterTable.Rows(8).Item(1), ultimateForce)
                Dim negUltimatePoint As System.Drawing.PointF = New System.Drawing.PointF(-ParameterTable.Rows(8).Item(1), -ultimateForce)

                ' The base points lie on the force axis: unloadBase at (1 - row 7) times the
                ' maximum force, reloadBase at (1 - row 6) times it, and pinchBase at minus row 14
                ' times the yield force, each mirrored for the negative side. With row 3 = 80 and
                ' row 7 = 0.3, unloadBase is (0, 56).
                Dim unloadBase As System.Drawing.PointF
                unloadBase = New System.Drawing.PointF(0.0F, (1 - ParameterTable.Rows(7).Item(1)) * ParameterTable.Rows(3).Item(1))
                Dim negUnloadBase As System.Drawing.PointF
                negUnloadBase = New System.Drawing.PointF(0.0F, (-(1 - ParameterTable.Rows(7).Item(1))) * ParameterTable.Rows(3).Item(1))

                Dim reloadBase As System.Drawing.PointF
                reloadBase = New System.Drawing.PointF(0.0F, (1 - ParameterTable.Rows(6).Item(1)) * ParameterTable.Rows(3).Item(1))
                Dim negReloadBase As System.Drawing.PointF
                negReloadBase = New System.Drawing.PointF(0.0F, (-(1 - ParameterTable.Rows(6).Item(1))) * ParameterTable.Rows(3).Item(1))

                Dim pinchBase As System.Drawing.PointF
                pinchBase = New System.Drawing.PointF(0.0F, -ParameterTable.Rows(14).Item(1) * ParameterTable.Rows(1).Item(1))
                Dim negPinchBase As System.Drawing.PointF
                negPinchBase = New System.Drawing.PointF(0.0F, ParameterTable.Rows(14).Item(1) * ParameterTable.Rows(1).Item(1))

                ' Each corner comes from IntersectLines given a known point with a stiffness and a
                ' base point with slope 0: the unloading corner uses the peak with row 5 times row
                ' 0, and the pinch corner starts from the unloading corner with row 15 times row
                ' 0. Each call is made twice with the same arguments, once for X and once for Y.
                Dim unloadPoint As System.Drawing.PointF = New System.Drawing.PointF( _
                    Me.IntersectLines(peakPoint, ParameterTable.Rows(5).Item(1) * ParameterTable.Rows(0).Item(1), unloadBase, 0).X, Me.IntersectLines(peakPoint, _
                    ParameterTable.Rows(5).Item(1) * ParameterTable.Rows(0).Item(1), unloadBase, 0).Y)
                Dim negUnloadPoint As System.Drawing.PointF = New System.Drawing.PointF(Me.IntersectLines(negPeakPoint, _
                    ParameterTable.Rows(5).Item(1) * ParameterTable.Rows(0).Item(1), negUnloadBase, 0).X, Me.IntersectLines(negPeakPoint, ParameterTable.Rows(5).Item(1) * _
                    ParameterTable.Rows(0).Item(1), negUnloadBase, 0).Y)
                Dim reloadPoint As System.Drawing.PointF = New System.Drawing.PointF(Me.IntersectLines(peakPoint, _
                    ParameterTable.Rows(0).Item(1) * ParameterTable.Rows(19).Item(1), reloadBase, 0).X, Me.IntersectLines(peakPoint, ParameterTable.Rows(0).Item(1), reloadBase, 0).Y)
                Dim negReloadPoint As System.Drawing.PointF = New System.Drawing.PointF(Me.IntersectLines(negPeakPoint, _
                    ParameterTable.Rows(0).Item(1) * ParameterTable.Rows(19).Item(1), negReloadBase, 0).X, Me.IntersectLines(negPeakPoint, ParameterTable.Rows(0).Item(1), negReloadBase, 0).Y)
                Dim pinchPoint As System.Drawing.PointF = New System.Drawing.PointF(Me.IntersectLines(unloadPoint, _
                    ParameterTable.Rows(0).Item(1) * ParameterTable.Rows(15).Item(1), pinchBase, 0).X, Me.IntersectLines(unloadPoint, _
                    ParameterTable.Rows(0).Item(1) * ParameterTable.Rows(15).Item(1), pinchBase, 0).Y)
                Dim negPinchPoint As System.Drawing.PointF = New System.Drawing.PointF(Me.IntersectLines(negUnloadPoint, _
                    ParameterTable.Rows(0).Item(1) * ParameterTable.Rows(15).Item(1), negPinchBase, 0).X, Me.IntersectLines(negUnloadPoint, _
                    ParameterTable.Rows(0).Item(1) * ParameterTable.Rows(15).Item(1), negPinchBase, 0).Y)

                ' Seven points run from negative ultimate through the origin to positive ultimate
                ' in increasing displacement, so the backbone is drawn as one polyline in list
                ' order.
                Dim backbone As New PointPairList
                backbone.Add(-ParameterTable.Rows(8).Item(1), -ultimateForce)
                backbone.Add(-peakDisp, -ParameterTable.Rows(3).Item(1))
                backbone.Add(-yieldDisp, -ParameterTable.Rows(1).Item(1))
                backbone.Add(0, 0)
                backbone.Add(yieldDisp, ParameterTable.Rows(1).Item(1))
                backbone.Add(peakDisp, ParameterTable.Rows(3).Item(1))
                backbone.Add(ParameterTable.Rows(8).Item(1), ultimateForce)

                Me.AddCurveToPlot(GraphControl, backbone, "", "", "", Color.Red, 3, 0, "Backbone")

                ' Runs from the negative peak through negReloadPoint, pinchPoint and unloadPoint
                ' to the positive peak. The reloading list uses the negative-side unloading and
                ' pinch corners and the positive reload corner between the same two peaks, so
                ' together the two paths close a loop.
                Dim unloading As New PointPairList
                unloading.Add(-peakDisp, -ParameterTable.Rows(3).Item(1))
                unloading.Add(CDbl(negReloadPoint.X), CDbl(negReloadPoint.Y))
                unloading.Add(CDbl(pinchPoint.X), CDbl(pinchPoint.Y))
                unloading.Add(CDbl(unloadPoint.X), CDbl(unloadPoint.Y))
                unloading.Add(peakDisp, ParameterTable.Rows(3).Item(1))

                Me.AddCurveToPlot(GraphControl, unloading, "", "", "", UnloadingColor, 3, 0, "Unloading")

                Dim reloading As New PointPairList
                reloading.Add(-peakDisp, -ParameterTable.Rows(3).Item(1))
                reloading.Add(CDbl(negUnloadPoint.X), CDbl(negUnloadPoint.Y))
                reloading.Add(CDbl(negPinchPoint.X), CDbl(negPinchPoint.Y))
                reloading.Add(CDbl(reloadPoint.X), CDbl(reloadPoint.Y))
                reloading.Add(peakDisp, ParameterTable.Rows(3).Item(1))

                Me.AddCurveToPlot(GraphControl, reloading, "", "", "", ReloadingColor, 3, 0, "Reloading")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same checks and backbone as PlotCurves, but the unloading stiffness depends on how
    ''' far the peak lies past yield, and each path has a single corner between the peaks, with no
    ''' pinching.
    ''' </summary>
    Public Sub PlotCurvesWithSlope()
        'GENERATES A HYSTERESIS SHAPE
        Dim yieldDisp As Double = ParameterTable.Rows(1).Item(1) / ParameterTable.Rows(0).Item(1)
        Dim peakDisp As Double = (ParameterTable.Rows(3).Item(1) - ParameterTable.Rows(1).Item(1)) / ParameterTable.Rows(2).Item(1) + _
            ParameterTable.Rows(1).Item(1) / ParameterTable.Rows(0).Item(1)
        Dim ultimateForce As Double = ParameterTable.Rows(3).Item(1) + (ParameterTable.Rows(8).Item(1) - peakDisp) * ParameterTable.Rows(4).Item(1)

        If ParameterTable.Rows(1).Item(1) > ParameterTable.Rows(3).Item(1) Then
            MsgBox("Attention: yield force greater than maximum force. Please correct to continue")
        Else
            If peakDisp > 1.1 * ParameterTable.Rows(8).Item(1) Then
                MsgBox("Attention: ultimate displacement less than displacement at maximum force. Please correct to continue")
            Else

                Dim yieldPoint As System.Drawing.PointF = New System.Drawing.PointF(yieldDisp, ParameterTable.Rows(1).Item(1))
                Dim negYieldPoint As System.Drawing.PointF = New System.Drawing.PointF(-yieldDisp, -ParameterTable.Rows(1).Item(1))
                Dim peakPoint As System.Drawing.PointF = New System.Drawing.PointF(peakDisp, ParameterTable.Rows(3).Item(1))
                Dim negPeakPoint As System.Drawing.PointF = New System.Drawing.PointF(-peakDisp, -ParameterTable.Rows(3).Item(1))

                Dim ultimatePoint As System.Drawing.PointF = New System.Drawing.PointF(ParameterTable.Rows(8).Item(1), ultimateForce)
                Dim negUltimatePoint As System.Drawing.PointF = New System.Drawing.PointF(-ParameterTable.Rows(8).Item(1), -ultimateForce)

                ' The stiffness changes linearly with the ratio of peak displacement to yield
                ' displacement: it equals row 0 at ratio 1 and row 0 times row 6 when the peak
                ' reaches row 8. Example: row 0 = 1000, yieldDisp 0.05, row 8 = 1 (ratio 20) and
                ' row 6 = 0.5 give slopeFactor -0.5/19 ≈ -0.0263; peakDisp 0.35 (ratio 7) then
                ' gives unloadStiffness 1000 × (1 - 0.0263 × 6) ≈ 842.
                Dim slopeFactor As Double = (ParameterTable.Rows(6).Item(1) - 1) / ((ParameterTable.Rows(8).Item(1) / (ParameterTable.Rows(1).Item(1) / ParameterTable.Rows(0).Item(1))) - 1)
                Dim unloadStiffness As Double = ParameterTable.Rows(0).Item(1) * (1 + slopeFactor * (peakDisp / (ParameterTable.Rows(1).Item(1) / ParameterTable.Rows(0).Item(1)) - 1))

                ' Here row 5, not row 7 as in PlotCurves, sets the base height: (1 - row 5) times
                ' the maximum force on the force axis.
                Dim unloadBase As System.Drawing.PointF
                unloadBase = New System.Drawing.PointF(0.0F, (1 - ParameterTable.Rows(5).Item(1)) * ParameterTable.Rows(3).Item(1))
                Dim negUnloadBase As System.Drawing.PointF
                negUnloadBase = New System.Drawing.PointF(0.0F, (-(1 - ParameterTable.Rows(5).Item(1))) * ParameterTable.Rows(3).Item(1))

                ' Both corners use the same unloadStiffness; the negative corner starts from the
                ' mirrored peak and the mirrored base.
                Dim intersection As System.Drawing.PointF = Me.IntersectLines(peakPoint, unloadStiffness, unloadBase, 0)
                Dim unloadPoint As System.Drawing.PointF = New System.Drawing.PointF(intersection.X, Me.IntersectLines(peakPoint, unloadStiffness, unloadBase, 0).Y)

                Dim negUnloadPoint As System.Drawing.PointF = New System.Drawing.PointF(Me.IntersectLines(negPeakPoint, unloadStiffness, negUnloadBase, 0).X, Me.IntersectLines(negPeakPoint, unloadStiffness, negUnloadBase, 0).Y)

                Dim backbone As New PointPairList
                backbone.Add(-ParameterTable.Rows(8).Item(1), -ultimateForce)
                backbone.Add(-peakDisp, -ParameterTable.Rows(3).Item(1))
                backbone.Add(-yieldDisp, -ParameterTable.Rows(1).Item(1))
                backbone.Add(0, 0)
                backbone.Add(yieldDisp, ParameterTable.Rows(1).Item(1))
                backbone.Add(peakDisp, ParameterTable.Rows(3).Item(1))
                backbone.Add(ParameterTable.Rows(8).Item(1), ultimateForce)

                Me.AddCurveToPlot(GraphControl, backbone, "", "", "", Color.Red, 3, 0, "Backbone")

                ' Each path has three points, the negative peak, one corner and the positive peak:
                ' unloadPoint for the unloading path and negUnloadPoint for the reloading path.
                Dim unloading As New PointPairList
                unloading.Add(-peakDisp, -ParameterTable.Rows(3).Item(1))
                unloading.Add(CDbl(unloadPoint.X), CDbl(unloadPoint.Y))
                unloading.Add(peakDisp, ParameterTable.Rows(3).Item(1))

                Me.AddCurveToPlot(GraphControl, unloading, "", "", "", UnloadingColor, 3, 0, "Unloading")

                Dim reloading As New PointPairList
                reloading.Add(-peakDisp, -ParameterTable.Rows(3).Item(1))
                reloading.Add(CDbl(negUnloadPoint.X), CDbl(negUnloadPoint.Y))
                reloading.Add(peakDisp, ParameterTable.Rows(3).Item(1))

                Me.AddCurveToPlot(GraphControl, reloading, "", "", "", ReloadingColor, 3, 0, "Reloading")
            End If
        End If
    End Sub

End Class
