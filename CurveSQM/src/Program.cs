/*
 * Compares curves read from files. The first existing file on the command line is the reference,
 * and each later file is compared with it through Errors. For each comparison a .sqm file named
 * after the compared file gets the SQM of the resulting curve, and that curve's scriviCSV is then
 * called with the same path.
 */
using System.Collections.Generic;
using System.IO;
using System.Globalization;
using System.Threading;

namespace CurveSQM
{
    class Program
    {
        public static void Main(string[] args)
        {
            ForceLocalCulture();
            char sepchar = ';';
            bool normalize = false;

            // This check counts all arguments, not only files, so one file plus "normalize" passes
            // it and still produces no comparison.
            if (args.Length >= 2)
            {
                List<Curve> Curves = new List<Curve>();
                List<string> filenames = new List<string>();
                foreach (string arg in args)
                {
                    if (File.Exists(arg))
                    {
                        filenames.Add(arg);
                        Curves.Add(new Curve(arg, sepchar));
                    }
                    else
                    {
                        // Any argument that is not an existing file is ignored unless it is
                        // exactly "normalize".
                        if (arg == "normalize") normalize = true;
                    }

                }
                List<Curve> Errors = new List<Curve>();
                for (int i = 1; i < Curves.Count; i++)
                {
                    Errors.Add(Curves[0].Errors(Curves[i], normalize));
                }
                for (int i = 0; i < Errors.Count; i++)
                {
                    // Errors[i] was built from Curves[i + 1], hence the i + 1 index into
                    // filenames; the path is relative, so output lands in the current directory.
                    string outPath = Path.GetFileNameWithoutExtension(filenames[i + 1]) + ".sqm";
                    if (File.Exists(outPath)) File.Delete(outPath);
                    StreamWriter sw = new StreamWriter(outPath);
                    sw.WriteLine("NSQM: " + Errors[i].SQM().ToString());
                    sw.Close();
                    Errors[i].scriviCSV(outPath);
                }
            }
        }
        static void ForceLocalCulture()
        {
            // The en-GB culture makes number parsing and ToString on this thread use '.' as the
            // decimal mark; the currency settings affect only currency formatting.
            CultureInfo newCulture = new CultureInfo("en-GB");
            newCulture.NumberFormat.CurrencyDecimalSeparator = ".";
	newCulture.NumberFormat.CurrencyGroupSeparator="";
            Thread.CurrentThread.CurrentCulture = newCulture;
        }
    }

}
