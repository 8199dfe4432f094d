Imports System.Reflection

''' <summary>
''' The jobs of a module window (AnalysisForm), each run by clicking its control. The curve in
''' data/bracket-cycles.csv was computed by the solver stand-in with the angle bracket defaults
''' (Kel 18, Fy 18.6, K1pl 2.6, Fmax 40.25, K2pl -1.2) on an EN 12512 history: single cycles of
''' 0.5 and 1 mm, then three cycles each of 2, 4, 8 and 12 mm; its first three lines are split
''' by a comma, a tab and a space.
''' </summary>
Public Class ModuleWindowTests
    Inherits GuiTest

    ''' <summary>
    ''' This is the curve described above; ImportCsv loads it through the module's second import
    ''' dialog.
    ''' </summary>
    Private Shared ReadOnly Csv As String = IO.Path.Combine(Root, "tests", "AppAnalysis.Tests", "data", "bracket-cycles.csv")

    ''' <summary>
    ''' Each grid row becomes a pair of doubles, taken from its first two cells.
    ''' </summary>
    Private Shared Function Points(ByVal grid As DataGridView) As Double()()
        Return grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) New Double() {CDbl(r.Cells(0).Value), CDbl(r.Cells(1).Value)}).ToArray()
    End Function

    ''' <summary>
    ''' The "N" format gives 32 hex digits with no hyphens, so each call makes its own empty folder.
    ''' </summary>
    Private Shared Function TempDir() As String
        Dim d As String = IO.Path.Combine(IO.Path.GetTempPath(), "sophi-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(d)
        Return d
    End Function

    <Fact>
    Public Sub ImportCsvPlotsItCutKeepsTheFirstRowsAndNewClearsAll()
        ShowMain()
        Gui(Sub()
                Sophi.Forms.MainWindow.AngleBracketMenuItem.PerformClick()
                Dim m As AnalysisForm = Sophi.Forms.MainWindow.AngleBracketWindow
                ImportCsv(m, Csv)
                ' All 140 lines of the file become rows, including the three lines that use
                ' different separators.
                Assert.Equal(140, m.CurveTable.Rows.Count)
                ' The first three rows, flattened to x and y, prove that the comma, tab and space
                ' lines were all parsed.
                Assert.Equal({0.154, 2.78, 0.405, 7.28, 0.5, 9.0}, m.CurveTable.Rows.Cast(Of DataRow)().Take(3).SelectMany(Function(r) {CDbl(r(0)), CDbl(r(1))}))
                ' One curve is plotted, and it holds every imported point.
                Assert.Equal(140, m.Pane.CurveList.Single().Points.Count)
                Assert.Equal("Angle bracket module - bracket-cycles.csv", m.Text)

                ' Checking the limit box enables the interval box and Cut; the interval starts at
                ' the current row count, 140.
                m.LimitCsvCheckBox.Checked = True
                Assert.True(m.IntervalBox.Enabled And m.CutButton.Enabled)
                Assert.Equal(140D, m.IntervalBox.Value)
                m.IntervalBox.Value = 50
                ' Cut keeps the first 50 rows, so the last plotted point, index 49, is the 50th
                ' row of the file.
                m.CutButton.PerformClick()
                Assert.Equal(50, m.CurveTable.Rows.Count)
                Dim curve = m.Pane.CurveList.Single()
                Assert.Equal(50, curve.Points.Count)
                Assert.Equal({-0.618, 1.56}, {curve.Points(49).X, curve.Points(49).Y})

                ' New clears the table, the plot, the import dialog's file name and the curve name
                ' in the title.
                m.NewButton.PerformClick()
                Assert.Equal(0, m.CurveTable.Rows.Count)
                Assert.Empty(m.Pane.CurveList)
                Assert.Equal("", m.SecondImportDialog.FileName)
                Assert.Equal("Angle bracket module", m.Text)
                m.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub ImportImageGoesBehindThePlotAndExportImageWritesJpegOrBmp()
        ShowMain()
        Dim dir As String = TempDir()
        Dim picture As String = IO.Path.Combine(dir, "test.png")
        ' A blank 40 by 30 picture is enough, since only its size is checked after the import.
        Using b As New Drawing.Bitmap(40, 30)
            b.Save(picture, Drawing.Imaging.ImageFormat.Png)
        End Using
        Said.Clear()
        Try
            Gui(Sub()
                    Sophi.Forms.MainWindow.HoldDownMenuItem.PerformClick()
                    Dim m As AnalysisForm = Sophi.Forms.MainWindow.HoldDownWindow
                    ' The reply is registered only after the file dialog is answered. Its snapshot
                    ' of open forms then holds that dialog, so it answers the message box that
                    ' follows and not the dialog again.
                    Choose(m.ProjectOpenDialog, picture, andThen:=Sub() Reply())
                    m.ImportImageMenuItem.PerformClick()
                    ' The picture becomes the chart's texture fill, kept at its own size.
                    Assert.Equal(New Drawing.Size(40, 30), CType(m.Pane.Chart.Fill.Brush, Drawing.TextureBrush).Image.Size)
                    Assert.Equal("Hold-down module - test.png", m.Text)
                    ' The last message is the one that the chained Reply answered.
                    Assert.Equal("ATTENTION: Axis limits may need to be corrected by hand", Said.Last())
                    ' The program keeps a copy of the picture in its working folder.
                    Assert.True(IO.File.Exists("Hold-downtemp.bmp"))
                    IO.File.Delete("Hold-downtemp.bmp")

                    Choose(m.ProjectSaveDialog, IO.Path.Combine(dir, "plot.jpg"), 1)
                    m.ExportImageButton.PerformClick()
                    Choose(m.ProjectSaveDialog, IO.Path.Combine(dir, "plot.bmp"), 2)
                    m.ExportImageButton.PerformClick()
                    ' After an import the dialog starts with the curve's name: Cancel saves nothing.
                    ImportCsv(m, Csv)
                    ' Cancel closes the save dialog, which opens with the curve's name, without
                    ' writing anything.
                    Reply(DialogResult.Cancel)
                    m.ExportImageButton.PerformClick()
                    ' No file named after the curve exists in the working folder or beside the
                    ' CSV.
                    Assert.False(IO.File.Exists("bracket-cycles") Or IO.File.Exists(IO.Path.ChangeExtension(Csv, Nothing)))
                    ' No answers the save question that closing the module window raises.
                    Reply(DialogResult.No)
                    m.Close()
                End Sub)
            Assert.Equal({&HFF, &HD8}, IO.File.ReadAllBytes(IO.Path.Combine(dir, "plot.jpg")).Take(2).Select(Function(x) CInt(x)))
            Assert.Equal("BM", Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(IO.Path.Combine(dir, "plot.bmp")), 0, 2))
        Finally
            IO.Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub SaveAndOpenRoundTripSphAndZipAndRefuseAnotherModulesFile()
        ShowMain()
        Dim dir As String = TempDir()
        Said.Clear()
        Try
            Gui(Sub()
                    Sophi.Forms.MainWindow.AngleBracketMenuItem.PerformClick()
                    Dim m As AnalysisForm = Sophi.Forms.MainWindow.AngleBracketWindow
                    ' The four boxes are listed as X max, X min, Y max, Y min, in the same order
                    ' as the values 33, -31, 44 and -42.
                    Dim limits = {m.XMaxInput, m.XMinInput, m.YMaxInput, m.YMinInput}
                    ' A .sph in the temp folder itself is opened as any other, not deleted first.
                    For Each name In {"plain.sph", "packed.sph.zip", IO.Path.Combine(IO.Path.GetTempPath(), "sophi-loose.sph")}
                        Dim file As String = IO.Path.Combine(dir, name)
                        ' Rows 0 and 19 are changed from their defaults, so the round trip covers
                        ' both the first and the last parameter.
                        m.ParameterTable.Rows(0)(1) = 21.5
                        m.ParameterTable.Rows(19)(1) = 0.65
                        For i = 0 To 3
                            limits(i).Value = {33, -31, 44, -42}(i)
                        Next
                        ' Filter 2 saves as a zip archive and filter 1 saves as a plain .sph.
                        Choose(m.ExportDialog, file, If(name.EndsWith(".zip"), 2, 1))
                        m.SaveButton.PerformClick()
                        ' The values are overwritten before loading, so the assertions can pass
                        ' only if Load restores them from the file.
                        m.ParameterTable.Rows(0)(1) = 1
                        m.ParameterTable.Rows(19)(1) = 1
                        For Each box In limits
                            box.Value = 5
                        Next
                        Choose(m.ImportDialog, file)
                        m.LoadDataButton.PerformClick()
                        Assert.Equal({21.5, 0.65}, {CDbl(m.ParameterTable.Rows(0)(1)), CDbl(m.ParameterTable.Rows(19)(1))})
                        Assert.Equal({33D, -31D, 44D, -42D}, limits.Select(Function(b) b.Value))
                        ' Load also applies the X limits to the plot's axis scale.
                        Assert.Equal({33.0, -31.0}, {m.Pane.XAxis.Scale.Max, m.Pane.XAxis.Scale.Min})
                        ' The title takes the file name up to its first dot: "packed.sph.zip"
                        ' gives "packed" and "sophi-loose.sph" gives "sophi-loose".
                        Assert.Equal("Angle bracket module - " & IO.Path.GetFileName(name).Split("."c)(0), m.Text)
                    Next
                    ' The .sph starts with the module name, the curve name, "no" and then Kel,
                    ' here 21.5.
                    Assert.Equal({"Angle bracket", "plain", "no", "21.5"}, IO.File.ReadAllLines(IO.Path.Combine(dir, "plain.sph")).Take(4))

                    Sophi.Forms.MainWindow.HoldDownMenuItem.PerformClick()
                    Dim other As AnalysisForm = Sophi.Forms.MainWindow.HoldDownWindow
                    ' The reply, chained after the file dialog, answers the warning that the wrong
                    ' module brings.
                    Choose(other.ImportDialog, IO.Path.Combine(dir, "plain.sph"), andThen:=Sub() Reply())
                    other.LoadDataButton.PerformClick()
                    Assert.Equal("Attention: choose the proper module to load this data", Said.Last())
                    ' The hold-down window keeps its own default Kel of 30, so the refused file
                    ' changed nothing.
                    Assert.Equal(30.0, CDbl(other.ParameterTable.Rows(0)(1)))
                    other.Close()
                    m.Close()
                End Sub)
            ' The archive holds the .sph and its .inp; the loose files are gone.
            Assert.Equal({"packed.sph.zip", "plain.sph"}, IO.Directory.GetFiles(dir).Select(Function(f) IO.Path.GetFileName(f)).OrderBy(Function(f) f))
            ' Zip headers store entry names as plain bytes, so the inner .inp name can be found in
            ' an ASCII read of the file.
            Dim zipped As String = Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(IO.Path.Combine(dir, "packed.sph.zip")))
            Assert.Contains("packed.sph.inp", zipped)
        Finally
            IO.Directory.Delete(dir, True)
            ' These are the files that saving and opening leave directly in the temp folder.
            For Each extracted In {"packed.sph", "packed.sph.inp", "sophi-loose.sph"}
                IO.File.Delete(IO.Path.Combine(IO.Path.GetTempPath(), extracted))
            Next
        End Try
    End Sub

    <Fact>
    Public Sub PlotDataDrawsTheGuideCycleItsChecksStopItAndClosingAsksToSave()
        ShowMain()
        Said.Clear()
        Gui(Sub()
                Sophi.Forms.MainWindow.AngleBracketMenuItem.PerformClick()
                Dim m As AnalysisForm = Sophi.Forms.MainWindow.AngleBracketWindow
                Dim rows = m.ParameterTable.Rows
                ' Setting Fy to 50, above Fmax 40.25, must stop Plot with a warning, which the
                ' registered Reply answers.
                rows(1)(1) = 50
                Reply()
                m.PlotButton.PerformClick()
                Assert.Empty(m.Pane.CurveList)
                rows(1)(1) = 18.6
                ' Row 8 is Uult. A value of 5 is below dmax, about 9.36, so the second warning is
                ' raised and still nothing is plotted.
                rows(8)(1) = 5
                Reply()
                m.PlotButton.PerformClick()
                Assert.Empty(m.Pane.CurveList)

                rows(8)(1) = 15.5
                ' With Uult at 15.5, above dmax, Plot draws the three guide curves and raises no
                ' message.
                m.PlotButton.PerformClick()
                Assert.Equal({"Backbone", "Unloading", "Reloading"}, m.Pane.CurveList.Select(Function(c) c.Label.Text))
                Dim backbone = m.Pane.CurveList(0).Points
                ' dmax is Fy/Kel plus (Fmax-Fy)/K1pl: 18.6/18 + 21.65/2.6 ≈ 1.033 + 8.327 ≈ 9.360.
                Dim dmax As Double = 18.6 / 18 + (40.25 - 18.6) / 2.6
                ' The force at Uult falls along K2pl: 40.25 + (15.5 - 9.360) × -1.2 ≈ 32.88.
                Dim fu As Double = 40.25 + (15.5 - dmax) * -1.2
                ' The backbone holds seven points, the negative side mirroring the positive one
                ' around the origin, and each point is listed as x then y.
                Dim expected = {-15.5, -fu, -dmax, -40.25, -18.6 / 18, -18.6, 0, 0, 18.6 / 18, 18.6, dmax, 40.25, 15.5, fu}
                Dim actual = Enumerable.Range(0, backbone.Count).SelectMany(Function(i) {backbone(i).X, backbone(i).Y}).ToArray()
                Assert.Equal(expected.Length, actual.Length)
                For i = 0 To expected.Length - 1
                    ' The comparison is to four decimal places.
                    Assert.Equal(expected(i), actual(i), 4)
                Next
                ' Both the unloading and the reloading branch run from -Fmax to +Fmax.
                For Each branch In {m.Pane.CurveList(1).Points, m.Pane.CurveList(2).Points}
                    Assert.Equal(-40.25, branch(0).Y)
                    Assert.Equal(40.25, branch(branch.Count - 1).Y)
                Next

                ' After an import the save dialog starts with the curve's name: Yes, then Cancel, saves nothing.
                ImportCsv(m, Csv)
                ' Reply is registered while the save question is still open, so its snapshot holds
                ' the question, and Cancel goes to the save dialog that Yes opens.
                OnModal(Sub(f)
                            Reply(DialogResult.Cancel)
                            f.DialogResult = DialogResult.Yes
                        End Sub)
                m.Close()
                ' Cancelling the save still lets the window close and be disposed.
                Assert.True(m.IsDisposed)
            End Sub)
        Assert.False(IO.File.Exists(IO.Path.Combine(IO.Path.GetPathRoot(Csv), "bracket-cycles.sph")))
        ' Said keeps the order of the windows: the two warnings, the import file dialog (recorded
        ' by its title, "Open"), the save question and the save dialog.
        Assert.Equal({"Attention: yield force greater than maximum force. Please correct to continue",
                      "Attention: ultimate displacement less than displacement at maximum force. Please correct to continue",
                      "Open", "Angle bracket module: save?", "Save Sophi file"}, Said)
    End Sub

    <Fact>
    Public Sub RefreshAppliesTheAxisLimitsAndUserDFmaxEnablesItsBox()
        ShowMain()
        Gui(Sub()
                Sophi.Forms.MainWindow.HoldDownMenuItem.PerformClick()
                Dim m As AnalysisForm = Sophi.Forms.MainWindow.HoldDownWindow
                ' Refresh must carry the four box values to the axis scales and redraw the guide
                ' curves.
                m.XMaxInput.Value = 50
                m.XMinInput.Value = -10
                m.YMaxInput.Value = 150
                m.YMinInput.Value = -120
                m.RefreshButton.PerformClick()
                Dim x = m.Pane.XAxis.Scale, y = m.Pane.YAxis.Scale
                Assert.Equal({50.0, -10.0, 150.0, -120.0}, {x.Max, x.Min, y.Max, y.Min})
                Assert.Equal({"Backbone", "Unloading", "Reloading"}, m.Pane.CurveList.Select(Function(c) c.Label.Text))

                ' The displacement box for the maximum load is enabled only while MaxLoadCheckBox
                ' is checked.
                Assert.False(m.UmdInput.Enabled)
                m.MaxLoadCheckBox.Checked = True
                Assert.True(m.UmdInput.Enabled)
                m.MaxLoadCheckBox.Checked = False
                Assert.False(m.UmdInput.Enabled)
                Reply(DialogResult.No)
                m.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub AutoCalibrationFitsTheCurveAndTriLinearCurveShowsItsPoints()
        ShowMain()
        Gui(Sub()
                Sophi.Forms.MainWindow.AngleBracketMenuItem.PerformClick()
                Dim m As AnalysisForm = Sophi.Forms.MainWindow.AngleBracketWindow
                ImportCsv(m, Csv)
                ' Kel and Fy only need to land near the values the curve was computed with, 18 and
                ' 18.6. Fmax and Uult are checked exactly, and 12 is the largest amplitude in the
                ' history.
                m.CalibrateButton.PerformClick()
                Dim t = m.ParameterTable.Rows.Cast(Of DataRow)().Select(Function(r) CDbl(r(1))).ToArray()
                Assert.InRange(t(0), 17.5, 18.5)
                Assert.InRange(t(1), 17.5, 19.5)
                Assert.Equal(39.83, t(3))
                Assert.Equal(12.0, t(8))
                ' The imported data comes first as an unlabeled curve, ahead of the three guide
                ' curves.
                Assert.Equal({"", "Backbone", "Unloading", "Reloading"}, m.Pane.CurveList.Select(Function(c) If(c.Label.Text, "")))

                m.TrilinearMenuItem.PerformClick()
                Dim backbone As BackboneForm = Sophi.Forms.BackboneForm
                Assert.Equal("Tri-linear backbone - Angle bracket", backbone.Text)
                ' The same dmax formula as in the plot test, now fed with the calibrated values.
                Dim dmax As Double = t(1) / t(0) + (t(3) - t(1)) / t(2)
                ' The expected layout matches the plot test, with Uult equal to 12.
                Dim expected = {-12, -(t(3) + (12 - dmax) * t(4)), -dmax, -t(3), -t(1) / t(0), -t(1), 0, 0,
                                t(1) / t(0), t(1), dmax, t(3), 12, t(3) + (12 - dmax) * t(4)}
                Dim actual = Points(backbone.PointsGrid).SelectMany(Function(p) p).ToArray()
                Assert.Equal(expected.Length, actual.Length)
                For i = 0 To expected.Length - 1
                    ' Nine decimals, since the grid should hold exactly these computed values.
                    Assert.Equal(expected(i), actual(i), 9)
                Next

                backbone.ShowAllButton.PerformClick()
                Dim skeleton As BackboneCurveForm = Sophi.Forms.BackboneCurveForm
                Assert.True(skeleton.Visible)
                ' The steps are read as x and y pairs from the skeleton curve's grid.
                Dim steps = Points(skeleton.skelcurve)
                ' Fifteen steps of Uult/15 from the origin, each with the largest force measured
                ' near it: at 4 mm the peak of the 4 mm cycles.
                Assert.Equal(15, steps.Length)
                Assert.Equal({0.0, 0.0}, steps(0))
                ' Step 5 lies at 5 × 12/15 = 4 mm.
                Assert.Equal(4.0, steps(5)(0), 9)
                Assert.Equal(26.31, steps(5)(1))
                skeleton.Close()
                backbone.Close()
                Reply(DialogResult.No)
                m.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub EnvelopeCurvesPlotFillTheGridsDrawAndCopyTable()
        ShowMain()
        Gui(Sub()
                Sophi.Forms.MainWindow.AngleBracketMenuItem.PerformClick()
                Dim m As AnalysisForm = Sophi.Forms.MainWindow.AngleBracketWindow
                ImportCsv(m, Csv)
                ' The EN envelope window opens owned by the main window, with EnvelopeIndex 2; the
                ' ISO window uses 5.
                m.EnvelopeEnMenuItem.PerformClick()
                Dim env As EnvelopeForm = Sophi.Forms.EnvelopeForm
                Assert.True(env.Visible)
                Assert.Same(Sophi.Forms.MainWindow, env.Owner)
                Assert.Equal(2, env.EnvelopeIndex)
                env.PlotButton.PerformClick()
                ' EN: the two single cycles and the first of each triplet make the 1st envelope.
                Dim force = env.ForceGrid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) CStr(c.Value)).ToArray()).ToArray()
                ' 13 rows: six peaks on each side and the origin in row 6. EN has two single
                ' cycles plus the first of each of four triplets.
                Assert.Equal(13, force.Length)
                Assert.Equal({"0", "0"}, force(6).Take(2))
                Assert.Equal({"9.708", "39.83"}, force(12).Take(2))
                ' At 1 mm the force is 18, which is Kel 18 times 1 mm and still under Fy 18.6.
                Assert.Equal({"1", "18"}, force(8).Take(2))
                ' Strength impairment of each triplet's 2nd cycle: only at 12 mm, 37.08 against 39.83.
                Dim impairment = env.ImpairmentGrid.Rows.Cast(Of DataGridViewRow)().Take(4)
                Assert.Equal({"Im1-2p1", "Im1-2p2", "Im1-2p3", "Im1-2p4"}, impairment.Select(Function(r) CStr(r.Cells(0).Value)))
                ' Only the 12 mm triplet loses strength: (39.83 - 37.08) / 39.83 × 100 ≈ 6.904.
                Assert.Equal({0.0, 0.0, 0.0, 6.904}, impairment.Select(Function(r) CDbl(r.Cells(1).Value)))
                Assert.Equal("Neq1p1", env.EquivalentGrid.Rows(0).Cells(0).Value)
                Assert.Equal(13, env.DisplacementGrid.Rows.Count)
                ' The three envelopes are added in front of the data curve, third envelope first,
                ' so the 1st envelope sits at index 2.
                Assert.Equal({"3rd envelope", "2nd envelope", "1st envelope"}, m.Pane.CurveList.Take(3).Select(Function(c) c.Label.Text))
                Assert.Equal(13, m.Pane.CurveList(2).Points.Count)

                ' Mono sets the menu's SourceControl only on a real right click on the grid.
                env.GridContextMenu.GetType().GetMethod("SetSourceControl", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(env.GridContextMenu, {env.ForceGrid})
                ' Copy table writes one line per grid row, with cells joined by tabs.
                env.CopyTableItem.PerformClick()
                Dim lines = Clipboard.GetText().Split({vbNewLine}, StringSplitOptions.RemoveEmptyEntries)
                Assert.Equal(13, lines.Length)
                ' Empty trailing cells leave trailing tabs, which the copied line does not keep.
                Assert.Equal(String.Join(vbTab, force(12)).TrimEnd(CChar(vbTab)), lines(12))

                m.EnvelopeIsoMenuItem.PerformClick()
                Assert.Equal(5, env.EnvelopeIndex)
                env.PlotButton.PerformClick()
                ' ISO: five single cycles come first, so the 1st envelope holds eight peaks a side.
                Assert.Equal(17, env.ForceGrid.Rows.Count)
                env.CloseButton.PerformClick()
                ' No answers the save question raised by closing the module window.
                Reply(DialogResult.No)
                m.Close()
            End Sub)
    End Sub

    ''' <summary>
    ''' The tool strip's own mouse events, as a real click raises them under Mono: the arrow of a
    ''' split button opens its list, and so does its button half but for Execute and Abaqus code,
    ''' whose button halves run the routine and show the code.
    ''' </summary>
    <Fact>
    Public Sub SplitButtonsOpenTheirListsFromTheArrowAndExecuteRunsFromItsButtonHalf()
        ShowMain()
        Said.Clear()
        Gui(Sub()
                Sophi.Forms.MainWindow.AngleBracketMenuItem.PerformClick()
                Dim m As AnalysisForm = Sophi.Forms.MainWindow.AngleBracketWindow
                ' The point is x pixels from the button's left edge at its vertical middle, and
                ' the move, down and up events are raised in the order a real click raises them.
                Dim click = Sub(b As ToolStripSplitButton, x As Integer)
                                Dim at As New MouseEventArgs(MouseButtons.Left, 1, b.Bounds.X + x, b.Bounds.Y + b.Height \ 2, 0)
                                For Each name In {"OnMouseMove", "OnMouseDown", "OnMouseUp"}
                                    GetType(ToolStrip).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(m.MainToolStrip, {at})
                                Next
                            End Sub
                For Each b In {m.ImportSplitButton, m.ExecuteSplitButton, m.OptimizeSplitButton, m.AbaqusSplitButton, m.BackboneSplitButton}
                    ' Three pixels from the right edge hits the arrow, and three pixels from the
                    ' left edge hits the button half.
                    click(b, b.Width - 3)
                    Assert.True(b.DropDown.Visible, b.Text)
                    b.HideDropDown()
                    ' The Abaqus button half shows the code window modally, so an answer is
                    ' registered before that click.
                    If b Is m.AbaqusSplitButton Then Reply()
                    click(b, 3)
                    ' Only Execute and Abaqus leave their lists closed after a click on the button
                    ' half.
                    Assert.Equal(b IsNot m.ExecuteSplitButton And b IsNot m.AbaqusSplitButton, b.DropDown.Visible)
                    b.HideDropDown()
                Next
                ' Execute drew its result as the last curve, with 161 points.
                Assert.Equal(161, m.Pane.CurveList.Last().Points.Count)
                Reply(DialogResult.No)
                m.Close()
            End Sub)
        ' The only messages are the Abaqus code window and the save question on close.
        Assert.Equal({"Props code - Angle bracket module", "Angle bracket module: save?"}, Said)
    End Sub

    <Fact>
    Public Sub CodeWindowsShowTheModuleLayoutsAndImportParametersReadsThemBack()
        ShowMain()
        Dim dir As String = TempDir()
        Dim shown As New List(Of String)
        Dim version As String = Nothing
        Try
            Gui(Sub()
                    Sophi.Forms.MainWindow.HoldDownMenuItem.PerformClick()
                    Dim m As AnalysisForm = Sophi.Forms.MainWindow.HoldDownWindow
                    version = Sophi.Forms.MainWindow.VersionCode
                    Dim rows = m.ParameterTable.Rows
                    For Each item In {m.AbaqusCodeMenuItem, m.OpenSeesCodeMenuItem}
                        For i = 0 To 19
                            ' Each row i holds i + 0.25, so every printed value shows which row it
                            ' came from.
                            rows(i)(1) = i + 0.25
                        Next
                        Dim saved As String = IO.Path.Combine(dir, item.Text & ".inp")
                        OnModal(Sub(f)
                                    Dim export As InpExportForm = f
                                    Assert.Equal("Props code - Hold-down module", export.Text)
                                    shown.Add(export.ContentBox.Text)
                                    Choose(export.SaveDialog, saved)
                                    export.SaveButton.PerformClick()
                                    export.OkButton.PerformClick()
                                End Sub)
                        item.PerformClick()
                        ' The split button takes over the text of the item that was chosen.
                        Assert.Equal(item.Text, m.AbaqusSplitButton.Text)
                        ' The code window shows the same text as the abtemp.inp that it writes.
                        Assert.Equal(IO.File.ReadAllText(IO.Path.Combine(AppDir, "abtemp.inp")).Replace(vbCr, "").Trim(), shown.Last().Replace(vbCr, "").Trim())

                        For i = 0 To 19
                            ' The rows are zeroed, so Import parameters must refill them from the
                            ' saved file.
                            rows(i)(1) = 0
                        Next
                        Dim load As LoadParametersForm = Sophi.Forms.LoadParametersForm
                        OnModal(Sub(f)
                                    Assert.Equal("Import parameters - Hold-down", f.Text)
                                    ' The load form is filled from inside its own modal handler,
                                    ' and OK reads the file named in the box.
                                    load.FileNameBox.Text = saved
                                    load.OkButton.PerformClick()
                                End Sub)
                        m.ImportTextButton.PerformClick()
                        ' Every value that the layouts hold comes back to its row; "free" (19) is not read.
                        For i = 0 To 18
                            Assert.Equal(i + 0.25, CDbl(rows(i)(1)))
                        Next
                        Assert.Equal(0.0, CDbl(rows(19)(1)))
                    Next
                    m.Close()
                End Sub)
            ' In the Abaqus layout, commented header lines name the columns. Row 18 is printed
            ' under NoElCyc before row 13 under F60init, an empty column follows Uult, and row 19
            ' prints as free.
            Assert.Equal({"** Hold-down V." & version, "** ", "** Kel , Fy , K1pl , Fmax , K2pl , ksc , RC , SC , ",
                          "0.25 , 1.25 , 2.25 , 3.25 , 4.25 , 5.25 , 6.25 , 7.25 , ", "** Uult ,  , kdeg , FmaxC , Knfact , F6end , NoElCyc , F60init , ",
                          "8.25 ,  , 9.25 , 10.25 , 11.25 , 12.25 , 18.25 , 13.25 , ", "** alpha , beta , gamma , K5-rdc ,  , free",
                          "14.25 , 15.25 , 16.25 , 17.25 ,  , 19.25", "**"}, shown(0).Replace(vbCr, "").Trim().Split(vbLf))
            ' The OpenSees layout holds values only, separated by spaces, with a backslash ending
            ' each continued line.
            Assert.Equal({"0.25  1.25  2.25  3.25  4.25  5.25  6.25  7.25  \", "8.25    9.25  10.25  11.25  12.25  18.25  13.25  \",
                          "14.25  15.25  16.25  17.25    19.25"}, shown(1).Replace(vbCr, "").Trim().Split(vbLf))
        Finally
            IO.Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub PivotModelShowsItsTableCopyTableAndItsAbaqusCode()
        ShowMain()
        Dim shown As String = Nothing, openSees As String = Nothing
        Gui(Sub()
                Sophi.Forms.MainWindow.HoldDownMenuItem.PerformClick()
                Dim m As AnalysisForm = Sophi.Forms.MainWindow.HoldDownWindow
                m.PivotCheckBox.Checked = True
                Assert.True(m.SecondDataGrid.Visible)
                ' Pivot mode shows the second grid and hides the first, and it disables Save and
                ' Load.
                Assert.False(m.DataGrid.Visible Or m.SaveButton.Enabled Or m.LoadDataButton.Enabled)
                Dim pivot = m.SecondDataGrid.Rows.Cast(Of DataGridViewRow)().ToDictionary(Function(r) CStr(r.Cells(0).Value), Function(r) CDbl(r.Cells(1).Value))
                ' The pivot table has 16 named values, which CopyTable later writes as 16 lines.
                Assert.Equal(16, pivot.Count)
                ' Negative side of a hold-down: Kel times Knfact, -3 Fy, -3.1 Fmax, FmaxC over the negative stiffness.
                Assert.Equal({30, 63.6, 3.3, 125.25, -1, 120, -3 * 63.6, 120, -3.1 * 125.25, 120, 34.55, -11000 / 120.0},
                             {"KelP", "FyP", "Kp1P", "FmaxP", "Kp2P", "KelN", "FyN", "Kp1N", "FmaxN", "Kp2N", "UuP", "UuN"}.Select(Function(k) pivot(k)))
                ' CopyTable copies whichever table is showing, one name and value per line,
                ' separated by a tab.
                m.CopyTableMenuItem.PerformClick()
                Dim lines = Clipboard.GetText().Split({vbNewLine}, StringSplitOptions.RemoveEmptyEntries)
                Assert.Equal(16, lines.Length)
                Assert.Equal("KelP" & vbTab & "30", lines(0))
                Assert.Equal("beta2" & vbTab & "0.05", lines(15))

                OnModal(Sub(f)
                            shown = CType(f, InpExportForm).ContentBox.Text
                            f.Close()
                        End Sub)
                m.AbaqusCodeMenuItem.PerformClick()
                ' OpenSees code has no pivot layout: it shows the abtemp.inp that it writes.
                OnModal(Sub(f)
                            openSees = CType(f, InpExportForm).ContentBox.Text
                            f.Close()
                        End Sub)
                m.OpenSeesCodeMenuItem.PerformClick()

                m.PivotCheckBox.Checked = False
                ' Unchecking pivot restores the first grid and enables Save and Load again.
                Assert.True(m.DataGrid.Visible And m.SaveButton.Enabled And m.LoadDataButton.Enabled)
                m.CopyTableMenuItem.PerformClick()
                ' The copy now starts with the first grid's rows, Kel and then Fy.
                Assert.StartsWith("Kel" & vbTab & "30" & vbNewLine & "Fy" & vbTab & "63.6", Clipboard.GetText())
                m.Close()
            End Sub)
        shown = shown.Replace(vbCr, "").Trim()
        Assert.Equal(IO.File.ReadAllText(IO.Path.Combine(AppDir, "pivot.inp")).Replace(vbCr, "").Trim(), shown)
        Assert.Equal(IO.File.ReadAllText(IO.Path.Combine(AppDir, "abtemp.inp")).Replace(vbCr, "").Trim(), openSees.Replace(vbCr, "").Trim())
        ' The pivot layout opens with its own header, then the names of the positive and negative
        ' parameters.
        Assert.StartsWith("** pivot spring" & vbLf & "** " & vbLf & "** KelP , FyP , Kp1P , FmaxP , Kp2P , KelN , FyN , Kp1N , " & vbLf & "30 , 63.6 , 3.3 , 125.25 , -1 , 120 , ", shown)
    End Sub
End Class
