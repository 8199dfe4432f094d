' Sets up the calibration window for the connection type chosen in the main window, then draws
' guide curves from its editable parameters. On load the form styles the ZedGraph pane and copies
' the curve name and plot limits from MainWindow. It then fills ParameterTable with that type's
' default rows and binds the table to DataGrid. ValidateAndPlotCurves later reads the same table
' by row position, checks a few ordering rules between values, and adds backbone, unloading and
' reloading polylines to GraphControl. Both methods share ParameterTable, so the load handler must
' fill it before any plotting.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.ApplicationServices
Imports geometry = ZedGraph

Partial Public Class AnalysisForm
    Inherits System.Windows.Forms.Form

    Private Sub OnFormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Pane = GraphControl.GraphPane
        Pane.Title.Text = ""
        Pane.XAxis.Title.Text = ""
        Pane.YAxis.Title.Text = ""
        Pane.Legend.IsVisible = False
        ' Crossing both axes at zero puts them through the origin, where the positive and negative
        ' branches of the cycle meet.
        Pane.XAxis.Cross = 0.0
        Pane.YAxis.Cross = 0.0

        Pane.Chart.Fill = New geometry.Fill(System.Drawing.Color.White)
        Pane.Fill = New geometry.Fill(System.Drawing.Color.White)
        Me.WindowState = FormWindowState.Maximized

        ImportSplitButton.ToolTipText = "Import data for force-displacement plot"
        ImportImageMenuItem.ToolTipText = "Open an image representing the force-displacement plot"
        PlotButton.ToolTipText = "Plot the guide cycle over the image"
        SaveButton.ToolTipText = "Save the data set for this calibration"
        Me.LoadDataButton.ToolTipText = "Load a calibration data set"
        CalibrateButton.ToolTipText = "Execute automatic calibration algorithm"
        ExecuteSplitButton.ToolTipText = "Runs the routine and plot the results over the graph"
        ExportImageButton.ToolTipText = "Export the image with guide cycle and routine plot"

        ' ConnectionType picks the default parameter set below and also prefixes the temporary
        ' image name and the window title.
        ConnectionType = My.Forms.MainWindow.CurveName

        XMaxInput.Value = My.Forms.MainWindow.PlotXMax
        XMinInput.Value = My.Forms.MainWindow.PlotXMin
        YMaxInput.Value = My.Forms.MainWindow.PlotYMax
        YMinInput.Value = My.Forms.MainWindow.PlotYMin

        ' The temporary bitmap name is built from the connection type, so opening the form clears
        ' any image left for that type.
        If File.Exists(ConnectionType + "temp.bmp") Then
            File.Delete(ConnectionType + "temp.bmp")
        End If

        ' Columns are cleared as well as rows because adding a "Description" or "Value" column
        ' that already exists makes the DataTable throw a duplicate-name error if the form loads
        ' again.
        ParameterTable.Rows.Clear()
        ParameterTable.Columns.Clear()

        ParameterTable.Columns.Add("Description", GetType(System.String))
        ParameterTable.Columns.Add("Value", GetType(System.Double))

        ' Each branch adds rows in a fixed order, and ValidateAndPlotCurves reads them only by
        ' index (0 Kel, 1 Fy, 2 K1pl, 3 Fmax, 4 K2pl, 8 Uult in most sets), so reordering rows
        ' changes what is plotted. An unmatched type leaves the table with columns but no rows.
        If ConnectionType = "Angle bracket" Or ConnectionType = "Diagonal" Then
            ParameterTable.Rows.Add("Kel", 18)
            ParameterTable.Rows.Add("Fy", 18.6)
            ParameterTable.Rows.Add("K1pl", 2.6)
            ParameterTable.Rows.Add("Fmax", 40.25)
            ParameterTable.Rows.Add("K2pl", -1.2)
            ParameterTable.Rows.Add("ksc", 4)
            ParameterTable.Rows.Add("RC", 0.54)
            ParameterTable.Rows.Add("SC", 0.79)
            ParameterTable.Rows.Add("Uult", 15.5)
            ParameterTable.Rows.Add("PinDeg", 0.3)
            ParameterTable.Rows.Add("kdeg", 0.6)
            ParameterTable.Rows.Add("alpha", 1)
            ParameterTable.Rows.Add("beta", 0)
            ParameterTable.Rows.Add("gamma", 0.000505)
            ParameterTable.Rows.Add("8thneg", 0.1)
            ParameterTable.Rows.Add("8thfact", 0.2)
            ParameterTable.Rows.Add("NoElCyc", 0)
            ParameterTable.Rows.Add("Gap", 0)
            ParameterTable.Rows.Add("Ffric", 0)
            ParameterTable.Rows.Add("K5-rdc", 0.7)
            If ConnectionType = "Diagonal" Then
                ' Row 17 holds "Gap" at this point; Diagonal overwrites it in place with "DoF" =
                ' 1, so every index keeps its meaning, and then appends the panel sizes as rows 20
                ' and 21.
                ParameterTable.Rows(17)(0) = "DoF" : ParameterTable.Rows(17)(1) = 1
                ParameterTable.Rows.Add("W.panel", 3)
                ParameterTable.Rows.Add("H.panel", 3)
            End If

        ElseIf ConnectionType = "Hold-down" Then
            ParameterTable.Rows.Add("Kel", 30)
            ParameterTable.Rows.Add("Fy", 63.6)
            ParameterTable.Rows.Add("K1pl", 3.3)
            ParameterTable.Rows.Add("Fmax", 125.25)
            ParameterTable.Rows.Add("K2pl", -1.0)
            ParameterTable.Rows.Add("ksc", 4)
            ParameterTable.Rows.Add("RC", 0.54)
            ParameterTable.Rows.Add("SC", 0.74)
            ParameterTable.Rows.Add("Uult", 34.55)
            ParameterTable.Rows.Add("kdeg", 0.8)
            ParameterTable.Rows.Add("FmaxC", -110)
            ParameterTable.Rows.Add("Knfact", 4)
            ParameterTable.Rows.Add("F6end", 0.15)
            ParameterTable.Rows.Add("F60init", 0.25)
            ParameterTable.Rows.Add("alpha", 1)
            ParameterTable.Rows.Add("beta", 0)
            ParameterTable.Rows.Add("gamma", 0.000257)
            ParameterTable.Rows.Add("K5-rdc", 0.8)
            ParameterTable.Rows.Add("NoElCyc", 0)
            ParameterTable.Rows.Add("free", 0.0001)
        ElseIf ConnectionType = "Screw" Then
            ParameterTable.Rows.Add("Kel", 1.6)
            ParameterTable.Rows.Add("Fy", 18.6)
            ParameterTable.Rows.Add("K1pl", 0.3)
            ParameterTable.Rows.Add("Fmax", 25.0)
            ParameterTable.Rows.Add("K2pl", -1.2)
            ParameterTable.Rows.Add("ksc", 4)
            ParameterTable.Rows.Add("RC", 0.54)
            ParameterTable.Rows.Add("SC", 0.79)
            ParameterTable.Rows.Add("Uult", 34)
            ParameterTable.Rows.Add("PinDeg", 0.3)
            ParameterTable.Rows.Add("kdeg", 0.6)
            ParameterTable.Rows.Add("alpha", 1)
            ParameterTable.Rows.Add("beta", 0)
            ParameterTable.Rows.Add("gamma", 0.000505)
            ParameterTable.Rows.Add("NoElCyc", 0)
            ParameterTable.Rows.Add("free", 0.0001)
            ParameterTable.Rows.Add("free", 0.0001)
            ParameterTable.Rows.Add("K5-rdc", 0.8)

        ElseIf ConnectionType = "Masonry - shear" Then
            ParameterTable.Rows.Add("Kel", 1.6)
            ParameterTable.Rows.Add("Fy", 18.6)
            ParameterTable.Rows.Add("K1pl", 0.3)
            ParameterTable.Rows.Add("Fmax", 25.0)
            ParameterTable.Rows.Add("K2pl", -1.2)
            ParameterTable.Rows.Add("CF", 0.8)
            ParameterTable.Rows.Add("alpha", 0.8)
            ParameterTable.Rows.Add("beta", 0.06)
            ParameterTable.Rows.Add("Uult", 34)

        ElseIf ConnectionType = "Masonry - flexural" Then
            ParameterTable.Rows.Add("Kel", 1.6)
            ParameterTable.Rows.Add("Fy", 18.6)
            ParameterTable.Rows.Add("K1pl", 0.3)
            ParameterTable.Rows.Add("Fmax", 25.0)
            ParameterTable.Rows.Add("CC", 1.0)
            ParameterTable.Rows.Add("CF", 0.1)
            ParameterTable.Rows.Add("alpha", 0.8)
            ParameterTable.Rows.Add("CD", 0.1)
            ParameterTable.Rows.Add("Uult", 34)
            ParameterTable.Rows.Add("free", 0)
            ParameterTable.Rows.Add("K2pl", 0)

        End If
        DataGrid.DataSource = ParameterTable
        ' Only the Value column stays editable, so the row labels the user sees keep matching the
        ' positions the plotting code reads.
        DataGrid.Columns(0).ReadOnly = True
        Me.Text = ConnectionType & " module"
    End Sub

    ''' <summary>
    ''' Builds the guide cycle from the current table values: it derives backbone points, rejects
    ''' inconsistent inputs with a message, and then adds three curves through AddCurveToPlot.
    ''' </summary>
    Public Sub ValidateAndPlotCurves()
        Dim Approximation, selectedpointofbackbone, selecteddisplacementpointbackbone As Double
        ' Yield displacement as Fy divided by Kel; with the angle bracket defaults, 18.6 / 18 ≈
        ' 1.033.
        Approximation = ParameterTable.Rows(1)(1) / ParameterTable.Rows(0)(1) 'Fy/Ky

        ' Displacement at peak force: the elastic part Fy/Kel plus the hardening part (Fmax −
        ' Fy)/K1pl. With the angle bracket defaults, 1.033 + 21.65 / 2.6 ≈ 9.360.
        selecteddisplacementpointbackbone = (ParameterTable.Rows(3)(1) - ParameterTable.Rows(1)(1)) / ParameterTable.Rows(2)(1) + ParameterTable.Rows(1)(1) / ParameterTable.Rows(0)(1)

        ' Force at Uult, projected from the peak along slope K2pl. With the angle bracket
        ' defaults, 40.25 + (15.5 − 9.360) × (−1.2) ≈ 32.88.
        selectedpointofbackbone = ParameterTable.Rows(3)(1) + (ParameterTable.Rows(8)(1) - selecteddisplacementpointbackbone) * ParameterTable.Rows(4)(1)

        ' Each check shows a message and exits before any curve is added, so nothing is drawn
        ' until all three pass.
        If ParameterTable.Rows(1)(1) > ParameterTable.Rows(3)(1) Then
            MsgBox("Attention: yield force greater than maximum force. Please correct to continue")
            Exit Sub
        End If

        ' The peak displacement may exceed Uult by up to 10 percent. With the angle bracket
        ' defaults, 9.36 is below 1.1 × 15.5 = 17.05, so this check passes.
        If selecteddisplacementpointbackbone > 1.1 * ParameterTable.Rows(8)(1) Then
            MsgBox("Attention: ultimate displacement less than displacement at maximum force. Please correct to continue")
            Exit Sub
        End If

        ' This compares rows 6 and 7, which hold RC and SC in the angle bracket, diagonal,
        ' hold-down and screw sets. With 0.54 and 0.79 the check passes.
        If ParameterTable.Rows(6)(1) > ParameterTable.Rows(7)(1) Then
            MsgBox("Attention: reload force limit is less than unload one. Please correct to continue")
            Exit Sub
        End If

        Dim PointYie As New System.Drawing.PointF(Approximation, ParameterTable.Rows(1)(1))
        ' PointKel becomes the first backbone point. Its x value is row 10 / (row 11 × Kel); with
        ' the angle bracket defaults that is 0.6 / (1 × 18) ≈ 0.033, at y = 0.6.
        Dim PointKel As New System.Drawing.PointF(ParameterTable.Rows(10)(1) / (ParameterTable.Rows(11)(1) * ParameterTable.Rows(0)(1)), ParameterTable.Rows(10)(1))
        Dim PointUni As New System.Drawing.PointF(selecteddisplacementpointbackbone, ParameterTable.Rows(3)(1))
        Dim PointDuni As New System.Drawing.PointF(-selecteddisplacementpointbackbone, -ParameterTable.Rows(3)(1))

        Dim GetpointPin_x As Single = ParameterTable.Rows(8)(1)

        Dim GetpointPin_y As Single = selectedpointofbackbone * OffsetY

        Dim PointDm As New System.Drawing.PointF(GetpointPin_x, GetpointPin_y)
        Dim PointDmmin As New System.Drawing.PointF(-ParameterTable.Rows(8)(1), -selectedpointofbackbone * OffsetY)

        ' Both points sit on the force axis at a fraction of Fmax. With the angle bracket
        ' defaults, (1 − 0.79) × 40.25 ≈ 8.45 and (1 − 0.54) × 40.25 ≈ 18.52.
        Dim PointUnifarf2 As New System.Drawing.PointF(0, (1 - ParameterTable.Rows(7)(1)) * ParameterTable.Rows(3)(1))
        Dim Pointfakeload As New System.Drawing.PointF(0, (1 - ParameterTable.Rows(6)(1)) * ParameterTable.Rows(3)(1))

        ' IntersectLines is given PointUni paired with ksc × Kel (4 × 18 = 72 for the angle
        ' bracket) and PointUnifarf2 paired with 0. pointB repeats the same call, so it equals
        ' pointE.
        Dim pointE As PointF = IntersectLines(PointUni, ParameterTable.Rows(5)(1) * ParameterTable.Rows(0)(1), PointUnifarf2, 0)
        Dim pointB As PointF = New PointF(pointE.X, IntersectLines(PointUni, ParameterTable.Rows(5)(1) * ParameterTable.Rows(0)(1), PointUnifarf2, 0).Y)
        ' X and Y come from two calls that differ only in PointUni's second argument, Kel × row 17
        ' versus Kel. They therefore agree only when row 17 holds 1, as Diagonal's DoF does.
        Dim Pointc As PointF = New PointF(IntersectLines(PointUni, ParameterTable.Rows(0)(1) * ParameterTable.Rows(17)(1), Pointfakeload, 0).X, IntersectLines(PointUni, ParameterTable.Rows(0)(1), Pointfakeload, 0).Y)

        ' Both start points lie on the force axis, scaled from Fy by rows 13 and 12. With the
        ' hold-down defaults these are 0.25 × 63.6 = 15.9 and −0.15 × 63.6 = −9.54.
        Dim PointDC As PointF = New PointF(0, ParameterTable.Rows(13)(1) * ParameterTable.Rows(1)(1))
        Dim PointDMneg As New PointF(0, -ParameterTable.Rows(12)(1) * ParameterTable.Rows(1)(1))

        Dim MyPointList As ZedGraph.PointPairList = New ZedGraph.PointPairList()
        ' Backbone order runs PointKel, origin, yield, peak, then the force at Uult, so the
        ' polyline passes through the origin before it rises.
        MyPointList.Add(PointKel.X, PointKel.Y)
        MyPointList.Add(0.0, 0.0)
        MyPointList.Add(Approximation, CDbl(ParameterTable.Rows(1)(1)))
        MyPointList.Add(selecteddisplacementpointbackbone, CDbl(ParameterTable.Rows(3)(1)))
        MyPointList.Add(CDbl(ParameterTable.Rows(8)(1)), selectedpointofbackbone)
        AddCurveToPlot(GraphControl, MyPointList, "", "", "", Color.Red, 3, 0, "Backbone")

        Dim MyPointList2 As ZedGraph.PointPairList = New ZedGraph.PointPairList()

        ' The unloading curve runs from the negative axis point through pointB up to the peak.
        MyPointList2.Add(PointDMneg.X, PointDMneg.Y)
        MyPointList2.Add(pointB.X, pointB.Y)
        MyPointList2.Add(selecteddisplacementpointbackbone, CDbl(ParameterTable.Rows(3)(1)))
        AddCurveToPlot(GraphControl, MyPointList2, "", "", "", UnloadingColor, 3, 0, "Unloading")

        Dim MyPointList3 As ZedGraph.PointPairList = New ZedGraph.PointPairList()
        ' The reloading curve starts at PointDC, passes through Pointc and ends at the same peak
        ' point as the unloading curve.
        MyPointList3.Add(PointDC.X, PointDC.Y)
        MyPointList3.Add(Pointc.X, Pointc.Y)

        MyPointList3.Add(selecteddisplacementpointbackbone, CDbl(ParameterTable.Rows(3)(1)))
        AddCurveToPlot(GraphControl, MyPointList3, "", "", "", ReloadingColor, 3, 0, "Reloading")
    End Sub

End Class
