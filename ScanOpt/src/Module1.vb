' Runs an external program once per parameter case and scores each run against measured points.
' Main reads a tab-separated parameter file and scans each independent parameter on its own from
' min to max, with the others kept at their original values. It then builds every combination of
' the dependent parameters. For each case, elabora fills the placeholders in a template, writes
' the program's input file, runs the program and reads its X;Y output. It returns either an RMS
' deviation or a percentage area difference, and Main writes one semicolon-separated line per case
' to the result file.
Imports System
Imports System.IO
Imports System.Threading
Imports System.Globalization
Imports System.Collections.Generic

Module Module1

    ''' <summary>
    ''' A single X;Y sample, used both for the measured points and for the points read back from the
    ''' program's output.
    ''' </summary>
    Public Class punto
        Public X As Double
        Public Y As Double
    End Class

    ''' <summary>
    ''' One scanned parameter from the input file. casi holds its number of steps, and prod, set
    ''' only for dependent parameters, holds the running product of step counts up to and including
    ''' this one.
    ''' </summary>
    Public Class param
        Public name As String
        Public orval As Double
        Public type As String
        Public min As Double
        Public max As Double
        Public stp As Double
        Public casi As Integer
        Public prod As Long = 0
    End Class

    ''' <summary>
    ''' Expects three command-line arguments: the parameter file, the instruction file and the
    ''' energy flag passed to elabora. With fewer, it prints the usage line and stops.
    ''' </summary>
    Sub Main()
        '----------------------------------------------------------------------
        '--- Set dot as decimal number separator . 
        '----------------------------------------------------------------------
        Dim includedParams As New Dictionary(Of Integer, param)
        Dim dependentParams As New Dictionary(Of Integer, param)
        ' Holds the original value of every line in the parameter file, excluded ones too. Each
        ' case starts as a copy of this, so any name can later be overwritten through its own key.
        Dim origparams As New Dictionary(Of String, Double)
        Dim totalDcases As Long
        Dim totalIcases As Long
        Dim ncols As Integer
        Dim ne As Integer
        Dim templateFile As String
        Dim checkFile As String
        Dim caseError As Double
        Dim totalcases As Long
        Dim misure As New List(Of punto)
        Dim displacementFile As String
        Dim templateLines As New List(Of String)
        ' Each entry maps every parameter name to its value for one run, plus a CASE key that is 0
        ' for independent cases and 1 for dependent ones.
        Dim cases As New List(Of Dictionary(Of String, Double))
        Dim inputFile As String
        Dim resultFile As String
        Dim outfile As String
        Dim line As String
        Dim executable As String
        Dim n As Integer
        Dim resultLines As New List(Of String)
        Dim Dcase As Long
        Dim cpntr As Integer
        Dim comm As String
        Dim energyFlag As Integer
        Dim val As Double
        Dim i As Integer
        Dim Dcount As Integer
        Dim Icount As Integer

        Dcount = 0
        Icount = 0

        '' numeri con punti (Not IT)
        Dim ci As CultureInfo = CultureInfo.CreateSpecificCulture("en-us")
        ' A fixed decimal point and no grouping make CDbl when parsing the files, and CStr when
        ' filling the template and writing results, produce the same text whatever the machine
        ' locale is.
        ci.NumberFormat.NumberDecimalSeparator = "."
        ci.NumberFormat.NumberGroupSeparator = ""
        Thread.CurrentThread.CurrentCulture = ci
        Thread.CurrentThread.CurrentUICulture = ci
        Console.WriteLine("--------------------------------------------")
        Console.WriteLine(" Scan Optimizer v.1.2 - G. Nortania 2013  ")
        Console.WriteLine("--------------------------------------------")
        If My.Application.CommandLineArgs.Count <= 2 Then
            Console.WriteLine("Usage: ScanOpt inputParams.txt instructions.txt EnFlag[0 or 1]")
            Exit Sub
        End If

        ' Any value other than 0 makes elabora score by area instead of by RMS deviation.
        energyFlag = CInt(My.Application.CommandLineArgs.Item(2))

        '--- Read the input file with the physical quantities given by the user and process 
        '--- to see dependent and independent quantities ------------------------------------
        Try
            Dim sr As StreamReader = New StreamReader(My.Application.CommandLineArgs.Item(0), True)
            Dim idx As Integer = 0
            Do While sr.Peek() <> -1
                Dim p As param
                ' Fields are split on tabs with empty entries dropped, so several tabs count as
                ' one. The fields are name, original value, type, min, max and step.
                Dim temp As String() = sr.ReadLine().Split(vbTab.ToCharArray(), System.StringSplitOptions.RemoveEmptyEntries)
                origparams.Add(temp(0), CDbl(temp(1)))
                If temp.Length > 3 Then          ' if not commented out in param file
                    If temp(2) <> "exclude" Then    ' if not commented out in param file
                        p = New param
                        p.name = temp(0)
                        p.orval = CDbl(temp(1))
                        p.type = temp(2)
                        p.min = CDbl(temp(3))
                        p.max = CDbl(temp(4))
                        p.stp = CDbl(temp(5))
                        ' Included parameters are keyed from 1 in file order, which the later
                        ' loops running from 1 to ncols rely on. Dependent parameters also get
                        ' their own 1-based key in dependentParams.
                        idx += 1
                        includedParams.Add(idx, p)
                        If (p.type = "dependent") Then
                            Dcount += 1
                            dependentParams.Add(Dcount, p)
                        End If
                        If (p.type = "independent") Then
                            Icount += 1
                        End If
                    End If
                End If
            Loop
            sr.Close()
        Catch E As Exception
            MsgBox("Error in input file, the program quits")
            Exit Sub
        End Try

        ' Only a count of exactly one stops the run. With zero dependents, totalDcases stays 1, so
        ' a single dependent case using all original values is still run.
        If Dcount = 1 Then
            Console.WriteLine("There are only 1 dependent param, check input.")
            Exit Sub
        End If
        Console.WriteLine("Dependent params: " & CStr(Dcount))
        Console.WriteLine("Independent params: " & CStr(Icount))
        Console.WriteLine("--------------------------------------------")

        '--- Now check the total number of cases -------------------------------------------
        ncols = includedParams.Count
        totalDcases = 1
        totalIcases = 0
        For ne = 1 To ncols
            Dim minval As Double = includedParams(ne).min
            Dim maxval As Double = includedParams(ne).max
            Dim vstep As Double = includedParams(ne).stp
            ' Count includes both ends and, as the independent scan below, stops at max. For example,
            ' min 0, max 1, step 0.25 gives 5, step 0.4 gives 3. A zero step makes the quotient
            ' infinite and CDec throws, outside any Try.
            Dim numcases As Integer = CInt(Math.Truncate(CDec(Math.Abs(maxval - minval) / vstep))) + 1
            Console.WriteLine(includedParams(ne).name & " " & CStr(numcases))
            includedParams(ne).casi = numcases
            ' Dependent step counts multiply because every combination is run, while independent
            ' counts add because each is scanned alone. For example, dependents with 3 and 2 steps
            ' plus an independent with 5 steps give 6 + 5 = 11 cases. Parameters of any other type
            ' get casi but add no cases.
            If includedParams(ne).type = "dependent" Then
                totalDcases = totalDcases * numcases
                includedParams(ne).prod = totalDcases
            End If
            If includedParams(ne).type = "independent" Then
                totalIcases = totalIcases + numcases
            End If
        Next
        totalcases = totalDcases + totalIcases
        Console.WriteLine("--------------------------------------------")
        Console.WriteLine("Dependent cases: " & CStr(totalDcases))
        Console.WriteLine("Independent cases: " & CStr(totalIcases))
        Console.WriteLine("Looking into " & CStr(totalcases) & " cases")
        Console.WriteLine("--------------------------------------------")

        '--- Now read the instruction file
        Try
            ' The instruction file alternates a skipped header line with a value line, in this
            ' fixed order: check file, executable, template, program input file, program output
            ' file, displacement file, result file.
            Dim sr As StreamReader = New StreamReader(My.Application.CommandLineArgs.Item(1), True)
            sr.ReadLine()  ' header line
            checkFile = sr.ReadLine()
            sr.ReadLine()  ' header line
            executable = sr.ReadLine()
            sr.ReadLine()  ' header line
            templateFile = sr.ReadLine()
            sr.ReadLine()  ' header line
            inputFile = sr.ReadLine()
            sr.ReadLine()  ' header line
            outfile = sr.ReadLine()
            sr.ReadLine()  ' header line
            displacementFile = sr.ReadLine()
            sr.ReadLine()  ' header line
            resultFile = sr.ReadLine()
            sr.Close()
        Catch E As Exception
            MsgBox("Error in settings file, the program quits")
            Exit Sub
        End Try

        '----------------------------------------------------------------------
        '--- Open displacement file -------------------------------------------
        '----------------------------------------------------------------------
        If checkFile <> "" Then
            Try
                Dim sr2 As StreamReader = New StreamReader(checkFile, True)
                Do While sr2.Peek() <> -1
                    Dim mis As New punto
                    Dim temp As String() = sr2.ReadLine().Split(";".ToCharArray(), System.StringSplitOptions.RemoveEmptyEntries)
                    mis.X = CDbl(temp(0))
                    mis.Y = CDbl(temp(1))
                    misure.Add(mis)
                Loop
                sr2.Close()
            Catch E As Exception
                MsgBox("Error in input disp. file, the program quits")
                Exit Sub
            End Try
        End If

        ' This file is written even when there are no measurements, leaving it empty; only the X
        ' column is kept.
        Dim out As New StreamWriter(displacementFile, False)
        For n = 0 To misure.Count - 1
            out.WriteLine(misure(n).X)
        Next
        out.Close()

        '----------------------------------------------------------------------
        '--- Read complete line sequence for input and output files
        '----------------------------------------------------------------------
        Try
            ' The template is read once here and then copied for every case in elabora.
            Dim sr As StreamReader = New StreamReader(templateFile, True)
            Do While sr.Peek() <> -1
                templateLines.Add(sr.ReadLine())
            Loop
            sr.Close()
        Catch E As Exception
            MsgBox("Error in executable input file, the program quits")
            Exit Sub
        End Try

        For i = 1 To ncols
            If (includedParams(i).type = "independent") Then
                '--- First calcolo per le indipendenti
                For cpntr = 0 To CInt(Math.Truncate(CDec(Math.Abs(includedParams(i).max - includedParams(i).min) / includedParams(i).stp)))
                    ' Each step adds stp to min. For example, min 0 and step 0.25 give 0, 0.25,
                    ' 0.5 and so on up to the count described above.
                    val = includedParams(i).min + cpntr * includedParams(i).stp
                    ' Each case gets its own copy of the original values, so setting this one
                    ' parameter leaves all the others at their original values.
                    Dim caseValues As New Dictionary(Of String, Double)(origparams)
                    caseValues.Add("CASE", 0)
                    caseValues(includedParams(i).name) = val
                    cases.Add(caseValues)
                Next
            End If
        Next


        '--- Ora tutti i casi delle dipendenti ----------------------------------
        Dim stepIndex(dependentParams.Count) As Long
        For k = 0 To dependentParams.Count - 1
            stepIndex(k) = 0
        Next
        Dim Quoziente As Decimal
        ' Dcase - 1 is read as a mixed-radix number whose j-th digit is the step index of the j-th
        ' dependent parameter, with the first parameter changing fastest. With step counts 3 and
        ' 2, Dcase 5 gives 4: 4 Mod 3 = 1, 4 / 3 truncates to 1, then 1 Mod 2 = 1, so both
        ' parameters take min + stp.
        For Dcase = 1 To totalDcases
            Quoziente = Dcase - 1
            Dim prevDiv As Long = 1
            Dim caseValues As New Dictionary(Of String, Double)(origparams)
            caseValues.Add("CASE", 1)
            ' The dictionary is added before its values are set, but the list holds the same
            ' object, so the assignments below still show up in it.
            cases.Add(caseValues)
            For j = 1 To dependentParams.Count
                ' Any exception here is swallowed, which leaves that parameter at its original
                ' value for this case.
                Try
                    stepIndex(j - 1) = CLng(Quoziente Mod dependentParams(j).casi)
                    prevDiv = dependentParams(j).casi
                    Quoziente = Quoziente / prevDiv
                    Quoziente = Math.Truncate(Quoziente)
                    caseValues(dependentParams(j).name) = dependentParams(j).min + dependentParams(j).stp * stepIndex(j - 1)
                Catch E As Exception
                End Try
            Next
        Next

        For cnt = 0 To cases.Count - 1
            line = ""
            ' Values are joined in the dictionary's enumeration order with no names written, and
            ' the score is appended after the last semicolon.
            For Each pp As KeyValuePair(Of String, Double) In cases(cnt)
                line = line & CStr(pp.Value) & ";"
            Next
            If checkFile <> "" Then
                caseError = elabora(templateLines, cases(cnt), inputFile, executable, outfile, misure, energyFlag)
            End If
            resultLines.Add(line & caseError)
            comm = "IndepCase"
            If (cases(cnt)("CASE") = 1) Then
                comm = "DepCase"
            End If
            Console.WriteLine(comm & " " & cnt + 1 & " sqm=" & caseError)
        Next

        Console.WriteLine("End")

        '--- Spill to std file ------------------------------------------------
        Dim resultWriter As StreamWriter = New StreamWriter(resultFile, False)
        For j As Integer = 0 To resultLines.Count - 1
            resultWriter.WriteLine(resultLines(j))
        Next
        resultWriter.Close()

    End Sub

    ''' <summary>
    ''' Runs the external program for one case and returns its score. When energyFlag is 0 the score
    ''' is the RMS deviation of Y; otherwise it is the percentage difference in trapezoidal area
    ''' between the computed and measured curves.
    ''' </summary>
    Function elabora(ByVal templateLines As List(Of String), ByVal props As Dictionary(Of String, Double), _
                     ByVal inputFile As String, ByVal program As String, ByVal outfile As String, _
                     ByVal punti As List(Of punto), ByVal energyFlag As Integer) As Double
        Dim inputLines As New List(Of String)
        ' Works on a copy, so the shared template keeps its placeholders for the next case.
        For i As Integer = 0 To templateLines.Count - 1
            inputLines.Add(templateLines(i))
        Next
        ' Every key, CASE included, replaces each "<name>" placeholder with its CStr text using
        ' the dot culture set in Main. Names that have no placeholder are ignored.
        For Each pp As KeyValuePair(Of String, Double) In props
            For jj As Integer = 0 To inputLines.Count - 1
                If inputLines(jj).Contains("<" & pp.Key & ">") Then
                    inputLines(jj) = inputLines(jj).Replace("<" & pp.Key & ">", CStr(pp.Value))
                End If
            Next
        Next
        '--- Scrivo sul file inputFile temporaneo
        Dim out As New StreamWriter(inputFile, False)
        For k As Integer = 0 To inputLines.Count - 1
            out.WriteLine(inputLines(k))
        Next
        out.Close()

        ' The program is started with no arguments, so it has to find its input file and write its
        ' output file on its own. WaitForExit holds until it finishes, so the output read next
        ' belongs to this case.
        Dim myProcess As New Process

        ' Definisco il nome di quel processo.
        myProcess.StartInfo.FileName = program

        myProcess.StartInfo.UseShellExecute = True
        myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden

        ' Avvio il processo.
        myProcess.Start()

        myProcess.WaitForExit()
        myProcess.Close()

        Dim sr As StreamReader = New StreamReader(outfile, True)
        Dim computed As New List(Of punto)
        Do While sr.Peek() <> -1
            Dim mis As New punto
            Dim temp As String() = sr.ReadLine().Split(";".ToCharArray())
            ' Only fields containing an E, as in exponent notation, are parsed. Any other field,
            ' plain decimals included, reads as 0.
            If Not (temp(0).Contains("E")) Then
                temp(0) = "0"
            End If
            If Not (temp(1).Contains("E")) Then
                temp(1) = "0"
            End If
            mis.X = CDbl(temp(0))
            mis.Y = CDbl(temp(1))
            computed.Add(mis)
        Loop
        sr.Close()

        Dim val As Double = 0
        Dim measuredArea As Double = 0
        Dim j As Integer = 0

        '-- Integral of the original data
        For j = 1 To punti.Count - 1
            ' Applies the trapezoidal rule over consecutive points. For example, points (0,1) and
            ' (2,3) add 0.5 * 4 * 2 = 4.
            measuredArea = measuredArea + 0.5 * (punti(j).Y + punti(j - 1).Y) * (punti(j).X - punti(j - 1).X)
        Next

        If energyFlag = 0 Then
            Dim quantity As Double = 0
            For j = 0 To computed.Count - 1
                ' Computed and measured points are paired by index, not by X, and the divisor is
                ' the number of computed points. For example, Y differences of 1 and -1 give
                ' sqrt(2 / 2) = 1.
                quantity = quantity + (computed(j).Y - punti(j).Y) ^ 2
            Next
            val = Math.Sqrt(quantity / computed.Count)
        Else
            Dim computedArea As Double = 0
            For j = 1 To computed.Count - 1
                computedArea = computedArea + 0.5 * (computed(j).Y + computed(j - 1).Y) * (computed(j).X - computed(j - 1).X)
            Next
            ' For example, a measured area of 2 and a computed area of 2.1 give 5; Abs makes the
            ' result non-negative whichever curve is larger.
            val = Math.Abs((computedArea - measuredArea) / measuredArea) * 100
        End If

        Return val
    End Function

End Module
