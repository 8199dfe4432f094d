/*
 * Integration tests that start the built executables under Mono from build/app and check the files
 * and console output they leave behind. The program folder is found once, by walking up from the
 * test's base directory to the first folder holding Directory.Build.props. Run builds the mono
 * command line, waits for the program and hands back its standard output. Each test except the
 * CalcolaEN one works in its own folder from TempDir, passed to Run as the working directory. The
 * only state the tests share is the static Root and App paths.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using Xunit;

// Each job runs the built program under Mono, as the callers start it.
public class ProgramTests
{
    static readonly string Root = FindRoot();
    static readonly string App = Path.Combine(Root, "build", "app");

    static string FindRoot()
    {
        var d = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
        while (!File.Exists(Path.Combine(d.FullName, "Directory.Build.props"))) d = d.Parent;
        return d.FullName;
    }

    static string Run(string exe, string workDir, params string[] args)
    {
        // Only the executable path is quoted here; args are joined with bare spaces, so a caller
        // must quote any argument that holds a space itself, as the lae test does.
        var psi = new ProcessStartInfo("mono", "\"" + Path.Combine(App, exe) + "\" " + string.Join(" ", args))
        { UseShellExecute = false, RedirectStandardOutput = true, WorkingDirectory = workDir };
        psi.EnvironmentVariables["MONO_IOMAP"] = "all";
        using (var p = Process.Start(psi))
        {
            // Standard output is read to the end before waiting, so a child that fills the pipe
            // cannot block while the test waits for it to exit.
            string o = p.StandardOutput.ReadToEnd();
            // A program still running after 60 seconds fails the assertion instead of hanging the
            // test run.
            Assert.True(p.WaitForExit(60000));
            return o;
        }
    }

    static string TempDir()
    {
        // The GUID in "N" format is 32 hex digits with no hyphens, so each call gives a new folder
        // name.
        string d = Path.Combine(Path.GetTempPath(), "parts-" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(d);
        return d;
    }

    [Fact]
    public void CalcolaEN_AppendsTrapezoidEnergy_AndAsksForArguments()
    {
        // Both files sit in App while the working directory is the temp folder, so CalcolaEN must
        // resolve these bare names against its own folder.
        string id = Guid.NewGuid().ToString("N"), inF = id + ".txt", outF = id + ".sqm";
        try
        {
            // a line without ';' is skipped; 0.5*(0+2)*1 + 0.5*(2+2)*2 = 5
            File.WriteAllText(Path.Combine(App, inF), "d F\n0;0\n1;2\n3;2\n");
            // The existing "NSQM: 1" line must survive: the energy line is appended after it.
            File.WriteAllText(Path.Combine(App, outF), "NSQM: 1\n");
            Run("CalcolaEN.exe", Path.GetTempPath(), inF, outF);
            Assert.Equal(new[] { "NSQM: 1", "EnDis: 5" }, File.ReadAllLines(Path.Combine(App, outF)));
            Assert.Contains("Arguments needed", Run("CalcolaEN.exe", App));
        }
        finally { File.Delete(Path.Combine(App, inF)); File.Delete(Path.Combine(App, outF)); }
    }

    [Fact]
    public void CurveSQM_WritesOneSqmPerCurve_PlainAndNormalized()
    {
        string d = TempDir();
        // Against ref (1, 2, 4), a's plain squared gaps are 0, 1 and 4, which sum to 5 over 3
        // rows.
        File.WriteAllText(Path.Combine(d, "ref.csv"), "0;1\n1;2\n2;4\n");
        File.WriteAllText(Path.Combine(d, "a.csv"), "0;1\n1;1\n2;2\n");
        File.WriteAllText(Path.Combine(d, "b.csv"), "0;1\n1;2\n");      // shorter: compared on 2 rows
        File.WriteAllText(Path.Combine(d, "a.sqm"), "stale\n");           // replaced, not appended to
        Run("CurveSQM.exe", d, "ref.csv", "a.csv", "b.csv");
        Assert.Equal(new[] { "NSQM: " + (5.0 / 3), "0; 0; ", "1; 1; ", "2; 2; " }, File.ReadAllLines(Path.Combine(d, "a.sqm")));
        Assert.Equal("NSQM: 0", File.ReadAllLines(Path.Combine(d, "b.sqm"))[0]);
        // With normalize, each gap is divided by the reference value: 0/1, 1/2 and 2/4 give 0, 0.5
        // and 0.5, whose squares sum to 0.5.
        Run("CurveSQM.exe", d, "ref.csv", "a.csv", "normalize");
        Assert.Equal(new[] { "NSQM: " + (0.5 / 3), "0; 0; ", "1; 0.5; ", "2; 0.5; " }, File.ReadAllLines(Path.Combine(d, "a.sqm")));
        Directory.Delete(d, true);
    }

    [Fact]
    public void Lae_KillsPastTimeout_ElseReportsRunTime()
    {
        string d = TempDir();
        string marker = Path.Combine(d, "late");
        // The script drops its output and sleeps 3 s before touching the marker, well past the 1 s
        // limit given to lae.
        File.WriteAllText(Path.Combine(d, "slow.sh"), "exec >/dev/null; sleep 3; touch " + marker + "\n");
        var sw = Stopwatch.StartNew();
        Assert.Contains("Execution stopped in 1s", Run("lae.exe", d, "1", "sh", "slow.sh"));
        // Finishing in under 3 s shows that lae returns at the timeout instead of waiting for the
        // child.
        Assert.True(sw.Elapsed.TotalSeconds < 3);
        // Waiting out the script's sleep means a child that survived would have created the marker
        // by now.
        System.Threading.Thread.Sleep(3000);
        Assert.False(File.Exists(marker));                                 // the child was really killed
        // the README's way: a bare program name, from the install folder
        Assert.Contains("Execution successfully terminated in ", Run("lae.exe", App, "10", "CurveSQM.exe"));
        // an argument with a space reaches the child whole: "my curve.csv" gives "my curve.sqm"
        File.WriteAllText(Path.Combine(d, "ref curve.csv"), "0;1\n1;2\n");
        File.WriteAllText(Path.Combine(d, "my curve.csv"), "0;1\n1;1\n");
        Run("lae.exe", d, "10", Path.Combine(App, "CurveSQM.exe"), "\"ref curve.csv\"", "\"my curve.csv\"");
        // Against ref (1, 2), the gaps for (1, 1) are 0 and 1, so 1 over 2 rows gives 0.5.
        Assert.Equal("NSQM: 0.5", File.ReadAllLines(Path.Combine(d, "my curve.sqm"))[0]);
        Directory.Delete(d, true);
    }

    [Fact]
    public void HistoryPlot_WritesCompleteAndFeasableCharts()
    {
        string d = TempDir(), h = Path.Combine(d, "Optimization.txt");
        File.WriteAllText(h, "ID,label,alpha,beta,objective,fitness,x,y\n" +
            "1,ind,0.1,0.2,5,5,0,0\n2,ind,0.3,0.4,3,3,0,0\n3,ind,0.5,0.6,4,8,0,0\n");
        // The arguments are the history file, the feasibility ratio 1.5 and the direction
        // Minimize.
        Run(Path.Combine("binopt", "History_Plot.exe"), d, h, "1.5", "Minimize");
        var jpg = new[] { "_complete.jpg", "_feasable.jpg" }.Select(s => File.ReadAllBytes(Path.Combine(d, "Optimization" + s))).ToArray();
        // A JPEG starts with the bytes 0xFF 0xD8, and more than 1000 bytes rules out an empty
        // image.
        Assert.All(jpg, b => Assert.True(b.Length > 1000 && b[0] == 0xFF && b[1] == 0xD8));
        Assert.NotEqual(jpg[0], jpg[1]);                                  // row 3 (4 vs 8) is not feasable at 1.5
        Directory.Delete(d, true);
    }

    // --- History_Plot: the Y scale fits the values ---
    static int[] BlueRows(string jpg)   // first and last row of the chart holding the curve's blue
    {
        // Both rows stay -1 when no pixel is blue enough; every second column is checked, with
        // blue above 150 and red and green below 110.
        int top = -1, bottom = -1;
        using (var b = new System.Drawing.Bitmap(jpg))
            for (int y = 0; y < b.Height; y++)
                for (int x = 0; x < b.Width; x += 2)
                {
                    var c = b.GetPixel(x, y);
                    if (c.B > 150 && c.R < 110 && c.G < 110) { if (top < 0) top = y; bottom = y; }
                }
        return new[] { top, bottom };
    }

    [Fact]
    public void HistoryPlot_YScaleFitsValues_AlsoAllEqual()
    {
        string d = TempDir(), h = Path.Combine(d, "Optimization.txt");
        File.WriteAllText(h, "ID,label,alpha,beta,objective,fitness,x,y\n" +
            "1,ind,0.1,0.2,120,120,0,0\n2,ind,0.3,0.4,150,300,0,0\n3,ind,0.5,0.6,120,120,0,0\n");
        Run(Path.Combine("binopt", "History_Plot.exe"), d, h, "1.5", "Minimize");
        // the plot spans rows 150 (top) to 1240 (bottom); 120..150 reaches above 40% of it
        Assert.True(BlueRows(Path.Combine(d, "Optimization_complete.jpg"))[0] < 1240 - 0.4 * 1090);
        var feasable = BlueRows(Path.Combine(d, "Optimization_feasable.jpg"));   // rows 1 and 3: both 120
        // With both values at 120, the range is zero, yet the curve must still fall strictly
        // inside the plot.
        Assert.True(feasable[0] > 150 && feasable[1] < 1240);
        Directory.Delete(d, true);
    }
}
