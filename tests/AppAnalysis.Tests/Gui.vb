Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs So.ph.i.'s forms from the install folder on one thread with its own message loop, as
''' the program does, and answers the windows that it opens modally.
''' </summary>
Public Class GuiTest
    Public Shared ReadOnly Root As String = FindRoot()
    Public Shared ReadOnly AppDir As String = IO.Path.Combine(Root, "build", "app")
    Private Shared invoker As Control

    Public Sub New()
        If invoker IsNot Nothing Then
            ' Answers a test left waiting are dropped, so that they answer nothing in the next one.
            Gui(Sub()
                    For Each waiting As Windows.Forms.Timer In pending
                        waiting.Stop()
                    Next
                    pending.Clear()
                End Sub)
            Exit Sub
        End If
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf Resolve
        Dim ready As New ManualResetEvent(False)
        Dim t As New Thread(Sub()
                                invoker = New Control
                                invoker.CreateControl()
                                ready.Set()
                                Application.Run()
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        ready.WaitOne()
    End Sub

    Private Shared Function FindRoot() As String
        Dim d As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until IO.File.Exists(IO.Path.Combine(d.FullName, "Directory.Build.props"))
            d = d.Parent
        Loop
        Return d.FullName
    End Function

    Private Shared Function Resolve(ByVal sender As Object, ByVal e As ResolveEventArgs) As Assembly
        Dim f As String = IO.Path.Combine(AppDir, New AssemblyName(e.Name).Name & ".exe")
        If IO.File.Exists(f) Then Return Assembly.LoadFrom(f)
        Return Nothing
    End Function

    ''' <summary>
    ''' Shows the main window as the program starts it (from the install folder, with the install
    ''' folder and binopt on PATH) with these command-line arguments, unless it is open already.
    ''' </summary>
    Public Shared Sub ShowMain(ByVal ParamArray args As String())
        Gui(Sub()
                If Sophi.Forms.MainWindow.Visible Then Exit Sub
                Environment.CurrentDirectory = AppDir
                Environment.SetEnvironmentVariable("PATH", AppDir & IO.Path.PathSeparator & IO.Path.Combine(AppDir, "binopt") & IO.Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
                Dim app As Object = Sophi.Application
                app.GetType().GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(app, New ObjectModel.ReadOnlyCollection(Of String)(args))
                Sophi.Forms.MainWindow.Show()
            End Sub)
    End Sub

    ''' <summary>Runs the step on the forms' thread and lets its messages be handled.</summary>
    Public Shared Sub Gui(ByVal action As Action)
        Dim err As Exception = Nothing
        invoker.Invoke(Sub()
                           Try
                               action()
                               Application.DoEvents()
                           Catch ex As Exception
                               err = ex
                           End Try
                       End Sub)
        If err IsNot Nothing Then Throw New Exception(err.ToString())
    End Sub

    ''' <summary>
    ''' Hands the next window that opens modally (a dialog or a message box) to the answer, and
    ''' records its text in Said.
    ''' </summary>
    Public Shared Said As New List(Of String)
    Private Shared pending As New List(Of Windows.Forms.Timer)
    Public Shared Sub OnModal(ByVal answer As Action(Of Form))
        Dim known As New List(Of Form)
        For Each f As Form In Application.OpenForms
            known.Add(f)
        Next
        Dim t As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Modal AndAlso f.Visible AndAlso Not known.Contains(f) Then
                                       t.Stop()
                                       pending.Remove(t)
                                       Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                       Said.Add(If(text Is Nothing, f.Text, CStr(text.GetValue(f))))
                                       answer(f)
                                       Exit Sub
                                   End If
                               Next
                           End Sub
        pending.Add(t)
        t.Start()
    End Sub

    ''' <summary>Closes the next modal window with the given result.</summary>
    Public Shared Sub Reply(Optional ByVal result As DialogResult = DialogResult.OK)
        OnModal(Sub(f) f.DialogResult = result)
    End Sub

    ''' <summary>
    ''' Answers the next file dialog with this file, as a user picks it: Mono's file dialogs are
    ''' windows, and the dialog is closed with OK as its Open or Save button closes it.
    ''' </summary>
    Public Shared Sub Choose(ByVal dialog As FileDialog, ByVal file As String, Optional ByVal filter As Integer = 1, Optional ByVal andThen As Action = Nothing)
        OnModal(Sub(d)
                    dialog.FileName = file
                    dialog.FilterIndex = filter
                    GetType(FileDialog).GetField("disable_form_closed_event", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(dialog, True)
                    d.DialogResult = DialogResult.OK
                    If andThen IsNot Nothing Then andThen()
                End Sub)
    End Sub

    ''' <summary>Import > Import CSV of a curve file into a module window.</summary>
    Public Shared Sub ImportCsv(ByVal window As Form, ByVal csv As String)
        Dim m As AnalysisForm = window
        Choose(m.SecondImportDialog, csv)
        m.ImportCsvMenuItem.PerformClick()
    End Sub
End Class
