// Stand-in for the numerical routines (combo, hd, screws, masonryTOM, masonrySSH, pivotExe),
// outside programs that cannot be had. One program, installed under each routine's name: it
// knows its files by that name, reads the parameters of the input file in order (Kel, Fy, K1pl,
// Fmax, K2pl; "**" lines skipped), and computes a tri-linear backbone (Kel up to Fy, K1pl up to
// Fmax, then K2pl, never below zero) with elastic unloading at Kel and peak-oriented
// reloading, the same in both signs. It is not the real hysteresis model.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;

static class Solver
{
    static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

    static int Main()
    {
        string name = Path.GetFileNameWithoutExtension(typeof(Solver).Assembly.Location).ToLowerInvariant();
        // routine name -> input, displacements, output, index of K2pl among the input's numbers
        var files = new Dictionary<string, string[]> {
            { "combo", new[] { "ang8in.inp", "spostang.txt", "angular8.txt", "4" } },
            { "hd", new[] { "hdin.inp", "sposthd.txt", "hd.txt", "4" } },
            { "screws", new[] { "screwsin.inp", "spostscr.txt", "screws.txt", "4" } },
            { "masonrytom", new[] { "masonryT.inp", "spostmast.txt", "masTOUT.txt", "4" } },
            // Masonry - flexural: the table's fifth row is CC; K2pl is its eleventh.
            { "masonryssh", new[] { "masonryF.inp", "spostmasf.txt", "masFOUT.txt", "10" } },
            { "pivotexe", new[] { "pivot.inp", "spostpiv.txt", "pivotOUT.txt", "4" } } };
        string[] f;
        if (!files.TryGetValue(name, out f)) { Console.Error.WriteLine("Solver: run it as one of " + string.Join(", ", files.Keys)); return 2; }

        var v = new List<double>();
        foreach (string line in File.ReadAllLines(f[0]))
        {
            if (line.TrimStart().StartsWith("**")) continue;
            foreach (string t in line.Split(new[] { ' ', '\t', ',', '\\' }, StringSplitOptions.RemoveEmptyEntries))
            {
                double x;
                if (double.TryParse(t, NumberStyles.Float, Inv, out x)) v.Add(x);
            }
        }
        int i2 = int.Parse(f[3]);
        if (v.Count <= i2) i2 = 4;
        if (v.Count < 5) { Console.Error.WriteLine(f[0] + ": fewer than five parameters"); return 1; }
        double kel = v[0], fy = v[1], k1 = v[2], fmax = v[3], k2 = v[i2];
        double dy = fy / kel, dm = dy + (fmax - fy) / k1;
        if (!(dm > dy) || double.IsInfinity(dm)) dm = 3 * dy;

        var d = File.ReadAllLines(f[1]).Where(s => s.Trim() != "")
            .Select(s => double.Parse(s.Trim().Replace(',', '.'), Inv)).ToList();
        if (d.Count == 1 && d[0] == 999)
        {
            // Own history: four cycles, amplitude growing steadily to 3 x the displacement at Fmax.
            d.Clear();
            const int n = 4 * 40;
            for (int s = 1; s <= n; s++) d.Add(3 * dm * s / n * Math.Sin(2 * Math.PI * s / 40));
        }

        // Peak-oriented: elastic at Kel until the force changes sign, then towards the farthest
        // point reached on the backbone in that direction, then along the backbone.
        // Worked in the direction of motion (i = 0 up, 1 down, mirrored), so both signs match.
        Func<double, double> B = X => X < dy ? kel * X : X < dm ? fy + k1 * (X - dy) : Math.Max(0, fmax + k2 * (X - dm));
        double[] pk = { dy, dy }, z = { 0, 0 };
        double force = 0, prev = 0;
        using (var w = new StreamWriter(f[2], false))
            foreach (double x in d)
            {
                if (x != prev)
                {
                    int s = x > prev ? 1 : -1, i = (1 - s) / 2;
                    double X = s * x, F = s * force, t = F + kel * (X - s * prev);
                    if (t > 0)
                    {
                        if (F <= 0) z[i] = s * prev - F / kel;
                        if (X >= pk[i]) t = Math.Min(t, B(X));
                        else if (X > z[i]) t = Math.Min(t, B(pk[i]) * (X - z[i]) / (pk[i] - z[i]));
                        pk[i] = Math.Max(pk[i], X);
                    }
                    force = s * t; prev = x;
                }
                w.WriteLine(x.ToString("E6", Inv) + ";" + force.ToString("E6", Inv));
            }
        return 0;
    }
}
