/*
 * Loads two-column numeric data from a delimited text file into a list of [x, y] pairs, compares
 * two curves point by point, and reports mean square error or appends the points to a CSV file.
 * Errors pairs points by list position, not by matching x, and keeps this curve's x values. SQM
 * and scriviCSV then work on whatever curve Errors returns.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace CurveSQM
{
    public class Curve
    {
        public List<double[]> Data;
        public Curve()
        {
            Data = new List<double[]>();
        }
        public Curve(string path, char separator)
        {
            Data = new List<double[]>();
            // Keeps retrying until the file opens, so the constructor does not return while the
            // file stays unreadable.
            bool again = true;
            StreamReader curve = null;
            while (again)
            {
                try
                {
                    curve = new StreamReader(path);
                    again = false;
                }
                catch (Exception)
                {
                    again = true;
                }
            }
            string line = curve.ReadLine();
            while (line != null)
            {
                string[] fields = line.Split(separator);
                if (fields.Length >= 2)
                {
                    double x, y;
                    try
                    {
                        x = Convert.ToDouble(fields[0].Trim());    
                    }
                    catch (Exception)
                    {
                        x = double.NaN;
                    }
                    try
                    {
                        y = Convert.ToDouble(fields[1].Trim());
                    }
                    catch (Exception)
                    {
                        y = double.NaN;
                    }

                    // a header or other non-numeric line is left out, not kept as NaN
                    if (!double.IsNaN(x) && !double.IsNaN(y))
                        Data.Add(new double[2] { x, y });
                }
                line = curve.ReadLine();
            }
            curve.Close();
        }
        public Curve Errors(Curve toCompare, bool normalize)
        {
            Curve result = new Curve();
            // Only the first min(count) points are compared; extra points in the longer curve are
            // ignored.
            for (int i = 0; i < Math.Min(Data.Count, toCompare.Data.Count); i++)
            {
                double[] x = Data[i];
                double[] y = toCompare.Data[i];
                double delta = (x[1] - y[1]);
                // A relative error is used unless this curve's y is zero. For example, y 4 against
                // 3 gives 1/4 = 0.25; against a zero y the raw difference is kept.
                if (normalize && x[1] != 0)
                {
                    delta /= x[1];
                }
                result.Data.Add(new double[2] { x[0], delta });
                
            }
            return result;
        }
        public double SQM()
        {
            double result = 0;
            foreach (double[] i in Data)
            {
                result += Math.Pow(i[1], 2);
            }
            // Deltas 1 and 3 give (1+9)/2 = 5; an empty curve gives 0/0, which is NaN.
            return result / Data.Count;
        }
        public void scriviCSV(string path)
        {
            // The second argument makes the writer append, and every value, including the last in
            // a row, is followed by "; ".
            StreamWriter csv = new StreamWriter(path, true);
            foreach (double[] i in Data)
            {
                foreach (double k in i)
                {
                    csv.Write(k.ToString() + "; ");
                }
                csv.Write(Environment.NewLine);
            }
            csv.Close();
        }
    }
}
