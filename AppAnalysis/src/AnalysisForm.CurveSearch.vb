' Builds a symmetric force-displacement hysteresis model from the parameter table and plots it
' with ZedGraph, and holds the helpers that prepare and search the measured curve table.
' PlotCurves2 derives the yield, maximum and ultimate points from ParameterTable rows and checks
' them. It then intersects sloped lines through the peaks with horizontal lines to get the
' unloading and reloading corners. The search helpers read CurveTable columns by position (0
' displacement, 1 force, 2 derivative), so InitializeTables must create those columns first, and
' ComputeDerivatives fills column 2.
Imports ZedGraph
Imports System.IO

Partial Public Class AnalysisForm
    Inherits Form

#Region " Variables "

#End Region

#Region " Public Subs "
    Public Sub PlotCurves2()
        Dim yieldPoint, negYieldPoint, maxPoint, negMaxPoint As PointF
        Dim upperPointA, lowerPointA, upperPointB, lowerPointB As PointF
        Dim backbone, unloading, reloading As PointPairList
        Dim yieldDisp As Double
        Dim maxDisp As Double
        Dim ultimateForce As Double

        ' Every parameter is read from column 1 of ParameterTable by fixed row position, so
        ' reordering rows changes the model. Yield displacement is row 1 over row 0, for example
        ' 100 / 1000 = 0.1.
        yieldDisp = ParameterTable.Rows(1).Item(1) / ParameterTable.Rows(0).Item(1) 'elastic displacement in reference system of FIP
        ' Displacement at maximum adds the post-yield stretch (row 3 minus row 1, divided by row
        ' 2) to the yield displacement; with row 2 = 50 and row 3 = 150 this gives 50 / 50 + 0.1 =
        ' 1.1.
        maxDisp = (ParameterTable.Rows(3).Item(1) - ParameterTable.Rows(1).Item(1)) / ParameterTable.Rows(2).Item(1) + ParameterTable.Rows(1).Item(1) / ParameterTable.Rows(0).Item(1)
        ' Force at the row 8 displacement extends from the maximum along slope row 4; with row 8 =
        ' 2 and row 4 = -20 it is 150 + 0.9 * -20 = 132.
        ultimateForce = ParameterTable.Rows(3).Item(1) + (ParameterTable.Rows(8).Item(1) - maxDisp) * ParameterTable.Rows(4).Item(1)

        If ParameterTable.Rows(1).Item(1) > ParameterTable.Rows(3).Item(1) Then
            MsgBox("Attention: yield force greater than maximum force. Please correct to continue")
        ElseIf maxDisp > 1.1 * ParameterTable.Rows(8).Item(1) Then
            MsgBox("Attention: ultimate displacement less than displacement at maximum force. Please correct to continue")
        Else
            yieldPoint = New PointF(yieldDisp, ParameterTable.Rows(1).Item(1))
            negYieldPoint = New PointF(-yieldDisp, -ParameterTable.Rows(1).Item(1))
            maxPoint = New PointF(maxDisp, ParameterTable.Rows(3).Item(1))
            negMaxPoint = New PointF(-maxDisp, -ParameterTable.Rows(3).Item(1))

            Dim ultimatePoint As PointF = New PointF(ParameterTable.Rows(8).Item(1), ultimateForce)
            Dim negUltimatePoint As PointF = New PointF(-ParameterTable.Rows(8).Item(1), -ultimateForce)
            ' Axis points sit at zero displacement at a fraction of maximum force, so row 7 = 0.5
            ' with row 3 = 150 puts the A points at plus and minus 75; row 6 sets the B level the
            ' same way.
            Dim upperAxisPointA As PointF = New PointF(0, (1 - ParameterTable.Rows(7).Item(1)) * ParameterTable.Rows(3).Item(1))
            Dim lowerAxisPointA As PointF = New PointF(0, -(1 - ParameterTable.Rows(7).Item(1)) * ParameterTable.Rows(3).Item(1))
            Dim upperAxisPointB As PointF = New PointF(0, (1 - ParameterTable.Rows(6).Item(1)) * ParameterTable.Rows(3).Item(1))
            Dim lowerAxisPointB As PointF = New PointF(0, -(1 - ParameterTable.Rows(6).Item(1)) * ParameterTable.Rows(3).Item(1))

            ' Each corner is where the line through a peak with slope row 5 times row 0 (row 0
            ' times row 17 for the B corners) meets the horizontal line through the matching axis
            ' point; IntersectLines is called twice with identical arguments, once for X and once
            ' for Y.
            upperPointA = New PointF(IntersectLines(maxPoint, ParameterTable.Rows(5).Item(1) * ParameterTable.Rows(0).Item(1), upperAxisPointA, 0).X, IntersectLines(maxPoint, ParameterTable.Rows(5).Item(1) * ParameterTable.Rows(0).Item(1), upperAxisPointA, 0).Y)
            lowerPointA = New PointF(IntersectLines(negMaxPoint, ParameterTable.Rows(5).Item(1) * ParameterTable.Rows(0).Item(1), lowerAxisPointA, 0).X, IntersectLines(negMaxPoint, ParameterTable.Rows(5).Item(1) * ParameterTable.Rows(0).Item(1), lowerAxisPointA, 0).Y)
            upperPointB = New PointF(IntersectLines(maxPoint, ParameterTable.Rows(0).Item(1) * ParameterTable.Rows(17).Item(1), upperAxisPointB, 0).X, IntersectLines(maxPoint, ParameterTable.Rows(0).Item(1) * ParameterTable.Rows(17).Item(1), upperAxisPointB, 0).Y)
            lowerPointB = New PointF(IntersectLines(negMaxPoint, ParameterTable.Rows(0).Item(1) * ParameterTable.Rows(17).Item(1), lowerAxisPointB, 0).X, IntersectLines(negMaxPoint, ParameterTable.Rows(0).Item(1) * ParameterTable.Rows(17).Item(1), lowerAxisPointB, 0).Y)

            ' Backbone runs from the negative ultimate point to the positive one through maximum,
            ' yield and origin, mirrored in both axes.
            backbone = New PointPairList
            backbone.Add(-ParameterTable.Rows(8).Item(1), -ultimateForce)
            backbone.Add(-maxDisp, -ParameterTable.Rows(3).Item(1))
            backbone.Add(-yieldDisp, -ParameterTable.Rows(1).Item(1))
            backbone.Add(0, 0)
            backbone.Add(yieldDisp, ParameterTable.Rows(1).Item(1))
            backbone.Add(maxDisp, ParameterTable.Rows(3).Item(1))
            backbone.Add(ParameterTable.Rows(8).Item(1), ultimateForce)
            Call AddCurveToPlot(GraphControl, backbone, "", "", "", Color.Red, 3, 0, "Backbone")

            ' Unloading and reloading each join the two peaks through one lower and one upper
            ' corner, with the A and B corners swapped between them, so together they form a
            ' closed loop.
            unloading = New PointPairList
            unloading.Add(-maxDisp, -ParameterTable.Rows(3).Item(1))
            unloading.Add(lowerPointB.X, lowerPointB.Y)
            unloading.Add(upperPointA.X, upperPointA.Y)
            unloading.Add(maxDisp, ParameterTable.Rows(3).Item(1))
            Call AddCurveToPlot(GraphControl, unloading, "", "", "", UnloadingColor, 3, 0, "Unloading")

            reloading = New PointPairList
            reloading.Add(-maxDisp, -ParameterTable.Rows(3).Item(1))
            reloading.Add(lowerPointA.X, lowerPointA.Y)
            reloading.Add(upperPointB.X, upperPointB.Y)
            reloading.Add(maxDisp, ParameterTable.Rows(3).Item(1))
            Call AddCurveToPlot(GraphControl, reloading, "", "", "", ReloadingColor, 3, 0, "Reloading")
        End If
    End Sub
#End Region
#Region " Private Subs "

    Private Sub HandleInitialize(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub


#End Region
#Region " Public Functions "
#End Region
#Region " Private Functions "

    ''' <summary>
    ''' Clearing rows and columns before re-adding keeps repeated calls from failing on duplicate
    ''' column names. Rows are reloaded only when a second import file has been chosen; otherwise
    ''' the tables stay empty and IntervalBox is set to 0.
    ''' </summary>
    Public Sub InitializeTables()
        If CurveTable.Columns.Count > 0 Then
            CurveTable.Rows.Clear()
            CurveTable.Columns.Clear()
        End If
        If BilinearTable.Columns.Count > 0 Then
            BilinearTable.Rows.Clear()
            BilinearTable.Columns.Clear()
        End If

        CurveTable.Columns.Add("Displacement", GetType(Double))
        CurveTable.Columns.Add("Force", GetType(Double))
        CurveTable.Columns.Add("Derivative", GetType(Double))
        BilinearTable.Columns.Add("BBDisplacement", GetType(Double))
        BilinearTable.Columns.Add("BBForce", GetType(Double))

        If SecondImportDialog.FileName <> "" Then
            Call ReloadData(True)
            CurrentRow = 1
        End If
        IntervalBox.Value = CurveTable.Rows.Count

        Text = ConnectionType & " module - " & Path.GetFileName(SecondImportDialog.FileName)
    End Sub
#End Region
    ''' <summary>
    ''' The running maximum starts at 0, so a column with no positive value returns row 0; ties keep
    ''' the first row found.
    ''' </summary>
    Private Function FindMaxRowIndex(ByVal column As Integer) As Integer
        Dim maxIndex As Integer
        Dim maxValue As Double
        Dim i As Integer
        maxValue = 0
        ' Find point of maximum value in the column
        For i = 0 To CurveTable.Rows.Count - 1
            If CurveTable.Rows(i).Item(column) > maxValue Then
                maxValue = CurveTable.Rows(i).Item(column)
                maxIndex = i
            End If
        Next i

        Return maxIndex
    End Function
    ''' <summary>
    ''' The running minimum starts at 0, so a column with no negative value returns row 0; ties keep
    ''' the first row found.
    ''' </summary>
    Private Function FindMinRowIndex(ByVal column As Integer) As Integer
        Dim minIndex As Integer
        Dim minValue As Double
        Dim i As Integer
        minValue = 0
        ' Find point of minimum value in the column
        For i = 0 To CurveTable.Rows.Count - 1
            If CurveTable.Rows(i).Item(column) < minValue Then
                minValue = CurveTable.Rows(i).Item(column)
                minIndex = i
            End If
        Next i

        Return minIndex
    End Function

    ''' <summary>
    ''' Walks from startIndex in stepDirection while the value stays on the target's side chosen by
    ''' sign times stepDirection, stopping on an exact match or at the table ends, then returns the
    ''' index minus one, clamped to 0. Forward with sign 1 over 0, 1, 2, 3 and target 1.5 it stops
    ''' at index 2 and returns 1; with target 1 the exact match at index 1 returns 0.
    ''' </summary>
    Private Function FindCrossingIndex(ByVal column As Integer, ByVal target As Double, ByVal startIndex As Integer, ByVal stepDirection As Integer, ByVal sign As Integer) As Integer
        Dim index As Integer
        Dim found As Boolean = False

        index = startIndex
        ' Any exception during the walk, such as a startIndex outside the table, is swallowed and
        ' the index reached so far is used.
        Try
            ' Find cross
            While sign * stepDirection * CurveTable.Rows(index).Item(column) <= sign * stepDirection * target
                If CurveTable.Rows(index).Item(column) = target Then found = True : Exit While
                index = index + stepDirection
                If (index = CurveTable.Rows.Count - 1 And stepDirection = 1) Or (index = 0 And stepDirection = -1) Then Exit While

            End While

        Catch ex As Exception

        End Try

        FindCrossingIndex = index - 1
        If FindCrossingIndex < 0 Then
            FindCrossingIndex = 0
        End If
    End Function


    ''' <summary>
    ''' Same walk as FindCrossingIndex on any given table, but without the Try block, so errors
    ''' reach the caller.
    ''' </summary>
    Private Function FindCrossingIndexInTable(ByVal column As Integer, ByVal target As Double, ByVal startIndex As Integer, ByVal stepDirection As Integer, ByVal sign As Integer, ByVal table As DataTable) As Integer
        Dim index As Integer
        Dim found As Boolean = False

        index = startIndex
        ' Find cross
        While sign * stepDirection * table.Rows(index).Item(column) <= sign * stepDirection * target
            If table.Rows(index).Item(column) = target Then found = True : Exit While
            index = index + stepDirection
            If (index = table.Rows.Count - 1 And stepDirection = 1) Or (index = 0 And stepDirection = -1) Then Exit While

        End While
        FindCrossingIndexInTable = index - 1
        If FindCrossingIndexInTable < 0 Then
            FindCrossingIndexInTable = 0
        End If
    End Function

    ''' <summary>
    ''' Solves the two point-slope line equations for their crossing. Example: (1, 150) with slope
    ''' 2000 and (0, 75) with slope 0 give X = -1925 / -2000 = 0.9625 and Y = 75. Equal slopes make
    ''' the divisor zero.
    ''' </summary>
    Public Function IntersectLines(ByVal point1 As PointF, ByVal slope1 As Double, ByVal point2 As PointF, ByVal slope2 As Double) As PointF
        IntersectLines.X = (point1.Y - point2.Y + slope2 * point2.X - slope1 * point1.X) / (slope2 - slope1)
        IntersectLines.Y = point1.Y + slope1 * (IntersectLines.X - point1.X)
    End Function

    ''' <summary>
    ''' Fills column 2 with backward-difference slopes between each row and the one before it. Row 0
    ''' gets 0, and a row with the same displacement as its predecessor repeats the previous slope,
    ''' so rows (0,0), (1,2), (1,3) give 0, 2, 2. The table needs at least one row.
    ''' </summary>
    Private Sub ComputeDerivatives()
        Dim i As Integer
        Dim dx, dy As Double

        CurveTable.Rows(0).Item(2) = 0
        For i = 1 To CurveTable.Rows.Count - 1
            dx = CurveTable.Rows(i).Item(0) - CurveTable.Rows(i - 1).Item(0)
            dy = CurveTable.Rows(i).Item(1) - CurveTable.Rows(i - 1).Item(1)
            If dx <> 0 Then CurveTable.Rows(i).Item(2) = dy / dx Else CurveTable.Rows(i).Item(2) = CurveTable.Rows(i - 1).Item(2)
        Next i
    End Sub

    ''' <summary>
    ''' Draws a line with the given slope through row startIndex and returns the row with positive
    ''' displacement lying farthest above it, or startIndex when no such row lies above. Dividing by
    ''' the root of 1 plus slope squared turns the vertical gap into perpendicular distance but
    ''' never changes which row wins.
    ''' </summary>
    Private Function FindTangentIndex(ByVal startIndex As Integer, ByVal slope As Double) As Integer
        Dim distance, maxDistance As Double
        Dim i As Integer = startIndex
        maxDistance = 0
        Dim intercept As Double
        Dim bestIndex As Integer = startIndex
        intercept = CurveTable.Rows(startIndex).Item(1) - slope * CurveTable.Rows(startIndex).Item(0)

        ' Every row is scanned from 0, not from startIndex.
        For i = 0 To CurveTable.Rows.Count - 1
            If (CurveTable.Rows(i).Item(1) > (slope * CurveTable.Rows(i).Item(0) + intercept)) And (CurveTable.Rows(i).Item(0) > 0) Then
                distance = Math.Abs(CurveTable.Rows(i).Item(1) - slope * CurveTable.Rows(i).Item(0) - intercept) / Math.Sqrt(1 + slope ^ 2)
                If maxDistance < distance Then maxDistance = distance : bestIndex = i
            End If
        Next

        Return bestIndex
    End Function

#Region " Event Functions "

    ''' <summary>
    ''' A click on the calibrate button only starts RunAnalysis.
    ''' </summary>
    Private Sub OnCalculateClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalibrateButton.Click
        RunAnalysis()

    End Sub
#End Region
End Class
