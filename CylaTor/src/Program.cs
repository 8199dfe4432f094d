using System;
using System.IO;
using System.Linq;
using System.Diagnostics;
using ABiDEvoCOM;
using ABiDEvoCOM.EvoCOM_improved;
using System.Windows.Forms;
using System.Globalization;
using System.Threading;

using ABiDFEM.ABiDSt7API;
using Utilities;

namespace CylaTor
{
    class Program
    {
        [STAThread()]
        static void Main(string[] args)
        {
            string dir = "";
            string st7File = "";
            string restartFile = "";
            bool st7preprocessing = false;
            bool isrestart = false;
            GenericProblem prob = null;
            #region Args Checking
            int res = AcquireArguments(args, ref dir, ref st7File, ref st7preprocessing, ref isrestart, ref restartFile);

            if (res != 0)
            {
                Console.WriteLine("Impossibile trovare cartella o file!");
                return;
            }
            #endregion

            Console.WriteLine("\t\t - CylaTor - ");
    
            Directory.SetCurrentDirectory(dir);
            CultureInfo cultur = new CultureInfo("en-GB");
            cultur.NumberFormat.CurrencyDecimalSeparator = ".";
            cultur.NumberFormat.CurrencyGroupSeparator = "";
            Thread.CurrentThread.CurrentCulture = cultur;

            /** If the input file is a .st7 one, preprocess it instead of running the analysis. **/
            #region PreProcessor
            if (st7preprocessing)
            {
                St7APICall.St7Init();
                St7PrePro.PreProcess(st7File, "InputVariables.txt");
                return;
            }
            #endregion

            Console.Write("\nInizializzazione del problema...");
            GAController GA = new GAController("GA_Parameters.txt", "InputVariables.txt", "OutputVariables.txt");
            if (isrestart) GA.DOE = new UserIntDOE(GA.DOE, restartFile);

            if (new FileInfo(GA.script).Extension == ".st7")
            {
                prob = new St7Problem(GA);
            }
            else
            {
                prob = new GenericProblem(GA);
            }
            Console.WriteLine("completata!");
            
            /** Create the project folder and go into **/
            prob.GA_Algorithm.UpdateProjectLabel();
            Directory.CreateDirectory(prob.GA_Algorithm.projectLabel);

            prob.GA_Algorithm.CopyFiles("GA_Parameters.txt", "InputVariables.txt", "OutputVariables.txt");
            Directory.SetCurrentDirectory(prob.GA_Algorithm.projectLabel);

            Console.WriteLine("Numero massimo di individui nello spazio di ricerca: " + prob.GA_Algorithm.PossibleIndividuals().ToString("#,#"));

            /** Run the analysis **/
            Console.WriteLine("\nLancio dell'analisi...");
            #region RUN
            if (new FileInfo(prob.GA_Algorithm.script).Extension == ".st7")
            {
                res = St7APICall.St7Init();
                if (res != 0)
                {
                    Console.WriteLine("Impossibile inizializzare le librerie Straus7.");
                    return;
                }
            }
            try
            {
                RunAnalysis(prob);
            }
            catch (Exception e)
            {
                using (StreamWriter writetext = new StreamWriter(dir + Path.AltDirectorySeparatorChar + prob.GA_Algorithm.projectLabel + Path.AltDirectorySeparatorChar + "Error.log",true))
                {
                    writetext.WriteLine("Analisi terminata prematuramente alla Generazione " + prob.Generazione);
                    writetext.WriteLine(e.ToString());
                    writetext.WriteLine("Verrà generato un file di restart.");
                }

                GenerateRestartProblem(prob, true, prob.GA_Algorithm.projectLabel + ".doe");

                Console.WriteLine("\nAnalisi non completata. Generato un file di restart.");
              
                return;
            }
            #endregion
            Console.WriteLine("\nAnalisi completata!");

            /** Create Graphics **/
            #region Creazione grafici
            Console.Write("\nCreazione dei grafici...");
            CreateGraphics(prob.GA_Algorithm, dir + Path.AltDirectorySeparatorChar + prob.GA_Algorithm.projectLabel);
            Console.WriteLine("completata!");
            #endregion

            /** Apply restart feature **/
            #region Restart feature
           
            if (prob.GA_Algorithm.restart)
            {                
                GenerateRestartProblem(prob, false, prob.GA_Algorithm.projectLabel + ".doe");
            }
            #endregion
        }

        #region Metodi per la gestione dei file di restart
        /// <summary>Extract a new population for DOE use from the history file data.
        /// </summary>
        /// <param name="probl">Problem whose DOE and catalog are used</param>
        /// <returns>The population extracted from the history file</returns>
        static Population<int> ExtractDOE(GenericProblem probl)
        {
           
            UserIntDOE DOE;

            switch (probl.GA_Algorithm.DOE.GetType().ToString())
            {
                case "ABiDEvoCOM.EvoCOM_improved.UserIntDOE":
                    DOE = new UserIntDOE(((UserIntDOE)probl.GA_Algorithm.DOE).ExtraDOE);
                    break;
                default:
                    DOE = new UserIntDOE(probl.GA_Algorithm.DOE);
                    break;
            }
            DOE.AcquireBestPopulation(probl.Catalog, probl.GA_Algorithm.restartElitismElements);        
            return DOE.InitialPopulation;
        }

        /// <summary>Export a DOE-like file for the next analysis starting from the first last population
		/// If it is a restart caused by interruption, Actual Population is considered instead of the last one.
        /// </summary>
        /// <param name="probl">Problem from which we extract the population</param>
        /// <param name="interrupt">Flag indicating if the last analysys was interrupted</param>
        /// <param name="path">Relative path of the file in output</param>
        static void GenerateRestartProblem(GenericProblem probl, bool interrupt, string path)
        {
            if (!interrupt)
            {
                Population<int> DOEpop = ExtractDOE(probl);

                UserIntDOE.ExportPopulationAsDOE(DOEpop, probl.GA_Algorithm.ProjectParam, path);
            }
            else
            {
                UserIntDOE.ExportPopulationAsDOE(probl.ActualPopulation, probl.GA_Algorithm.ProjectParam, path);
            }
        }
        #endregion

        /// <summary>Acquire arguments from the command line.
        /// </summary>
        /// <param name="args">Array of arguments</param>
        /// <param name="dir">Directory in which the program is called</param>
        /// <param name="st7File">Name of the Straus7 file to preprocess</param>
        /// <param name="st7preprocessing">Flag indicating that the data parsed to the program is a .st7 file</param>
        /// <param name="isrestart">Flag indicating that the data parsed to the program is a .doe_like one</param>
        /// <param name="restartFile">Name of the .doe_like file to use as starting point</param>
        /// <returns>0 on success, 1 if no folder was chosen</returns>
        static int AcquireArguments(string[] args, ref string dir, ref string st7File, ref bool st7preprocessing, ref bool isrestart, ref string restartFile)
        {

            dir = "";
            st7File = "";

            foreach (string arg in args)
            {
                DirectoryInfo thisdir = new DirectoryInfo(arg);
                if (thisdir.Exists)
                {
                    dir = thisdir.FullName;
                }
                else
                {
                    FileInfo file = new FileInfo(arg);
                    if (file.Exists)
                    {
                        switch (file.Extension)
                        {
                            case ".st7":
                                dir = file.DirectoryName;
                                st7File = file.Name;
                                st7preprocessing = true;
                                break;
                            
                            case ".doe":
                                dir = file.DirectoryName;
                                restartFile = file.Name;
                                isrestart = true;
                                break;

                            default:
                                break;
                        }
                    }
                }
            }
            //Se era presente un file abbiamo finito
			if (st7preprocessing || isrestart) {
				return 0;
			}
            if (dir == "")
            {
                FolderBrowserDialog fbd = new FolderBrowserDialog();
                fbd.RootFolder = Environment.SpecialFolder.Desktop;
                fbd.SelectedPath = Directory.GetCurrentDirectory();
                if (fbd.ShowDialog() == DialogResult.OK)
                {
                    dir = fbd.SelectedPath;
                }
                else
                {
                    return 1;
                }
            }


            return 0;
        }

        /// <summary>Create the evolutionary algorithm from the controller and run it on the problem.
        /// </summary>
        /// <param name="prob">Problem to optimize</param>
        static void RunAnalysis(GenericProblem prob)
        {
            GAController GA = prob.GA_Algorithm;
            GA.algorithm = new EvolutionaryAlgorithm<int>(GA.ProjectParam, GA.InputIntVariables, GA.selection, GA.scaling,
                GA.crossover, GA.mutation, GA.replacement, GA.penalty, GA.numberGenerations, GA.offspringPopSize);
            GA.algorithm.Run(prob);
        }

        /// <summary>Plot the history of the analysis with the external plotting tool.
        /// </summary>
        /// <param name="GA">Controller of the finished analysis</param>
        /// <param name="directory">Folder holding the analysis output</param>
        static void CreateGraphics(GAController GA, string directory)
        {
            Process plot = new Process();
            plot.StartInfo.FileName = "History_Plot.exe";
            plot.StartInfo.Arguments = "\"" + directory + Path.AltDirectorySeparatorChar + GA.ProjectParam.OutputFilePath + ".txt\" "
                + GA.limitFeasableRatio.ToString() + " " + (GA.OutputObjectives[0].TypeOfObj == EvolutionObjective.Maximize ? "Maximize" : "Minimize");
            plot.StartInfo.UseShellExecute = false;
            plot.StartInfo.CreateNoWindow = true;
            plot.Start();
            plot.WaitForExit();
            plot.Dispose();
        }
    }
}
