Imports System.Globalization
Imports System.IO

''' <summary>
''' A module window's Execute menu (Sinusoidal disp., Experimental disp., Energy plots, Export num.
''' data) and Optimization > Scan optimizer, clicked on the real controls. The numerical routines
''' are the stand-in of stubs/Solver; the curve is data/execution-curve.csv (four cycles, "d;F").
''' </summary>
Public Class ExecutionTests
    Inherits GuiTest
    Implements IDisposable

    ''' <summary>
    ''' Shared, so the path is built once for the class. Every test that imports a curve or parses
    ''' it with Points reads this one file.
    ''' </summary>
    Shared ReadOnly Curve As String = Path.Combine(Root, "tests", "AppAnalysis.Tests", "data", "execution-curve.csv")
    ''' <summary>
    ''' xUnit builds a new instance for each test and disposes it afterwards. This snapshot is
    ''' therefore taken just before each test, and Dispose compares the folder against it.
    ''' </summary>
    ReadOnly before As New HashSet(Of String)(Directory.GetFiles(AppDir))

    ''' <summary>Takes away the inputs, outputs and result files that the jobs wrote in the app folder.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only files missing from the snapshot are deleted. A file that existed before and was
        ' overwritten by a job is kept with its new contents. Subfolders are not looked at.
        For Each f In Directory.GetFiles(AppDir).Where(Function(x) Not before.Contains(x))
            File.Delete(f)
        Next
    End Sub

    Shared Function App(ByVal name As String) As String
        Return Path.Combine(AppDir, name)
    End Function

    ''' <summary>Opens the module from the main window; with a file, loads it.</summary>
    Shared Function Open(ByVal item As ToolStripMenuItem, Optional ByVal csv As String = Nothing) As Object
        ' The module is taken as the main window's active MDI child, so this relies on the click
        ' leaving the new window active. The implicit conversion to AnalysisForm throws
        ' InvalidCastException if that child is some other form.
        item.PerformClick()
        Dim w As AnalysisForm = Sophi.Forms.MainWindow.ActiveMdiChild
        If csv IsNot Nothing Then ImportCsv(w, csv)
        Return w
    End Function

    ''' <summary>Closes a module that shows a plot, answering No to "save?".</summary>
    Shared Sub CloseModule(ByVal w As Form)
        ' The answer is set before Close, because closing is what raises the question.
        Reply(DialogResult.No)
        w.Close()
    End Sub

    Shared Function Points(ByVal file As String) As Double()()
        ' Fields are parsed with the invariant culture, so "." is the decimal mark whatever the
        ' machine's settings, e.g. "1;20" gives {1, 20}. A blank line makes Double.Parse throw
        ' FormatException.
        Return IO.File.ReadAllLines(file).Select(Function(l) l.Split(";"c).Take(2).Select(Function(s) Double.Parse(s, CultureInfo.InvariantCulture)).ToArray()).ToArray()
    End Function

    ''' <summary>Trapezoid-rule energy of the "d;F" points (the routine's output counted from the origin).</summary>
    Shared Function Energy(ByVal p As Double()(), Optional ByVal fromOrigin As Boolean = False) As Double
        ' Prepending (0, 0) counts the segment from the origin to the first point. For points (1,
        ' 20) and (2, 10) that adds 0.5 * 1 * 20 = 10 to the 15 of the single segment, giving 25.
        If fromOrigin Then p = {New Double() {0, 0}}.Concat(p).ToArray()
        ' Each consecutive pair adds one signed trapezoid, so segments where d falls subtract
        ' area. One point gives 0. No points makes Enumerable.Range throw, because the count is
        ' -1.
        Return Enumerable.Range(1, p.Length - 1).Sum(Function(i) 0.5 * (p(i)(0) - p(i - 1)(0)) * (p(i)(1) + p(i - 1)(1)))
    End Function

    <Fact>
    Public Sub SinusoidalDispDrawsTheRoutineCurveOverTheGuideCycle()
        ShowMain()
        Gui(Sub()
                Dim main As MainWindow = Sophi.Forms.MainWindow
                ' the input and 999 written, the guide cycle, then the routine's curve from the origin
                Dim check = Sub(w As AnalysisForm, inp As String, values As String, disp As String, output As String)
                                w.SinusoidalDispMenuItem.PerformClick()
                                ' Trim drops the line end, so only the value itself is compared.
                                Assert.Equal("999", File.ReadAllText(App(disp)).Trim())
                                ' First skips the "**" comment lines. It throws
                                ' InvalidOperationException if the input file has no other line.
                                Assert.StartsWith(values, File.ReadAllLines(App(inp)).First(Function(l) Not l.StartsWith("**")))
                                Dim curves = w.GraphControl.GraphPane.CurveList
                                Assert.Equal({"Backbone", "Unloading", "Reloading"}, curves.Take(3).Select(Function(c) c.Label.Text))
                                Dim routine = Points(App(output))
                                Assert.Equal(160, routine.Length)
                                ' The curve holds one more point than the 160 output rows: the
                                ' origin it starts from.
                                Assert.Equal(161, curves.Last().Points.Count)
                                ' The last precision argument makes xUnit compare after rounding
                                ' both values to 4 decimals. Index 160 is the last of the 161
                                ' points.
                                Assert.Equal(routine.Last()(1), curves.Last().Points(160).Y, 4)
                            End Sub
                Dim ab As AnalysisForm = Open(main.AngleBracketMenuItem)
                check(ab, "ang8in.inp", "18  18.6  2.6  40.25  -1.2  ", "spostang.txt", "angular8.txt")
                ' Pivot model: the routine reads the pivot table
                ab.PivotCheckBox.Checked = True
                ' With the pivot box checked, setting row 3 of the pivot grid to 45 must appear as
                ' the fourth value of pivot.inp, where the plain input had 40.25.
                ab.SecondDataGrid.Rows(3).Cells(1).Value = 45
                check(ab, "pivot.inp", "18 , 18.6 , 2.6 , 45 , -1.2 , 18 , -18.6 , 2.6 , ", "spostpiv.txt", "pivotOUT.txt")
                Assert.Equal("** pivot spring", File.ReadLines(App("pivot.inp")).First())
                ab.PivotCheckBox.Checked = False
                CloseModule(ab)
                ' Both masonry modules expect the same leading values, each with its own input,
                ' displacement and output files.
                For Each m In {Tuple.Create(main.MasonryShearMenuItem, "masonryT.inp", "spostmast.txt", "masTOUT.txt"),
                               Tuple.Create(main.MasonryFlexuralMenuItem, "masonryF.inp", "spostmasf.txt", "masFOUT.txt")}
                    Dim w As AnalysisForm = Open(m.Item1)
                    check(w, m.Item2, "1.6 , 18.6 , 0.3 , 25 , ", m.Item3, m.Item4)
                    CloseModule(w)
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub ExperimentalDispRunsTheRoutineOnTheCurveAndTitlesTheEnergies()
        ShowMain()
        ' Cleared so that the exact check on Said sees only this test's messages.
        Said.Clear()
        Gui(Sub()
                Dim w As AnalysisForm = Open(Sophi.Forms.MainWindow.AngleBracketMenuItem)
                Reply()
                w.ExperimentalDispMenuItem.PerformClick()
                ' Said must hold exactly this one message, raised because no curve has been
                ' imported yet.
                Assert.Equal({"This functionality works only with data series"}, Said)
                ImportCsv(w, Curve)
                w.ExperimentalDispMenuItem.PerformClick()
                ' The displacement file must hold the curve's first column, line for line, as the
                ' same text.
                Assert.Equal(File.ReadAllLines(Curve).Select(Function(l) l.Split(";"c)(0)), File.ReadAllLines(App("spostang.txt")))
                ' The experimental energy runs from the first curve point, while the numerical one
                ' is counted from the origin, as the routine's curve is drawn.
                Dim exp As Double = Energy(Points(Curve)), num As Double = Energy(Points(App("angular8.txt")), True)
                Assert.Equal(927.86, Math.Round(exp, 2))
                ' D is the numerical energy's percent difference from the experimental one. For
                ' example, exp 927.86 and num 1020.65 give 100 * 92.79 / 927.86, which rounds to
                ' 10.
                Dim title As String = "Exp.T.E.: " & Math.Round(exp, 2) & " - Num.T.E.: " & Math.Round(num, 2) & " - D=" & Math.Round(100 * (num - exp) / exp, 2) & "%"
                Assert.Equal(title, w.GraphControl.GraphPane.Title.Text)
                ' the curve, then the routine's answer to its 32 displacements (from the origin)
                Assert.Equal({32, 33}, w.GraphControl.GraphPane.CurveList.Select(Function(c) c.Points.Count))
                CloseModule(w)
            End Sub)
    End Sub

    <Fact>
    Public Sub EnergyPlotsDrawTheCumulativeEnergies()
        ShowMain()
        Gui(Sub()
                Dim w As AnalysisForm = Open(Sophi.Forms.MainWindow.AngleBracketMenuItem, Curve)
                w.EnergyPlotsMenuItem.PerformClick()
                Dim curves = w.GraphControl.GraphPane.CurveList
                Assert.Equal({"Experimental", "Numerical"}, curves.Select(Function(c) c.Label.Text))
                Dim exp = curves(0).Points, num = curves(1).Points
                ' one point per segment of the curve, one per routine step
                Assert.Equal({31, 32}, {exp.Count, num.Count})
                ' The first cumulative point sits at X 0 and already holds the first segment's
                ' energy, 7.5.
                Assert.Equal({0, 7.5}, {exp(0).X, exp(0).Y})
                ' The last cumulative value must equal the whole curve's energy, so the points are
                ' running totals.
                Assert.Equal(Energy(Points(Curve)), exp(30).Y, 6)
                Assert.Equal(Energy(Points(App("angular8.txt")), True), num(31).Y, 6)
                Assert.StartsWith("Exp.T.E.: 927.86 - Num.T.E.: ", w.GraphControl.GraphPane.Title.Text)
                CloseModule(w)
            End Sub)
    End Sub

    <Fact>
    Public Sub ExportNumDataWritesTheReport()
        ShowMain()
        ' GetTempFileName creates the empty file. The Finally block deletes it even when an
        ' assertion fails.
        Dim report As String = Path.GetTempFileName()
        Try
            Gui(Sub()
                    Dim w As AnalysisForm = Open(Sophi.Forms.MainWindow.AngleBracketMenuItem, Curve)
                    Choose(w.ExportAsDialog, report)
                    w.ExportNumDataMenuItem.PerformClick()
                    CloseModule(w)
                End Sub)
            ' The report is read after the window has closed.
            Dim rows = File.ReadAllLines(report)
            ' 33 rows are the header plus one row per curve point.
            Assert.Equal(33, rows.Length)
            Assert.Equal("n;d_exp;F_exp;En_exp;F_num;En_num;", rows(0))
            ' The row for point 2 carries the same 7.5 that the energy plot shows for the first
            ' segment.
            Assert.StartsWith("2;1;20;7.5;", rows(2))
            ' Every row ends with ";", as the header does, so Split yields a trailing empty field.
            ' Take(6) drops it before parsing.
            Dim last = rows(32).Split(";"c).Take(6).Select(Function(s) Double.Parse(s, CultureInfo.InvariantCulture)).ToArray()
            Dim routine = Points(App("angular8.txt"))
            Assert.Equal({32, 0, 17.91}, last.Take(3))
            Assert.Equal(Energy(Points(Curve)), last(3), 6)
            ' routine(31) is the 32nd output row, so F_num of the last point is the routine's
            ' force at that step.
            Assert.Equal(routine(31)(1), last(4), 4)
            Assert.Equal(Energy(routine, True), last(5), 6)
        Finally
            File.Delete(report)
        End Try
    End Sub

    <Fact>
    Public Sub ScanOptimizerScansTheRangesAndOffersTheBestCase()
        ShowMain()
        Dim cwd As String = Environment.CurrentDirectory
        ' The Finally block restores the old directory even if the test fails.
        Environment.CurrentDirectory = AppDir ' as the start command runs the program
        Dim saved As String = Path.GetTempFileName()
        Dim energyWas As Boolean
        Dim res As New List(Of String())
        Try
            Gui(Sub()
                    ' Read first so the Finally block can put the user's option back for later
                    ' tests.
                    energyWas = Sophi.Forms.OptimizerSettingsForm.EnergyRadioButton.Checked
                    Dim w As AnalysisForm = Open(Sophi.Forms.MainWindow.AngleBracketMenuItem, Curve)
                    Dim editor As ParameterEditorForm = Nothing
                    ' RMS, accepted; then the same ranges, loaded from the saved set, by energy, refused
                    For Each byEnergy In {False, True}
                        Sophi.Forms.OptimizerSettingsForm.EnergyRadioButton.Checked = byEnergy
                        ' Captured before the editor opens, so the refused pass can be checked to
                        ' leave the table unchanged.
                        Dim table = w.ParameterTable.Rows.Cast(Of DataRow).Select(Function(r) CDbl(r(1))).ToArray()
                        Said.Clear()
                        OnModal(Sub(f)
                                    ' Kept outside the handler so the dialog's file name can be
                                    ' reset after the loop.
                                    editor = f
                                    Dim rows = editor.controldata.Rows
                                    Assert.Equal(20, rows.Count)
                                    ' By default row 0 shows the current Kel value, "exclude", and
                                    ' empty range cells.
                                    Assert.Equal({"Kel", CStr(table(0)), "exclude", "", "", ""}, rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))
                                    If byEnergy Then
                                        ' The set saved in the first pass gets a trailing blank
                                        ' line, to check that loading tolerates it.
                                        File.AppendAllText(saved, vbNewLine) ' a blank last line, as an editor leaves it
                                        Choose(editor.OpenSCO, saved)
                                        editor.Button1.PerformClick()
                                    Else
                                        rows(0).SetValues("Kel", "18", "independent", "16", "20", "2")
                                        rows(1).SetValues("Fy", "18.6", "dependent", "18.6", "20.6", "1")
                                        rows(3).SetValues("Fmax", "40.25", "dependent", "40.25", "42.25", "2")
                                        Choose(editor.SaveSCO, saved)
                                        editor.Button2.PerformClick()
                                    End If
                                    ' In the energy pass, "independent" can only come from the
                                    ' loaded file, so this proves the load worked.
                                    Assert.Equal("independent", rows(0).Cells(2).Value)
                                    ' The first pass accepts the best case and the second refuses
                                    ' it.
                                    Reply(If(byEnergy, DialogResult.No, DialogResult.Yes))
                                    editor.okbutt.PerformClick()
                                End Sub)
                        w.ScanOptimizerMenuItem.PerformClick()
                        ' Each row is written as its six cells joined by tabs.
                        Assert.Equal({"Kel" & vbTab & "18" & vbTab & "independent" & vbTab & "16" & vbTab & "20" & vbTab & "2",
                                      "Fy" & vbTab & "18.6" & vbTab & "dependent" & vbTab & "18.6" & vbTab & "20.6" & vbTab & "1"},
                                     File.ReadLines(App("sparam-ang.txt")).Take(2))
                        Assert.Equal({"# file to check", "optimorig.csv", "# executable", "combo.exe", "# template file", "TEMang8in.inp",
                                      "# input file", "ang8in.inp", "# executable output", "angular8.txt",
                                      "# displacement series as input", "spostang.txt", "# result files", "res.csv"}, File.ReadAllLines(App("scanopt.txt")))
                        Assert.Equal(File.ReadAllLines(Curve), File.ReadAllLines(App("optimorig.csv")))
                        ' Kel alone (3 cases), then Fy and Fmax together (3 x 2): 20 values, CASE, error
                        Dim cases = File.ReadAllLines(App("res.csv")).Select(Function(l) l.Split(";"c)).ToArray()
                        ' Kel from 16 to 20 by 2 gives 3 cases. Fy from 18.6 to 20.6 by 1 (3
                        ' values) times Fmax from 40.25 to 42.25 by 2 (2 values) gives 6 more.
                        Assert.Equal(9, cases.Length)
                        Assert.All(cases, Sub(c) Assert.Equal(22, c.Length))
                        ' The best case has the smallest error in column 21. OrderBy is stable, so
                        ' ties keep file order.
                        Dim best = cases.OrderBy(Function(c) Double.Parse(c(21), CultureInfo.InvariantCulture)).First()
                        Assert.Equal("Scan optimizer settings", Said.First())
                        Assert.Equal("Best case: " & best(21) & vbNewLine & "Accept parameters?", Said.Last())
                        Dim now = w.ParameterTable.Rows.Cast(Of DataRow).Select(Function(r) CDbl(r(1))).ToArray()
                        ' Accepting copies the best case's first 20 values into the table.
                        ' Refusing leaves the values captured before the editor opened.
                        Assert.Equal(If(byEnergy, table, best.Take(20).Select(Function(s) Double.Parse(s, CultureInfo.InvariantCulture)).ToArray()), now)
                        ' and the routine has run again on the table
                        Assert.Equal(File.ReadAllLines(App("angular8.txt")).Length + 1, w.GraphControl.GraphPane.CurveList.Last().Points.Count)
                        res.Add(cases.Select(Function(c) c(21)).ToArray())
                    Next
                    editor.OpenSCO.FileName = ""
                    CloseModule(w)
                    ' Diagonal (22 values a case) and Masonry - flexural (10: "free" is left out); the
                    ' last value (H.panel, K2pl) is scanned too
                    For Each m In {Tuple.Create(Sophi.Forms.MainWindow.DiagonalSpringMenuItem, "16", "18", "2", 24, "4"),
                                   Tuple.Create(Sophi.Forms.MainWindow.MasonryFlexuralMenuItem, "1.6", "2", "0.4", 12, "-0.5")}
                        Dim d As AnalysisForm = Open(m.Item1, Curve)
                        Said.Clear()
                        OnModal(Sub(f)
                                    Dim rows = CType(f, ParameterEditorForm).controldata.Rows
                                    rows(0).SetValues("Kel", m.Item2, "dependent", m.Item2, m.Item3, m.Item4)
                                    rows(1).SetValues("Fy", "18.6", "dependent", "18.6", "20.6", "2")
                                    rows(rows.Count - 1).SetValues(rows(rows.Count - 1).Cells(0).Value, "0", "dependent", m.Item6, m.Item6, "1")
                                    Reply(DialogResult.Yes)
                                    CType(f, ParameterEditorForm).okbutt.PerformClick()
                                End Sub)
                        d.ScanOptimizerMenuItem.PerformClick()
                        Dim cases = File.ReadAllLines(App("res.csv")).Select(Function(l) l.Split(";"c)).ToArray()
                        Assert.Equal(4, cases.Length)
                        Assert.All(cases, Sub(c) Assert.Equal(m.Item5, c.Length))
                        ' The error is taken as the last field, because the number of fields
                        ' differs between the two modules.
                        Dim best = cases.OrderBy(Function(c) Double.Parse(c.Last(), CultureInfo.InvariantCulture)).First()
                        Assert.Equal("Best case: " & best.Last() & vbNewLine & "Accept parameters?", Said.Last())
                        Assert.Equal({CDbl(best(0)), CDbl(best(1)), CDbl(m.Item6)}, {CDbl(d.ParameterTable.Rows(0)(1)), CDbl(d.ParameterTable.Rows(1)(1)), CDbl(d.ParameterTable.Rows(d.ParameterTable.Rows.Count - 1)(1))})
                        CloseModule(d)
                    Next
                End Sub)
        Finally
            Gui(Sub() Sophi.Forms.OptimizerSettingsForm.EnergyRadioButton.Checked = energyWas)
            Environment.CurrentDirectory = cwd
            File.Delete(saved)
        End Try
        ' the energy option gives another measure of the same cases
        Assert.NotEqual(res(0), res(1))
    End Sub
End Class
