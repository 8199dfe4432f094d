' Lets the user edit a table of parameters for the module open in the main window and store it as
' a tab-separated text file. On load, the active MDI child's title picks a default settings file
' in the application directory. If AnalysisType was set to "pivot" before the form loads, the
' pivot file is used instead. ReadSettings and WriteSettings move rows between that file and the
' controldata grid. Only OK saves to the default file and sets DialogAccepted.
Imports System.IO
Public Class ParameterEditorForm
    Dim settingsfile As String = ""
    ''' <summary>
    ''' The caller reads this after the form closes; only okbutt_Click sets it to True.
    ''' </summary>
    Public DialogAccepted As Boolean = False
    Dim currenttype As String

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property AnalysisType() As String
        Get
            Return currenttype
        End Get
        Set(ByVal value As String)
            currenttype = value
        End Set
    End Property

    ''' <summary>
    ''' Title checks run in order and the first substring found wins; any title matching none of
    ''' them falls through to the angle file.
    ''' </summary>
    Private Sub sparam_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim theActiveChildForm As Form = My.Forms.MainWindow.ActiveMdiChild
            typelab.Text = theActiveChildForm.Text
            If theActiveChildForm.Text.Contains("Hold-down module") Then
                settingsfile = "sparam-hdm.txt"
            ElseIf theActiveChildForm.Text.Contains("Screw module") Then
                settingsfile = "sparam-scr.txt"
            ElseIf theActiveChildForm.Text.Contains("Masonry - shear") Then
                settingsfile = "sparam-tom.txt"
            ElseIf theActiveChildForm.Text.Contains("Masonry - flexural") Then
                settingsfile = "sparam-ssh.txt"
            Else
                settingsfile = "sparam-ang.txt"
            End If
            ' Checked after the title match, so pivot overrides whichever module file was chosen.
            If AnalysisType = "pivot" Then
                settingsfile = "sparam-piv.txt"
            End If
        Catch ex As Exception
            Me.Close()
            MsgBox("This command works only if a module is open")
            Exit Sub
        End Try
        controldata.Rows.Clear()
        If OpenSCO.FileName = "" Then
            ReadSettings(My.Application.Info.DirectoryPath & "\" & settingsfile)
        Else
            ReadSettings(OpenSCO.FileName)
        End If
    End Sub

    Private Sub cancelbutt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelbutt.Click
        DialogAccepted = False
        Me.Close()
    End Sub

    Private Sub okbutt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles okbutt.Click
        ' OK always saves to the module's default file, even when the rows were loaded from
        ' another file through Button1.
        WriteSettings(My.Application.Info.DirectoryPath & "\" & settingsfile)
        DialogAccepted = True
        Me.Close()
    End Sub


    ''' <summary>
    ''' Writes one line per grid row, with six cell values joined by tabs. False in the StreamWriter
    ''' call overwrites the file rather than appending to it.
    ''' </summary>
    Public Sub WriteSettings(ByVal filename As String)
        Dim sw1 As New StreamWriter(filename, False)
        Dim r As Integer
        Dim row As DataGridViewRow
        For r = 0 To controldata.Rows.Count - 1
            row = controldata.Rows(r)
            sw1.WriteLine(row.Cells(0).Value & vbTab & row.Cells(1).Value & vbTab & row.Cells(2).Value & vbTab & row.Cells(3).Value & vbTab & row.Cells(4).Value & vbTab & row.Cells(5).Value)
        Next
        sw1.Close()
    End Sub

    Public Sub ReadSettings(ByVal filename As String)
        Using sr2 As New StreamReader(filename)
            Dim s As String()
            ' The grid is cleared before reading, so a loaded file replaces the rows rather than
            ' adding to them; fields after the sixth are ignored.
            controldata.Rows.Clear()
            Do While sr2.Peek <> -1
                s = sr2.ReadLine.Split(vbTab.ToCharArray)
                ' Lines with three to five tab-separated fields get 0 for Min, Max and Step; shorter
                ' ones, such as a blank line, hold no parameter and are skipped.
                If s.Length > 5 Then
                    controldata.Rows.Add(s(0), s(1), s(2), s(3), s(4), s(5))
                ElseIf s.Length > 2 Then
                    controldata.Rows.Add(s(0), s(1), s(2), 0, 0, 0)
                End If
            Loop
        End Using
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The name is cleared first, so cancelling the dialog leaves it empty and nothing is
        ' loaded.
        OpenSCO.FileName = ""
        OpenSCO.ShowDialog()
        If OpenSCO.FileName <> "" Then
            ReadSettings(OpenSCO.FileName)
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' As with loading, cancelling leaves the name empty, so nothing is written.
        SaveSCO.FileName = ""
        SaveSCO.ShowDialog()
        If SaveSCO.FileName <> "" Then
            WriteSettings(SaveSCO.FileName)
        End If
    End Sub
End Class
