''' <summary>
''' Drives the hold-down analysis window's genetic optimizer through the GUI: first with no data
''' loaded, then after importing a CSV series for a full run, and then for a run stopped at once
''' with Terminate. Said holds the messages shown, and is cleared before each step so its contents
''' can be checked against that step alone. After the GUI closes, the test reads the files the run
''' wrote to the app folder. It also checks the reported deviation, the chart path captured as the
''' optimizer window closed, and the parameter values the run chose.
''' </summary>
Public Class OptimizerTests
    Inherits GuiTest

    <Fact>
    Public Sub GeneticOptimizerRunsCylaTorAndTakesTheBestValues()
        ShowMain()
        Dim csv As String = IO.Path.Combine(Root, "tests", "AppAnalysis.Tests", "data", "bracket-cycles.csv")
        Dim progress As OptimizationForm = Nothing
        Dim chart As String = Nothing
        Dim table As DataTable = Nothing
        Gui(Sub()
                Dim main As MainWindow = Sophi.Forms.MainWindow
                main.HoldDownMenuItem.PerformClick()
                Dim w As AnalysisForm = main.HoldDownWindow
                Said.Clear()
                Reply()
                w.GeneticOptMenuItem.PerformClick()
                ' Before any series is imported, the menu item is refused with exactly this one
                ' message.
                Assert.Equal({"This functionality works only with data series"}, Said)
                ImportCsv(w, csv)
                progress = Sophi.Forms.OptimizationForm
                Said.Clear()
                Reply()
                ' Every individual fails at once here, so the run is short: the chart is redrawn every
                ' 0.1 s instead of 3 s, and read when the optimizer's window closes.
                w.RefreshTimer.Interval = 100
                ' The handler is attached before the run starts, so the chart path is read while
                ' the window still exists.
                AddHandler progress.FormClosing, Sub() chart = progress.box.ImageLocation
                w.GeneticOptMenuItem.PerformClick()
                ' The table is copied right after the full run, both as the result checked below
                ' and as the baseline for the terminated run.
                table = w.ParameterTable.Copy()
                ' Terminate pressed as the optimizer's window opens: no result yet, and nothing changes.
                Dim stopped As OptimizationForm = Sophi.Forms.OptimizationForm
                AddHandler stopped.Load, Sub() stopped.terButt.PerformClick()
                w.GeneticOptMenuItem.PerformClick()
                Assert.True(stopped.IsDisposed)
                ' Column 1 of every row is compared, so any parameter changed by the stopped run
                ' would fail here.
                Assert.Equal(table.Rows.Cast(Of DataRow).Select(Function(r) r(1)), w.ParameterTable.Rows.Cast(Of DataRow).Select(Function(r) r(1)))
                Reply(DialogResult.No)
                w.Close()
            End Sub)
        Dim lines = Function(name As String) IO.File.ReadAllLines(IO.Path.Combine(AppDir, name))
        Assert.Contains("inputFile : hdin.inp" & vbTab & "//valore di default=input.txt", lines("GA_Parameters.txt"))
        Assert.Contains("outputFile : hd.sqm" & vbTab & "//valore di default=output.txt", lines("GA_Parameters.txt"))
        Assert.Equal({"alpha: 0.5,1.5,0.1", "alpha1: 100", "alpha2: 100", "beta2: 0.5"}, lines("InputVariables.txt").Where(Function(l) l.StartsWith("alpha") Or l.StartsWith("beta2")))
        Assert.Contains("<!alpha!> , <!beta!> , <!gamma!> ,0.8 ,  , 0.0001", lines("InputTemplate.txt"))
        Assert.Contains(" :NSQM/(Fmax^2)+((ED-EDm)/EDm)^2,minimize" & vbTab & vbTab & "//expression, type", lines("OutputVariables.txt"))
        Assert.Contains("lae 100 CalcolaEN.exe hd.txt hd.sqm", lines("script.bat"))
        ' script.bat cannot run here, so every individual is penalised and the best is one of them.
        Assert.Equal("Standard deviation: " & Double.MaxValue.ToString(), Said(0))
        Assert.Equal(AppDir & "\Optimization\Optimization_complete.jpg", chart)
        Assert.InRange(CDbl(table.Rows(14)(1)), 0.5, 1.5)
        Assert.InRange(CDbl(table.Rows(15)(1)), 0, 0.5)
        ' The value must be a whole number of 0.0001 steps: 0.0003 / 0.0001 gives 2.9999999…,
        ' rounded to 6 places that is 3, and Mod 1 is 0.
        Assert.Equal(0, Math.Round(CDbl(table.Rows(16)(1)) / 0.0001, 6) Mod 1)
        ' The chart lived in this folder, yet the folder is gone once the window is closed.
        Assert.False(IO.Directory.Exists(IO.Path.Combine(AppDir, "Optimization")))
    End Sub
End Class
