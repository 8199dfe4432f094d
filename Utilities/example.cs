// Example of the Utilities library: run from the project root with
//   csharp -r:build/app/binopt/Utilities.dll Utilities/example.cs
using Utilities;
using Utilities.MathParser;
using Utilities.SolnoLorCollections;

// Runs three library features in turn: parsing a "name: values" command line into doubles,
// evaluating an expression with named variables, and filling, sorting and querying a keyed
// collection of string arrays.
string name = "";
double[] values = new double[0];
// Text after "//" is dropped and the line splits at the first ':', so name is "alpha", values is
// {0.5, 1.5, 0.1} and code is 0.
int code = new In_Out().recu_command("alpha: 0.5, 1.5, 0.1 // min, max, step", ref name, ref values);
System.Console.WriteLine("recu_command: " + code + " " + name + " = " + string.Join(" | ", values));

var variables = new Dictionary<string, double> { { "Fy", 18.6 }, { "Kel", 18 } };
// The power 2^3 is replaced by 8 before anything else, leaving 18.6/18+8, about 9.0333; Evaluate
// also adds PI and E to variables.
System.Console.WriteLine("Fy/Kel + 2^3 = " + new Parser().Evaluate(variables, "Fy/Kel+2^3"));

var beams = new SolnoLorCollections<string, string[]>(b => b[0]);
beams.Add(new[] { "B1", "0.3" });
beams.Add(new[] { "B2", "0.1" });
beams.Sort((a, b) => a[1].CompareTo(b[1]));
foreach (var b in beams) System.Console.WriteLine("beam " + b[0] + " " + b[1]);
System.Console.WriteLine("has B2: " + beams.ContainsKey("B2"));
