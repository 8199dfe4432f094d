/*
 * Runs a program under a time limit given on the command line: the first argument is the limit in
 * seconds, the second is the program, and any further ones are passed on to it, each quoted again.
 * The program is started directly, and the code checks about once a second whether it has ended.
 * If the elapsed whole seconds reach the limit first, it kills the program. Either way it prints
 * the elapsed time.
 */
using System;
using System.Diagnostics;
using System.Text.RegularExpressions;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace lae
{
    internal static class Module1
    {
        [STAThread]
        public static void Main()
        {
            DateTime EndTime;

            bool timeout = false;

            long DiffTime;

            Process myProcess = new Process();

            ProcessStartInfo myProcessInfo = new ProcessStartInfo();

            // With fewer than two arguments (limit and program), only the usage line is printed
            // and nothing is started.
            if (My.MyProject.Application.CommandLineArgs.Count < 2)
            {
                Console.WriteLine("No arguments! Arguments: timeout[s] program arguments");
                return;
            }

            DateTime StartTime = default(DateTime);

            myProcessInfo.WindowStyle = ProcessWindowStyle.Normal;

            myProcessInfo.CreateNoWindow = false;

            myProcessInfo.UseShellExecute = false;
            // A limit that is not numeric text makes this conversion throw, before any process
            // starts.
            var endof = Conversions.ToLong(My.MyProject.Application.CommandLineArgs[0]);
            myProcessInfo.FileName = My.MyProject.Application.CommandLineArgs[1];

            for (int i = 2; i < My.MyProject.Application.CommandLineArgs.Count; i++)
                // Each argument quoted (quotes escaped, backslashes before them or the end doubled): one with spaces stays whole.
                myProcessInfo.Arguments += " \"" + Regex.Replace(Regex.Replace(My.MyProject.Application.CommandLineArgs[i], @"(\\*)""", @"$1$1\"""), @"(\\+)$", "$1$1") + "\"";

            myProcess.StartInfo = myProcessInfo;

            // The clock starts just before Start, so the measured time includes the program's
            // startup.
            StartTime = DateTime.Now;

            Console.WriteLine("Esecuzione di " + myProcessInfo.FileName + " con time-out di " + endof + "s");

            myProcess.Start();

            while (true)
            {
                EndTime = DateTime.Now;

                DiffTime = DateAndTime.DateDiff(DateInterval.Second, StartTime, EndTime, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1);

                // Exit is tested before the limit, so a program that has ended by the check that
                // reaches the limit counts as finished, not stopped.
                if (myProcess.HasExited)
                    break;
                else
                {
                    // With a limit of 10, the loop breaks at the first check showing 10 or more
                    // elapsed seconds, so the program runs at least about 10 s. A limit of 0 or
                    // less stops it at the first check.
                    if (DiffTime >= endof)
                    {
                        timeout = true;
                        break;
                    }
                    else
                        System.Threading.Thread.Sleep(1000);
                }

            }

            if (timeout)
            {
                // The printed time is the elapsed seconds taken at the last check.
                myProcess.Kill();
                Console.WriteLine("Execution stopped in " + Convert.ToString(DiffTime) + "s");
            }
            else
                Console.WriteLine("Execution successfully terminated in " + Convert.ToString(DiffTime) + "s");
        }
    }
}
