/*
 * Unit tests for the Utilities library: In_Out line and table parsing, Parser formula evaluation
 * and the keyed collections. xUnit builds a new class instance for each test, so each test gets
 * its own io. The only shared state touched is the thread's current culture, which is restored in
 * a finally block.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Utilities;
using Utilities.MathParser;
using Utilities.SolnoLorCollections;
using Xunit;

// The rules CylaTor rests on: GA_Parameters lines, tables, formulas, keyed collections.
public class UtilitiesTests
{
    readonly In_Out io = new In_Out();

    [Fact]
    public void RecuCommand_Numbers_CodesAndCommentStripped()
    {
        string c = ""; double[] v = new double[0];
        // The text after // is dropped before the colon split, so the colon in "range: 3" does not
        // count.
        Assert.Equal(0, io.recu_command("  alpha : 1, 2.5 // range: 3", ref c, ref v));
        Assert.Equal("alpha", c);
        Assert.Equal(new[] { 1, 2.5 }, v);
        Assert.Equal(-1, io.recu_command(null, ref c, ref v));
        Assert.Equal(-2, io.recu_command("VAR // no colon: here", ref c, ref v));
        // A value that is not a number fails the double overload with -2 and leaves v empty.
        Assert.Equal(-2, io.recu_command("inputFile : in.txt", ref c, ref v));
        Assert.Empty(v);
    }

    [Fact]
    public void RecuCommand_Strings_BareNameHasNoValues()
    {
        string c = ""; string[] v = new string[0];
        // The string overload splits the values at commas and trims each one.
        Assert.Equal(0, io.recu_command("inputFile : in.txt , max // x", ref c, ref v));
        Assert.Equal(new[] { "in.txt", "max" }, v);
        Assert.Equal(0, io.recu_command("VAR", ref c, ref v));     // a VAR line of the outputs file
        Assert.Equal("VAR", c);
        Assert.Empty(v);
        Assert.Equal(-1, io.recu_command(null, ref c, ref v));
    }

    [Fact]
    public void ImportTable_SkipsCommentsAndRowsOfWrongLength()
    {
        string f = Path.GetTempFileName();
        // Header names are trimmed, blank lines and // rows are dropped, the trailing comment is
        // cut from "a, 1", and "b,2,3" is dropped because it has three fields against a two-column
        // header.
        File.WriteAllText(f, "// table\n name , value \n\na, 1 // first\nb,2,3\n// c,3\nd,4\n");
        var t = io.ImportTable(f);
        File.Delete(f);
        Assert.Equal(new[] { "a:1", "d:4" }, t.Select(r => r["name"] + ":" + r["value"]));
        // f was deleted above, so a missing file gives an empty table instead of an exception.
        Assert.Empty(io.ImportTable(f));                              // missing file
    }

    [Theory]
    [InlineData("2*(Sin(x)+4*Cos(x))", -7.6377)]
    [InlineData("x^2+(y-1)^(x-1)", 25)]
    [InlineData("Max(x;y)-Min(x;Abs(0-y))+Log(E)", 3)]
    [InlineData("If(x>2;1;2)+If(y-2*x+1;10;20)", 21)]
    [InlineData("Max(x^2;y)+If(1;y^2;0)", 34)]               // a power before ';'
    [InlineData("2*PI", 6.28319)]
    [InlineData("2^-1+x^-(1-2)", 3.5)]                      // signed exponents
    public void Evaluate_FunctionsPowersAndIf(string formula, double expected)
    {
        // With x=3 and y=5: 2*(Sin 3 + 4*Cos 3) = 2*(0.14112 - 3.95997) = -7.6377. In the If case,
        // y-2*x+1 is 0 and counts as false, so the terms give 1 + 20 = 21.
        var vars = new Dictionary<string, double> { ["x"] = 3, ["y"] = 5 };
        Assert.Equal(expected, new Parser().Evaluate(vars, formula), 5);
    }

    [Fact]
    public void Evaluate_CommaDecimalCulture_SameResult()
    {
        var culture = System.Threading.Thread.CurrentThread.CurrentCulture;
        // it-IT uses a comma as its decimal separator, yet "0.5" must still parse: 2^0.5*2^0.5 =
        // 2, plus 0.5, gives 2.5.
        System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("it-IT");
        try { Assert.Equal(2.5, new Parser().Evaluate(new Dictionary<string, double>(), "2^0.5*2^0.5+Abs(0-0.5)"), 5); }
        finally { System.Threading.Thread.CurrentThread.CurrentCulture = culture; }
    }

    class Ind { public int Id; public double Fit; }

    [Fact]
    public void KeyedCollection_AddRemoveReplaceSortFilter()
    {
        var c = new SolnoLorCollections<int, Ind>(i => i.Id);
        // The cast binds before the multiplication, so the keys are 30, 10, 20 and 50.
        foreach (var p in new[] { 3.0, 1.0, 2.0, 5.0 }) c.Add(new Ind { Id = (int)p * 10, Fit = p });
        Assert.True(c.Remove(30));
        Assert.False(c.Remove(30));
        // Removing 30 shifts the other items down, and lookup by key must still find 50.
        Assert.Equal(5.0, c[50].Fit);                                 // keys follow the shifted rows
        c.Sort((a, b) => a.Fit.CompareTo(b.Fit));
        Assert.Equal(new[] { 10, 20, 50 }, c.Select(i => i.Id));
        c.ReverseSort();
        Assert.Equal(new[] { 50, 20, 10 }, c.Select(i => i.Id));
        // Afterwards, enumeration yields only items with Fit below 5, in descending order of Fit.
        c.SortAndFilter((a, b) => b.Fit.CompareTo(a.Fit), i => i.Fit < 5);
        Assert.Equal(new[] { 20, 10 }, c.Select(i => i.Id));
        Assert.Equal(1, c.RemoveIf(i => i.Fit > 4));
        Assert.Equal(new[] { 10, 20 }, c.Select(i => i.Id).OrderBy(i => i));
        Assert.Equal(2, c[20].Fit);
        // Index 0 holds key 10 here; after replacement, key 70 finds the new item and key 10 is
        // gone.
        c.Replace(0, new Ind { Id = 70, Fit = 7 });                  // the key index follows the new item
        Assert.Equal(7, c[70].Fit);
        Assert.False(c.ContainsKey(10));
        var l = new SolnoLorList<int>(0);
        l.Add(4);
        Assert.Equal(4, l[0]);
    }
}
