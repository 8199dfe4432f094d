' Runs the external analysis routines and shows their results against the experimental curve held
' in CurveTable, where column 0 is x and column 1 is y. RunAnalysis writes the input and
' displacement files for the chosen connection type, starts the matching executable, reads its
' semicolon-separated x;y output back, and plots it with both trapezoidal areas and their
' percentage difference. ExecuteMode chooses the displacement file: the marker 999 for mode 0, or
' the experimental x values for mode 1. The two menu handlers set ExecuteMode before they call
' RunAnalysis. DistributeRows splits a table round-robin into three tables, and MatchTriplets then
' snaps each triplet of rows onto a reference table near a common target.
Imports ZedGraph
Imports System.IO

Partial Public Class AnalysisForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns the X of the point at index as text, or an empty string when the lookup or
    ''' conversion throws, e.g. for an index past the end of the list.
    ''' </summary>
    Public Function GetPointX(ByVal points As PointPairList, ByVal index As Integer) As String
        Dim result As String
        Try
            result = CStr((points.Item(index)).X)
        Catch ex As Exception
            result = ""
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Same as GetPointX but for Y; any exception yields "".
    ''' </summary>
    Public Function GetPointY(ByVal points As PointPairList, ByVal index As Integer) As String
        Dim result As String
        Try
            result = CStr((points.Item(index)).Y)
        Catch ex As Exception
            result = ""
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Copies columns 0–2 of each source row into one of three tables. The first offset + 1 rows
    ''' all go to first, and after that the group cycles 2, 3, 1, 2, 3... For offset 1 and six rows:
    ''' rows 1–2 go to first, row 3 to second, row 4 to third, row 5 to first and row 6 to second.
    ''' The target tables need at least three columns.
    ''' </summary>
    Public Sub DistributeRows(ByRef offset As Integer, ByRef source As DataTable, ByRef first As DataTable, ByRef second As DataTable, ByRef third As DataTable, Optional ByVal negative As Boolean = False)
        Dim i, group As Integer
        group = 1
        ' i is 1-based, so source row i - 1 is the one copied.
        For i = 1 To source.Rows.Count
            Select Case i
                Case Is <= offset + 1

                Case Else
                    group = group + 1
                    If group > 3 Then
                        group = 1
                    End If
            End Select
            Select Case group
                Case 1
                    first.Rows.Add(New Object() {source.Rows(i - 1)(0), source.Rows(i - 1)(1), source.Rows(i - 1)(2)})
                Case 2
                    second.Rows.Add(New Object() {source.Rows(i - 1)(0), source.Rows(i - 1)(1), source.Rows(i - 1)(2)})
                Case 3
                    third.Rows.Add(New Object() {source.Rows(i - 1)(0), source.Rows(i - 1)(1), source.Rows(i - 1)(2)})
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Scans column 0 of CurveTable for adjacent rows that touch or cross zero and returns the row
    ''' position of each crossing. Both bounds are inclusive, so a value of exactly zero matches the
    ''' pair before it and the pair after it, and the same position can be added twice.
    ''' </summary>
    Public Function FindSignChanges() As List(Of Integer)
        Dim result As New List(Of Integer)
        Dim i As Integer
        Dim previous, current, slope As Double
        Dim crossing As PointF
        For i = 1 To CurveTable.Rows.Count - 1
            previous = CurveTable.Rows(i - 1)(0)
            current = CurveTable.Rows(i)(0)
            If (previous >= 0# And current <= 0#) Or (previous <= 0# And current >= 0#) Then
                slope = 1
                ' Rows are one index apart, so the slope is just the difference. When both values
                ' are equal, and so both zero, the slope stays 1 so that the line is not parallel
                ' to the axis.
                If current <> previous Then
                    slope = (current - previous) / ((i) - (i - 1))
                End If
                ' The second line passes through the origin with slope 0, which is the x axis, so
                ' the X of the returned point is the fractional row position of the zero.
                ' Math.Round rounds halves to even, so a crossing at 4.5 gives 4.
                crossing = IntersectLines(New PointF((i - 1), previous), slope, New PointF(0, 0), 0)
                result.Add(CInt(Math.Round(crossing.X, 0)))
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Rebuilds the plot from CurveTable. Above 1000 rows _isDirty is set and only even-indexed
    ''' rows are plotted, so 1500 rows give 750 points; otherwise every row is used.
    ''' </summary>
    Public Sub RefreshCurves()

        If CurveTable.Rows.Count > 1000 Then
            _isDirty = True
        Else
            _isDirty = False
        End If
        GraphControl.GraphPane.CurveList.Clear()
        Pane.CurveList.Clear()
        Dim points As PointPairList = New PointPairList
        For i As Integer = 0 To CurveTable.Rows.Count - 1
            If _isDirty = True Then
                If i Mod 2 = 0 Then
                    points.Add(CurveTable.Rows(i)(0), CurveTable.Rows(i)(1))
                End If
            Else
                points.Add(CurveTable.Rows(i)(0), CurveTable.Rows(i)(1))
            End If
        Next
        AddCurveToPlot(GraphControl, points, "", "", "", Color.Brown, 1, 0, Nothing)
    End Sub

    ''' <summary>
    ''' Copies the four numeric inputs into the axis limits of Pane, then calls UpdateGraph.
    ''' </summary>
    Private Sub OnApplyScale(ByVal send As Object, ByVal e As System.EventArgs) Handles RefreshButton.Click
        Pane.XAxis.Scale.Max = Convert.ToDouble(Me.XMaxInput.Value)  'Scale X+
        Pane.XAxis.Scale.Min = Convert.ToDouble(XMinInput.Value) 'Scale X-
        Pane.YAxis.Scale.Max = Convert.ToDouble(Me.YMaxInput.Value)  'Scale Y+
        Pane.YAxis.Scale.Min = Convert.ToDouble(Me.YMinInput.Value) 'Scale Y-
        UpdateGraph(Me, EventArgs.Empty)
    End Sub

    Private Sub OnPlaceholderClick(ByVal send As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Triplet t joins row t + offset of first with row t of second and row t of third. So first
    ''' needs offset more rows than third has, and second needs at least as many. Each member is
    ''' moved to a reference row whose column 0 lies within tolerance of a shared target. Column 1
    ''' then takes that row's column 0, and column 2 takes its column 1.
    ''' </summary>
    Public Sub MatchTriplets(ByVal reference As DataTable, ByRef first As DataTable, ByRef second As DataTable, ByRef third As DataTable, ByVal offset As Integer, Optional ByVal negative As Boolean = False)
        Dim firstMatch, secondMatch, secondFound, thirdMatch, thirdFound, firstFound As Integer
        Dim target, tolerance As Double
        Dim range As Integer
        Dim sign As String
        Dim t, i, j1, j2, j3 As Integer
        ' The row count of third sets the number of triplets.
        For t = 0 To third.Rows.Count - 1 'loop over the triplets
            ' The target is the smallest of the three column 1 values, or the largest when
            ' negative is set.
            target = Math.Min(Math.Min(CDbl(first.Rows(t + offset)(1)), CDbl(second.Rows(t)(1))), CDbl(third.Rows(t)(1)))
            If negative Then target = Math.Max(Math.Max(CDbl(first.Rows(t + offset)(1)), CDbl(second.Rows(t)(1))), CDbl(third.Rows(t)(1)))
            ' With the envelope option on, index 0, 1 or 2 makes that member's value the target;
            ' any other index keeps the min/max.
            If My.Forms.EnvelopeForm.UseEnvCheck.Checked Then
                Select Case My.Forms.EnvelopeForm.EnvelopeNoCombo.SelectedIndex
                    Case 0
                        target = CDbl(first.Rows(t + offset)(1))
                    Case 1
                        target = CDbl(second.Rows(t)(1))
                    Case 2
                        target = CDbl(third.Rows(t)(1))
                End Select
            End If
            ' Tolerance and point range are read again for every triplet, so a change on
            ' EnvelopeForm applies from the next triplet on.
            tolerance = Convert.ToDouble(My.Forms.EnvelopeForm.ToleranceUpDown.Value)
            range = Convert.ToInt32(My.Forms.EnvelopeForm.PtRangeUpDown.Value)
            firstMatch = -1
            firstFound = -1
            ' Each reference row whose column 0 equals the member's value opens a window of range
            ' rows on either side, searched upward, and the first in-tolerance row wins. The outer
            ' loop keeps going, so a later equal row that also matches overrides an earlier one.
            ' Example: value at row 10, range 2, target 4.8, tolerance 0.1: rows 8–12 are checked
            ' and the first with 4.7 ≤ x ≤ 4.9 is taken.
            For i = 0 To reference.Rows.Count - 1
                If reference.Rows(i)(0) = first.Rows(t + offset)(1) Then
                    firstFound = i
                    For j1 = i - range To i + range
                        ' AndAlso skips window positions below 0 or past the last row before any
                        ' row is read.
                        If j1 >= 0 AndAlso reference.Rows.Count > j1 AndAlso (reference.Rows(j1)(0) <= target + tolerance And reference.Rows(j1)(0) >= (target - tolerance)) Then
                            firstMatch = j1
                            Exit For
                        End If
                    Next
                End If
            Next
            ' Same search for the second member, against the same target.
            secondMatch = -1 : secondFound = -1
            For i = 0 To reference.Rows.Count - 1
                If reference.Rows(i)(0) = second.Rows(t)(1) Then
                    secondFound = i
                    For j2 = i - range To i + range
                        If j2 >= 0 AndAlso reference.Rows.Count > j2 AndAlso (reference.Rows(j2)(0) <= target + tolerance And reference.Rows(j2)(0) >= (target - tolerance)) Then
                            secondMatch = j2
                            Exit For
                        End If
                    Next
                End If
            Next
            ' Same search for the third member.
            thirdMatch = -1 : thirdFound = -1
            For i = 0 To reference.Rows.Count - 1
                If reference.Rows(i)(0) = third.Rows(t)(1) Then
                    thirdFound = i
                    For j3 = i - range To i + range
                        If j3 >= 0 AndAlso reference.Rows.Count > j3 AndAlso (reference.Rows(j3)(0) <= target + tolerance And reference.Rows(j3)(0) >= (target - tolerance)) Then
                            thirdMatch = j3
                            Exit For
                        End If
                    Next
                End If
            Next
            ' "p" marks a normal run in the messages and "n" one with negative set.
            sign = "p"
            If negative = True Then sign = "n"
            ' An unmatched member keeps its values and only raises a message. The first member's
            ' message numbers the triplet by its offset row.
            If firstMatch > -1 Then
                first.Rows(t + offset)(1) = reference.Rows(firstMatch)(0)
                first.Rows(t + offset)(2) = reference.Rows(firstMatch)(1)
            Else
                MsgBox("Env. 1" & sign & ", triplet no. " & CStr(t + offset) & " not found")
            End If
            If secondMatch > -1 Then
                second.Rows(t)(1) = reference.Rows(secondMatch)(0)
                second.Rows(t)(2) = reference.Rows(secondMatch)(1)
            Else
                MsgBox("Env. 2" & sign & ", triplet no. " & CStr(t) & " not found")
            End If
            If thirdMatch > -1 Then
                third.Rows(t)(1) = reference.Rows(thirdMatch)(0)
                third.Rows(t)(2) = reference.Rows(thirdMatch)(1)
            Else
                MsgBox("Env. 3" & sign & ", triplet no. " & CStr(t) & " not found")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs in mode 1, with the experimental displacements, only when CurrentRow is 1; otherwise it
    ''' only shows a message.
    ''' </summary>
    Private Sub OnExecuteEClick(ByVal send As Object, ByVal e As System.EventArgs) Handles ExperimentalDispMenuItem.Click
        If CurrentRow = 1 Then
            ExecuteMode = 1
            ExecuteSplitButton.Text = "Execute(E)"
            RunAnalysis(Me, EventArgs.Empty)
        Else
            MsgBox("This functionality works only with data series")
        End If
    End Sub

    ' Mono opens a split button's list from its arrow only in the tool strip's first row, so a click on
    ' the arrow opens it here; Import, Optimization and Backbone curves, whose button halves have no
    ' action, open it on a click anywhere.
    Private Sub ShowSplitButtonList(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ImportSplitButton.MouseUp, ExecuteSplitButton.MouseUp, OptimizeSplitButton.MouseUp, AbaqusSplitButton.MouseUp, BackboneSplitButton.MouseUp
        Dim button As ToolStripSplitButton = sender
        ' The arrow is the area outside ButtonBounds. For Execute and Abaqus, a click inside it is
        ' left to the button's own click action, and a list that is already open is not opened
        ' again.
        If Not button.DropDown.Visible And (Not button.ButtonBounds.Contains(e.Location) Or (sender IsNot ExecuteSplitButton And sender IsNot AbaqusSplitButton)) Then button.ShowDropDown()
    End Sub

    Private Sub RunAnalysis(ByVal send As Object, ByVal e As System.EventArgs) Handles ExecuteSplitButton.ButtonClick
        Dim dispName As String
        Dim labelFont As System.Drawing.Font
        Dim curveLabel As String
        ' These totals are form state read after the run, and they restart at zero on every run.
        EdTarget = 0 : NumericalT = 0 : DamageRatio = 0
        Dim inputName As String = "none"
        Dim outputName As String
        Dim exeName As String = ""
        outputName = "none"
        dispName = "disp"
        ' Each connection type picks the input file base, the executable, the output file and the
        ' displacement file. An unlisted type keeps "none", an empty executable name and "disp".
        If ConnectionType = "Angle bracket" Or ConnectionType = "Diagonal" Then
            inputName = "ang8in"
            exeName = "combo.exe"
            outputName = "angular8.txt"
            dispName = "spostang.txt"
        ElseIf ConnectionType = "Hold-down" Then
            inputName = "hdin"
            exeName = "hd.exe"
            outputName = "hd.txt"
            dispName = "sposthd.txt"
        ElseIf ConnectionType = "Screw" Then
            inputName = "screwsin"
            exeName = "screws.exe"
            outputName = "screws.txt"
            dispName = "spostscr.txt"
        ElseIf ConnectionType = "Masonry - shear" Then
            inputName = "masonryT"
            exeName = "masonryTOM.exe"
            outputName = "masTOUT.txt"
            dispName = "spostmast.txt"
        ElseIf ConnectionType = "Masonry - flexural" Then
            inputName = "masonryF"
            exeName = "masonrySSH.exe"
            outputName = "masFOUT.txt"
            dispName = "spostmasf.txt"
        End If
        ' The pivot option overrides every connection type.
        If PivotCheckBox.Checked Then
            inputName = "pivot"
            exeName = "pivotExe.exe"
            outputName = "pivotOUT.txt"
            dispName = "spostpiv.txt"
        End If
        ' WriteInputFile has no masonry or pivot layout: Impostamolle writes those (pivot.inp from the
        ' pivot table), in the layout of the routines' TEM templates.
        If PivotCheckBox.Checked Or ConnectionType.StartsWith("Masonry") Then Impostamolle(My.Application.Info.DirectoryPath & "\" & inputName, 1) Else WriteInputFile(My.Application.Info.DirectoryPath & "\" & inputName, 1)
        Dim experimentalPoints As List(Of PointF) = New List(Of PointF)
        Dim experimentalEnergy As List(Of Double) = New List(Of Double)
        ' experimentalEnergy starts at 0, so entry r is the area up to experimental point r.
        experimentalEnergy.Add(0.0)
        _expectedPoints.Clear()
        ' Mode 0 writes only the marker 999. Mode 1 writes each column 0 value of CurveTable on
        ' its own line and sums the trapezoidal area into EdTarget. Example: rows (0,0), (1,2),
        ' (2,4) give 0.5·1·2 = 1, then 0.5·1·6 = 3, for a total of 4.
        Dim writer As StreamWriter = New StreamWriter(My.Application.Info.DirectoryPath & "\" & dispName)
        Try
            Dim p As Integer
            If ExecuteMode = 0 Then
                writer.WriteLine("999")
            Else
                writer.WriteLine(CurveTable.Rows(0)(0))
                experimentalPoints.Add(New PointF(CSng(CurveTable.Rows(0)(0)), CSng(CurveTable.Rows(0)(1))))
                For p = 1 To CurveTable.Rows.Count - 1
                    writer.WriteLine(CurveTable.Rows(p)(0))
                    EdTarget = EdTarget + 0.5 * (CurveTable.Rows(p)(0) - CurveTable.Rows(p - 1)(0)) * (CurveTable.Rows(p)(1) + CurveTable.Rows(p - 1)(1))
                    experimentalPoints.Add(New PointF(CSng(CurveTable.Rows(p)(0)), CSng(CurveTable.Rows(p)(1))))
                    experimentalEnergy.Add(EdTarget)
                    ' The _expectedPoints key starts at 0 for the segment that ends at row p.
                    Me._expectedPoints.Add(p - 1, EdTarget)
                Next
            End If
        Finally
            ' Closing in Finally flushes the file before the external program runs, even when a
            ' row fails to convert.
            writer.Close()
        End Try
        GraphControl.GraphPane.CurveList.Clear()
        If CurrentRow = 1 Then ReloadData(False)
        ' In mode 0 the plot routine for the connection type runs before the external program.
        If ExecuteMode = 0 Then
            If ConnectionType = "Angle bracket" Or ConnectionType = "Diagonal" Then
                PlotCurves()
            ElseIf ConnectionType = "Hold-down" Then
                ValidateAndPlotCurves()
            ElseIf ConnectionType = "Screw" Then
                PlotCurves2()
            ElseIf ConnectionType = "Masonry - shear" Then
                PlotCurvesWithSlope()
            ElseIf ConnectionType = "Masonry - flexural" Then
                CalculateMasonryFlexural()
            End If
        End If
        ' After this call the output file is read from the application directory; if it is not
        ' there, ReadAllLines throws.
        RunExternalProgram(IO.Path.Combine(My.Application.Info.DirectoryPath, exeName), My.Application.Info.DirectoryPath)
        Dim numericCurve As PointPairList = New PointPairList
        ' numericCurve starts at the origin, like the "0.0" seed of previousFields, so the first
        ' segment's area is measured from (0,0).
        numericCurve.Add(0, 0)
        Dim numericPoints As List(Of PointF) = New List(Of PointF)
        Dim numericEnergy As List(Of Double) = New List(Of Double)
        Dim outputLines() As String = System.IO.File.ReadAllLines(My.Application.Info.DirectoryPath & "\" & outputName)
        Dim line As String
        Dim fields(2) As String
        Dim previousFields(1) As String
        Dim pointIndex As Integer
        Dim lineIndex As Integer
        previousFields(0) = "0.0" : previousFields(1) = "0.0"
        pointIndex = 0
        _numericPoints.Clear()
        ' Each output line is read as x;y, and a field that does not convert counts as 0. A line
        ' with NaN in either field stops the reading after a message, keeping whatever was summed
        ' before it.
        For lineIndex = 0 To outputLines.Length - 1
            line = outputLines(lineIndex)
            fields = line.Split(";"c)
            If Not fields(0).Contains("NaN") And Not fields(1).Contains("NaN") Then
                Dim point As PointF = New PointF
                Try
                    point.X = CDbl(fields(0))
                Catch ex As Exception
                    point.X = 0
                End Try
                Try
                    point.Y = CDbl(fields(1))
                Catch ex As Exception
                    point.Y = 0
                End Try
                Dim x, y, prevX, prevY As Double
                Try
                    x = CDbl(fields(0))
                Catch ex As Exception
                    x = 0
                End Try
                Try
                    y = CDbl(fields(1))
                Catch ex As Exception
                    y = 0
                End Try
                Try
                    prevX = CDbl(previousFields(0))
                Catch ex As Exception
                    prevX = 0
                End Try
                Try
                    prevY = CDbl(previousFields(1))
                Catch ex As Exception
                    prevY = 0
                End Try
                numericCurve.Add(x, y)
                ' Adds the trapezoidal area of the segment from the previous line, by the same
                ' rule as EdTarget.
                NumericalT = NumericalT + 0.5 * (x - prevX) * (y + prevY)
                numericPoints.Add(New PointF(CSng(x), CSng(y)))
                numericEnergy.Add(NumericalT)
                ' _numericPoints is filled only while _executed is set, with keys 0, 1, 2...
                If _executed Then
                    Me._numericPoints.Add(pointIndex, NumericalT)
                    pointIndex = pointIndex + 1
                End If
            Else
                MsgBox("Routine error; some values are NaN.")
                Exit For
            End If
            ' The raw strings are kept, so a previous line that did not convert counts as 0 in the
            ' next segment.
            previousFields(0) = fields(0)
            previousFields(1) = fields(1)
        Next
        ' Gives the percentage difference of the numeric area over the experimental one: 4.4
        ' against 4 gives 10. In mode 0 EdTarget stays 0, and a Double division by zero gives
        ' Infinity or NaN, not an exception.
        DamageRatio = 100 * (NumericalT - EdTarget) / EdTarget
        If ExecuteMode = 1 Then
            labelFont = New System.Drawing.Font("Arial", 10, System.Drawing.FontStyle.Bold)
            curveLabel = "Exp.T.E.: " & Math.Round(EdTarget, 2) & " - Num.T.E.: " & Math.Round(NumericalT, 2) & " - D=" & Math.Round(DamageRatio, 2) & "%"
            AddCurveToPlot(GraphControl, numericCurve, curveLabel, "", "", Color.Black, 2, 0, Nothing)
            Dim report As List(Of String)
            ' When importing, row r + 1 of the file chosen in ExportAsDialog puts numeric point r
            ' beside experimental point r, with both running areas. experimentalPoints needs at
            ' least as many entries as numericEnergy.
            If IsImporting Then
                report = New List(Of String)
                report.Add("n;d_exp;F_exp;En_exp;F_num;En_num;")
                Dim r As Integer
                For r = 0 To numericEnergy.Count - 1
                    report.Add((r + 1) & ";" & experimentalPoints(r).X & ";" & experimentalPoints(r).Y & ";" & experimentalEnergy(r) & ";" & numericPoints(r).Y & ";" & numericEnergy(r) & ";")
                Next
                File.WriteAllLines(ExportAsDialog.FileName, report.ToArray)
            End If
        Else
            AddCurveToPlot(GraphControl, numericCurve, "", "", "", Color.Black, 2, 0, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Runs in mode 0: the displacement file holds only 999, and the plot routine for the
    ''' connection type runs first.
    ''' </summary>
    Private Sub OnExecuteClick(ByVal send As Object, ByVal e As System.EventArgs) Handles SinusoidalDispMenuItem.Click
        ExecuteMode = 0
        ExecuteSplitButton.Text = "Execute"
        RunAnalysis(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' UmdInput can be edited only while the max-load option is checked.
    ''' </summary>
    Private Sub MaxLoadCheckChanged(ByVal send As Object, ByVal e As System.EventArgs) Handles MaxLoadCheckBox.CheckedChanged
        If MaxLoadCheckBox.Checked Then
            UmdInput.Enabled = True
        Else
            UmdInput.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Grows the axis inputs until the largest absolute x and y in CurveTable fit, and never
    ''' shrinks them. The extents start at 0 and are floored by xMinimum and yMinimum. A limit above
    ''' the current maximum sets the maximum to 110% of it and the minimum to its negative. Example:
    ''' y from -30 to 20 with yMinimum 10 gives 30, so with YMaxInput at 25 the range becomes -33 to
    ''' 33.
    ''' </summary>
    Public Sub UpdateAxisLimits(ByVal xMinimum As Double, ByVal yMinimum As Double)
        Dim maxX As Double = 0
        Dim minX As Double = 0
        Dim maxY As Double = 0
        Dim minY As Double = 0
        Dim y As Double
        Dim x As Double
        Dim i As Integer
        For i = 0 To CurveTable.Rows.Count - 1
            x = CurveTable.Rows(i)(0)
            y = CurveTable.Rows(i)(1)
            If x > maxX Then
                maxX = x
            ElseIf x < minX Then
                minX = x
            End If
            If y > maxY Then
                maxY = y
            ElseIf y < minY Then
                minY = y
            End If
        Next
        Dim yLimit, xLimit As Double
        yLimit = Math.Max(yMinimum, Math.Max(maxY, -minY))
        xLimit = Math.Max(xMinimum, Math.Max(maxX, -minX))
        If yLimit > Convert.ToDouble(Me.YMaxInput.Value) Then
            ' The new Value must lie between the control's Minimum and Maximum, or the
            ' NumericUpDown throws ArgumentOutOfRangeException.
            Me.YMaxInput.Value = yLimit * 1.1  'Y+
            Me.YMinInput.Value = Decimal.Negate(Me.YMaxInput.Value) 'Y-
        End If
        If xLimit > Convert.ToDouble(Me.XMaxInput.Value) Then
            Me.XMaxInput.Value = xLimit * 1.1  'X+
            XMinInput.Value = Decimal.Negate(Me.XMaxInput.Value) 'X-
        End If
    End Sub

End Class
