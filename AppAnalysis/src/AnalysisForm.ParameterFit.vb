' Fits the parameters of a piecewise-linear connection model to the test curve in CurveTable,
' where column 0 is displacement and column 1 is force, and writes the rounded results into column
' 1 of fixed ParameterTable rows. RunAnalysis first calls ComputeDerivatives and then finds the
' peak. It builds a 15-point envelope into BilinearTable for BackboneCurveForm, then derives an
' initial stiffness, a post-yield slope and a softening slope. ConnectionType then selects a
' masonry, hold-down or general branch, and the Screw case sits inside the general branch.
' Non-masonry fits end with ValidateInputs and UpdateGraph, while the masonry branch only redraws.
Partial Public Class AnalysisForm
    Inherits System.Windows.Forms.Form

#Region "Panel - Properties"

    Public Sub RunAnalysis()
        ' When the calibration button shows this caption, the fit is handed entirely to
        ' OnPlaceholderClick2 and nothing below runs, so the button text acts as the mode switch.
        If CalibrateButton.Text = "Auto-calib.(ep)" Then Me.OnPlaceholderClick2(Me, EventArgs.Empty) : Exit Sub
        ' An empty CurveTable skips the fit and only shows the no-data message; every row lookup
        ' below assumes rows exist.
        If CurveTable.Rows.Count > 0 Then
            Try
                'initialize
                Dim maxpoint, dmax, f10, fcomp, dcomp, fcap As Double
                Dim Kst, Kep, mst, Kun, Ki As Double
                Dim fu, uy, f60, dflim As Double
                Dim d5, d25, fd25, fd5, f25, fd_25, Ket25d, [cint] As Double
                Dim flim, dlim, fm, fc, Kcap0 As Double
                Dim fd, fd_, fd05, f_d05, dcap0 As Double
                Dim Fcyc0, Fcyc2, Fcyc, dcy, cpos, Pm0, uinit As Double
                Dim du, fmax As Double
                Dim i, k, imax, ird, I006, I002 As Integer
                Dim pst4, pin2, pst3, pmax, pst1, pst, pdesc, ptop, pcap, Pmd, pst2 As System.Drawing.PointF
                'Backbone calculation------------------------------------------
                maxpoint = 0
                ' Called before any row search, so every search and FindTangentIndex below scans
                ' the table as this call leaves it.
                ComputeDerivatives()
                I006 = Me.FindMaxRowIndex(0)
                I002 = Me.FindMinRowIndex(0)

                ' dlim1 becomes the larger of the largest displacement and the magnitude of the
                ' smallest one. With a maximum of 30 and a minimum of -25, -30 < -25 holds and
                ' dlim1 is 30; with 20 and -25 it is 25.
                Dim dlim1 As Double
                If -CurveTable.Rows(I006)(0) < CurveTable.Rows(I002)(0) Then
                    dlim1 = CurveTable.Rows(I006)(0)
                Else
                    dlim1 = -CurveTable.Rows(I002)(0)
                End If

                ' Unchecked, the peak row comes from FindMaxRowIndex on the force column. Checked,
                ' it comes from the displacement entered in UmdInput.
                If Not MaxLoadCheckBox.Checked Then 'if automatic peak search
                    imax = Me.FindMaxRowIndex(1)

                Else  'if not use maximum cycle disp

                    Dim maxdisp As Double
                    ' The entered displacement may not exceed XMaxInput. If it does, it is
                    ' replaced by 0.67 of XMaxInput and written back, so 40 against 30 becomes
                    ' 20.1.
                    If UmdInput.Value > XMaxInput.Value Then
                        maxdisp = 0.67 * XMaxInput.Value
                        UmdInput.Value = maxdisp
                    Else
                        maxdisp = UmdInput.Value
                    End If
                    ' With the box checked, the peak row is whichever row FindCrossingIndex
                    ' returns for that displacement on column 0 starting at row 0, so the peak
                    ' force need not be the largest force in the curve.
                    imax = Me.FindCrossingIndex(0, maxdisp, 0, 1, 1)
                End If
                ' Later ratios are taken relative to this peak: f10 and fcomp are 10% and 40% of
                ' it, so a peak of 10 gives 1 and 4.
                maxpoint = CurveTable.Rows(imax)(1)
                dmax = CurveTable.Rows(imax)(0)
                f10 = maxpoint * 0.1
                fcomp = maxpoint * 0.4
                ' The wait cursor covers only the envelope loop; the default cursor is restored
                ' before the stiffness fit.
                Cursor = Cursors.WaitCursor
                'calculating the back bone curve
                Dim numb_div As Integer = 15
                ' The origin is added first, then 14 rows at 1/15 to 14/15 of dlim1; rows are
                ' added to whatever the table already holds.
                BilinearTable.Rows.Add(0, 0)
                For i = 1 To numb_div - 1
                    du = dlim1 / numb_div * i
                    fmax = 0
                    For k = 0 To CurveTable.Rows.Count - 1
                        ' Each envelope point takes the largest absolute force among rows whose
                        ' displacement lies within ±5% of du. With dlim1 of 30, du for i=5 is 10
                        ' and the window is 9.5 to 10.5. A window with no rows leaves fmax at 0.
                        If 1.05 * du >= CurveTable.Rows(k)(0) And 0.95 * du <= CurveTable.Rows(k)(0) Then
                            fmax = Math.Max(Math.Abs(CurveTable.Rows(k)(1)), fmax)
                        End If
                    Next
                    BilinearTable.Rows.Add(du, fmax)
                Next
                ' The envelope is shown by binding the table to the grid on BackboneCurveForm.
                My.Forms.BackboneCurveForm.skelcurve.DataSource = BilinearTable
                Cursor = Cursors.Default
                I006 = Me.FindCrossingIndex(1, fcomp, 0, 1, 1)
                ' dcomp is the displacement where force equals fcomp, interpolated between the
                ' returned row and the row before it. A returned row 0 would make the previous-row
                ' read throw and land in the Catch.
                dcomp = CurveTable.Rows(I006)(0) - (CurveTable.Rows(I006)(1) - fcomp) * (CurveTable.Rows(I006 - 1)(0) - CurveTable.Rows(I006)(0)) / (CurveTable.Rows(I006 - 1)(1) - CurveTable.Rows(I006)(1))
                I006 = Me.FindCrossingIndex(1, f10, 0, 1, 1)
                ' fcap is the displacement at f10, interpolated between the returned row and the
                ' next one.
                fcap = CurveTable.Rows(I006)(0) + (f10 - CurveTable.Rows(I006)(1)) * (CurveTable.Rows(I006 + 1)(0) - CurveTable.Rows(I006)(0)) / (CurveTable.Rows(I006 + 1)(1) - CurveTable.Rows(I006)(1))
                ' Kst starts as the secant between the 10% and 40% points. With f10 of 1 at 0.5
                ' and fcomp of 4 at 2, Kst is 3 / 1.5 = 2.
                Kst = (fcomp - f10) / (dcomp - fcap)
                ' A negative stiffness only warns; the fit carries on with the negative value.
                If Kst < 0 Then
                    MsgBox("Negative elastic stiffness, algorithm fails.")
                End If
                ' One sixth of Kst is a first guess used only to pick the tangent row; both slopes
                ' are recomputed once pst3 is known.
                Kep = Kst / (6)
                I006 = Me.FindTangentIndex(imax, Kep)
                pst4.X = fcap
                pst4.Y = f10
                pin2.X = CurveTable.Rows(I006)(0)
                pin2.Y = CurveTable.Rows(I006)(1)
                ' pst3 is where the line through the 10% point with slope Kst meets the line
                ' through the tangent row with slope Kep. It becomes the yield corner of the
                ' origin–pst3–peak bilinear curve.
                pst3 = Me.IntersectLines(pst4, Kst, pin2, Kep)
                ' Kst is redefined as the secant from the origin to pst3, and Kep as the slope
                ' from pst3 to the peak, so the bilinear curve passes exactly through both points.
                Kst = pst3.Y / pst3.X
                Kep = (maxpoint - pst3.Y) / (dmax - pst3.X)
                ' mst loses 20% of the peak force over the displacement between the peak and
                ' dlim1; peak 10, dmax 20 and dlim1 30 give -0.2. It may be no steeper than
                ' -3·Kep, so with Kep 0.05 it becomes -0.15. A positive peak at dlim1 gives
                ' negative infinity, which the same limit replaces.
                mst = -0.2 * maxpoint / (dlim1 - dmax)
                If mst < -3 * Kep Then mst = -3 * Kep
                ' fu is 85% of the peak force, found by a search starting at the peak row; uy is
                ' its displacement, interpolated with the previous row.
                fu = CurveTable.Rows(imax)(1) * 0.85
                I006 = Me.FindCrossingIndex(1, fu, imax, 1, -1)
                ' Equal forces in the two rows would divide by zero, so 0.0001 is used as the
                ' divisor instead.
                If CurveTable.Rows(I006 - 1)(1) - CurveTable.Rows(I006)(1) <> 0 Then
                    uy = CurveTable.Rows(I006)(0) - (CurveTable.Rows(I006)(1) - fu) * (CurveTable.Rows(I006 - 1)(0) - CurveTable.Rows(I006)(0)) / (CurveTable.Rows(I006 - 1)(1) - CurveTable.Rows(I006)(1))
                Else
                    uy = CurveTable.Rows(I006)(0) - (CurveTable.Rows(I006)(1) - fu) * (CurveTable.Rows(I006 - 1)(0) - CurveTable.Rows(I006)(0)) / 0.0001
                End If
                ' f60 is 60% of the peak; its search starts at the row where the 85% point was
                ' found, and dflim is interpolated the same way.
                f60 = CurveTable.Rows(imax)(1) * 0.6
                I006 = Me.FindCrossingIndex(1, f60, I006, 1, -1)
                If CurveTable.Rows(I006 - 1)(1) - CurveTable.Rows(I006)(1) <> 0 Then
                    dflim = CurveTable.Rows(I006)(0) - (CurveTable.Rows(I006)(1) - f60) * (CurveTable.Rows(I006 - 1)(0) - CurveTable.Rows(I006)(0)) / (CurveTable.Rows(I006 - 1)(1) - CurveTable.Rows(I006)(1))
                Else
                    dflim = CurveTable.Rows(I006)(0) - (CurveTable.Rows(I006)(1) - f60) * (CurveTable.Rows(I006 - 1)(0) - CurveTable.Rows(I006)(0)) / 0.0001
                End If
                ' Kun is the slope between the 85% and 60% points. A slope under 1, NaN or
                ' infinite (for instance when uy equals dflim) falls back to 4.
                Kun = (f60 - fu) / (dflim - uy)
                If Kun < 1 Or Double.IsNaN(Kun) Or Double.IsInfinity(Kun) Or Kun = 0 Then Kun = 4
                ' Both masonry types write only the basic bilinear values and mst, then redraw and
                ' return, so ValidateInputs and the shared writes at the end of the Try never run
                ' for them.
                If ConnectionType = "Masonry - shear" Or ConnectionType = "Masonry - flexural" Then
                    Me.ParameterTable.Rows(0)(1) = Math.Round(Kst, 3)
                    Me.ParameterTable.Rows(1)(1) = Math.Round(pst3.Y, 3)
                    Me.ParameterTable.Rows(2)(1) = Math.Round(Kep, 3)
                    Me.ParameterTable.Rows(3)(1) = Math.Round(maxpoint, 3)
                    ' The shear type stores mst in row 4 and the flexural type in row 10.
                    If ConnectionType = "Masonry - shear" Then
                        Me.ParameterTable.Rows(4)(1) = Math.Round(mst, 3)
                    Else
                        Me.ParameterTable.Rows(10)(1) = Math.Round(mst, 3)
                    End If
                    Me.ParameterTable.Rows(8)(1) = Math.Round(dlim1, 3)
                    Me.UpdateGraph(Me, EventArgs.Empty)
                    Exit Sub
                ElseIf ConnectionType = "Hold-down" Then
                    'the following was added to avoid screw/hold-down yielding discrepancy
                    d5 = dmax * 0.1
                    ' Hold-down: d5 and d25 are 10% and 50% of the peak displacement. The force at
                    ' each is read from the curve, with the second search starting where the first
                    ' ended.
                    d25 = dmax * 0.5
                    I006 = Me.FindCrossingIndex(0, d25, imax, 1, -1)
                    ' Interpolation with the previous row is used only when the returned row lies
                    ' below the target displacement; otherwise that row's force is taken as is.
                    If CurveTable.Rows(I006)(0) < d25 Then
                        fd25 = CurveTable.Rows(I006)(1) + (d25 - CurveTable.Rows(I006)(0)) * (CurveTable.Rows(I006 - 1)(1) - CurveTable.Rows(I006)(1)) / (CurveTable.Rows(I006 - 1)(0) - CurveTable.Rows(I006)(0))
                    Else
                        fd25 = CurveTable.Rows(I006)(1)
                    End If

                    I006 = Me.FindCrossingIndex(0, d5, I006, 1, -1)
                    If CurveTable.Rows(I006)(0) < d5 Then
                        fd5 = CurveTable.Rows(I006)(1) + (d5 - CurveTable.Rows(I006)(0)) * (CurveTable.Rows(I006 - 1)(1) - CurveTable.Rows(I006)(1)) / (CurveTable.Rows(I006 - 1)(0) - CurveTable.Rows(I006)(0))
                    Else
                        fd5 = CurveTable.Rows(I006)(1)
                    End If
                    ' Ket25d is the secant between the two points; forces 2 at d5 and 5 at d25
                    ' with dmax 10 give (5-2)/(5-1) = 0.75.
                    Ket25d = (fd25 - fd5) / (d25 - d5)
                    pst1.X = d25
                    pst1.Y = fd25
                    pmax.X = dmax
                    pmax.Y = maxpoint
                    ' pst is where the line through the peak with slope Kun meets the Ket25d line
                    ' through the d25 point.
                    pst = Me.IntersectLines(pmax, Kun, pst1, Ket25d)
                    ' Fcyc0 is the fraction of peak force lost at pst: peak 10 and pst.Y 3 give
                    ' 0.7. Values above 1, NaN, infinite or exactly 0 become 1.
                    Fcyc0 = (maxpoint - pst.Y) / maxpoint
                    If Fcyc0 > 1 Or Double.IsNaN(Fcyc0) Or Double.IsInfinity(Fcyc0) Or Fcyc0 = 0 Then Fcyc0 = 1
                    ' cint is the force where the Ket25d line crosses zero displacement. Row 12
                    ' holds its negation over the yield force pst3.Y, and a non-positive ratio
                    ' becomes 0.01. With fd25 3, Ket25d 0.5, d25 10 and pst3.Y 8, cint is -2 and
                    ' row 12 is 0.25.
                    [cint] = fd25 - Ket25d * d25
                    If -[cint] / pst3.Y > 0 Then
                        Me.ParameterTable.Rows(12)(1) = Math.Round(-[cint] / pst3.Y, 3)
                    Else
                        Me.ParameterTable.Rows(12)(1) = 0.01
                    End If

                    ' Starting at the row returned for zero displacement, the loop advances until
                    ' both displacement and force are positive, stopping at the last row if none
                    ' is found.
                    I006 = Me.FindCrossingIndex(0, 0, I006, 1, -1)
                    Do While CurveTable.Rows(I006)(1) <= 0 Or CurveTable.Rows(I006)(0) <= 0
                        I006 = I006 + 1
                        If I006 = CurveTable.Rows.Count - 1 Then Exit Do
                    Loop
                    ' ird becomes the row of largest force between that row and the row returned
                    ' for the next zero force.
                    I002 = Me.FindCrossingIndex(1, 0, I006, 1, -1)
                    ird = I006
                    For i = I006 To I002
                        If CurveTable.Rows(i)(1) > CurveTable.Rows(ird)(1) Then ird = i
                    Next

                    ' flim and fm are 90% and 70% of that force, found starting at ird. dlim and
                    ' fc are their displacements, interpolated with the following row when the
                    ' found force is below the target.
                    flim = CurveTable.Rows(ird)(1) * 0.9
                    I006 = Me.FindCrossingIndex(1, flim, ird, -1, 1)
                    If flim > CurveTable.Rows(I006)(1) Then
                        dlim = CurveTable.Rows(I006)(0) + (flim - CurveTable.Rows(I006)(1)) * (CurveTable.Rows(I006 + 1)(0) - CurveTable.Rows(I006)(0)) / (CurveTable.Rows(I006 + 1)(1) - CurveTable.Rows(I006)(1))
                    Else
                        dlim = CurveTable.Rows(I006)(0)
                    End If
                    fm = CurveTable.Rows(ird)(1) * 0.7
                    I006 = Me.FindCrossingIndex(1, fm, ird, -1, 1)
                    If fm > CurveTable.Rows(I006)(1) Then
                        fc = CurveTable.Rows(I006)(0) + (fm - CurveTable.Rows(I006)(1)) * (CurveTable.Rows(I006 + 1)(0) - CurveTable.Rows(I006)(0)) / (CurveTable.Rows(I006 + 1)(1) - CurveTable.Rows(I006)(1))
                    Else
                        fc = CurveTable.Rows(I006)(0)
                    End If
                    ' Kcap0 is the slope between the 90% and 70% points. It may not fall below
                    ' half of Kst, and when raised to that floor it may not fall below Kep either;
                    ' with Kst 2, Kep 1.2 and a measured 0.4, Kcap0 becomes 1.2.
                    Kcap0 = (flim - fm) / (dlim - fc)
                    If Kcap0 < 0.5 * Kst Then
                        Kcap0 = 0.5 * Kst
                        If Kcap0 < Kep Then Kcap0 = Kep
                    End If
                    ' fd starts as 40% of dmax but is replaced by the displacement of the row
                    ' found from ird, so fd and fd05 form a measured point with no interpolation.
                    fd = dmax * 0.4
                    I006 = Me.FindCrossingIndex(0, fd, ird, -1, 1)
                    fd = CurveTable.Rows(I006)(0)
                    fd05 = CurveTable.Rows(I006)(1)
                    ptop.X = dmax
                    ptop.Y = maxpoint
                    pmax.X = fd
                    pmax.Y = fd05
                    ' pdesc is where the line through the peak with slope Kcap0 meets the Ket25d
                    ' line through that point. Fcyc2 is the fraction of peak lost there, kept as a
                    ' magnitude.
                    pdesc = Me.IntersectLines(ptop, Kcap0, pmax, Ket25d)
                    Fcyc2 = (maxpoint - pdesc.Y) / maxpoint
                    If Fcyc2 < 0 Then
                        Fcyc2 = Math.Abs(Fcyc2)
                    End If
                    ' Fcyc2 must stay below Fcyc0 and at most 1. Otherwise it becomes 90% of Fcyc0
                    ' and Kcap0 is reset to 90% of Kun; Fcyc0 0.7 gives Fcyc2 0.63.
                    If Math.Abs(Fcyc2) >= Fcyc0 Or Double.IsInfinity(Fcyc2) Or Double.IsNaN(Fcyc2) Or Fcyc2 > 1 Then
                        Fcyc2 = 0.9 * Fcyc0
                        Kcap0 = 0.9 * Kun
                    End If
                    ' dcap0 is the zero-displacement intercept of the Ket25d line through the
                    ' measured point. Row 13 stores it over pst3.Y, or row 12 plus 0.05 when that
                    ' ratio is not positive.
                    dcap0 = fd05 - Ket25d * fd
                    If dcap0 / pst3.Y > 0 Then
                        Me.ParameterTable.Rows(13)(1) = Math.Round(dcap0 / pst3.Y, 3)
                    Else
                        Me.ParameterTable.Rows(13)(1) = Me.ParameterTable.Rows(12)(1) + 0.05
                    End If
                    ' The half-Kst floor is applied again because the reset to 0.9·Kun can drop
                    ' Kcap0 below it. Row 17 stores the ratio, and an infinite ratio is written as
                    ' 1.
                    If Kcap0 < 0.5 * Kst Then
                        Kcap0 = 0.5 * Kst
                    End If
                    Me.ParameterTable.Rows(17)(1) = Math.Round(Kcap0 / Kst, 3)
                    If Double.IsInfinity(Kcap0 / Kst) Then Me.ParameterTable.Rows(17)(1) = 1


                    'next calculations are for disigning holdown capacity and maximum displacement
                    'initial unloading calculation************************
                    I006 = Me.FindMinRowIndex(1)
                    ' Pm0 and uinit are the force and displacement of the row with the smallest
                    ' force; Ki is the secant from the origin to that row.
                    Pm0 = CurveTable.Rows(I006)(1)
                    uinit = CurveTable.Rows(I006)(0)
                    Ki = Pm0 / uinit
                    ' Row 10 always holds a non-positive value: the magnitude of the rounded Pm0
                    ' times 100, negated.
                    Me.ParameterTable.Rows(10)(1) = -System.Math.Abs(System.Math.Round(Pm0, 3) * 100)
                    ' The ratio Ki/Kst is stored as a magnitude, and 20 is written whenever the
                    ' signed ratio reaches 20.
                    If Ki / Kst < 20 Then
                        Me.ParameterTable.Rows(11)(1) = System.Math.Round(System.Math.Abs(Ki / Kst), 3)
                    Else
                        Me.ParameterTable.Rows(11)(1) = 20
                    End If

                    ' Hold-down fits store Fcyc0 in row 7 and Fcyc2 in row 6 before the shared
                    ' writes below.
                    Me.ParameterTable.Rows(7)(1) = Math.Round(Fcyc0, 3)
                    Me.ParameterTable.Rows(6)(1) = Math.Round(Fcyc2, 3)
                Else
                    ' Other types: f25 is the force at half of dmax, found starting at the peak
                    ' and interpolated with the following row. fd_25 is the force at minus that
                    ' displacement, interpolated with the previous row.
                    d25 = dmax * 0.5
                    I006 = Me.FindCrossingIndex(0, d25, imax, -1, 1)
                    If CurveTable.Rows(I006)(0) < d25 Then
                        f25 = CurveTable.Rows(I006)(1) + (d25 - CurveTable.Rows(I006)(0)) * (CurveTable.Rows(I006 + 1)(1) - CurveTable.Rows(I006)(1)) / (CurveTable.Rows(I006 + 1)(0) - CurveTable.Rows(I006)(0))
                    Else
                        f25 = CurveTable.Rows(I006)(1)
                    End If
                    I006 = Me.FindCrossingIndex(0, -d25, I006, 1, -1)
                    If CurveTable.Rows(I006)(0) < -d25 Then
                        fd_25 = CurveTable.Rows(I006)(1) + (-d25 - CurveTable.Rows(I006)(0)) * (CurveTable.Rows(I006 - 1)(1) - CurveTable.Rows(I006)(1)) / (CurveTable.Rows(I006 - 1)(0) - CurveTable.Rows(I006)(0))
                    Else
                        fd_25 = CurveTable.Rows(I006)(1)
                    End If
                    If Math.Abs(fd_25) > 0.85 * f25 Then 'this is corresponding to a maximum tension displacement of d=dmax.. it may differ from maximum negative displacement
                        ' When the negative side exceeds 85% of the positive force, the fit uses
                        ' the positive side. fd is 40% of dmax, and the forces at -fd and +fd are
                        ' read starting at the row returned for the next zero force.
                        I002 = Me.FindCrossingIndex(1, 0, I006, 1, 1)

                        fd = dmax * 0.4
                        fd_ = -fd
                        I002 = Me.FindCrossingIndex(0, fd_, I002, 1, 1)
                        If CurveTable.Rows(I002)(0) > -fd Then
                            f_d05 = CurveTable.Rows(I002)(1) - (CurveTable.Rows(I002)(0) - fd_) * (CurveTable.Rows(I002)(1) - CurveTable.Rows(I002 - 1)(1)) / (CurveTable.Rows(I002)(0) - CurveTable.Rows(I002 - 1)(0))
                        Else
                            f_d05 = CurveTable.Rows(I002)(1)
                        End If
                        I006 = Me.FindCrossingIndex(0, fd, I002, 1, 1)

                        If CurveTable.Rows(I006)(0) > fd Then
                            fd05 = CurveTable.Rows(I006)(1) - (CurveTable.Rows(I006)(0) - fd) * (CurveTable.Rows(I006)(1) - CurveTable.Rows(I006 - 1)(1)) / (CurveTable.Rows(I006)(0) - CurveTable.Rows(I006 - 1)(0))
                        Else
                            fd05 = CurveTable.Rows(I006)(1)
                        End If
                        ' Ket25d is the secant across ±fd; forces -1 at -4 and 3 at +4 give 4/8 =
                        ' 0.5.
                        Ket25d = (fd05 - f_d05) / (2 * fd)
                        'section for finding fc and dc
                        I002 = Me.FindCrossingIndex(1, 0, I006, 1, -1)
                        ' The largest force between the +fd row and the next zero-force row sets
                        ' flim, fm and Kcap0, just as in the hold-down branch.
                        ird = I006
                        For i = I006 To I002
                            If CurveTable.Rows(i)(1) > CurveTable.Rows(ird)(1) Then ird = i
                        Next
                        flim = CurveTable.Rows(ird)(1) * 0.9
                        I006 = Me.FindCrossingIndex(1, flim, ird, -1, 1)
                        If flim > CurveTable.Rows(I006)(1) Then
                            dlim = CurveTable.Rows(I006)(0) + (flim - CurveTable.Rows(I006)(1)) * (CurveTable.Rows(I006 + 1)(0) - CurveTable.Rows(I006)(0)) / (CurveTable.Rows(I006 + 1)(1) - CurveTable.Rows(I006)(1))
                        Else
                            dlim = CurveTable.Rows(I006)(0)
                        End If
                        fm = CurveTable.Rows(ird)(1) * 0.7
                        I006 = Me.FindCrossingIndex(1, fm, ird, -1, 1)
                        If fm > CurveTable.Rows(I006)(1) Then
                            fc = CurveTable.Rows(I006)(0) + (fm - CurveTable.Rows(I006)(1)) * (CurveTable.Rows(I006 + 1)(0) - CurveTable.Rows(I006)(0)) / (CurveTable.Rows(I006 + 1)(1) - CurveTable.Rows(I006)(1))
                        Else
                            fc = CurveTable.Rows(I006)(0)
                        End If
                        Kcap0 = (flim - fm) / (dlim - fc)
                        If Kcap0 < 0.5 * Kst Then
                            Kcap0 = 0.5 * Kst
                            If Kcap0 < Kep Then Kcap0 = Kep
                        End If

                        'Capacity calculations
                        If Ket25d > 0 Then
                            ' A positive Ket25d anchors the line at the +fd point. Otherwise the
                            ' slope is set to 0 and the line is flat at the force of the row
                            ' returned for zero displacement.
                            pst1.X = fd
                            pst1.Y = fd05
                        Else
                            Ket25d = 0
                            I006 = Me.FindCrossingIndex(0, 0, ird, -1, -1)
                            pst1.X = 0
                            pst1.Y = CurveTable.Rows(I006)(1)
                        End If
                        pcap.X = dmax
                        pcap.Y = maxpoint
                        ' pdesc is where the Kcap0 line through the peak meets that line. If it
                        ' lies at negative displacement, it is moved to zero displacement on the
                        ' Ket25d line and Kcap0 becomes the slope from there to the peak.
                        pdesc = Me.IntersectLines(pcap, Kcap0, pst1, Ket25d)
                        If pdesc.X < 0 Then
                            pdesc.X = 0
                            pdesc.Y = pst1.Y - Ket25d * pst1.X
                            Kcap0 = (maxpoint - pdesc.Y) / (dmax - pdesc.X)
                        End If
                        ' Fcyc2 is the fraction of peak force lost at pdesc.
                        Fcyc2 = (maxpoint - pdesc.Y) / maxpoint
                    Else
                        ' Otherwise the fit uses the negative side: the forces at +fd and -fd are
                        ' read starting at the peak row. Ket25d is again their secant, since fd -
                        ' fd_ equals 2·fd.
                        fd = dmax * 0.4
                        fd_ = -fd
                        'counter capacity calculations
                        I006 = Me.FindCrossingIndex(0, fd, imax, 1, -1)
                        If CurveTable.Rows(I006)(0) < fd Then
                            fd05 = CurveTable.Rows(I006)(1) + (fd - CurveTable.Rows(I006)(0)) * (CurveTable.Rows(I006)(1) - CurveTable.Rows(I006 - 1)(1)) / (CurveTable.Rows(I006)(0) - CurveTable.Rows(I006 - 1)(0))
                        Else
                            fd05 = CurveTable.Rows(I006)(1)
                        End If
                        I002 = Me.FindCrossingIndex(0, -fd, I006, 1, -1)
                        If CurveTable.Rows(I002)(0) < -fd Then
                            f_d05 = CurveTable.Rows(I002)(1) + (-fd - CurveTable.Rows(I002)(0)) * (CurveTable.Rows(I002)(1) - CurveTable.Rows(I002 - 1)(1)) / (CurveTable.Rows(I002)(0) - CurveTable.Rows(I002 - 1)(0))
                        Else
                            f_d05 = CurveTable.Rows(I002)(1)
                        End If
                        Ket25d = (fd05 - f_d05) / (fd - fd_)
                        ' ird is the row of most negative force between the -fd row and the next
                        ' zero-force row. flim and fm are 90% and 70% of it, so both are negative
                        ' and the interpolation tests are reversed.
                        I006 = Me.FindCrossingIndex(1, 0, I002, 1, 1)
                        ird = I002
                        For i = I002 To I006
                            If CurveTable.Rows(i)(1) < CurveTable.Rows(ird)(1) Then ird = i
                        Next
                        flim = CurveTable.Rows(ird)(1) * 0.9
                        I006 = Me.FindCrossingIndex(1, flim, ird, -1, -1)
                        If flim < CurveTable.Rows(I006)(1) Then
                            dlim = CurveTable.Rows(I006)(0) + (flim - CurveTable.Rows(I006)(1)) * (CurveTable.Rows(I006 + 1)(0) - CurveTable.Rows(I006)(0)) / (CurveTable.Rows(I006 + 1)(1) - CurveTable.Rows(I006)(1))
                        Else
                            dlim = CurveTable.Rows(I006)(0)
                        End If
                        fm = CurveTable.Rows(ird)(1) * 0.7
                        I006 = Me.FindCrossingIndex(1, fm, ird, -1, -1)
                        If fm < CurveTable.Rows(I006)(1) Then
                            fc = CurveTable.Rows(I006)(0) + (fm - CurveTable.Rows(I006)(1)) * (CurveTable.Rows(I006 + 1)(0) - CurveTable.Rows(I006)(0)) / (CurveTable.Rows(I006 + 1)(1) - CurveTable.Rows(I006)(1))
                        Else
                            fc = CurveTable.Rows(I006)(0)
                        End If
                        ' Kcap0 gets the same floors as in the other branches.
                        Kcap0 = (flim - fm) / (dlim - fc)
                        If Kcap0 < 0.5 * Kst Then
                            Kcap0 = 0.5 * Kst
                            If Kcap0 < Kep Then Kcap0 = Kep
                        End If
                        'capacity calculations
                        If Ket25d > 0 Then
                            pst1.X = fd
                            pst1.Y = fd05
                        Else
                            ' A non-positive Ket25d again gives a flat line. Here its force is
                            ' interpolated to zero displacement when the returned row still lies
                            ' at positive displacement.
                            Ket25d = 0
                            I006 = Me.FindCrossingIndex(0, 0, ird, -1, -1)
                            pst1.X = 0
                            If CurveTable.Rows(I006)(0) > 0 Then
                                pst1.Y = CurveTable.Rows(I006)(1) + (0 - CurveTable.Rows(I006)(0)) * (CurveTable.Rows(I006)(1) - CurveTable.Rows(I006 + 1)(1)) / (CurveTable.Rows(I006)(0) - CurveTable.Rows(I006 + 1)(0))
                            Else
                                pst1.Y = CurveTable.Rows(I006)(1)
                            End If
                        End If
                        ' The capacity corner is the peak mirrored through the origin, so pdesc
                        ' may not lie at positive displacement; if it does, it is pinned to zero
                        ' displacement and Kcap0 is recomputed.
                        pcap.X = -dmax
                        pcap.Y = -maxpoint

                        pdesc = Me.IntersectLines(pcap, Kcap0, pst1, Ket25d)
                        If pdesc.X > 0 Then
                            pdesc.X = 0
                            pdesc.Y = pst1.Y - Ket25d * pst1.X
                            Kcap0 = (-maxpoint - pdesc.Y) / (-dmax - pdesc.X)
                        End If
                        ' Fcyc2 is measured against the mirrored peak force and kept as a
                        ' magnitude.
                        Fcyc2 = (-maxpoint - pdesc.Y) / -maxpoint
                        If Fcyc2 < 0 Then
                            Fcyc2 = Math.Abs(Fcyc2)
                        End If
                    End If
                    ' Screw stores Fcyc2 directly. When pst1 has positive force, pst1 and pdesc
                    ' are mirrored through the origin so both lie on the negative side before the
                    ' Fcyc0 intersection.
                    If ConnectionType = "Screw" Then
                        Me.ParameterTable.Rows(6)(1) = Math.Round(Fcyc2, 3)
                        pmax.X = dmax
                        pmax.Y = maxpoint
                        If pst1.Y > 0 Then
                            pst1.X = -pst1.X
                            pst1.Y = -pst1.Y
                            pdesc.X = -pdesc.X
                            pdesc.Y = -pdesc.Y
                        End If
                        ' pst is where the Kun line through the peak meets the Ket25d line. When
                        ' that gives Fcyc0 above 1, Fcyc0 is set to 1 and pst moves to where the
                        ' Kun line reaches zero force; a peak of 10 at 20 with Kun 4 gives 17.5.
                        pst = Me.IntersectLines(pmax, Kun, pst1, Ket25d)
                        Fcyc0 = (maxpoint - pst.Y) / maxpoint
                        If Fcyc0 > 1 Then
                            Fcyc0 = 1
                            pst.Y = 0
                            pst.X = pmax.X - pmax.Y / Kun
                            Ket25d = (pdesc.Y - pst.Y) / (pdesc.X - pst.X)
                        End If
                        ' Kcap0 keeps the half-Kst floor before its ratio goes to row 17 and Fcyc0
                        ' goes to row 7.
                        If Kcap0 < 0.5 * Kst Then
                            Kcap0 = 0.5 * Kst
                        End If
                        Me.ParameterTable.Rows(17)(1) = Math.Round(Kcap0 / Kst, 3)
                        Me.ParameterTable.Rows(7)(1) = Math.Round(Fcyc0, 3)
                    Else

                        ' The same mirroring as for Screw, so the points below lie on the negative
                        ' side.
                        If pst1.Y > 0 Then
                            pst1.X = -pst1.X
                            pst1.Y = -pst1.Y
                            pdesc.X = -pdesc.X
                            pdesc.Y = -pdesc.Y
                        End If
                        'calculate dcy
                        If Ket25d > 0 Then
                            ' dcy is the geometric mean of Kun and Ket25d; Kun 4 and Ket25d 1 give
                            ' 2.
                            dcy = System.Math.Sqrt(Kun * Ket25d)
                        Else
                            ' A non-positive Ket25d gives half of Kun instead.
                            dcy = Kun / 2
                        End If
                        'end calculation of dcy *************************


                        'get an absolute limit that cross all negative part of cycle
                        '*************
                        i = imax
                        Dim dist As Double
                        ' The walk starts at the peak row and keeps the row farthest below the
                        ' line of slope dcy through the peak.
                        dist = 0
                        Dim b As Double
                        'Calculate "b" , the limit line should be parallel to capacity
                        b = CurveTable.Rows(imax)(1) - dcy * CurveTable.Rows(imax)(0)
                        Dim distance As Double
                        ' Rows are scanned forward while displacement stays positive. Only rows
                        ' below the line count, and each is compared by its perpendicular distance
                        ' |y - dcy·x - b| / sqrt(1 + dcy²).
                        Do While CurveTable.Rows(i)(0) > 0
                            If CurveTable.Rows(i)(1) < dcy * CurveTable.Rows(i)(0) + b Then
                                distance = Math.Abs(CurveTable.Rows(i)(1) - dcy * CurveTable.Rows(i)(0) - b) / Math.Sqrt(1 + Math.Pow(dcy, 2))
                                If dist < distance Then
                                    dist = distance
                                    I006 = i
                                End If
                            End If
                            i = i + 1
                            ' On reaching the last row the scan stops, and that row is compared
                            ' without the below-the-line test.
                            If i = CurveTable.Rows.Count - 1 Then
                                distance = Math.Abs(CurveTable.Rows(i)(1) - dcy * CurveTable.Rows(i)(0) - b) / Math.Sqrt(1 + Math.Pow(dcy, 2))
                                If dist < distance Then
                                    dist = distance
                                    I006 = i
                                End If
                                Exit Do
                            End If
                        Loop
                        ' Find a point perpendicular to limit line for calculation of the maximum absolute displacement
                        Pmd.X = CurveTable.Rows(I006)(0)
                        Pmd.Y = CurveTable.Rows(I006)(1)

                        ' The limit line has slope dcy and passes through Pmd, the farthest row
                        ' found.
                        pmax.X = dmax
                        pmax.Y = maxpoint
                        ' pst2 is where the Ket25d line meets the limit line, and pst is where the
                        ' Kun line through the peak meets it. Fcyc0 follows from pst, with the
                        ' same zero-force fallback above 1.
                        pst2 = Me.IntersectLines(pst1, Ket25d, Pmd, dcy)
                        pst = Me.IntersectLines(pmax, Kun, Pmd, dcy)
                        Fcyc0 = (maxpoint - pst.Y) / maxpoint
                        If Fcyc0 > 1 Then
                            Fcyc0 = 1
                            pst.Y = 0
                            pst.X = pmax.X - pmax.Y / Kun
                        End If
                        Me.ParameterTable.Rows(7)(1) = Math.Round(Fcyc0, 3)
                        ' pst2 may not lie beyond pst in displacement; if it does, it moves to 80%
                        ' of pst.X along the Ket25d line. A negative force then becomes 0.01.
                        If pst2.X > pst.X Then
                            pst2.X = 0.8 * pst.X
                            pst2.Y = pst1.Y + Ket25d * (pst2.X - pst1.X)
                        End If
                        If pst2.Y < 0 Then
                            pst2.Y = 0.01
                        End If
                        ' cpos is the negated force of pst2 as a fraction of the yield force;
                        ' pst2.Y 2 and pst3.Y 8 give -0.25.
                        cpos = -pst2.Y / pst3.Y
                        ' dcy is redefined as the slope from pst2 to pst. That slope over Kst
                        ' becomes Fcyc in row 15, and a negative value is stored as 0.01.
                        dcy = (pst.Y - pst2.Y) / (pst.X - pst2.X)
                        ' With a flat Ket25d, pdesc moves 5% of the way toward the mirrored peak
                        ' and Ket25d is recomputed from pst2, before Fcyc2 is read from pdesc.
                        If Ket25d = 0 Then
                            pdesc.X = pdesc.X - 0.05 * (pdesc.X - -dmax)
                            pdesc.Y = pdesc.Y - 0.05 * (pdesc.Y - -maxpoint)
                            Ket25d = (pdesc.Y - pst2.Y) / (pdesc.X - pst2.X)
                        End If
                        ' Fcyc2 is kept as a magnitude and capped at 90% of Fcyc0 when larger.
                        Fcyc2 = (-maxpoint - pdesc.Y) / -maxpoint
                        If Fcyc2 < 0 Then
                            Fcyc2 = System.Math.Abs(Fcyc2)
                        End If
                        If Fcyc2 > Fcyc0 Then
                            Fcyc2 = 0.9 * Fcyc0
                        End If
                        Me.ParameterTable.Rows(6)(1) = Math.Round(Fcyc2, 3)
                        Fcyc = dcy / Kst 'sliding capacity ratio
                        If Fcyc < 0 Then
                            Fcyc = 0.01
                        End If
                        Me.ParameterTable.Rows(15)(1) = Math.Round(Fcyc, 3)
                        Me.ParameterTable.Rows(14)(1) = Math.Round(cpos, 3)
                        ' Kcap0 keeps the half-Kst floor, and this branch stores the ratio in row
                        ' 19 instead of row 17.
                        If Kcap0 < 0.5 * Kst Then
                            Kcap0 = 0.5 * Kst
                        End If
                        Me.ParameterTable.Rows(19)(1) = Math.Round(Kcap0 / Kst, 3)
                    End If
                End If
                ' Shared writes for hold-down and general types: bilinear stiffness, yield force,
                ' post-yield slope, peak, mst, Kun as a multiple of Kst in row 5, and dlim1 in row
                ' 8.
                Me.ParameterTable.Rows(0)(1) = Math.Round(Kst, 3)
                Me.ParameterTable.Rows(1)(1) = Math.Round(pst3.Y, 3)
                Me.ParameterTable.Rows(2)(1) = Math.Round(Kep, 3)
                Me.ParameterTable.Rows(3)(1) = Math.Round(maxpoint, 3)
                Me.ParameterTable.Rows(4)(1) = Math.Round(mst, 3)
                Me.ParameterTable.Rows(5)(1) = Math.Round(Kun / Kst, 3)
                Me.ParameterTable.Rows(8)(1) = Math.Round(dlim1, 3)
                ' Inputs are checked before the graph is redrawn from the table.
                Me.ValidateInputs()
                Me.UpdateGraph(Me, EventArgs.Empty)
            Catch ex As Exception
                ' Any exception ends here, including a row read past either end of CurveTable.
                ' Rows already written keep their new values in ParameterTable.
                MsgBox("Can't handle data, please report this bug to developer" & vbCrLf & _
                "or select a proper module." & vbCrLf & ex.Message)
                ValidateInputs()
                ' The summary table is refreshed only when the pivot box is checked.
                If PivotCheckBox.Checked Then RefreshSummaryTable()
            End Try
        Else
            MsgBox("No data loaded!" & vbCrLf & "Please load some data and retry", _
            MsgBoxStyle.Exclamation)
        End If
    End Sub
#End Region

End Class
