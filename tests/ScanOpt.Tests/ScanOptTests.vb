Imports System.Diagnostics
Imports System.Globalization
Imports System.IO
Imports Xunit

' ScanOpt run as the scan optimizer (AnalysisForm.ScanOptAndPivot) runs it: sparam-hdm.txt, scanopt.txt,
' optimorig.csv and the hold-down template in the working folder, with the routine (hd.exe).
Public Class ScanOptTests
    Shared ReadOnly Root As String = FindRoot()
    Shared ReadOnly App As String = Path.Combine(Root, "build", "app")
    Const Tb As String = vbTab

    Shared Function FindRoot() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(d, "Directory.Build.props"))
            d = Path.GetDirectoryName(d.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return d
    End Function

    Shared Function Run(dir As String, prog As String, args As String) As String
        Dim si As New ProcessStartInfo("mono", """" & prog & """ " & args)
        si.WorkingDirectory = dir
        si.UseShellExecute = False
        si.RedirectStandardOutput = True
        si.EnvironmentVariables("MONO_IOMAP") = "all"
        si.EnvironmentVariables("PATH") = App & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH")
        Using p As Process = Process.Start(si)
            Dim out As String = p.StandardOutput.ReadToEnd()
            Assert.True(p.WaitForExit(60000), "timed out")
            Return out
        End Using
    End Function

    ' Folder as the app leaves it; the reference curve is the routine's own answer for the
    ' original values (Kel 30, Fy 62, K1pl 3.3, Fmax 125.25, K2pl -1).
    Shared Function Setup(params As String) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "scanopt-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        File.Copy(Path.Combine(App, "hd.exe"), Path.Combine(dir, "hd.exe"))
        Dim tem As String = File.ReadAllText(Path.Combine(Root, "AppAnalysis", "data", "TEMhdin.inp"))
        File.WriteAllText(Path.Combine(dir, "TEMhdin.inp"), tem)
        For Each kv In {"Kel=30", "Fy=62", "K1pl=3.3", "Fmax=125.25", "K2pl=-1"}
            tem = tem.Replace("<" & kv.Split("="c)(0) & ">", kv.Split("="c)(1))
        Next
        File.WriteAllText(Path.Combine(dir, "hdin.inp"), tem)
        File.WriteAllLines(Path.Combine(dir, "sposthd.txt"), {"1", "3", "6", "2", "-4", "-8", "0", "10"})
        Run(dir, Path.Combine(dir, "hd.exe"), "")
        File.Copy(Path.Combine(dir, "hd.txt"), Path.Combine(dir, "optimorig.csv"))
        File.WriteAllLines(Path.Combine(dir, "scanopt.txt"), {"# file to check", "optimorig.csv", "# executable", "hd.exe",
            "# template file", "TEMhdin.inp", "# input file", "hdin.inp", "# executable output", "hd.txt",
            "# displacement series as input", "sposthd.txt", "# result files", "res.csv"})
        File.WriteAllText(Path.Combine(dir, "sparam-hdm.txt"), params)
        Return dir
    End Function

    ' Kel alone, then Fy, K1pl and Fmax together (three dependent ones, listed after an independent one;
    ' Fy's step stops at 64 below its max 65)
    Const Scan As String = "Kel" & Tb & "30" & Tb & "independent" & Tb & "20" & Tb & "30" & Tb & "10" & vbLf &
        "Fy" & Tb & "62" & Tb & "dependent" & Tb & "60" & Tb & "65" & Tb & "2" & vbLf &
        "K1pl" & Tb & "3.3" & Tb & "dependent" & Tb & "3.3" & Tb & "4.3" & Tb & "1" & vbLf &
        "Fmax" & Tb & "125.25" & Tb & "dependent" & Tb & "125.25" & Tb & "135.25" & Tb & "10" & vbLf &
        "K2pl" & Tb & "-1" & Tb & "exclude" & Tb & Tb & Tb & vbLf

    ' res.csv rows: Kel;Fy;K1pl;Fmax;K2pl;CASE;error
    Shared Function ScanRows(flag As String) As Double()()
        Dim dir As String = Setup(Scan)
        Dim out As String = Run(dir, Path.Combine(App, "ScanOpt.exe"), "sparam-hdm.txt scanopt.txt " & flag)
        Assert.Contains("Looking into 14 cases", out)
        Return File.ReadAllLines(Path.Combine(dir, "res.csv")).Select(
            Function(l) l.Split(";"c).Select(Function(s) Double.Parse(s, CultureInfo.InvariantCulture)).ToArray()).ToArray()
    End Function

    Shared Sub CheckCases(r As Double()())
        Assert.Equal(14, r.Length)
        ' the independent one first, the others at their original values
        Assert.Equal({20, 30}, r.Take(2).Select(Function(x) x(0)))
        Assert.All(r.Take(2), Sub(x) Assert.Equal({62, 3.3, 125.25, -1, 0}, x.Skip(1).Take(5)))
        ' then each combination of the dependent ones exactly once: Fy over its 3 cases for each of the
        ' 2 x 2 of K1pl and Fmax, K1pl over its 2 for each of the 3 x 2 of the others, and so on
        Dim dep = r.Skip(2).ToArray()
        Assert.All(dep, Sub(x) Assert.Equal({30, -1, 1}, {x(0), x(4), x(5)}))
        Dim all = From f In {60, 62, 64} From k In {3.3, 4.3} From m In {125.25, 135.25} Select f & "/" & k & "/" & m
        Assert.Equal(all.OrderBy(Function(s) s), dep.Select(Function(x) x(1) & "/" & x(2) & "/" & x(3)).OrderBy(Function(s) s))
        ' zero error where the values give the reference curve (Fmax is not reached there)
        For Each x In r
            Dim orig As Boolean = x(0) = 30 AndAlso x(1) = 62 AndAlso x(2) = 3.3
            If orig Then Assert.Equal(0, x(6), 9) Else Assert.True(x(6) > 0)
        Next
    End Sub

    <Fact>
    Sub ScanWritesOneLinePerCaseWithRmsError()
        Dim r = ScanRows("0")
        CheckCases(r)
        ' Kel 20 against the reference's 30: at d = 1 the force is 20 instead of 30
        Assert.True(r(0)(6) > 3)
    End Sub

    <Fact>
    Sub EnergyOptionGivesPercentEnergyDifference()
        Dim e = ScanRows("1"), rms = ScanRows("0")
        CheckCases(e)
        Assert.NotEqual(rms(0)(6), e(0)(6))
    End Sub

    <Fact>
    Sub ExactlyOneDependentParameterIsRefused()
        Dim dir As String = Setup(Scan.Replace(Tb & "dependent" & Tb & "3.3", Tb & "exclude" & Tb & "3.3").Replace("125.25" & Tb & "dependent", "125.25" & Tb & "exclude"))
        Dim out As String = Run(dir, Path.Combine(App, "ScanOpt.exe"), "sparam-hdm.txt scanopt.txt 0")
        Assert.Contains("There are only 1 dependent param", out)
        Assert.False(File.Exists(Path.Combine(dir, "res.csv")))
    End Sub

    <Fact>
    Sub FewerThanThreeArgumentsPrintUsage()
        Dim out As String = Run(Path.GetTempPath(), Path.Combine(App, "ScanOpt.exe"), "sparam-hdm.txt scanopt.txt")
        Assert.Contains("Usage: ScanOpt inputParams.txt instructions.txt EnFlag[0 or 1]", out)
    End Sub
End Class
