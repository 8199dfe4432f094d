''' <summary>
''' Hosts the analysis windows of several connector models as MDI children of one main form. Each
''' window is opened by a handler that sets the shared CurveName and plot limits just before
''' ShowChildWindow shows it maximized. At load the number culture is pinned, and two file
''' extensions are registered when running as administrator. A file named on the command line is
''' either loaded into the window its first line names (".sph") or read as a batch list of
''' "kind,file" lines, each of which opens a window, imports the file and runs the analysis. Two
''' combo layouts tile a pair of windows and show ComboPanel, and CurrentModel records which pair so
''' that tiling, closing and the two abtemp.inp writers pick the right windows.
''' </summary>
Public Class MainWindow
    ''' <summary>
    ''' Compared as a number with the first line of the downloaded version file, so 4.63 against 4.7
    ''' offers an update while 4.63 against 4.63 does not.
    ''' </summary>
    Public AppVersion As Double
    ''' <summary>
    ''' Written after "V." in each section header of the commented abtemp.inp layout.
    ''' </summary>
    Public VersionCode As String
    ''' <summary>
    ''' The date and time of the build, read off the program file that the build wrote.
    ''' </summary>
    Public ReadOnly Property compilationDATE() As String
        Get
            ' Uses the local last-write time of the running assembly's file, so copying or
            ' touching that file changes the value; the result is eight digits: year, month, day.
            Return IO.File.GetLastWriteTime(Reflection.Assembly.GetExecutingAssembly().Location).ToString("yyyyMMdd")
        End Get
    End Property
    ''' <summary>
    ''' Same source as compilationDATE, giving the hour in 24-hour form and then the minutes, as
    ''' four digits.
    ''' </summary>
    Public ReadOnly Property compilationTIME() As String
        Get
            Return IO.File.GetLastWriteTime(Reflection.Assembly.GetExecutingAssembly().Location).ToString("HHmm")
        End Get
    End Property
    ''' <summary>
    ''' WinForms needs a single-threaded apartment on the UI thread; Main runs the message loop on
    ''' the project's default MainWindow instance, which is the form handled below.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(My.Forms.MainWindow)
    End Sub
    ''' <summary>
    ''' Set by each window opener just before ShowChildWindow, which skips showing a window when an
    ''' open child's title already contains this name.
    ''' </summary>
    Public CurveName As String
    ''' <summary>
    ''' Set only by the two combo handlers. VB compares a Nothing string as "", so before either
    ''' combo has run every test against "Screws" takes the angle bracket and hold-down branch.
    ''' </summary>
    Public CurrentModel As String
    ''' <summary>
    ''' All four limits are overwritten by every opener, so they hold the values of the opener that
    ''' ran last: x -20..20 and y -50..50 for angle bracket, diagonal and masonry; x -10..40 and y
    ''' -150..150 for hold-down; x -40..40 and y -30..30 for screws.
    ''' </summary>
    Public PlotXMin As Double
    Public PlotXMax As Double
    Public PlotYMin As Double
    Public PlotYMax As Double
    ''' <summary>
    ''' Each reference stays Nothing until its opener runs. It is replaced by a new form unless the
    ''' current one is still visible, and CloseButton_Click resets the combo pairs to Nothing. A
    ''' form the user closed stays referenced but is no longer Visible.
    ''' </summary>
    Public HoldDownWindow As AnalysisForm
    Public AngleBracketWindow As AnalysisForm
    Public ScrewHorizontalWindow As AnalysisForm
    Public DiagonalSpringWindow As AnalysisForm
    Public ScrewVerticalWindow As AnalysisForm
    Public MasonryShearWindow As AnalysisForm
    Public MasonryFlexuralWindow As AnalysisForm
    ''' <summary>
    ''' Holds every line of the command-line file, blank ones included; only the batch branch of the
    ''' Load handler reads it.
    ''' </summary>
    Private inputLines As List(Of String) = New List(Of String)
    Public LineIndex As Integer = 0
    ''' <summary>
    ''' Returns True only when the current Windows identity is in the built-in Administrators role.
    ''' Under User Account Control with an unelevated token, the role check fails even for an
    ''' administrator account.
    ''' </summary>
    Public Function IsAdministrator() As Boolean
        Dim ia As Boolean = False
        ' The principal policy must be set before CurrentPrincipal is read; otherwise the thread
        ' carries a generic principal and the cast below throws.
        System.AppDomain.CurrentDomain.SetPrincipalPolicy(System.Security.Principal.PrincipalPolicy.WindowsPrincipal)
        Dim wp As System.Security.Principal.WindowsPrincipal = CType(System.Threading.Thread.CurrentPrincipal, System.Security.Principal.WindowsPrincipal)
        If wp.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator) = True Then ia = True
        Return ia
    End Function

    ''' <summary>
    ''' Does nothing without administrator rights; when it does run, it overwrites both registry
    ''' keys on every start.
    ''' </summary>
    Public Sub RegisterFileType(ByVal Ext As String)
        If IsAdministrator() Then
            ' The extension key's default value names a class key spelled like the extension
            ' itself, so ".sph" points to "sph".
            My.Computer.Registry.ClassesRoot.CreateSubKey("." & Ext).SetValue("", Ext, Microsoft.Win32.RegistryValueKind.String)
            ' The open command is the quoted program path followed by a quoted "%l". The shell
            ' replaces "%l" with the opened file's path, which then arrives as the first
            ' command-line argument read by the Load handler.
            My.Computer.Registry.ClassesRoot.CreateSubKey(Ext & "\shell\open\command").SetValue("", """" & Application.ExecutablePath & """ ""%l"" ", Microsoft.Win32.RegistryValueKind.String)
        End If
    End Sub

    Private Sub Form1_Open(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The culture is pinned to "." decimals and no group separator. CDbl on the downloaded
        ' version and every number written to abtemp.inp then read and write the same way on any
        ' locale: the thread's culture is set too, which Mono's Application.CurrentCulture leaves.
        ' This must run before any of that parsing or writing.
        Application.CurrentCulture = New System.Globalization.CultureInfo("EN-US")
        Application.CurrentCulture.NumberFormat.NumberDecimalSeparator = "."
        Application.CurrentCulture.NumberFormat.NumberGroupSeparator = ""
        Threading.Thread.CurrentThread.CurrentCulture = Application.CurrentCulture
        ' Both values are fixed here rather than read from the assembly; AppVersion drives the
        ' update check and VersionCode the export headers.
        AppVersion = 4.63
        VersionCode = "U1128b"
        Me.Text = "So.ph.i. " & AppVersion
        ' Of the two registered extensions only ".sph" takes the load path below, so an ".spb"
        ' file opened from the shell is read as a batch list.
        RegisterFileType("sph")
        RegisterFileType("spb")
        Dim d As String = ""
        Dim ext As String = ""
        ' Only the first argument is used. With none, ext stays "" and inputLines stays empty, so
        ' both branches below do nothing.
        If My.Application.CommandLineArgs.Count > 0 Then
            inputLines.Clear()
            ' A bare file name has an empty directory, and batch entries are then looked up in the
            ' application folder.
            d = IO.Path.GetDirectoryName(My.Application.CommandLineArgs(0))
            If d = "" Then d = My.Application.Info.DirectoryPath
            ext = IO.Path.GetExtension(My.Application.CommandLineArgs(0))
            ' The reader picks the encoding from a byte order mark when the file has one.
            Dim sR As New IO.StreamReader(My.Application.CommandLineArgs(0), True)
            Do Until sR.Peek = -1
                inputLines.Add(sR.ReadLine())   ' add item
            Loop
            sR.Close()
        End If

        ' Showing the main window inside Load puts it on screen before the child windows below are
        ' opened and their analyses run.
        Me.Show()

        ' The extension test ignores case, so ".SPH" also loads; any other extension, or none,
        ' takes the batch branch.
        If ext.ToLower = ".sph" Then
            ' The file is opened a second time only to read its first line. That line must equal
            ' one of five titles exactly, case and spacing included; any other first line, or an
            ' empty file, opens nothing.
            Dim sR2 As New IO.StreamReader(My.Application.CommandLineArgs(0), True)
            Dim g As String
            g = sR2.ReadLine()
            sR2.Close()
            If g = "Angle bracket" Then
                ' Each branch opens its window through the same handler as the menu, then loads
                ' the whole file into that new window; there is no branch for the diagonal model.
                Me.AngleBracketMenuItem_Click(Me, EventArgs.Empty)
                Me.AngleBracketWindow.LoadFile(My.Application.CommandLineArgs(0))
            ElseIf g = "Hold-down" Then
                Me.HoldDownMenuItem_Click(Me, EventArgs.Empty)
                Me.HoldDownWindow.LoadFile(My.Application.CommandLineArgs(0))
            ElseIf g = "Screw" Then
                Me.OpenScrewWindow()
                Me.ScrewHorizontalWindow.LoadFile(My.Application.CommandLineArgs(0))
            ElseIf g = "Masonry - shear" Then
                Me.MasonryShearMenuItem_Click(Me, EventArgs.Empty)
                Me.MasonryShearWindow.LoadFile(My.Application.CommandLineArgs(0))
            ElseIf g = "Masonry - flexural" Then
                Me.MasonryFlexuralMenuItem_Click(Me, EventArgs.Empty)
                Me.MasonryFlexuralWindow.LoadFile(My.Application.CommandLineArgs(0))
            End If

        Else
            For lineNo As Integer = 0 To inputLines.Count - 1
                ' A line with no comma, such as a blank one, is skipped. The file name is used
                ' exactly as written after the first comma, spaces included, and anything after a
                ' second comma is dropped.
                Dim s As String() = inputLines.Item(lineNo).Split(",".ToCharArray)
                If s.Length < 2 Then Continue For
                ' The path is built by plain concatenation: with d as D:\runs and the line
                ' "hd,test1.txt", the file checked is D:\runs\test1.txt. A missing file is
                ' reported and the loop moves on, and the first field is compared exactly, so "HD"
                ' or an unknown kind is skipped without a message.
                If System.IO.File.Exists(d + "\" + s(1)) = False Then
                    MsgBox("Cannot find file " & d + "\" + s(1), vbCritical, Me.Text)
                ElseIf s(0) = "ang" Then
                    ' If the angle bracket window is already visible the handler returns at once.
                    ' A second "ang" line therefore reuses that window: it gets the new file name,
                    ' fresh tables and another run.
                    Me.AngleBracketMenuItem_Click(Me, EventArgs.Empty)
                    ' Each kind takes the same four steps in this order: the file name goes into
                    ' the import dialog's FileName without showing the dialog, the tables are
                    ' initialised, the calibrate button text is set and the analysis is run.
                    Me.AngleBracketWindow.SecondImportDialog.FileName = d + "\" + s(1)
                    Me.AngleBracketWindow.InitializeTables()
                    Me.AngleBracketWindow.CalibrateButton.Text = "Auto-calib.(m)"
                    Me.AngleBracketWindow.RunAnalysis()
                ElseIf s(0) = "hd" Then
                    Me.HoldDownMenuItem_Click(Me, EventArgs.Empty)
                    Me.HoldDownWindow.SecondImportDialog.FileName = d + "\" + s(1)
                    Me.HoldDownWindow.InitializeTables()
                    Me.HoldDownWindow.CalibrateButton.Text = "Auto-calib.(m)"
                    Me.HoldDownWindow.RunAnalysis()
                ElseIf s(0) = "screw" Then
                    Me.OpenScrewWindow()
                    Me.ScrewHorizontalWindow.SecondImportDialog.FileName = d + "\" + s(1)
                    Me.ScrewHorizontalWindow.InitializeTables()
                    Me.ScrewHorizontalWindow.CalibrateButton.Text = "Auto-calib.(m)"
                    Me.ScrewHorizontalWindow.RunAnalysis()
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' CurveName and the plot limits are set before ShowChildWindow, which uses CurveName for its
    ''' duplicate check. The window reference is replaced unless that window is still open.
    ''' </summary>
    Private Sub AngleBracketMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AngleBracketMenuItem.Click
        ' Exits while the current window is still visible, so repeated clicks keep a single angle
        ' bracket window; a window the user closed fails this test and is replaced.
        If AngleBracketWindow IsNot Nothing AndAlso AngleBracketWindow.Visible Then Exit Sub
        Me.CurveName = "Angle bracket"

        AngleBracketWindow = New AnalysisForm
        AngleBracketWindow.MdiParent = Me
        Me.PlotXMin = -20
        Me.PlotXMax = 20
        Me.PlotYMin = -50
        Me.PlotYMax = 50
        ShowChildWindow(AngleBracketWindow, False)
    End Sub
    ''' <summary>
    ''' Shows pform maximized. With ismax False it first returns without showing anything when any
    ''' open MDI child's title contains CurveName as a substring. OpenVerticalScrewWindow passes
    ''' True because it uses the curve name "Screw", as the horizontal screw window does.
    ''' </summary>
    Public Sub ShowChildWindow(ByVal pform As Form, Optional ByVal ismax As Boolean = False)
        If ismax = False Then
            For Each frm As Form In Me.MdiChildren
                If frm.Text.Contains(Me.CurveName) Then
                    Exit Sub
                End If
            Next
        End If
        ' With layout suspended, the menu strip is hidden and shown again after the maximized
        ' child appears, so it lays itself out anew with that child in place.
        Me.MainMenuStrip.SuspendLayout()
        ' Every child opens maximized; the combo handlers tile the windows afterwards with
        ' LayoutMdi.
        pform.WindowState = FormWindowState.Maximized
        pform.Show()
        Me.MainMenuStrip.Visible = False
        Me.MainMenuStrip.Visible = True
        Me.MainMenuStrip.ResumeLayout()
    End Sub
    ''' <summary>
    ''' The menu and both startup paths go through OpenScrewWindow, so the screw window opens the
    ''' same way from each.
    ''' </summary>
    Private Sub ScrewMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScrewMenuItem.Click
        Me.OpenScrewWindow()
    End Sub
    Private Sub HoldDownMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HoldDownMenuItem.Click
        ' Same pattern as the angle bracket opener, with the hold-down curve name and its wider
        ' plot limits.
        If HoldDownWindow IsNot Nothing AndAlso HoldDownWindow.Visible Then Exit Sub
        Me.CurveName = "Hold-down"

        HoldDownWindow = New AnalysisForm
        HoldDownWindow.MdiParent = Me
        Me.PlotXMin = -10
        Me.PlotXMax = 40
        Me.PlotYMin = -150
        Me.PlotYMax = 150
        ShowChildWindow(HoldDownWindow, False)
    End Sub
    Private Sub HelpMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpMenuItem.Click
        ' The help file is opened from the application folder with the shell's default handler for
        ' its type.
        System.Diagnostics.Process.Start(IO.Path.Combine(My.Application.Info.DirectoryPath, "help.pdf"))
    End Sub

    Private Sub AboutMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutMenuItem.Click
        My.Forms.AboutForm.ShowDialog()
    End Sub
    ''' <summary>
    ''' Uses the angle bracket plot limits. Neither startup path opens this window, and neither
    ''' abtemp.inp writer exports it.
    ''' </summary>
    Private Sub DiagonalSpringMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DiagonalSpringMenuItem.Click
        If DiagonalSpringWindow IsNot Nothing AndAlso DiagonalSpringWindow.Visible Then Exit Sub
        Me.CurveName = "Diagonal"

        DiagonalSpringWindow = New AnalysisForm
        DiagonalSpringWindow.MdiParent = Me
        Me.PlotXMin = -20
        Me.PlotXMax = 20
        Me.PlotYMin = -50
        Me.PlotYMax = 50
        ShowChildWindow(DiagonalSpringWindow, False)
    End Sub
    Private Sub MainWindow_Closing(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closing
        ' MdiChildren returns an array, so closing children inside the loop does not disturb the
        ' iteration; all children are closed before the main form is disposed.
        For Each childForm As Form In Me.MdiChildren
            childForm.Close()
        Next
        Me.Dispose()
    End Sub
    Private Sub CheckUpdatesMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckUpdatesMenuItem.Click
        Dim versionS As IO.StreamReader
        Dim remoteVersion As Double
        Dim outFile As String = "currentVersion.txt"
        ' The wait cursor is reset in each of the three outcomes below: a download error, either
        ' answer to the prompt, or no update needed.
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim My_NewWebClient = New System.Net.WebClient
            ' The download overwrites currentVersion.txt in the application folder; any exception
            ' here, such as a missing connection, shows a message and ends the check.
            My_NewWebClient.DownloadFile("http://updates.sophi.example/currentVersion.txt", My.Application.Info.DirectoryPath & "\currentVersion.txt")
        Catch ex As Exception
            MsgBox("Connection error - please try again")
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try
        versionS = New IO.StreamReader(My.Application.Info.DirectoryPath & "\currentVersion.txt")
        ' Only the first line is read. CDbl parses it with the "." decimal culture pinned in the
        ' Load handler, so "4.7" reads as 4.7 on any locale.
        remoteVersion = CDbl(versionS.ReadLine)
        versionS.Close()
        If AppVersion < remoteVersion Then
            ' Only Yes opens the download page with the shell's default handler; No and Cancel
            ' just restore the cursor.
            If (MsgBox("New version available. Do you want to get it?", MsgBoxStyle.YesNoCancel, "Update") = MsgBoxResult.Yes) Then
                System.Diagnostics.Process.Start("http://updates.sophi.example/download")
                Me.Cursor = Cursors.Default
            Else
                Me.Cursor = Cursors.Default
            End If
        Else
            Me.Cursor = Cursors.Default
            MsgBox("You have the last version available! No update needed.")
            Exit Sub
        End If
    End Sub
    Private Sub AngHdComboMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AngHdComboMenuItem.Click

        ' Children are closed from the last index down, so the indices of those not yet closed
        ' stay valid as the collection shrinks.
        For i As Integer = Me.MdiChildren.Length - 1 To 0 Step -1
            Me.MdiChildren(i).Close()
        Next i
        ' Both fields now hold closed forms, so each handler creates a new window: hold-down opens
        ' first, then angle bracket.
        Me.HoldDownMenuItem_Click(Me, EventArgs.Empty)
        Me.AngleBracketMenuItem_Click(Me, EventArgs.Empty)
        ' After tiling, each window is shortened by ComboPanel's height; for example, a 600-pixel
        ' tiled height with an 80-pixel panel leaves 520.
        Me.LayoutMdi(MdiLayout.TileVertical)
        Me.HoldDownWindow.Height = Me.HoldDownWindow.Height - Me.ComboPanel.Height
        Me.AngleBracketWindow.Height = Me.AngleBracketWindow.Height - Me.ComboPanel.Height

        ' CurrentModel and the panel are set last, once both windows exist, and they tell the
        ' tile, close and save code which pair to use.
        Me.CurrentModel = "AngHd"
        Me.ComboPanel.Visible = True
    End Sub
    Private Sub ExitMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitMenuItem.Click
        Me.Close()
    End Sub
    Private Sub CloseButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        ' The panel is hidden before any window closes, so it disappears even if closing throws;
        ' an exception from the first window skips the lines after it.
        Me.ComboPanel.Visible = False
        Try
            ' CurrentModel, set by the last combo opened, tells the screws combo apart from the
            ' Ang-Hd combo. Exceptions from a window the user already closed are ignored.
            If Me.CurrentModel <> "Screws" Then
                Me.HoldDownWindow.Close()
                Me.HoldDownWindow = Nothing
                Me.AngleBracketWindow.Close()
                Me.AngleBracketWindow = Nothing
            Else
                Me.ScrewVerticalWindow.Close()
                Me.ScrewVerticalWindow = Nothing
                Me.ScrewHorizontalWindow.Close()
                Me.ScrewHorizontalWindow = Nothing
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Re-tiles and shortens the current pair by the panel height again, choosing the pair from
    ''' CurrentModel in the same way as CloseButton_Click.
    ''' </summary>
    Private Sub TileVerticalButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileVerticalButton.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
        If Me.CurrentModel <> "Screws" Then
            Me.HoldDownWindow.Height = Me.HoldDownWindow.Height - Me.ComboPanel.Height
            Me.AngleBracketWindow.Height = Me.AngleBracketWindow.Height - Me.ComboPanel.Height
        Else
            Me.ScrewHorizontalWindow.Height = Me.ScrewHorizontalWindow.Height - Me.ComboPanel.Height
            Me.ScrewVerticalWindow.Height = Me.ScrewVerticalWindow.Height - Me.ComboPanel.Height
        End If

    End Sub
    ''' <summary>
    ''' Tiles without shortening any window, unlike the combo panel's tile button.
    ''' </summary>
    Private Sub TileVerticalMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileVerticalMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub
    Private Sub AbaqusButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbaqusButton.Click
        ' Both export buttons set the same TitleSuffix; they differ only in the layout of
        ' abtemp.inp they write before the dialog opens.
        My.Forms.InpExportForm.TitleSuffix = "Composite spring"
        ' TitleSuffix is set and abtemp.inp is written and closed before the modal export dialog opens.
        Me.SaveInputFile()
        My.Forms.InpExportForm.ShowDialog()
    End Sub
    Private Sub ScrewsComboMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScrewsComboMenuItem.Click
        Dim i As Int32
        ' Closed from the last index down, as in the angle bracket and hold-down combo.
        For i = Me.MdiChildren.Length - 1 To 0 Step -1
            Me.MdiChildren(i).Close()
        Next i
        Try
            ' If opening either window throws, the message is shown and the handler stops before
            ' tiling, so the panel stays hidden and CurrentModel keeps its earlier value.
            Me.OpenScrewWindow()
            Me.OpenVerticalScrewWindow()

        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
        ' Both titles are set after the windows are shown and tiled; CurrentModel then becomes
        ' "Screws", so tiling, closing and saving use the screw pair.
        Me.LayoutMdi(MdiLayout.TileVertical)
        Me.ScrewHorizontalWindow.Height = Me.ScrewHorizontalWindow.Height - Me.ComboPanel.Height
        Me.ScrewHorizontalWindow.Text = "Screw - Horizontal behaviour"
        Me.ScrewVerticalWindow.Height = Me.ScrewVerticalWindow.Height - Me.ComboPanel.Height
        Me.ScrewVerticalWindow.Text = "Screw - Vertical behaviour"
        Me.CurrentModel = "Screws"
        Me.ComboPanel.Visible = True
    End Sub

    ''' <summary>
    ''' Has no visibility check and always creates a new window, replacing any earlier one. Passing
    ''' ismax True skips the title check on the curve name "Screw". The plot limits are the same as
    ''' the horizontal screw window's.
    ''' </summary>
    Public Sub OpenVerticalScrewWindow()
        Me.CurveName = "Screw"

        ScrewVerticalWindow = New AnalysisForm
        ScrewVerticalWindow.MdiParent = Me
        Me.PlotXMin = -40
        Me.PlotXMax = 40
        Me.PlotYMin = -30
        Me.PlotYMax = 30
        ShowChildWindow(ScrewVerticalWindow, True)
    End Sub
    Public Sub OpenScrewWindow()
        ' Keeps the existing horizontal window while it is visible, so a later ".sph" screw load
        ' or "screw" batch line goes into that same window.
        If Me.ScrewHorizontalWindow IsNot Nothing AndAlso Me.ScrewHorizontalWindow.Visible Then Exit Sub
        Me.CurveName = "Screw"
        Me.ScrewHorizontalWindow = New AnalysisForm
        Me.ScrewHorizontalWindow.MdiParent = Me
        Me.PlotXMin = -40
        Me.PlotXMax = 40
        Me.PlotYMin = -30
        Me.PlotYMax = 30
        ShowChildWindow(Me.ScrewHorizontalWindow, False)
    End Sub
    ''' <summary>
    ''' Overwrites abtemp.inp in the application folder with a commented layout. Each window gets a
    ''' "** name V.code" header and a "** " line, then pairs of lines: the "**" line carries column
    ''' 0 of some rows, the next line column 1 of the same rows, joined by " , ". Both windows of
    ''' the pair must exist, with rows up to 17 for screws, 19 for angle bracket and 18 for
    ''' hold-down.
    ''' </summary>
    Public Sub SaveInputFile()
        Dim writefile As New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "\abtemp.inp")

        ' Only "Screws" selects the screw pair; "AngHd" and Nothing both write angle bracket
        ' first, then hold-down.
        If Me.CurrentModel = "Screws" Then
            writefile.WriteLine("** Horizontal Screw V." & VersionCode)
            writefile.WriteLine("** ")
            writefile.WriteLine("** " & ScrewHorizontalWindow.ParameterTable.Rows(0).Item(0) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(1).Item(0) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(2).Item(0) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(3).Item(0) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(4).Item(0) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(5).Item(0) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(6).Item(0) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(7).Item(0) & " , ")
            writefile.WriteLine(ScrewHorizontalWindow.ParameterTable.Rows(0).Item(1) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(1).Item(1) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(2).Item(1) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(3).Item(1) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(4).Item(1) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(5).Item(1) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(6).Item(1) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(7).Item(1) & " , ")
            ' Rows 8 to 13 are followed by row 17 and then row 14; rows 15 and 16 are not written
            ' for screws.
            writefile.WriteLine("** " & ScrewHorizontalWindow.ParameterTable.Rows(8).Item(0) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(9).Item(0) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(10).Item(0) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(11).Item(0) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(12).Item(0) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(13).Item(0) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(17).Item(0) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(14).Item(0) & " , ")
            writefile.WriteLine(ScrewHorizontalWindow.ParameterTable.Rows(8).Item(1) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(9).Item(1) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(10).Item(1) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(11).Item(1) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(12).Item(1) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(13).Item(1) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(17).Item(1) & " , " & ScrewHorizontalWindow.ParameterTable.Rows(14).Item(1) & " , ")
            writefile.WriteLine("** Vertical Screw V." & VersionCode)
            writefile.WriteLine("** ")
            writefile.WriteLine("** " & ScrewVerticalWindow.ParameterTable.Rows(0).Item(0) & " , " & ScrewVerticalWindow.ParameterTable.Rows(1).Item(0) & " , " & ScrewVerticalWindow.ParameterTable.Rows(2).Item(0) & " , " & ScrewVerticalWindow.ParameterTable.Rows(3).Item(0) & " , " & ScrewVerticalWindow.ParameterTable.Rows(4).Item(0) & " , " & ScrewVerticalWindow.ParameterTable.Rows(5).Item(0) & " , " & ScrewVerticalWindow.ParameterTable.Rows(6).Item(0) & " , " & ScrewVerticalWindow.ParameterTable.Rows(7).Item(0) & " , ")
            writefile.WriteLine(ScrewVerticalWindow.ParameterTable.Rows(0).Item(1) & " , " & ScrewVerticalWindow.ParameterTable.Rows(1).Item(1) & " , " & ScrewVerticalWindow.ParameterTable.Rows(2).Item(1) & " , " & ScrewVerticalWindow.ParameterTable.Rows(3).Item(1) & " , " & ScrewVerticalWindow.ParameterTable.Rows(4).Item(1) & " , " & ScrewVerticalWindow.ParameterTable.Rows(5).Item(1) & " , " & ScrewVerticalWindow.ParameterTable.Rows(6).Item(1) & " , " & ScrewVerticalWindow.ParameterTable.Rows(7).Item(1) & " , ")
            writefile.WriteLine("** " & ScrewVerticalWindow.ParameterTable.Rows(8).Item(0) & " , " & ScrewVerticalWindow.ParameterTable.Rows(9).Item(0) & " , " & ScrewVerticalWindow.ParameterTable.Rows(10).Item(0) & " , " & ScrewVerticalWindow.ParameterTable.Rows(11).Item(0) & " , " & ScrewVerticalWindow.ParameterTable.Rows(12).Item(0) & " , " & ScrewVerticalWindow.ParameterTable.Rows(13).Item(0) & " , " & ScrewVerticalWindow.ParameterTable.Rows(17).Item(0) & " , " & ScrewVerticalWindow.ParameterTable.Rows(14).Item(0) & " , ")
            writefile.WriteLine(ScrewVerticalWindow.ParameterTable.Rows(8).Item(1) & " , " & ScrewVerticalWindow.ParameterTable.Rows(9).Item(1) & " , " & ScrewVerticalWindow.ParameterTable.Rows(10).Item(1) & " , " & ScrewVerticalWindow.ParameterTable.Rows(11).Item(1) & " , " & ScrewVerticalWindow.ParameterTable.Rows(12).Item(1) & " , " & ScrewVerticalWindow.ParameterTable.Rows(13).Item(1) & " , " & ScrewVerticalWindow.ParameterTable.Rows(17).Item(1) & " , " & ScrewVerticalWindow.ParameterTable.Rows(14).Item(1) & " , ")
            ' The five main-window values follow both screw windows in the order of this label
            ' line, with StaticCoefficientBox under Kfriction and K3 last.
            writefile.WriteLine("**  Kfriction, Cdynamic, Eps, Res, K3")
            writefile.WriteLine(Me.StaticCoefficientBox.Value & " , " & Me.DynamicCoefficientBox.Value & " , " & Me.EpsilonBox.Value & " , " & Me.ResBox.Value & " , " & Me.K3Box.Value)
            writefile.WriteLine("** ")
        Else
            writefile.WriteLine("** Angle bracket V." & VersionCode)
            writefile.WriteLine("** ")
            writefile.WriteLine("** " & AngleBracketWindow.ParameterTable.Rows(0).Item(0) & " , " & AngleBracketWindow.ParameterTable.Rows(1).Item(0) & " , " & AngleBracketWindow.ParameterTable.Rows(2).Item(0) & " , " & AngleBracketWindow.ParameterTable.Rows(3).Item(0) & " , " & AngleBracketWindow.ParameterTable.Rows(4).Item(0) & " , " & AngleBracketWindow.ParameterTable.Rows(5).Item(0) & " , " & AngleBracketWindow.ParameterTable.Rows(6).Item(0) & " , " & AngleBracketWindow.ParameterTable.Rows(7).Item(0) & " , ")
            writefile.WriteLine(AngleBracketWindow.ParameterTable.Rows(0).Item(1) & " , " & AngleBracketWindow.ParameterTable.Rows(1).Item(1) & " , " & AngleBracketWindow.ParameterTable.Rows(2).Item(1) & " , " & AngleBracketWindow.ParameterTable.Rows(3).Item(1) & " , " & AngleBracketWindow.ParameterTable.Rows(4).Item(1) & " , " & AngleBracketWindow.ParameterTable.Rows(5).Item(1) & " , " & AngleBracketWindow.ParameterTable.Rows(6).Item(1) & " , " & AngleBracketWindow.ParameterTable.Rows(7).Item(1) & " , ")
            ' Angle bracket rows 0 to 15 go out in order, in two groups of eight.
            writefile.WriteLine("** " & AngleBracketWindow.ParameterTable.Rows(8).Item(0) & " , " & AngleBracketWindow.ParameterTable.Rows(9).Item(0) & " , " & AngleBracketWindow.ParameterTable.Rows(10).Item(0) & " , " & AngleBracketWindow.ParameterTable.Rows(11).Item(0) & " , " & AngleBracketWindow.ParameterTable.Rows(12).Item(0) & " , " & AngleBracketWindow.ParameterTable.Rows(13).Item(0) & " , " & AngleBracketWindow.ParameterTable.Rows(14).Item(0) & " , " & AngleBracketWindow.ParameterTable.Rows(15).Item(0) & " , ")
            writefile.WriteLine(AngleBracketWindow.ParameterTable.Rows(8).Item(1) & " , " & AngleBracketWindow.ParameterTable.Rows(9).Item(1) & " , " & AngleBracketWindow.ParameterTable.Rows(10).Item(1) & " , " & AngleBracketWindow.ParameterTable.Rows(11).Item(1) & " , " & AngleBracketWindow.ParameterTable.Rows(12).Item(1) & " , " & AngleBracketWindow.ParameterTable.Rows(13).Item(1) & " , " & AngleBracketWindow.ParameterTable.Rows(14).Item(1) & " , " & AngleBracketWindow.ParameterTable.Rows(15).Item(1) & " , ")
            ' The third pair takes rows 19, 16 and 17, then K3 before the four friction values,
            ' which differs from the screw order; row 18 is not written.
            writefile.WriteLine("** " & AngleBracketWindow.ParameterTable.Rows(19).Item(0) & " , " & AngleBracketWindow.ParameterTable.Rows(16).Item(0) & " , " & AngleBracketWindow.ParameterTable.Rows(17).Item(0) & " ,  K3, Kfriction, Cdynamic, Eps, Res,")
            writefile.WriteLine(AngleBracketWindow.ParameterTable.Rows(19).Item(1) & " , " & AngleBracketWindow.ParameterTable.Rows(16).Item(1) & " , " & AngleBracketWindow.ParameterTable.Rows(17).Item(1) & " , " & Me.K3Box.Value & " , " & Me.StaticCoefficientBox.Value & " , " & Me.DynamicCoefficientBox.Value & " , " & Me.EpsilonBox.Value & " , " & Me.ResBox.Value & " , ")
            writefile.WriteLine("** ")
            writefile.WriteLine("** Hold-down V." & VersionCode)
            writefile.WriteLine("** ")
            writefile.WriteLine("** " & HoldDownWindow.ParameterTable.Rows(0).Item(0) & " , " & HoldDownWindow.ParameterTable.Rows(1).Item(0) & " , " & HoldDownWindow.ParameterTable.Rows(2).Item(0) & " , " & HoldDownWindow.ParameterTable.Rows(3).Item(0) & " , " & HoldDownWindow.ParameterTable.Rows(4).Item(0) & " , " & HoldDownWindow.ParameterTable.Rows(5).Item(0) & " , " & HoldDownWindow.ParameterTable.Rows(6).Item(0) & " , " & HoldDownWindow.ParameterTable.Rows(7).Item(0) & " , ")
            writefile.WriteLine(HoldDownWindow.ParameterTable.Rows(0).Item(1) & " , " & HoldDownWindow.ParameterTable.Rows(1).Item(1) & " , " & HoldDownWindow.ParameterTable.Rows(2).Item(1) & " , " & HoldDownWindow.ParameterTable.Rows(3).Item(1) & " , " & HoldDownWindow.ParameterTable.Rows(4).Item(1) & " , " & HoldDownWindow.ParameterTable.Rows(5).Item(1) & " , " & HoldDownWindow.ParameterTable.Rows(6).Item(1) & " , " & HoldDownWindow.ParameterTable.Rows(7).Item(1) & " , ")
            ' An empty field after row 8 keeps this line at eight fields: row 8, blank, rows 9 to
            ' 12, row 18, then row 13.
            writefile.WriteLine("** " & HoldDownWindow.ParameterTable.Rows(8).Item(0) & " ,  , " & HoldDownWindow.ParameterTable.Rows(9).Item(0) & " , " & HoldDownWindow.ParameterTable.Rows(10).Item(0) & " , " & HoldDownWindow.ParameterTable.Rows(11).Item(0) & " , " & HoldDownWindow.ParameterTable.Rows(12).Item(0) & " , " & HoldDownWindow.ParameterTable.Rows(18).Item(0) & " , " & HoldDownWindow.ParameterTable.Rows(13).Item(0) & " , ")
            writefile.WriteLine(HoldDownWindow.ParameterTable.Rows(8).Item(1) & " ,  , " & HoldDownWindow.ParameterTable.Rows(9).Item(1) & " , " & HoldDownWindow.ParameterTable.Rows(10).Item(1) & " , " & HoldDownWindow.ParameterTable.Rows(11).Item(1) & " , " & HoldDownWindow.ParameterTable.Rows(12).Item(1) & " , " & HoldDownWindow.ParameterTable.Rows(18).Item(1) & " , " & HoldDownWindow.ParameterTable.Rows(13).Item(1) & " , ")
            ' The last pair has four fields, rows 14 to 17, with no trailing separator.
            writefile.WriteLine("** " & HoldDownWindow.ParameterTable.Rows(14).Item(0) & " , " & HoldDownWindow.ParameterTable.Rows(15).Item(0) & " , " & HoldDownWindow.ParameterTable.Rows(16).Item(0) & " , " & HoldDownWindow.ParameterTable.Rows(17).Item(0))
            writefile.WriteLine(HoldDownWindow.ParameterTable.Rows(14).Item(1) & " , " & HoldDownWindow.ParameterTable.Rows(15).Item(1) & " , " & HoldDownWindow.ParameterTable.Rows(16).Item(1) & " , " & HoldDownWindow.ParameterTable.Rows(17).Item(1))
            writefile.WriteLine("** ")
        End If

        ' Closing the writer flushes the file before the caller opens the export dialog.
        writefile.Close()
    End Sub
    ''' <summary>
    ''' Writes the same rows in the same order to the same abtemp.inp, but values only. It has no
    ''' headers or labels, separates fields by two spaces and ends every line but the last with a
    ''' backslash. Whichever export button was used last decides the file's layout.
    ''' </summary>
    Public Sub SaveCompositeInputFile()
        Dim writefile As New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "\abtemp.inp")

        If Me.CurrentModel = "Screws" Then
            writefile.WriteLine(ScrewHorizontalWindow.ParameterTable.Rows(0).Item(1) & "  " & ScrewHorizontalWindow.ParameterTable.Rows(1).Item(1) & "  " & ScrewHorizontalWindow.ParameterTable.Rows(2).Item(1) & "  " & ScrewHorizontalWindow.ParameterTable.Rows(3).Item(1) & "  " & ScrewHorizontalWindow.ParameterTable.Rows(4).Item(1) & "  " & ScrewHorizontalWindow.ParameterTable.Rows(5).Item(1) & "  " & ScrewHorizontalWindow.ParameterTable.Rows(6).Item(1) & "  " & ScrewHorizontalWindow.ParameterTable.Rows(7).Item(1) & "  \")
            writefile.WriteLine(ScrewHorizontalWindow.ParameterTable.Rows(8).Item(1) & "  " & ScrewHorizontalWindow.ParameterTable.Rows(9).Item(1) & "  " & ScrewHorizontalWindow.ParameterTable.Rows(10).Item(1) & "  " & ScrewHorizontalWindow.ParameterTable.Rows(11).Item(1) & "  " & ScrewHorizontalWindow.ParameterTable.Rows(12).Item(1) & "  " & ScrewHorizontalWindow.ParameterTable.Rows(13).Item(1) & "  " & ScrewHorizontalWindow.ParameterTable.Rows(17).Item(1) & "  " & ScrewHorizontalWindow.ParameterTable.Rows(14).Item(1) & "  \")
            writefile.WriteLine(ScrewVerticalWindow.ParameterTable.Rows(0).Item(1) & "  " & ScrewVerticalWindow.ParameterTable.Rows(1).Item(1) & "  " & ScrewVerticalWindow.ParameterTable.Rows(2).Item(1) & "  " & ScrewVerticalWindow.ParameterTable.Rows(3).Item(1) & "  " & ScrewVerticalWindow.ParameterTable.Rows(4).Item(1) & "  " & ScrewVerticalWindow.ParameterTable.Rows(5).Item(1) & "  " & ScrewVerticalWindow.ParameterTable.Rows(6).Item(1) & "  " & ScrewVerticalWindow.ParameterTable.Rows(7).Item(1) & "  \")
            writefile.WriteLine(ScrewVerticalWindow.ParameterTable.Rows(8).Item(1) & "  " & ScrewVerticalWindow.ParameterTable.Rows(9).Item(1) & "  " & ScrewVerticalWindow.ParameterTable.Rows(10).Item(1) & "  " & ScrewVerticalWindow.ParameterTable.Rows(11).Item(1) & "  " & ScrewVerticalWindow.ParameterTable.Rows(12).Item(1) & "  " & ScrewVerticalWindow.ParameterTable.Rows(13).Item(1) & "  " & ScrewVerticalWindow.ParameterTable.Rows(17).Item(1) & "  " & ScrewVerticalWindow.ParameterTable.Rows(14).Item(1) & "  \")
            ' For screws the five main-window values come last, in the same order as in the
            ' commented layout.
            writefile.WriteLine(Me.StaticCoefficientBox.Value & "  " & Me.DynamicCoefficientBox.Value & "  " & Me.EpsilonBox.Value & "  " & Me.ResBox.Value & "  " & Me.K3Box.Value)
        Else
            writefile.WriteLine(AngleBracketWindow.ParameterTable.Rows(0).Item(1) & "  " & AngleBracketWindow.ParameterTable.Rows(1).Item(1) & "  " & AngleBracketWindow.ParameterTable.Rows(2).Item(1) & "  " & AngleBracketWindow.ParameterTable.Rows(3).Item(1) & "  " & AngleBracketWindow.ParameterTable.Rows(4).Item(1) & "  " & AngleBracketWindow.ParameterTable.Rows(5).Item(1) & "  " & AngleBracketWindow.ParameterTable.Rows(6).Item(1) & "  " & AngleBracketWindow.ParameterTable.Rows(7).Item(1) & "  \")
            writefile.WriteLine(AngleBracketWindow.ParameterTable.Rows(8).Item(1) & "  " & AngleBracketWindow.ParameterTable.Rows(9).Item(1) & "  " & AngleBracketWindow.ParameterTable.Rows(10).Item(1) & "  " & AngleBracketWindow.ParameterTable.Rows(11).Item(1) & "  " & AngleBracketWindow.ParameterTable.Rows(12).Item(1) & "  " & AngleBracketWindow.ParameterTable.Rows(13).Item(1) & "  " & AngleBracketWindow.ParameterTable.Rows(14).Item(1) & "  " & AngleBracketWindow.ParameterTable.Rows(15).Item(1) & "  \")
            writefile.WriteLine(AngleBracketWindow.ParameterTable.Rows(19).Item(1) & "  " & AngleBracketWindow.ParameterTable.Rows(16).Item(1) & "  " & AngleBracketWindow.ParameterTable.Rows(17).Item(1) & "  " & Me.K3Box.Value & "  " & Me.StaticCoefficientBox.Value & "  " & Me.DynamicCoefficientBox.Value & "  " & Me.EpsilonBox.Value & "  " & Me.ResBox.Value & "  \")
            writefile.WriteLine(HoldDownWindow.ParameterTable.Rows(0).Item(1) & "  " & HoldDownWindow.ParameterTable.Rows(1).Item(1) & "  " & HoldDownWindow.ParameterTable.Rows(2).Item(1) & "  " & HoldDownWindow.ParameterTable.Rows(3).Item(1) & "  " & HoldDownWindow.ParameterTable.Rows(4).Item(1) & "  " & HoldDownWindow.ParameterTable.Rows(5).Item(1) & "  " & HoldDownWindow.ParameterTable.Rows(6).Item(1) & "  " & HoldDownWindow.ParameterTable.Rows(7).Item(1) & "  \")
            ' The four spaces after row 8 stand where the commented layout has an empty field, so
            ' the values line up with it.
            writefile.WriteLine(HoldDownWindow.ParameterTable.Rows(8).Item(1) & "    " & HoldDownWindow.ParameterTable.Rows(9).Item(1) & "  " & HoldDownWindow.ParameterTable.Rows(10).Item(1) & "  " & HoldDownWindow.ParameterTable.Rows(11).Item(1) & "  " & HoldDownWindow.ParameterTable.Rows(12).Item(1) & "  " & HoldDownWindow.ParameterTable.Rows(18).Item(1) & "  " & HoldDownWindow.ParameterTable.Rows(13).Item(1) & "  \")
            writefile.WriteLine(HoldDownWindow.ParameterTable.Rows(14).Item(1) & "  " & HoldDownWindow.ParameterTable.Rows(15).Item(1) & "  " & HoldDownWindow.ParameterTable.Rows(16).Item(1) & "  " & HoldDownWindow.ParameterTable.Rows(17).Item(1))
        End If

        writefile.Close()
    End Sub
    ''' <summary>
    ''' Opens the same dialog with the same title suffix as the other export button, after writing
    ''' the value-only layout.
    ''' </summary>
    Private Sub OpenSeesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenSeesButton.Click
        My.Forms.InpExportForm.TitleSuffix = "Composite spring"
        Me.SaveCompositeInputFile()
        My.Forms.InpExportForm.ShowDialog()
    End Sub
    ''' <summary>
    ''' Opens the optimizer settings as a modal dialog on its default instance.
    ''' </summary>
    Private Sub GeneticOptimizerMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GeneticOptimizerMenuItem.Click
        My.Forms.OptimizerSettingsForm.ShowDialog()
    End Sub
    Private Sub ShowSettingsWindow(ByVal sender As Object, ByVal e As System.EventArgs)
        My.Forms.OptimizerSettingsForm.ShowDialog()
    End Sub
    ''' <summary>
    ''' Uses the angle bracket plot limits. At startup this window opens only from a ".sph" file,
    ''' never from a batch line.
    ''' </summary>
    Private Sub MasonryShearMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MasonryShearMenuItem.Click
        If Me.MasonryShearWindow IsNot Nothing AndAlso Me.MasonryShearWindow.Visible Then Exit Sub
        Me.CurveName = "Masonry - shear"

        Me.MasonryShearWindow = New AnalysisForm
        Me.MasonryShearWindow.MdiParent = Me
        Me.PlotXMin = -20
        Me.PlotXMax = 20
        Me.PlotYMin = -50
        Me.PlotYMax = 50
        ShowChildWindow(Me.MasonryShearWindow, False)
    End Sub
    ''' <summary>
    ''' Same pattern as the shear opener, with its own field and curve name.
    ''' </summary>
    Private Sub MasonryFlexuralMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MasonryFlexuralMenuItem.Click
        If Me.MasonryFlexuralWindow IsNot Nothing AndAlso Me.MasonryFlexuralWindow.Visible Then Exit Sub
        Me.CurveName = "Masonry - flexural"

        Me.MasonryFlexuralWindow = New AnalysisForm
        Me.MasonryFlexuralWindow.MdiParent = Me
        Me.PlotXMin = -20
        Me.PlotXMax = 20
        Me.PlotYMin = -50
        Me.PlotYMax = 50
        ShowChildWindow(Me.MasonryFlexuralWindow, False)
    End Sub
End Class
