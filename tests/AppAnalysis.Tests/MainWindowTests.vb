Imports System.Net

''' <summary>
''' Tests share one main window, because ShowMain leaves an already visible main window as it is.
''' The tests that open module windows either close them or restart the program before returning, so
''' the next test starts from an empty MDI area. The GuiTest constructor also stops any modal
''' answers a test left waiting.
''' </summary>
Public Class MainWindowTests
    Inherits GuiTest

    <Fact>
    Public Sub StartShowsTitledMainWindow()
        ' With no arguments the main window starts with an empty command line.
        ShowMain()
        ' The check runs on the forms' thread, and Gui rethrows any assertion failure there as an
        ' exception on the test thread.
        Gui(Sub() Assert.Equal("So.ph.i. 4.63", Sophi.Forms.MainWindow.Text))
    End Sub

    <Fact>
    Public Sub ChooseCurveOpensEachModuleOnceWithItsDefaults()
        ShowMain()
        Gui(Sub()
                Dim main As MainWindow = Sophi.Forms.MainWindow
                ' Each menu item is paired with the title its window must carry, minus the "
                ' module" suffix that is added when the titles are compared.
                Dim items As New Dictionary(Of ToolStripMenuItem, String) From {
                    {main.AngleBracketMenuItem, "Angle bracket"}, {main.ScrewMenuItem, "Screw"},
                    {main.HoldDownMenuItem, "Hold-down"}, {main.DiagonalSpringMenuItem, "Diagonal"},
                    {main.MasonryShearMenuItem, "Masonry - shear"}, {main.MasonryFlexuralMenuItem, "Masonry - flexural"}}
                For Each item In items
                    ' The second click must not open another window; the count of exactly one on
                    ' the next lines proves that choosing an open curve reuses its window.
                    item.Key.PerformClick()
                    item.Key.PerformClick()
                    Dim windows = main.MdiChildren.Where(Function(f) f.Text = item.Value & " module").ToList()
                    Assert.Equal(1, windows.Count)
                    Dim module1 As AnalysisForm = windows(0)
                    ' A fresh module window has at least nine parameter rows, starts its data grid
                    ' with Kel and has no plotted curve.
                    Assert.True(module1.ParameterTable.Rows.Count >= 9)
                    Assert.Equal("Kel", module1.DataGrid.Rows(0).Cells(0).Value)
                    Assert.Empty(module1.GraphControl.GraphPane.CurveList)
                Next
                ' All six are still visible after the loop, so opening one module never closes
                ' another.
                Assert.Equal(6, main.MdiChildren.Count(Function(f) f.Visible))
                ' Closing every child leaves the MDI area empty for the tests that follow.
                For Each child In main.MdiChildren
                    child.Close()
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub CombosTileTwoWindowsOverThePanelAndCloseThem()
        ShowMain()
        Gui(Sub()
                Dim main As MainWindow = Sophi.Forms.MainWindow
                main.AngHdComboMenuItem.PerformClick()
                ' The titles are sorted, so the order in which the combo opens its pair does not
                ' matter.
                Assert.Equal({"Angle bracket module", "Hold-down module"}, main.MdiChildren.Select(Function(f) f.Text).OrderBy(Function(t) t))
                Assert.True(main.ComboPanel.Visible)
                ' Tiling must give the two windows different Left values.
                main.TileVerticalButton.PerformClick()
                Assert.NotEqual(main.HoldDownWindow.Left, main.AngleBracketWindow.Left)
                ' Combos switched without Close: the panel acts on the pair opened last.
                main.ScrewsComboMenuItem.PerformClick()
                ' DoEvents lets the swap to the new pair finish before the titles are read.
                Application.DoEvents()
                Assert.Equal({"Screw - Horizontal behaviour", "Screw - Vertical behaviour"}, main.MdiChildren.Select(Function(f) f.Text).OrderBy(Function(t) t))
                ' Both windows are set to the same Left first, so a different Left afterwards can
                ' only come from tiling.
                main.ScrewHorizontalWindow.Left = main.ScrewVerticalWindow.Left
                main.TileVerticalButton.PerformClick()
                Assert.NotEqual(main.ScrewHorizontalWindow.Left, main.ScrewVerticalWindow.Left)
                main.ScrewHorizontalWindow.Left = main.ScrewVerticalWindow.Left
                ' The menu item must tile the pair just as the panel's button does.
                main.TileVerticalMenuItem.PerformClick()
                Assert.NotEqual(main.ScrewHorizontalWindow.Left, main.ScrewVerticalWindow.Left)
                main.AngHdComboMenuItem.PerformClick()
                ' Choosing an open window's curve again keeps that window the one Close closes.
                main.HoldDownMenuItem.PerformClick()
                ' Close must close the whole pair and hide the combo panel.
                main.CloseButton.PerformClick()
                Application.DoEvents()
                Assert.Empty(main.MdiChildren)
                Assert.False(main.ComboPanel.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub PanelExportsTheComboInBothLayoutsAndSavesIt()
        ShowMain()
        ' GetTempFileName creates an empty file, and the export window's Save overwrites it.
        Dim saved As String = IO.Path.GetTempFileName()
        ' The contents are collected in click order: the Abaqus layout first, then the OpenSees
        ' layout.
        Dim shown As New List(Of String)
        Gui(Sub()
                Dim main As MainWindow = Sophi.Forms.MainWindow
                main.AngHdComboMenuItem.PerformClick()
                For Each button In {main.AbaqusButton, main.OpenSeesButton}
                    ' The answer is registered before the click, because PerformClick shows the
                    ' export window modally and returns only once it is closed; the answer's timer
                    ' ticks inside that modal loop.
                    OnModal(Sub(f)
                                Dim export As InpExportForm = f
                                shown.Add(export.ContentBox.Text)
                                export.CopyButton.PerformClick()
                                Assert.Equal(export.ContentBox.Text, Clipboard.GetText())
                                ' This answer is registered inside the export window's handler, so
                                ' it catches the save dialog that SaveButton opens on top of that
                                ' window.
                                Choose(export.SaveDialog, saved)
                                export.SaveButton.PerformClick()
                                ' OK closes the export window and lets button.PerformClick return,
                                ' so the loop can move on to the next button.
                                export.OkButton.PerformClick()
                            End Sub)
                    button.PerformClick()
                Next
                main.CloseButton.PerformClick()
            End Sub)
        ' abtemp.inp is compared with the OpenSees text, so the file holds the layout of the last
        ' export.
        Dim file As String = IO.File.ReadAllText(IO.Path.Combine(AppDir, "abtemp.inp"))
        Assert.Contains("** Angle bracket V.U1128b", shown(0))
        ' The same four values appear comma-separated in the Abaqus layout and space-separated in
        ' the OpenSees layout.
        Assert.Contains("18 , 18.6 , 2.6 , 40.25", shown(0))
        Assert.Contains("18  18.6  2.6  40.25", shown(1))
        ' Carriage returns are dropped, so that only the text is compared and not the line
        ' endings.
        Assert.Equal(file.Trim(), shown(1).Replace(vbCr, "").Trim())
        Assert.Equal(shown(1).Replace(vbCr, "").Trim(), IO.File.ReadAllText(saved).Trim())
    End Sub

    <Fact>
    Public Sub OptimizerSettingsEditRangesAndOkRewritesTheFile()
        ShowMain()
        ' This settings file sits in the install folder; its content is restored in Finally
        ' whether the test passes or fails.
        Dim path As String = IO.Path.Combine(AppDir, "InputVariablesMEM.txt")
        Dim original As String = IO.File.ReadAllText(path)
        Try
            For Each ok In {False, True}
                Gui(Sub()
                        OnModal(Sub(f)
                                    Dim settings As OptimizerSettingsForm = f
                                    settings.ParameterList.SelectedItem = "alpha"
                                    ' Only the first pass checks that alpha's minimum opens at
                                    ' 0.5.
                                    If Not ok Then Assert.Equal(0.5D, settings.MinNumericUpDown.Value)
                                    settings.MinNumericUpDown.Value = 0.7D
                                    ' Update stores the new minimum for the selected parameter
                                    ' before Ok or Cancel decides whether it is written.
                                    settings.UpdateButton.PerformClick()
                                    If ok Then settings.OkButton.PerformClick() Else settings.CancelButton.PerformClick()
                                End Sub)
                        Sophi.Forms.MainWindow.GeneticOptimizerMenuItem.PerformClick()
                    End Sub)
                Assert.Equal(Not ok, IO.File.ReadAllText(path) = original)
            Next
            ' After OK the alpha line carries 0.7 as its first value, and the other parameters,
            ' such as beta2, are still written.
            Assert.Contains("alpha: 0.7,1.5,0.1", IO.File.ReadAllLines(path))
            Assert.Contains("beta2: 0.01,0.5,0.01", IO.File.ReadAllLines(path))
        Finally
            IO.File.WriteAllText(path, original)
        End Try
    End Sub

    <Fact>
    Public Sub InfoShowsTheBuildVersion()
        ShowMain()
        Dim version As String = Nothing
        Gui(Sub()
                OnModal(Sub(f)
                            ' The version is copied out before Close, since the label is not read
                            ' after the window is gone.
                            version = CType(f, AboutForm).VersionLabel.Text
                            f.Close()
                        End Sub)
                Sophi.Forms.MainWindow.AboutMenuItem.PerformClick()
            End Sub)
        ' The expected text comes from the executable's last write time; a build written at 14:05
        ' gives a suffix of "-1405".
        Dim built As Date = IO.File.GetLastWriteTime(IO.Path.Combine(AppDir, "AppAnalysis.exe"))
        Assert.Equal("version " & built.ToString("yyyyMMdd") & "-" & built.ToString("HHmm"), version)
    End Sub

    <Fact>
    Public Sub CheckUpdatesComparesTheServedVersion()
        ShowMain()
        ' Said is cleared, so only the three answers of this test are compared, in the order they
        ' came.
        Said.Clear()
        ' Each check registers a No answer before the click, because the message box that the
        ' click opens is modal.
        Dim check = Sub() Gui(Sub()
                                  Reply(DialogResult.No)
                                  Sophi.Forms.MainWindow.CheckUpdatesMenuItem.PerformClick()
                              End Sub)
        ' The first check has no server to reach, which gives the connection error message.
        check()
        ' Random.Next excludes its upper bound, so the port falls between 20000 and 39999.
        Dim port As Integer = New Random().Next(20000, 40000)
        Dim server As New HttpListener
        ' The "+" prefix makes the listener accept the request whatever host name it carries.
        server.Prefixes.Add("http://+:" & port & "/")
        server.Start()
        ' The program's web requests go through this proxy, so they reach the listener in place of
        ' the real server.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & port & "/")
        Try
            ' "4.70" is newer than the 4.63 in the title, which brings the offer to update; "4.63"
            ' is equal, which gives the no-update message.
            For Each served In {"4.70", "4.63"}
                ' One context is armed per round, and the callback answers that single request
                ' with the served version.
                server.BeginGetContext(Sub(r)
                                           Dim c = server.EndGetContext(r)
                                           Dim body = Text.Encoding.ASCII.GetBytes(served)
                                           c.Response.OutputStream.Write(body, 0, body.Length)
                                           c.Response.Close()
                                       End Sub, Nothing)
                check()
            Next
        Finally
            ' The proxy is reset, so later requests are not sent to a stopped listener.
            WebRequest.DefaultWebProxy = Nothing
            server.Stop()
            ' The check leaves currentVersion.txt in the install folder, and it is removed here.
            IO.File.Delete(IO.Path.Combine(AppDir, "currentVersion.txt"))
        End Try
        Assert.Equal({"Connection error - please try again", "New version available. Do you want to get it?", "You have the last version available! No update needed."}, Said)
    End Sub

    <Fact>
    Public Sub CommandLineOpensASphFileOrRunsAListAndExitCloses()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "sophi-commandline")
        IO.Directory.CreateDirectory(dir)
        Dim sph As String = IO.Path.Combine(dir, "saved.sph")
        IO.File.WriteAllLines(sph, {"Hold-down", "test.csv", "no", "31", "63.6", "3.3", "125.25", "-1", "4", "0.54", "0.74", "34.55", "0.8", "-110", "4", "0.15", "0.25", "1", "0", "0.000257", "0.8", "0", "0.0001", "40", "-10", "150", "-150"})
        Dim screwSph As String = IO.Path.Combine(dir, "screw.sph")
        IO.File.WriteAllLines(screwSph, {"Screw", "screw.csv", "no", "2.5", "18.6", "0.3", "25", "-1.2", "4", "0.54", "0.79", "34", "0.3", "0.6", "1", "0", "0.000505", "0", "0.0001", "0.0001", "0.8", "40", "-40", "30", "-30"})
        Dim list As String = IO.Path.Combine(dir, "list.txt")
        ' The CSV is copied beside the list, because the list's file names are resolved against
        ' the list's own folder, as the expected missing-file message shows.
        IO.File.Copy(IO.Path.Combine(Root, "tests", "AppAnalysis.Tests", "data", "bracket-cycles.csv"), IO.Path.Combine(dir, "bracket-cycles.csv"), True)
        ' The list has a row whose file is missing, an empty row, and an angle bracket row; only
        ' the missing file may produce a message.
        IO.File.WriteAllLines(list, {"hd,missing.csv", "", "ang,bracket-cycles.csv"})
        ' restart answers the exit prompt with No, checks that the old window is disposed, clears
        ' Said and registers an OK for the first modal window the new start opens. ShowMain then
        ' proceeds, because the old main window is no longer visible.
        Dim restart = Sub(args As String())
                          Gui(Sub()
                                  Dim old As MainWindow = Sophi.Forms.MainWindow
                                  Reply(DialogResult.No)
                                  old.ExitMenuItem.PerformClick()
                                  Assert.True(old.IsDisposed)
                                  Said.Clear()
                                  Reply()
                              End Sub)
                          ShowMain(args)
                      End Sub
        ' Started on a comma-decimal locale, the program still writes "." decimals. The locale is set
        ' in the same step as the start, as a culture set on the test thread flows into every step.
        Gui(Sub()
                Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
                ' The culture is changed on the forms' thread inside this step and restored at its
                ' end.
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
                Reply(DialogResult.No)
                Sophi.Forms.MainWindow.ExitMenuItem.PerformClick()
                ShowMain(sph)
                ' This answers the code window that the click on the next line shows modally.
                Reply()
                Sophi.Forms.MainWindow.HoldDownWindow.AbaqusCodeMenuItem.PerformClick()
                Threading.Thread.CurrentThread.CurrentCulture = culture
            End Sub)
        ' The comma-decimal locale does not change the output: the values are written with "."
        ' decimals.
        Assert.Contains("31 , 63.6 , 3.3 , 125.25 , ", IO.File.ReadAllText(IO.Path.Combine(AppDir, "abtemp.inp")))
        restart({sph})
        Gui(Sub()
                Dim module1 As AnalysisForm = Sophi.Forms.MainWindow.HoldDownWindow
                Assert.Equal("Hold-down module - test.csv", module1.Text)
                Assert.Equal(31.0, module1.ParameterTable.Rows(0)(1))
                Assert.Equal(-150D, module1.YMinInput.Value)
            End Sub)
        restart({screwSph})
        Gui(Sub()
                Dim module1 As AnalysisForm = Sophi.Forms.MainWindow.ScrewHorizontalWindow
                Assert.Equal("Screw module - screw.csv", module1.Text)
                Assert.Equal(2.5, module1.ParameterTable.Rows(0)(1))
            End Sub)
        restart({list})
        ' Only the missing file produced a message, and the OK registered in restart answered it.
        Assert.Equal({"Cannot find file " & dir & "\missing.csv"}, Said)
        Gui(Sub()
                Dim module1 As AnalysisForm = Sophi.Forms.MainWindow.AngleBracketWindow
                Assert.Equal("Angle bracket module - bracket-cycles.csv", module1.Text)
                ' Kel differs from the angle bracket default of 18, so running the list changed
                ' the module's parameters.
                Assert.NotEqual(18.0, module1.ParameterTable.Rows(0)(1))
                ' The failed hold-down row opened no hold-down window.
                Assert.Null(Sophi.Forms.MainWindow.HoldDownWindow)
            End Sub)
        ' The restart with no arguments leaves a plain main window for later tests before the
        ' folder is deleted.
        restart({})
        IO.Directory.Delete(dir, True)
    End Sub
End Class
