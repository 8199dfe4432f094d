' Partial form declaring the designer control fields plus two routines: one adds a titled curve to
' Pane and redraws the given ZedGraph control, the other offers to save on close. Both share Pane,
' and the closing handler uses _isCalibrated so the save prompt appears at most once.
Imports ZedGraph
Imports Ionic.Zip
Imports System.ComponentModel

Partial Public Class AnalysisForm

    Inherits System.Windows.Forms.Form

    Friend WithEvents UnitsLabel As System.Windows.Forms.Label
    Friend WithEvents MinLabel As System.Windows.Forms.Label
    Friend WithEvents MaxLabel As System.Windows.Forms.Label
    Friend WithEvents ValueLabel As System.Windows.Forms.Label
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents ImportDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ExportDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ProjectOpenDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ProjectSaveDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents MainToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents SaveButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ResultLabel As System.Windows.Forms.Label
    Friend WithEvents SecondImportDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ExportAsDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents GraphControl As ZedGraph.ZedGraphControl
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents IntervalBox As System.Windows.Forms.NumericUpDown
    Friend WithEvents DataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents SecondDataGrid As System.Windows.Forms.DataGridView

    ''' <summary>
    ''' The curve is added to Pane; the graph argument is only used to recompute axes and repaint,
    ''' so it should be the control that displays Pane.
    ''' </summary>
    Private Sub AddCurveToPlot(ByVal graph As ZedGraph.ZedGraphControl, ByVal points As ZedGraph.PointPairList, ByVal title As String, ByVal xTitle As String, ByVal yTitle As String, ByVal curveColor As Drawing.Color, ByVal lineWidth As Single, Optional ByVal position As Integer = 0, Optional ByVal curveLabel As String = Nothing)
        Pane.Title.Text = title
        Pane.XAxis.Title.Text = xTitle
        Pane.YAxis.Title.Text = yTitle
        Pane.Legend.IsVisible = True
        Pane.Legend.Position = ZedGraph.LegendPos.InsideBotRight

        Dim curveIndex As Integer
        'Drawing the plot

        Dim curve As ZedGraph.LineItem = Pane.AddCurve(title, points, curveColor, ZedGraph.SymbolType.None)

        curve.Line.Width = lineWidth
        ' In a single-line If, both colon-separated statements run only when curveLabel is given.
        If curveLabel IsNot Nothing Then curve.Label.Text = curveLabel : curve.Label.IsVisible = True

        ' AddCurve appends, so the new curve is always the last entry.
        curveIndex = Pane.CurveList.Count - 1

        'Moving it to the given position
        If position <> 0 Then
            Pane.CurveList.Move(curveIndex, position)
        End If

        'Refreshing the graph
        graph.AxisChange()

        graph.Invalidate()
    End Sub

    ''' <summary>
    ''' The close is never cancelled here, since e.Cancel is not set.
    ''' </summary>
    Private Sub HandleFormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If _isCalibrated Then
            Exit Sub
        End If

        ' Prompt only when something is plotted and ExportDialog has no file name; And evaluates
        ' both sides.
        If (Pane.CurveList.Count > 0) And (ExportDialog.FileName = "") Then
            If MessageBox.Show(ConnectionType & " module: save?", "Exiting module", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                SaveFile()
            End If

            ' Rows are cleared whether the user answered Yes or No.
            CurveTable.Rows.Clear()

            ' Setting the flag makes later closings exit at the first check.
            _isCalibrated = True
            Exit Sub
        End If

    End Sub
End Class
