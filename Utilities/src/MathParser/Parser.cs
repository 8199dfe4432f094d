using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text.RegularExpressions;

namespace Utilities.MathParser
{
    public class Parser
    {
        /// <summary>
        /// Evaluates a mathematical expression with a set of variables
        /// Expression may Include some functions
        /// eg. Evaluate(Dictionary<"x",4>,"2*(Sin(x)+4*Cos(x))")
        /// </summary>
        /// <param name="Variables">Dictionary with Variables and its values. To use pi or e use "PI" and "E".</param>
        /// <param name="Expression">String with the Expresion to Calculate. May include (); ^, *, /, +, - ; Sin, Cos, Tan, Asin, Acos, Atan, Log, Abs, Max, Min, If; PI and E.</param>
        /// <returns>Result of complete expression</returns>
        public double Evaluate(Dictionary<string, double> Variables, string Expression)
        {
            Expression = System.Text.RegularExpressions.Regex.Replace(Expression, @"\s", "");
            Variables["PI"] = Math.PI;
            Variables["E"] = Math.E;

            //Calculate Data Table
            DataTable dt = new DataTable();
            //Create a row that contains the variables
            DataRow dr = dt.NewRow();
            DataColumn _col;
            foreach (string varKey in Variables.Keys)
            {
                _col = new DataColumn();
                _col.DataType = System.Type.GetType("System.Double");
                _col.ColumnName = varKey;
                _col.ReadOnly = true;
                //Adds a column for each variable
                dt.Columns.Add(_col);
                dr[varKey] = Variables[varKey];
            }
            //Adds the row with the variables
            dt.Rows.Add(dr);

            //First we must match all the brackets
            //Match (All Brackets): (((((9.3-4.6)))))*9.3-.3^.2*5*(5*(1/(3-4)))

            string BaseSignToMatch = "^";
            string pattern = @"(?<base>.*?)\^(?<exp>.*)";

            //Match any sign until the signToMatch character
            Regex regex = new Regex(pattern);

            while (regex.IsMatch(Expression))
            {
                //Match a sign to look in the string  - /*+-^()
                Match m = regex.Match(Expression);
                string baseExp = m.Groups["base"].Value;
                string exponent = m.Groups["exp"].Value;

                baseExp = MatchBrackets(baseExp, true);
                string sign = exponent.StartsWith("-") ? "-" : ""; //a signed exponent keeps its sign
                exponent = sign + MatchBrackets(exponent.Substring(sign.Length), false);

                double baseExpV = Evaluate(Variables, baseExp);
                double exponentV = Evaluate(Variables, exponent);
                string repBy = baseExp + BaseSignToMatch + exponent;
                Expression = Expression.Replace(repBy, Math.Pow(baseExpV, exponentV).ToString(System.Globalization.CultureInfo.InvariantCulture));
            }

            //Bracket Match (equation with more than one bracket will have problems):
            //Math trig: Sin|Cos|Tan|Asin|Agos|Atan|Max|Min|Abs|Log
            //three parts: All, func, arg
            pattern = @"(?<func>Sin|Cos|Tan|Asin|Acos|Atan|Max|Min|Abs|Log|If)\((?<arg>.*)";
            List<string> NoMultipleEval = new List<string>(new string[] { "Sin", "Cos", "Tan", "Asin", "Acos", "Atan", "Abs", "Log" });
            regex = new Regex(pattern);
            while (regex.IsMatch(Expression))
            {
                //Match a sign to look in the string  - /*+-^()
                Match m = regex.Match(Expression);
                string arg = "(" + m.Groups["arg"].Value;
                arg = MatchBrackets(arg, false);
                double argV = 0;

                double[] Args = new double[0];

                if (NoMultipleEval.Contains(m.Groups["func"].Value))
                {
                    argV = Evaluate(Variables, arg);
                }
                else
                {
                    if (arg[0] == '(')
                        arg = arg.Remove(0, 1);
                    if (arg[arg.Length - 1] == ')')
                        arg = arg.Remove(arg.Length - 1, 1);

                    string[] str_args = arg.Split(new char[] { ';' });
                    for (int i = 0; i < str_args.Length; i++)
                    {
                        string str = str_args[i];

                        while (true)
                        {
                            try
                            {
                                double val = Evaluate(Variables, str);
                                Array.Resize(ref Args, Args.Length + 1);
                                Args[Args.Length - 1] = val;
                            }
                            catch (Exception) //contain an error with the
                            {                 //math operation because
                                // it contain a semicolon
                                if (i + 1 == str_args.Length) throw; //no semicolon left: a real error
                                i++; //jump at the next element
                                str += ';' + str_args[i]; //join that to the last string
                                continue;
                            }
                            break;
                        }
                    }
                    arg = "(" + arg + ")";
                }
                switch (m.Groups["func"].Value)
                {
                    case "Sin":
                        argV = Math.Sin(argV);
                        break;
                    case "Cos":
                        argV = Math.Cos(argV);
                        break;
                    case "Tan":
                        argV = Math.Tan(argV);
                        break;
                    case "Asin":
                        argV = Math.Asin(argV);
                        break;
                    case "Acos":
                        argV = Math.Acos(argV);
                        break;
                    case "Atan":
                        argV = Math.Atan(argV);
                        break;
                    case "Log":
                        argV = Math.Log(argV);
                        break;
                    case "Abs":
                        argV = Math.Abs(argV);
                        break;
                    case "Max":
                        argV = Math.Max(Args[0], Args[1]);
                        break;
                    case "Min":
                        argV = Math.Min(Args[0], Args[1]);
                        break;
                    case "If":
                        if (Args.Length != 3)
                            throw new System.Exception();
                        if (Convert.ToBoolean(Args[0]))
                            argV = Args[1];
                        else
                            argV = Args[2];
                        break;
                }
                Expression = Expression.Replace(m.Groups["func"].Value + arg, argV.ToString(System.Globalization.CultureInfo.InvariantCulture));
            }

            DataColumn _column = new DataColumn();
            _column.Expression = Expression;
            _column.ColumnName = "result";
            _column.DataType = System.Type.GetType("System.Double");
            dt.Columns.Add(_column);

            return Convert.ToDouble(dt.Compute("Sum(result)", ""));
        }

        /// <summary>
        /// Return string between braces (plus the braces charaters itself)
        /// </summary>
        /// <param name="expression">A string to match braces</param>
        /// <param name="FromRight">If you need match braces from right to left (true) or left to right (false)</param>
        /// <returns></returns>
        private string MatchBrackets(string expression, bool FromRight)
        {
            string matchStr = "";
            int depth = 0;

            for (int i = 0; i < expression.Length; i++)
            {
                char ch = expression[i];
                if (FromRight)
                    ch = expression[expression.Length - 1 - i];

                if ((ch == ')' && FromRight) || (ch == '(' && !FromRight))
                {
                    depth++;
                }
                else if ((ch == '(' && FromRight) || (ch == ')' && !FromRight))
                {
                    depth--;
                }

                if (FromRight)// inserta al principio del string
                    matchStr = ch + matchStr;
                else //inserta al final del string
                    matchStr += ch;

                if (depth == 0)
                {
                    break;
                }
            }
            if (matchStr[0] != '(' && matchStr[0] != ')')
            {
                matchStr = "";
                List<char> delimiters = new List<char>(new char[] { '+', '-', '*', '/', '^', '%', '(', ')', ';' });

                for (int i = 0; i < expression.Length; i++)
                {
                    char ch = expression[i];
                    if (FromRight)
                        ch = expression[expression.Length - 1 - i];

                    if (delimiters.Contains(ch))
                    {
                        break;
                    }

                    if (FromRight)// inserta al principio del string
                        matchStr = ch + matchStr;
                    else //inserta al final del string
                        matchStr += ch;
                }
            }
            return matchStr;
        }
    }
}
