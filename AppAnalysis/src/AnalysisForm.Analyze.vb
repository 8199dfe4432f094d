' Turns the displacement and force samples in CurveTable into peak envelopes, percentage force
' drops between repeated cycles, and energy ratios, then plots the envelopes and fills the grids
' of EnvelopeForm. Analyze splits the rows at the indices from FindSignChanges, picks one
' displacement peak and one force peak per segment, and sorts each peak by the sign of its force
' into a positive or a negative table. DistributeRows spreads each peak table over three tables,
' and MatchTriplets can realign them. Those tables feed the impairment and energy figures before
' the second and third sets are padded with leading first-set peaks for plotting. The
' byDisplacement flag picks which peak family feeds the figures and which envelope set is drawn.
Imports ZedGraph

Partial Public Class AnalysisForm
    Inherits Form

    ''' <summary>
    ''' Runs the whole analysis on CurveTable in one call. cycleShift offsets the first-set tables
    ''' against the second and third sets when they are compared. It also sets how many leading
    ''' first-set peaks (cycleShift - 1) are copied into the second and third envelopes. With
    ''' byDisplacement False the force-peak tables drive the figures and the force envelopes are
    ''' plotted; with True the displacement-peak tables do.
    ''' </summary>
    Public Sub Analyze(ByVal cycleShift As Integer _
                    , Optional ByVal byDisplacement As Boolean = False)


        ' Nothing below guards against an empty table, so an empty CurveTable ends the call here
        ' with only a message.
        If CurveTable.Rows.Count = 0 Then
            MsgBox("No data loaded!" & vbCrLf & "Please load some data and retry", MsgBoxStyle.Exclamation)
            Exit Sub
        Else
            RefreshCurves()
        End If





        ' Each peak table holds one row per picked sample: its CurveTable row index, displacement
        ' and force. The I1/I2/I3 tables receive the displacement peaks and the _newmark1 tables
        ' the force peaks, each split into positive and negative sides.
        Dim maxDisplPos As New DataTable
        Dim maxDisplNeg As New DataTable
        Dim I1p As DataTable
        Dim I2p As DataTable
        Dim I3p As DataTable
        Dim I1n As DataTable
        Dim I2n As DataTable
        Dim I3n As DataTable

        Dim I1p_newmark1 As DataTable
        Dim I2p_newmark1 As DataTable
        Dim I3p_newmark1 As DataTable
        Dim I1n_newmark1 As DataTable
        Dim I2n_newmark1 As DataTable
        Dim I3n_newmark1 As DataTable
        Dim maxForcePos As New DataTable
        Dim maxForceNeg As New DataTable


        ' Columns.Add with only a name creates text columns, so every number stored in these
        ' tables is held as a string. The comparisons and arithmetic further down depend on Visual
        ' Basic converting that text back to numbers.
        maxDisplPos.Columns.Add("PosIndex")
        maxDisplPos.Columns.Add("Displ")
        maxDisplPos.Columns.Add("Force")

        maxDisplNeg.Columns.Add("PosIndex")
        maxDisplNeg.Columns.Add("Displ")
        maxDisplNeg.Columns.Add("Force")

        maxForcePos.Columns.Add("PosIndex")
        maxForcePos.Columns.Add("Displ")
        maxForcePos.Columns.Add("Force")

        maxForceNeg.Columns.Add("PosIndex")
        maxForceNeg.Columns.Add("Displ")
        maxForceNeg.Columns.Add("Force")

        ' Consecutive pairs of these indices delimit one segment. Because the loops below include
        ' both ends, a bound row belongs to the two segments on either side of it.
        Dim allCycleBounds As List(Of Integer) = FindSignChanges()

        ' Adding 0 in front makes the first segment start at the first row, so samples before the
        ' first returned index are also scanned.
        If allCycleBounds(0) <> 0 Then allCycleBounds.Insert(0, 0)

        For I As Integer = 1 To allCycleBounds.Count - 1
            Dim I1 = allCycleBounds(I - 1)
            Dim I2 = allCycleBounds(I)


            ' maxY starts at zero, so in a segment where every displacement is zero the threshold
            ' is zero and the segment's first row is taken.
            Dim maxY As Double = 0.0

            For i3 As Integer = I1 To I2
                maxY = Math.Max(maxY, Math.Abs(CurveTable.Rows(i3)(0)))
            Next

            For i3 As Integer = I1 To I2 'Find the peak values of the displ-force in each cycle

                ' The first row within 0.1% of the segment's largest absolute displacement is
                ' taken, which need not be the exact maximum. With maxY = 10, the first row with
                ' an absolute displacement of at least 9.99 wins, and Exit For keeps it to one
                ' peak per segment.
                If Math.Abs(CurveTable.Rows(i3)(0)) >= 0.999 * maxY Then
                    ' The side is decided by the sign of the force column at that row, and a force
                    ' of exactly zero goes to the negative table.
                    If CurveTable.Rows(i3)(1) > 0 Then
                        maxDisplPos.Rows.Add(i3, CurveTable.Rows(i3)(0), CurveTable.Rows(i3)(1))
                        Exit For
                    Else
                        maxDisplNeg.Rows.Add(i3, CurveTable.Rows(i3)(0), CurveTable.Rows(i3)(1))
                        Exit For
                    End If
                End If
            Next

        Next

        For i5 As Integer = 1 To allCycleBounds.Count - 1
            Dim i3 = allCycleBounds(i5 - 1), i4 = allCycleBounds(i5)

            Dim max2yn As Double = 0.0
            Dim i9 As Integer = 0

            ' Running maximum of absolute force. Because the equality test runs after each update,
            ' a later row that ties the maximum replaces the earlier index, so i9 ends on the last
            ' occurrence. If every force in the segment is zero, i9 ends on the segment's last
            ' row.
            For i6 As Integer = i3 To i4
                max2yn = Math.Max(max2yn, Math.Abs(CurveTable.Rows(i6)(1)))
                If max2yn = Math.Abs(CurveTable.Rows(i6)(1)) Then i9 = i6
            Next

            ' Exactly one force peak is recorded per segment, split by the sign of its force with
            ' zero counted as negative.
            If CurveTable.Rows(i9)(1) > 0 Then
                maxForcePos.Rows.Add(i9, CurveTable.Rows(i9)(0), CurveTable.Rows(i9)(1))
            Else
                maxForceNeg.Rows.Add(i9, CurveTable.Rows(i9)(0), CurveTable.Rows(i9)(1))
            End If

        Next

        I1p = New DataTable
        I2p = New DataTable
        I3p = New DataTable

        I1p.Columns.Add("PosIndex")
        I1p.Columns.Add("Displ")
        I1p.Columns.Add("Force")

        I2p.Columns.Add("PosIndex")
        I2p.Columns.Add("Displ")
        I2p.Columns.Add("Force")

        I3p.Columns.Add("PosIndex")
        I3p.Columns.Add("Displ")
        I3p.Columns.Add("Force")


        ' DistributeRows fills the three empty tables from one peak table. The same call pattern
        ' repeats below for the negative displacement peaks and for both sides of the force peaks.
        DistributeRows(cycleShift, maxDisplPos, I1p, I2p, I3p, False)

        I1n = New DataTable
        I2n = New DataTable
        I3n = New DataTable

        I1n.Columns.Add("PosIndex")
        I1n.Columns.Add("Displ")
        I1n.Columns.Add("Force")

        I2n.Columns.Add("PosIndex")
        I2n.Columns.Add("Displ")
        I2n.Columns.Add("Force")

        I3n.Columns.Add("PosIndex")
        I3n.Columns.Add("Displ")
        I3n.Columns.Add("Force")

        DistributeRows(cycleShift, maxDisplNeg, I1n, I2n, I3n, False)

        I1p_newmark1 = New DataTable
        I2p_newmark1 = New DataTable
        I3p_newmark1 = New DataTable

        I1p_newmark1.Columns.Add("PosIndex")
        I1p_newmark1.Columns.Add("Displ")
        I1p_newmark1.Columns.Add("Force")

        I2p_newmark1.Columns.Add("PosIndex")
        I2p_newmark1.Columns.Add("Displ")
        I2p_newmark1.Columns.Add("Force")

        I3p_newmark1.Columns.Add("PosIndex")
        I3p_newmark1.Columns.Add("Displ")
        I3p_newmark1.Columns.Add("Force")

        DistributeRows(cycleShift, maxForcePos, I1p_newmark1, I2p_newmark1, I3p_newmark1, False)

        I1n_newmark1 = New DataTable
        I2n_newmark1 = New DataTable
        I3n_newmark1 = New DataTable

        I1n_newmark1.Columns.Add("PosIndex")
        I1n_newmark1.Columns.Add("Displ")
        I1n_newmark1.Columns.Add("Force")

        I2n_newmark1.Columns.Add("PosIndex")
        I2n_newmark1.Columns.Add("Displ")
        I2n_newmark1.Columns.Add("Force")

        I3n_newmark1.Columns.Add("PosIndex")
        I3n_newmark1.Columns.Add("Displ")
        I3n_newmark1.Columns.Add("Force")

        DistributeRows(cycleShift, maxForceNeg, I1n_newmark1, I2n_newmark1, I3n_newmark1, False)

        ' When the check box on EnvelopeForm is ticked, only the family chosen by byDisplacement
        ' goes through MatchTriplets. The last argument is False for the positive tables and True
        ' for the negative ones, and the other family stays as DistributeRows left it.
        If My.Forms.EnvelopeForm.ForceSameDispCheck.Checked = True Then
            If byDisplacement = True Then
                MatchTriplets(CurveTable, I1p, I2p, I3p, cycleShift, False)
                MatchTriplets(CurveTable, I1n, I2n, I3n, cycleShift, True)
            Else
                MatchTriplets(CurveTable, I1p_newmark1, I2p_newmark1, I3p_newmark1, cycleShift, False)
                MatchTriplets(CurveTable, I1n_newmark1, I2n_newmark1, I3n_newmark1, cycleShift, True)

            End If
        End If

        ' EMQES collects impairment percentages keyed by set pair, side and position, for example
        ' Im1-2p1.
        Dim EMQES As New Dictionary(Of String, Double)
        Dim dtpos As New DataTable
        Dim dtneg As New DataTable


        If byDisplacement = True Then
            dtpos = I1p
            dtneg = I2p
        Else
            dtpos = I1p_newmark1
            dtneg = I2p_newmark1
        End If

        ' Row i of the second table is compared with row i + cycleShift of the first, so the first
        ' table needs at least cycleShift more rows than the second. The value is |F2 - F1| / |F1|
        ' * 100 on the force column; with F1 = 100 and F2 = 90 the entry is 10.
        For i As Integer = 0 To dtneg.Rows.Count - 1
            EMQES.Add("Im1-2p" & (i + 1), Math.Abs((dtneg.Rows(i).Item(2) - dtpos.Rows(i + cycleShift).Item(2))) / Math.Abs(CSng(dtpos.Rows(i + cycleShift).Item(2))) * 100)
        Next

        dtpos = New DataTable
        dtneg = New DataTable

        If byDisplacement = True Then
            dtpos = I1n
            dtneg = I2n
        Else
            dtpos = I1n_newmark1
            dtneg = I2n_newmark1
        End If

        ' On the negative side both forces are negative, and the absolute values keep the
        ' percentage positive.
        For i As Integer = 0 To dtneg.Rows.Count - 1
            EMQES.Add("Im1-2n" & (i + 1), Math.Abs((dtneg.Rows(i).Item(2) - dtpos.Rows(i + cycleShift).Item(2))) / Math.Abs(CSng(dtpos.Rows(i + cycleShift).Item(2))) * 100)
        Next

        dtpos = New DataTable
        dtneg = New DataTable

        If byDisplacement = True Then
            dtpos = I1p
            dtneg = I3p
        Else
            dtpos = I1p_newmark1
            dtneg = I3p_newmark1
        End If

        ' The first set is compared against the third set with the same cycleShift offset, first
        ' for the positive side and then for the negative side.
        For i As Integer = 0 To dtneg.Rows.Count - 1
            EMQES.Add("Im1-3p" & (i + 1), Math.Abs((dtneg.Rows(i).Item(2) - dtpos.Rows(i + cycleShift).Item(2))) / Math.Abs(CSng(dtpos.Rows(i + cycleShift).Item(2))) * 100)
        Next

        dtpos = New DataTable
        dtneg = New DataTable

        If byDisplacement = True Then
            dtpos = I1n
            dtneg = I3n
        Else
            dtpos = I1n_newmark1
            dtneg = I3n_newmark1
        End If

        For i As Integer = 0 To dtneg.Rows.Count - 1
            EMQES.Add("Im1-3n" & (i + 1), Math.Abs((dtneg.Rows(i).Item(2) - dtpos.Rows(i + cycleShift).Item(2))) / Math.Abs(CSng(dtpos.Rows(i + cycleShift).Item(2))) * 100)
        Next


        ' neq holds one EnergyResult per peak whose segment is found, keyed like Neq1p1. count
        ' numbers only the matched peaks, so the keys stay consecutive even when a peak is
        ' skipped.
        Dim neq As New Dictionary(Of String, EnergyResult)

        Dim count As Integer = 0

        dtpos = New DataTable

        If byDisplacement = True Then
            dtpos = I1p
        Else
            dtpos = I1p_newmark1
        End If

        ' For the first set the loop starts at row cycleShift, matching the offset used for the
        ' impairment figures. The second and third sets below use all their rows.
        For i As Integer = cycleShift To dtpos.Rows.Count - 1
            Dim dr As DataRow = dtpos.Rows(i)

            For j As Integer = 1 To allCycleBounds.Count - 1
                ' A peak is matched to the segment whose bounds strictly enclose its row index. A
                ' peak lying exactly on a bound therefore matches no segment and gets no entry.
                If dr(0) > allCycleBounds(j - 1) And dr(0) < allCycleBounds(j) Then
                    count += 1
                    Dim val As Double = 0
                    ' Trapezoid sum of force over displacement across every step of the segment,
                    ' from its lower bound to its upper bound. With displacements 0, 1, 2 and
                    ' forces 0, 2, 4 the sum is 0.5*(0+2)*1 + 0.5*(2+4)*1 = 4.
                    For k As Integer = allCycleBounds(j - 1) + 1 To allCycleBounds(j)
                        val += 0.5 * (CurveTable.Rows(k)(1) + CurveTable.Rows(k - 1)(1)) * (CurveTable.Rows(k)(0) - CurveTable.Rows(k - 1)(0))
                    Next
                    ' wi is half of displacement times force at the peak row. The first
                    ' constructor argument is val / (2π·wi) expressed as a percentage: with a peak
                    ' at displacement 2 and force 4, wi = 4 and the ratio is 4 / (8π) * 100 ≈
                    ' 15.9.
                    Dim wi As Double = 0.5 * CDbl(dr(1)) * CDbl(dr(2))
                    neq.Add("Neq1p" & count, New EnergyResult(val / (2 * Math.PI * wi) * 100, wi, val))
                End If

            Next

        Next

        count = 0

        dtpos = New DataTable

        If byDisplacement = True Then
            dtpos = I2p
        Else
            dtpos = I2p_newmark1
        End If

        ' Second set: every row is used, without skipping the first cycleShift rows.
        For Each dr As DataRow In dtpos.Rows
            For i As Integer = 1 To allCycleBounds.Count - 1
                If dr(0) > allCycleBounds(i - 1) And dr(0) < allCycleBounds(i) Then
                    count += 1

                    Dim val As Double = 0
                    For j As Integer = allCycleBounds(i - 1) + 1 To allCycleBounds(i)
                        val += 0.5 * (CurveTable.Rows(j)(1) + CurveTable.Rows(j - 1)(1)) * (CurveTable.Rows(j)(0) - CurveTable.Rows(j - 1)(0))
                    Next
                    Dim wi As Double = 0.5 * CDbl(dr(1)) * CDbl(dr(2))
                    neq.Add("Neq2p" & count, New EnergyResult(val / (2 * Math.PI * wi) * 100, wi, val))
                End If

            Next
        Next

        count = 0

        dtpos = New DataTable

        If byDisplacement = True Then
            dtpos = I3p
        Else
            dtpos = I3p_newmark1
        End If

        For Each dr As DataRow In dtpos.Rows
            For i As Integer = 1 To allCycleBounds.Count - 1
                If dr(0) > allCycleBounds(i - 1) And dr(0) < allCycleBounds(i) Then
                    count += 1

                    Dim val As Double = 0
                    For j As Integer = allCycleBounds(i - 1) + 1 To allCycleBounds(i)
                        val += 0.5 * (CurveTable.Rows(j)(1) + CurveTable.Rows(j - 1)(1)) * (CurveTable.Rows(j)(0) - CurveTable.Rows(j - 1)(0))
                    Next
                    Dim wi As Double = 0.5 * CDbl(dr(1)) * CDbl(dr(2))
                    neq.Add("Neq3p" & count, New EnergyResult(val / (2 * Math.PI * wi) * 100, wi, val))
                End If

            Next
        Next

        count = 0

        dtpos = New DataTable

        If byDisplacement = True Then
            dtpos = I1n
        Else
            dtpos = I1n_newmark1
        End If

        ' The negative first set again skips its first cycleShift rows. With a negative
        ' displacement and a negative force at the peak, wi stays positive.
        For i As Integer = cycleShift To dtpos.Rows.Count - 1
            Dim dr As DataRow = dtpos.Rows(i)

            For j As Integer = 1 To allCycleBounds.Count - 1
                If dr(0) > allCycleBounds(j - 1) And dr(0) < allCycleBounds(j) Then
                    count += 1
                    Dim val As Double = 0
                    For k As Integer = allCycleBounds(j - 1) + 1 To allCycleBounds(j)
                        val += 0.5 * (CurveTable.Rows(k)(1) + CurveTable.Rows(k - 1)(1)) * (CurveTable.Rows(k)(0) - CurveTable.Rows(k - 1)(0))
                    Next
                    Dim wi As Double = 0.5 * CDbl(dr(1)) * CDbl(dr(2))
                    neq.Add("Neq1n" & count, New EnergyResult(val / (2 * Math.PI * wi) * 100, wi, val))
                End If

            Next

        Next

        count = 0

        dtpos = New DataTable

        If byDisplacement = True Then
            dtpos = I2n
        Else
            dtpos = I2n_newmark1
        End If

        For Each dr As DataRow In dtpos.Rows
            For i As Integer = 1 To allCycleBounds.Count - 1
                If dr(0) > allCycleBounds(i - 1) And dr(0) < allCycleBounds(i) Then
                    count += 1

                    Dim val As Double = 0
                    For j As Integer = allCycleBounds(i - 1) + 1 To allCycleBounds(i)
                        val += 0.5 * (CurveTable.Rows(j)(1) + CurveTable.Rows(j - 1)(1)) * (CurveTable.Rows(j)(0) - CurveTable.Rows(j - 1)(0))
                    Next
                    Dim wi As Double = 0.5 * CDbl(dr(1)) * CDbl(dr(2))
                    neq.Add("Neq2n" & count, New EnergyResult(val / (2 * Math.PI * wi) * 100, wi, val))
                End If

            Next
        Next

        count = 0

        dtpos = New DataTable

        If byDisplacement = True Then
            dtpos = I3n
        Else
            dtpos = I3n_newmark1
        End If

        For Each dr As DataRow In dtpos.Rows
            For i As Integer = 1 To allCycleBounds.Count - 1
                If dr(0) > allCycleBounds(i - 1) And dr(0) < allCycleBounds(i) Then
                    count += 1

                    Dim val As Double = 0
                    For j As Integer = allCycleBounds(i - 1) + 1 To allCycleBounds(i)
                        val += 0.5 * (CurveTable.Rows(j)(1) + CurveTable.Rows(j - 1)(1)) * (CurveTable.Rows(j)(0) - CurveTable.Rows(j - 1)(0))
                    Next
                    Dim wi As Double = 0.5 * CDbl(dr(1)) * CDbl(dr(2))
                    neq.Add("Neq3n" & count, New EnergyResult(val / (2 * Math.PI * wi) * 100, wi, val))
                End If

            Next
        Next

        ' Each envelope is one polyline: the negative peaks from last row to first, then the
        ' origin, then the positive peaks in order. The line therefore runs across the plot
        ' through (0, 0).
        Dim env1 As New PointPairList
        Dim env2 As New PointPairList
        Dim env3 As New PointPairList

        Dim ml As Integer = I1n_newmark1.Rows.Count - 1

        For I As Integer = 0 To ml
            env1.Add(I1n_newmark1.Rows(ml - I)(1), I1n_newmark1.Rows(ml - I)(2))
        Next

        env1.Add(0, 0)

        For I As Integer = 0 To I1p_newmark1.Rows.Count - 1
            env1.Add(I1p_newmark1.Rows(I)(1), I1p_newmark1.Rows(I)(2))
        Next

        ' The force envelopes are always built and written to ForceGrid, but they are drawn only
        ' when the force family was chosen.
        If byDisplacement = False Then
            AddCurveToPlot(GraphControl, env1, "", "", "", Color.ForestGreen, 3.0F, -999, "1st envelope")
        End If

        ' From here the second and third tables are changed: the first cycleShift - 1 rows of the
        ' matching first-set table are inserted at the front, in order. This happens after the
        ' impairment and energy figures, which therefore see the tables without these rows. With
        ' cycleShift of 1 or less nothing is inserted.
        For I As Integer = 0 To cycleShift - 2
            Dim dr1 = I2n_newmark1.NewRow
            dr1("PosIndex") = I1n_newmark1.Rows(I).Item(0)
            dr1("Displ") = I1n_newmark1.Rows(I).Item(1)
            dr1("Force") = I1n_newmark1.Rows(I).Item(2)
            I2n_newmark1.Rows.InsertAt(dr1, I)
        Next

        ml = I2n_newmark1.Rows.Count - 1

        For I As Integer = 0 To ml
            env2.Add(I2n_newmark1.Rows(ml - I)(1), I2n_newmark1.Rows(ml - I)(2))
        Next
        env2.Add(0, 0)

        For I As Integer = 0 To cycleShift - 2
            Dim dr1 = I2p_newmark1.NewRow
            dr1("PosIndex") = I1p_newmark1.Rows(I).Item(0)
            dr1("Displ") = I1p_newmark1.Rows(I).Item(1)
            dr1("Force") = I1p_newmark1.Rows(I).Item(2)
            I2p_newmark1.Rows.InsertAt(dr1, I)
        Next

        ' The positive side is appended after the origin, completing the second envelope.
        For I As Integer = 0 To I2p_newmark1.Rows.Count - 1
            env2.Add(I2p_newmark1.Rows(I)(1), I2p_newmark1.Rows(I)(2))
        Next

        If byDisplacement = False Then
            AddCurveToPlot(GraphControl, env2, "", "", "", Color.Maroon, 3.0F, -999, "2nd envelope")
        End If

        For I As Integer = 0 To cycleShift - 2
            Dim dr1 = I3n_newmark1.NewRow
            dr1("PosIndex") = I1n_newmark1.Rows(I).Item(0)
            dr1("Displ") = I1n_newmark1.Rows(I).Item(1)
            dr1("Force") = I1n_newmark1.Rows(I).Item(2)
            I3n_newmark1.Rows.InsertAt(dr1, I)
        Next


        ml = I3n_newmark1.Rows.Count - 1

        For I As Integer = 0 To ml
            env3.Add(I3n_newmark1.Rows(ml - I)(1), I3n_newmark1.Rows(ml - I)(2))
        Next

        env3.Add(0, 0)


        For I As Integer = 0 To cycleShift - 2
            Dim dr1 = I3p_newmark1.NewRow
            dr1("PosIndex") = I1p_newmark1.Rows(I).Item(0)
            dr1("Displ") = I1p_newmark1.Rows(I).Item(1)
            dr1("Force") = I1p_newmark1.Rows(I).Item(2)
            I3p_newmark1.Rows.InsertAt(dr1, I)
        Next

        For I As Integer = 0 To I3p_newmark1.Rows.Count - 1
            env3.Add(I3p_newmark1.Rows(I)(1), I3p_newmark1.Rows(I)(2))
        Next
        If byDisplacement = False Then
            AddCurveToPlot(GraphControl, env3, "Force envelopes", "", "", Color.Orange, 3.0F, -999, "3rd envelope")
        End If

        ' The same construction is repeated for the displacement-peak tables. These envelopes are
        ' drawn only when byDisplacement is True, but they are written to DisplacementGrid either
        ' way.
        Dim xenv1 As New PointPairList
        Dim xenv2 As New PointPairList
        Dim xenv3 As New PointPairList

        ml = I1n.Rows.Count - 1

        For I As Integer = 0 To ml
            xenv1.Add(I1n.Rows(ml - I)(1), I1n.Rows(ml - I)(2))
        Next

        xenv1.Add(0, 0)

        For I As Integer = 0 To I1p.Rows.Count - 1
            xenv1.Add(I1p.Rows(I)(1), I1p.Rows(I)(2))
        Next

        If byDisplacement = True Then
            AddCurveToPlot(GraphControl, xenv1, "", "", "", Color.ForestGreen, 3.0F, -999, "1st envelope")
        End If

        ' The padding mutates I2n, I2p, I3n and I3p themselves, so any use of these tables after
        ' this point sees the copied leading rows.
        For I As Integer = 0 To cycleShift - 2
            Dim dr1 = I2n.NewRow
            dr1("PosIndex") = I1n.Rows(I).Item(0)
            dr1("Displ") = I1n.Rows(I).Item(1)
            dr1("Force") = I1n.Rows(I).Item(2)
            I2n.Rows.InsertAt(dr1, I)
        Next

        ml = I2n.Rows.Count - 1

        For I As Integer = 0 To ml
            xenv2.Add(I2n.Rows(ml - I)(1), I2n.Rows(ml - I)(2))
        Next
        xenv2.Add(0, 0)

        For I As Integer = 0 To cycleShift - 2
            Dim dr1 = I2p.NewRow
            dr1("PosIndex") = I1p.Rows(I).Item(0)
            dr1("Displ") = I1p.Rows(I).Item(1)
            dr1("Force") = I1p.Rows(I).Item(2)
            I2p.Rows.InsertAt(dr1, I)
        Next

        For I As Integer = 0 To I2p.Rows.Count - 1
            xenv2.Add(I2p.Rows(I)(1), I2p.Rows(I)(2))
        Next

        If byDisplacement = True Then
            AddCurveToPlot(GraphControl, xenv2, "", "", "", Color.Maroon, 3.0F, -999, "2nd envelope")
        End If

        For I As Integer = 0 To cycleShift - 2
            Dim dr1 = I3n.NewRow
            dr1("PosIndex") = I1n.Rows(I).Item(0)
            dr1("Displ") = I1n.Rows(I).Item(1)
            dr1("Force") = I1n.Rows(I).Item(2)
            I3n.Rows.InsertAt(dr1, I)
        Next

        ml = I3n.Rows.Count - 1

        For I As Integer = 0 To ml
            xenv3.Add(I3n.Rows(ml - I)(1), I3n.Rows(ml - I)(2))
        Next

        xenv3.Add(0, 0)


        For I As Integer = 0 To cycleShift - 2
            Dim dr1 = I3p.NewRow
            dr1("PosIndex") = I1p.Rows(I).Item(0)
            dr1("Displ") = I1p.Rows(I).Item(1)
            dr1("Force") = I1p.Rows(I).Item(2)
            I3p.Rows.InsertAt(dr1, I)
        Next

        For I As Integer = 0 To I3p.Rows.Count - 1
            xenv3.Add(I3p.Rows(I)(1), I3p.Rows(I)(2))
        Next
        If byDisplacement = True Then
            AddCurveToPlot(GraphControl, xenv3, "Displacement envelopes", "", "", Color.Orange, 3.0F, -999, "3rd envelope")
        End If

        ' The four grids are emptied first, so each call replaces the previous results instead of
        ' appending to them.
        My.Forms.EnvelopeForm.ForceGrid.Rows.Clear()
        My.Forms.EnvelopeForm.DisplacementGrid.Rows.Clear()
        My.Forms.EnvelopeForm.ImpairmentGrid.Rows.Clear()
        My.Forms.EnvelopeForm.EquivalentGrid.Rows.Clear()
        ' Rows run to the longest of the three envelopes. For the shorter ones, i goes past their
        ' last point, and GetPointX and GetPointY are called with those indexes.
        Dim count1 As Integer = Math.Max(env1.Count, env2.Count)

        count1 = Math.Max(count1, env3.Count)

        For i As Integer = 0 To count1 - 1

            My.Forms.EnvelopeForm.ForceGrid.Rows.Add(GetPointX(env1, i), GetPointY(env1, i), GetPointX(env2, i), GetPointY(env2, i), GetPointX(env3, i), GetPointY(env3, i))

        Next

        count1 = Math.Max(xenv1.Count, xenv2.Count)

        count1 = Math.Max(count1, xenv3.Count)

        For i As Integer = 0 To count1 - 1

            My.Forms.EnvelopeForm.DisplacementGrid.Rows.Add(GetPointX(xenv1, i), GetPointY(xenv1, i), GetPointX(xenv2, i), GetPointY(xenv2, i), GetPointX(xenv3, i), GetPointY(xenv3, i))

        Next

        ' Impairment and energy values are rounded to three decimals only for display; the
        ' dictionaries keep full precision.
        For Each kvp In EMQES
            My.Forms.EnvelopeForm.ImpairmentGrid.Rows.Add(kvp.Key, Math.Round(kvp.Value, 3))
        Next

        For Each kvp In neq
            My.Forms.EnvelopeForm.EquivalentGrid.Rows.Add(kvp.Key, Math.Round(kvp.Value.DampingRatio, 3), Math.Round(kvp.Value.StrainEnergy, 3), Math.Round(kvp.Value.DissipatedEnergy, 3))
        Next

        ' The form is shown with this form as owner only when it is hidden, so repeated calls
        ' reuse the same window.
        If Not My.Forms.EnvelopeForm.Visible Then My.Forms.EnvelopeForm.Show(Me)

        ' LineIndex grows by one per call, and the main window's height moves up or down by one
        ' pixel depending on its parity. After every second call the window is back at its
        ' original height.
        My.Forms.MainWindow.LineIndex += 1

        If My.Forms.MainWindow.LineIndex Mod 2 > 0 Then My.Forms.MainWindow.Height += 1 Else My.Forms.MainWindow.Height -= 1

    End Sub

End Class
