/*
 * Evaluates integer chromosomes by running an external script once per individual. Each gene is an
 * index into the value lists of double input parameters; those values, plus input transfer
 * variables, fill Dict. Dict is the state shared by WritePhenotype, which fills the input
 * template, and by the per-chromosome CalculateFitness, which merges in values parsed from the
 * output file. Each individual gets its own numbered folder inside a generation folder, and the
 * current directory moves there and back around each evaluation. Results go to the catalog and are
 * serialized as double chromosomes; Save and Load binary-serialize the whole problem.
 */
using System;
using System.IO;
using Utilities.ABiDCollections;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using ABiDEvoCOM;
using ABiDEvoCOM.Serialize;
using ABiDEvoCOM.GUI;
using ABiDEvoCOM.EvoCOM_improved;
using ABiDEvoCOM.Interface;
using ABiDEvoCOM.Penalty;
using System.Diagnostics;
using System.Threading;


namespace CylaTor
{
    /// <summary>
    /// BinaryFormatter in Save and Load needs this attribute, and every field's type must be
    /// serializable as well.
    /// </summary>
    [Serializable()]
    class GenericProblem : IEvolutionaryProblem<int>
    {
        protected internal GAController GA_Algorithm;
        protected internal ProjectParameter<double> ProjPars;
        protected internal ChromCatalog<int> catalog;
        /// <summary>
        /// One Reference per output variable, used by ReadOutput to extract that variable's value
        /// from the output file text.
        /// </summary>
        protected internal List<Reference> OutRefs;
        /// <summary>
        /// Rebuilt for each individual: input values by name, then transfer values; WritePhenotype
        /// and CalculateFitness(chromosome) read it.
        /// </summary>
        protected internal Dictionary<string, double> Dict;
        /// <summary>
        /// Counts finished calls of the population CalculateFitness; 0 is the first batch and names
        /// its folder "0000".
        /// </summary>
        protected internal int Generazione;
        /// <summary>
        /// Increases across all generations and is never reset, so folder names and chromosome
        /// names stay unique over the run.
        /// </summary>
        protected internal int IndividualCounter;
        protected internal DateTime StartingTime;
        protected internal int Tot_individuals;
        /// <summary>
        /// Last population handed to CalculateFitness, kept so an interrupted run can export it for
        /// restart.
        /// </summary>
        protected internal ABiDEvoCOM.Population<int> ActualPopulation;

        public GenericProblem(GAController Pars)
        {
            GA_Algorithm = Pars;
            Generazione = 0;
            IndividualCounter = 0;
            OutRefs = new List<Reference>();
            foreach (string o in GA_Algorithm.OutputProjectVariables)
                OutRefs.Add(new Reference(o, GA_Algorithm.outputTemplate));
            StartingTime = DateTime.Now;
            Catalog = new ChromCatalog<int>();
            // Expected number of evaluations, used only for the time estimate: for example 20
            // experiments + 10 offspring × 5 generations = 70.
            Tot_individuals = GA_Algorithm.numOfExperiments + GA_Algorithm.offspringPopSize * GA_Algorithm.numberGenerations;


            // Strutturazione di ProjectParameter
            ProjPars = new ProjectParameter<double>();
            ProjPars.ChromosomeStringFormat = GA_Algorithm.ProjectParam.ChromosomeStringFormat;
            List<string> dbltmp = new List<string>();
            // Builds the double header: a label with one double parameter keeps its name, a label
            // with several becomes one column per parameter, e.g. "D" with "a","b" gives
            // "D_a","D_b"; other names are copied unchanged.
            foreach (string s in GA_Algorithm.ProjectParam.HeaderChromosomeListString)
                if (GA_Algorithm.InputDblVariables.ContainsKey(s))
                {
                    if (GA_Algorithm.InputDblVariables[s].Count == 1)
                        dbltmp.Add(s);
                    else
                        foreach (IParameter<double> p in GA_Algorithm.InputDblVariables[s])
                            dbltmp.Add(s + "_" + p.Label);
                }
                else
                    dbltmp.Add(s);
            ProjPars.HeaderChromosomeListString = new List<string>(dbltmp);
            ProjPars.HeaderChromosomeString = GA_Algorithm.ProjectParam.HeaderChromosomeString;
            ProjPars.OutputFilePath = GA_Algorithm.ProjectParam.OutputFilePath;
            ProjPars.OutputFileType = GA_Algorithm.ProjectParam.OutputFileType;
            ProjPars.RandomSeed = GA_Algorithm.ProjectParam.RandomSeed;
            ProjPars.Timer = GA_Algorithm.ProjectParam.Timer;

        }
        #region IEvolutionaryProblem<int> Members

        /// <summary>
        /// Always reports maximization; the setter discards the value.
        /// </summary>
        public EvolutionObjective Objective
        {
            get
            {
                return EvolutionObjective.Maximization;
            }
            set
            {
            }
        }
        /// <summary>
        /// A chromosome database.
        /// </summary>
        public ChromCatalog<int> Catalog { get => catalog; set => catalog = value; }

        /// <summary>
        /// This method generates an initial population.
        /// </summary>
        /// <param name="ProjParam"></param>
        /// <param name="parameters"></param>
        /// <returns></returns>
        public IPopulation<int> GenerateInitialPopulation(ProjectParameter<int> ProjParam, ABiDList<IParameter<int>> parameters)
        {
            // ProjParam is not used; the DOE alone decides the starting individuals.
            return GA_Algorithm.DOE.Generate(parameters);
        }

        /// <summary>
        /// This method calculates all objectives and constraints values for
        /// each chromosome and then calculates its fitness value.
        /// </summary>
        /// <param name="ProjParam"></param>
        /// <param name="population"></param>
        /// <param name="penalty"></param>
        public void CalculateFitness(ProjectParameter<int> ProjParam, IPopulation<int> population, PenaltyMethod penalty)
        {
            // Throws InvalidCastException if the population is not a Population<int>.
            ActualPopulation = (Population<int>)population;
            string working_path = Directory.GetCurrentDirectory();
            // Relative to the working directory, so generation 3 gets folder "0003" there.
            string namedir = Generazione.ToString("0000");
            Directory.CreateDirectory(namedir);
            bool ErrorHappened = false;

            // The cast fails when tournament selection is configured, and the empty catch makes
            // the counter update happen only for SubPopSelection.
            try
            {
                //Aggiorno il counter del controller
                ((SubPopSelection)GA_Algorithm.selection).counterGen = Generazione;
            }
            catch (Exception)
            {

            }
            
            for (int i = 0; i < population.Genome.Count; i++)
            {
                IndividualCounter++;
                ErrorHappened = false;
                // Preparazione del cromosoma in forma di double da aggiungere nel database
                // mediante l'uso di Dictionary
                Chromosome<double> ind_tmp = new Chromosome<double>();

                // Mappatura delle variabili: dizionario
                Dict = new Dictionary<string, double>();
                // Worked case: gene 2 for label "T" whose single parameter has Values [1.0, 1.5,
                // 2.0] sets Dict["T"] = 2.0; an index outside Values throws.
                for (int j = 0; j < GA_Algorithm.InputIntVariables.Count; j++)
                {
                    int geneIndex = population[i].Phenotype[j];
                    string label = GA_Algorithm.InputIntVariables[j].Label;

                    foreach (IParameter<double> param in GA_Algorithm.InputDblVariables[label])
                    {
                        string varname = label;
                        if (GA_Algorithm.InputDblVariables[label].Count != 1)
                            varname += "_" + param.Label;
                        double value = param.Values[geneIndex];
                        Dict[varname] = value;
                        // The double phenotype gets values in gene order, then parameter order.
                        ind_tmp.Phenotype.Add(value);
                    }
                }

                //Aggiornamento variabili di trasferimento in ingresso
                foreach (EvalParameter ipar in GA_Algorithm.InputTransfertVariables)
                {
                    try
                    {
                        // Valutazione formula
                        ipar.SetValue(Dict);
                        // Aggiunta in Dict
                        Dict[ipar.Label] = ipar.Value;
                    }
                    catch (Exception err)
                    {
                        // Informazione quando il parametro di trasferimento non può essere calcolabile
                        using (StreamWriter SW = new StreamWriter(working_path + System.IO.Path.AltDirectorySeparatorChar + "Error.log", true))
                        {
                            SW.WriteLine("Individuo " + i + ": impossibile valutare parametro " + ipar.Label);
                            SW.WriteLine(err.ToString());
                        }
                        Directory.SetCurrentDirectory(working_path);
                        throw err;
                    }
                }

                // Assegno nome alla cartella delle variabili di progetto visto l'arrivo di una nuova
                // soluzione
                string currpath = IndividualCounter.ToString("0000");
                string cPath = System.IO.Path.Combine(namedir, currpath);
                Directory.CreateDirectory(cPath);
                // The script name is resolved against the working directory and reused as the
                // copy's name inside the individual's folder.
                File.Copy(GA_Algorithm.script, cPath + System.IO.Path.AltDirectorySeparatorChar + GA_Algorithm.script);
                // From here on WritePhenotype, RunExe and ReadOutput work with relative file names
                // inside this individual's folder.
                Directory.SetCurrentDirectory(cPath);
                try
                {
                    // The input file is written even for individuals already in the catalog; a
                    // failure here ends the batch after logging.
                    WritePhenotype();
                }
                catch (Exception err)
                {
                    // Informazione quando non è stato possibile lo scirtta su file degli input
                    using (StreamWriter SW = new StreamWriter(working_path + System.IO.Path.AltDirectorySeparatorChar + "Error.log", true))
                    {
                        SW.WriteLine("Errore nella definizione dell'individuo " + i);
                        SW.WriteLine(err.ToString());
                    }
                    Directory.SetCurrentDirectory(working_path);
                    throw err;
                }
                // Calcolo funzione di fitness
                if (!population[i].IsAlreadyProcessed(population[i], Catalog))
                {
                    // Cleared because CalculateFitness(chromosome) appends rather than replaces.
                    population[i].Constraints.Clear();
                    population[i].Objectives.Clear();
                    population[i].SetChromosomeName(IndividualCounter);

                    try
                    {
                        // Calcolo della fitness
                        CalculateFitness(population[i]);
                    }
                    catch (Exception e)
                    {
                        using (StreamWriter SW = new StreamWriter(working_path + System.IO.Path.AltDirectorySeparatorChar + "Error.log", true))
                        {
                            SW.WriteLine("Errore nella valutazione dell'individuo " + i + System.Environment.NewLine + e.ToString());
                            SW.WriteLine(e.ToString());
                        }
                        Directory.SetCurrentDirectory(working_path);
                        ErrorHappened = true;
                    }
                }
                else
                {
                    population[i].ID = IndividualCounter;
                    ErrorHappened = false;
                }

                // Nel caso di precedente errore...
                if (ErrorHappened)
                {
                    population[i].Constraints.Clear();
                    population[i].Objectives.Clear();
                    // Assegno valori a obiettivi e a vincoli
                    for (int j = 0; j < GA_Algorithm.OutputObjectives.Count; j++)
                    {
                        //Creo un oggetto di tipo Objective e con parametri
                        EvalObj oggettivo = new EvalObj(GA_Algorithm.OutputObjectives[j]);
                        // Assegnamento di un valore occorrente per evitare che questa anomalia possa
                        // dominare la soluzione Pareto
                        if (oggettivo.TypeOfObj == EvolutionObjective.Minimization)
                            oggettivo.Value = double.MaxValue;
                        else
                            oggettivo.Value = double.MinValue;
                        //Aggiungo l'obiettivo alla collection del cromosoma che dovr essere aggiunto alla popolazione.
                        population[i].Objectives.Add(oggettivo);
                    }

                    for (int j = 0; j < GA_Algorithm.OutputConstraints.Count; j++)
                    {
                        //Creo un oggetto di tipo Constraint e con parametri
                        EvalConstr vincolo = new EvalConstr(GA_Algorithm.OutputConstraints[j]);
                        vincolo.Value = vincolo.MaxValue + 1;
                        if (vincolo.ConstraintFactor == 0)
                            vincolo.Value = vincolo.MinValue - 1;
                        //Aggiungo il vincolo alla collection del cromosoma che dovr essere aggiunto alla popolazione.
                        population[i].Constraints.Add(vincolo);
                    }
                }

                // Infine calcolo la fitness, assegnandola al cromosoma
                population[i].Fitness = penalty(i, population);
                if (double.IsInfinity(population[i].Fitness))
                    population[i].Fitness = double.MaxValue;
                // Processing time
                TimeSpan time = DateTime.Now - StartingTime;
                population[i].SetProcessingTime(time);
                // For the first individual the elapsed time serves as the per-individual time: 30
                // s × 70 individuals gives 2100 s, printed as 00:35:00.
                if (Generazione == 0 && i == 0)
                {
                    Console.WriteLine("Tempo di analisi stimato per ogni individuo: " + time.ToString());
                    TimeSpan tmp = new TimeSpan(0, 0, System.Convert.ToInt32(time.TotalSeconds * Tot_individuals));
                    Console.WriteLine("Tempo di analisi stimato per l'analisi: " + tmp.ToString());
                }
                if (i == 0)
                    Console.WriteLine("\nGenerazione n. " + Generazione);
                // The "\r" rewrites the same console line for each individual.
                Console.Write("\r\tIndividuo n. " + (i + 1));

                /* Serializzazione del cromosoma */

                Catalog.Add(new Chromosome<int>(population[i]));

                // Preparo il cromosoma da scrivere
                ind_tmp.Constraints = population[i].Constraints;
                ind_tmp.ID = population[i].ID;
                ind_tmp.Label = population[i].Label;
                ind_tmp.Fitness = population[i].Fitness;
                ind_tmp.NumOfConstant = population[i].NumOfConstant;
                ind_tmp.Objectives = population[i].Objectives;
                ind_tmp.ProcessingTime = population[i].ProcessingTime;

                /*  Rimetto a posto la directory e salvo il database */
                Directory.SetCurrentDirectory(working_path);
                bool writen = false;

                // Retries every 2 seconds until WriteFile reports success, with no limit on
                // attempts; ind_tmp is cleared only after success.
                while (!writen)
                {
                    writen = Serializer<double>.WriteFile(ProjPars, ind_tmp);
                    if (writen) ind_tmp.Clear(); else Thread.Sleep(2000);
                }

                // Generation 0 is the initial DOE, so this fires on the last offspring of the
                // final generation and prints the cumulative time stored on the newest catalog
                // entry.
                if (Generazione == GA_Algorithm.numberGenerations && i == GA_Algorithm.offspringPopSize - 1)
                    Console.WriteLine("Tempo effettivo di analisi: " + Catalog[Catalog.Count - 1].ProcessingTime.ToString());
            }//Fine del ciclo su individui

            // Incremented only after the whole batch, so the next call uses the next folder and
            // counter.
            Generazione += 1;

        }


        /// <summary>
        /// This is a virtual method for calculating the value of each objective and constraints functions
        /// at a single solution.
        /// </summary>
        /// <param name="chromosome"></param>
        public void CalculateFitness(IChromosome<int> chromosome)
        {
            // The chromosome receives only constraints and objectives; its inputs come from Dict
            // and the files in the current folder. Output values win over Dict entries with the
            // same name, because Dict entries are copied only when missing. Output transfer
            // variables are evaluated next so constraints and objectives can use them.
            Dictionary<string, double> OutValues = new Dictionary<string, double>();
            // Prima # famo partire l'analisi #

            try
            {
                RunExe();
                ReadOutput(OutValues);
            }
            catch (Exception err)
            {
                throw err;
            }

            //Prendo quello che mi serve dall'analisi eseguita
            foreach (string s in Dict.Keys)
                if (!OutValues.ContainsKey(s))
                    OutValues[s] = Dict[s];

            //Aggiornamento variabili di trasferimento in uscita
            foreach (EvalParameter opar in GA_Algorithm.OutputTransfertVariables)
            {
                opar.SetValue(OutValues);
                OutValues[opar.Label] = opar.Value;
            }

            //Valuto ora funzioni di vincolo
            for (int i = 0; i < GA_Algorithm.OutputConstraints.Count; i++)
            {
                //Creo un oggetto di tipo Constraint 
                EvalConstr ogg = new EvalConstr(GA_Algorithm.OutputConstraints[i]);
                //Assegno ad ogg, il valore del vincolo. Basato sui parametri.
                ogg.SetValue(OutValues);
                chromosome.Constraints.Add(ogg);
            }

            //Valuto ora le funzioni obiettivo
            for (int i = 0; i < GA_Algorithm.OutputObjectives.Count; i++)
            {
                //Creo un oggetto di tipo Objective e con parametri
                EvalObj ogg = new EvalObj(GA_Algorithm.OutputObjectives[i]);
                //Assegno ad ogg, il valore dell'obiettivo. Basato sui parametri.
                ogg.SetValue(OutValues);
                //Aggiungo l'obiettivo alla collection del cromosoma che dovr essere aggiunto alla popolazione.
                chromosome.Objectives.Add(ogg);
            }
        }

        /// <summary>
        /// Keeps the first four individuals of the reference population and appends a fresh DOE, so
        /// 10 reference individuals and a DOE of 20 give 24. A reference with fewer than four makes
        /// RemoveRange throw.
        /// </summary>
        public IPopulation<int> GenerateRestartPopulation(ProjectParameter<int> ProjParam, ABiDList<IParameter<int>> parameters, IPopulation<int> ReferencePop)
        {
            ProjParam.Timer.Start();
            // Inizializzazione popolazione
            IPopulation<int> InitPop = (IPopulation<int>)Activator.CreateInstance(ReferencePop.GetType());
            InitPop.Genome.AddRange(ReferencePop.Genome);
            InitPop.Genome.RemoveRange(4, ReferencePop.Genome.Count - 4);

            InitPop.Genome.AddRange(GA_Algorithm.DOE.Generate(parameters).Genome);
            return InitPop;
        }
        #endregion
        #region Generic functions

        /// <summary>
        /// Replaces each "&lt;!name!&gt;" placeholder with Dict's value under the current culture,
        /// e.g. "L=&lt;!L!&gt;" with L = 2.5 becomes "L=2.5". Placeholders with no Dict entry stay
        /// as they are. It writes the input file in the current folder and returns 0.
        /// </summary>
        public virtual int WritePhenotype()
        {
            try
            {
                // Determinazione del template di input
                string text = GA_Algorithm.inputTemplate;

                // Sostituzione dei valori
                foreach (string key in Dict.Keys)
                {
                    text = text.Replace("<!" + key + "!>", Convert.ToString(Dict[key]));
                }

                File.WriteAllText(GA_Algorithm.inputFile, text);
            }
            catch (Exception err)
            {
                throw err;
            }
            return 0;
        }

        /// <summary>
        /// Runs the script without the shell, so it inherits the individual's folder as working
        /// directory. It blocks until the script exits and does not check the exit code.
        /// </summary>
        public virtual int RunExe()
        {
            try
            {
                // Esecuzione dello script
                Process p = new Process();
                p.StartInfo.FileName = GA_Algorithm.script;
                p.StartInfo.UseShellExecute = false;
                p.StartInfo.CreateNoWindow = true;
                p.Start();
                p.WaitForExit();
                p.Dispose();
            }
            catch (Exception err)
            {
                throw err;
            }
            return 0;
        }


        /// <summary>
        /// Tries to open the output file up to five times, 2 seconds apart. Each failure is logged
        /// to Error.log two levels up, in the working folder, and the fifth failure is rethrown.
        /// </summary>
        public virtual int ReadOutput(Dictionary<string, double> OutValues)
        {
            var time_retrieve = 0;
            StreamReader reader = null;
            var tentativi = true;
            // Tentativo di accedere in lettura al file
            do
            {
                try
                {
                    reader = new StreamReader(GA_Algorithm.outputFile);
                    tentativi = false;
                }
                catch (Exception err)
                {
                    tentativi = true;
                    time_retrieve += 1;
                    using (StreamWriter SW = new StreamWriter(Directory.GetParent(Directory.GetParent(Directory.GetCurrentDirectory()).FullName).FullName + System.IO.Path.AltDirectorySeparatorChar + "Error.log", true))
                    {
                        SW.WriteLine("Impossibile leggere il file di output. Pausa. ");
                    }
                    Thread.Sleep(2000);
                    // Attempts 1 to 4 loop again through the while condition; on the fifth the
                    // wait has already happened before the throw.
                    if (time_retrieve < 5)
                        continue;
                    else
                        throw err;
                }
            } while (tentativi);



            string lineout = reader.ReadToEnd();
            reader.Close();

            // Aggiunta dei valori Trovati in Dict
            for (int i = 0; i < OutRefs.Count; i++)
            {
                // Trovo il valore supposto essere tra le tag nell'output
                try
                {
                    // Each reference extracts its text from the whole output, and double.Parse
                    // reads it with the current culture. A missing or unparsable value is logged
                    // and ends the analysis of this individual.
                    double findvalue = double.Parse(OutRefs[i].FindValue(lineout));
                    OutValues[OutRefs[i].Label] = findvalue;
                }
                catch (Exception err)
                {
                    using (StreamWriter SW = new StreamWriter(Directory.GetParent(Directory.GetParent(Directory.GetCurrentDirectory()).FullName).FullName + System.IO.Path.AltDirectorySeparatorChar + "Error.log", true))
                    {
                        SW.WriteLine("Impossibile ottenere il valore assunto dalla variabile " + OutRefs[i].Label);
                    }
                    throw err;
                }
            }


            return 0;
        }
        #endregion

        #region Manage Problem

        /// <summary>
        /// FileMode.Create overwrites any existing file, and the stream is closed even if
        /// serialization fails.
        /// </summary>
        public static void Save(GenericProblem val, string fileName)
        {
            Stream stream = null;
            System.Runtime.Serialization.IFormatter formatter = new BinaryFormatter();
            /* Open file for write */
            stream = new FileStream(fileName, FileMode.Create, FileAccess.Write, FileShare.None);

            try
            {
                formatter.Serialize(stream, val);
            }
            finally
            {
                /* Close the file */
                if (null != stream) stream.Close();
            }
        }

        /// <summary>
        /// Restores a problem written by Save; a file holding another type makes the cast throw.
        /// </summary>
        public static GenericProblem Load(string fileName)
        {
            Stream stream = null;
            GenericProblem returnValue = null;

            System.Runtime.Serialization.IFormatter formatter = new BinaryFormatter();
            /* Open file for read */
            stream = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.None);
            stream.Position = 0;

            try
            {
                returnValue = (GenericProblem)formatter.Deserialize(stream);
            }
            finally
            {
                /* Close the file */
                if (null != stream) stream.Close();
            }

            return returnValue;
        }
        #endregion
    }
}
