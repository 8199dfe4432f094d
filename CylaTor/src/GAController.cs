using System;
using System.IO;

using ABiDEvoCOM;
using ABiDEvoCOM.DOE;
using ABiDEvoCOM.DOE.Alleles;
using ABiDEvoCOM.Crossover;
using ABiDEvoCOM.Replacement;
using ABiDEvoCOM.Selection;
using ABiDEvoCOM.Selection.Scaling;
using ABiDEvoCOM.GUI;
using ABiDEvoCOM.Interface;
using ABiDEvoCOM.Mutation;
using ABiDEvoCOM.Penalty;
using Utilities;
using Utilities.ABiDCollections;
using System.Collections.Generic;
using ABiDEvoCOM.EvoCOM_improved;

namespace CylaTor
{
    /// <summary>
    /// Classe che inizializza la ABiDEvoCOM
    /// </summary>
    [Serializable]
    public partial class GAController
    {
        //dichiarare gli elementi dell'algoritmo
        public ProjectParameter<int> ProjectParam;
        public IChromosome<int> chromosome;
        public Random random;
        public DOEAlgorithm<int> DOE;
        public GenotypeBuilderAlgorithm<int> genotype;
        public PenaltyAlgorithm penalty;
        public CrossoverAlgorithm<int> crossover;
        public MutationAlgorithm<int> mutation;
        public ReplacementAlgorithm<int> replacement;
        public SelectionAlgorithm<int> selection;
        public ScalingAlgorithm<int> scaling;
        public EvolutionaryAlgorithm<int> algorithm;

        /// <summary> Parametri sull\'ottimizzazione evolutiva </summary>

        public EvolutionObjective typeOfObjective;
        public int numOfExperiments;
        public int offspringPopSize;
        public int numberGenerations;
        public double crossoverProb;
        public double mutationProb;
        public int crossoverPoints;
        public double penaltyPressure;
        public double scalingPressure;
        public int elitismParents;
        public int randomSeed;
        public bool restart;                // True o false se devo ricalcolare la DOE
        public int restartElitismElements;
        public int numOffsprings;               // Numero di figli generati da ogni genitore

        /// <summary> Strategia di costruzione della sub-population </summary>
        public double limitFeasableRatio;   // Frazione massima di sub-population fissabili dai vincoli (altre cause di errori in valutazione)
        public bool subpop;                 // True se si intende generare una sub-popolazione "fissabile" (con mesh garantita)
        public double minSubpopRadiusRatio; // Min di differenziazione intorno ai vincoli bloccati (accettabilita' mesh)
        public double maxSubpopRadiusRatio; // Max di differenziazione intorno ai vincoli durante la scrittura filename

        /// <summary>
        /// Dichiara le variabili di input e di output dell'ottimizzazione e te file usati per la valutazione
        /// </summary>

        public ABiDList<IParameter<int>> InputIntVariables;
        public Dictionary<string, List<IParameter<double>>> InputDblVariables; // input di tipo double collegato ad un nome
        public List<EvalParameter> InputTransfertVariables;                    // Variabili di input che devono essere gestite dall'ottimizzazione

        public List<string> OutputProjectVariables;                             // Variabili di output da leggere
        public List<EvalParameter> OutputTransfertVariables;                    // Variabili di output da trasferire
        public ABiDList<EvalConstr> OutputConstraints;
        public List<EvalObj> OutputObjectives;

        public string inputFile;            // file di input da scrivere nella cartella dei risultati
        public string inputTemplate;        // contenuto del template leggibile
        public string inputTemplateName;    // nome del file di template di input
        public string outputFile;           // file di output da scrivere dentro la cartella dei risultati
        public string outputTemplate;       // contenuto del template leggibile
        public string outputTemplateName;   // nome del file di template di output
        public string script;               // file del sistema di analisi
        public string projectLabel;         // nome del progetto di quest'analisi

        /// <summary>
        /// Costruttore della classe
        /// </summary>
        /// <param name="GAFile"></param>
        /// <param name="RangeFile"></param>
        /// <param name="ConstrObjFile"></param>
        public GAController(string GAFile, string RangeFile, string ConstrObjFile)
        {
            AcquireDefaultParameters(); //Leggi Parametri del GA considerato e propaga nelle classi coinvolte

            restart = true;
            // Prima sezione: da Range.txt le variabili di input al problema 
            InputIntVariables = new ABiDList<IParameter<int>>();
            InputDblVariables = new Dictionary<string, List<IParameter<double>>>(); //range database
            OutputConstraints = new ABiDList<EvalConstr>();
            InputRangesFromFile(RangeFile);
            //quindi definiamo le variabili di output al problema
            OutputVarsFromFile(ConstrObjFile);
            // possibilmente change algorithm defaults with the ones in GAFile //ordine forzato
            GAParametersFromFile(GAFile);   // carica variabili algoritmo EA
            if (new FileInfo(script).Extension != ".st7")
                AcquireTemplates();   // acquisisce input e output template..

            //acquire fine-tuning parameters or defaults values
            genotype = new ConstrainedIntGenotypeBuilder(projectLabel); // pointer to fisible gen. org.
            genotype.SetGenotype(InputIntVariables, ProjectParam);
        }

        /// <summary>
        /// Metodo che copia alcune cartelle della soluzione all'interno della cartella del calcolo
        /// </summary>
        /// <param name="GAFile"></param>
        /// <param name="RangeFile"></param>
        /// <param name="ConstrObjFile"></param>
        public void CopyFiles(string GAFile, string RangeFile, string ConstrObjFile)
        {
            File.Copy(script, projectLabel + Path.AltDirectorySeparatorChar + script);

            //Lavoro sui template
            if (new FileInfo(script).Extension != ".st7")
            {
                File.Copy(inputTemplateName, projectLabel + Path.AltDirectorySeparatorChar + inputTemplateName);
                File.Copy(outputTemplateName, projectLabel + Path.AltDirectorySeparatorChar + outputTemplateName);
            }

            File.Copy(RangeFile, projectLabel + Path.AltDirectorySeparatorChar + RangeFile);
            File.Copy(GAFile, projectLabel + Path.AltDirectorySeparatorChar + GAFile);
            File.Copy(ConstrObjFile, projectLabel + Path.AltDirectorySeparatorChar + ConstrObjFile);
        }

        /// <summary>
        /// Metodo che se la cartella di progetto esiste già aggiorna il nome con un suffisso numerico
        /// </summary>
        public void UpdateProjectLabel()
        {
            if (Directory.Exists(projectLabel))
            {
                //cerca nuovo nome per la cartella
                int nCalc = 1; string newName = projectLabel + "-" + nCalc.ToString("000");
                while (Directory.Exists(newName)) { nCalc++; newName = projectLabel + "-" + nCalc.ToString("000"); }
                projectLabel = newName;
            }
        }

        /// <summary>
        /// Metodo che restituisce in un long numero potenziale di soluzioni: prodotto delle variabili discrete
        /// </summary>
        /// <returns></returns>
        public long PossibleIndividuals()
        {
            long result = 1;
            foreach (var input in InputIntVariables)
                result = result * input.NumberOfElements;

            return result;
        }

        /// <summary>
        /// Metodo che assegna dei parametri di default per l'ottimizzazione per l'algoritmo genetico
        /// </summary>
        void AcquireDefaultParameters()
        {
            numOfExperiments = 30;
            offspringPopSize = numOfExperiments;
            numberGenerations = 100;
            crossoverProb = 0.8;
            mutationProb = 0.035;
            crossoverPoints = 3;
            penaltyPressure = 2.0;
            scalingPressure = 0.4;
            elitismParents = 3;
            randomSeed = 4;
            projectLabel = "Project01";
            limitFeasableRatio = 1.0;
            restart = false;
            subpop = false;
            numOffsprings = 2;
            restartElitismElements = 1;
            typeOfObjective = EvolutionObjective.Minimize;
            minSubpopRadiusRatio = 1.0;
            maxSubpopRadiusRatio = 1.0;
            inputFile = "input.txt";
            inputTemplateName = "inputTempl.txt";
            outputFile = "output.txt";
            outputTemplateName = "outputTempl.txt";
            script = "script.bat";

            InputIntVariables = new ABiDList<IParameter<int>>();
            InputDblVariables = new Dictionary<string, List<IParameter<double>>>();
            OutputConstraints = new ABiDList<EvalConstr>();

            //crea l'oggetto
            ProjectParam = new ProjectParameter<int>();
            ProjectParam.OutputFilePath = projectLabel;
            ProjectParam.RandomSeed = randomSeed;

            //crea l'oggetto
            genotype = new ConstrainedIntGenotypeBuilder(projectLabel);
            random = new Random(ProjectParam.RandomSeed);
            penalty = new StaticalPenalty(); //Static Penalty Algorithm

            DOE = new RandomIntDOE(numOfExperiments, random, typeOfObjective);
            crossover = new MultiPointCrossover<int>(crossoverProb, random, crossoverPoints);
            mutation = new AleatoryMutation(mutationProb, random, InputIntVariables);
            scaling = new NormalizingScaling<int>(typeOfObjective, scalingPressure);
            selection = new TournamentSelection<int>(2, random, typeOfObjective, 3);
            replacement = new ElitismReplacement<int>(offspringPopSize, typeOfObjective, 3);
        }

        /// <summary>
        /// Metodo che legge da file le variabili di output, gli obiettivi e i vincoli
        /// </summary>
        /// <param name="path"></param>
        void OutputVarsFromFile(string path)
        //La lista dei vincoli e delle variabili obiettivo (prima sezione di ogni DB)
        //CONS 'nome controllo risposta' 'operatore' (num = 0) (NomeVariabileLimite)
        //OBJ 'nome controllo risposta' 'operatore' max/min
        //OUT 'nome variable output file' -> da salvare nel database (solo per correlazioni e trend)
        //SAVE 'variabile' 'nome salvataggio' -> verra' salvata in risultati temporanei (non propagata)
        {
            OutputConstraints = new ABiDList<EvalConstr>();
            OutputObjectives = new List<EvalObj>();
            OutputProjectVariables = new List<string>();
            OutputTransfertVariables = new List<EvalParameter>();

            string line; string variable = ""; string[] data = new string[0];

            StreamReader file = new StreamReader(path, true); In_Out parser = new In_Out();

            try
            {
                line = file.ReadLine(); for (; parser.recu_command(line, ref variable, ref data) != -1; line = file.ReadLine())
                    switch (data.Length)
                    {
                        case 0:
                            if (variable != "") { OutputProjectVariables.Add(variable); }     //VAR
                            break;

                        case 1:
                            OutputTransfertVariables.Add(new EvalParameter(variable, data[0])); // SAVE
                            break;

                        case 2:
                            switch (data[1])
                            { case "maximize": typeOfObjective = EvolutionObjective.Maximize; break; default: typeOfObjective = EvolutionObjective.Minimize; break; }
                            OutputObjectives.Add(new EvalObj(variable, data[0], typeOfObjective));
                            break; //OBJ
                        case 4:
                            string formula = data[0]; double factor = Convert.ToDouble(data[1]);
                            double lbound = Math.Min(Convert.ToDouble(data[3]), Convert.ToDouble(data[2]));
                            double ubound = Math.Max(Convert.ToDouble(data[3]), Convert.ToDouble(data[2]));
                            OutputConstraints.Add(new EvalConstr(variable, formula, factor, lbound, ubound)); break; 
                    }
            }
            finally
            {
                file.Close();
            }
        }

        /// <summary>
        /// Metodo che legge da file i range delle variabili di input
        /// </summary>
        /// <param name="path"></param>
        void InputRangesFromFile(string path)
        //Legge le variabili di input, di tipo INT e DBL e li mette in due liste. 
        //Formato del file -> variable_name lower_bound upper_bound step
        //se, una volta creato il parametro, non esiste un file esterno allora gli da il valore di range..
        //le variabili sono: in linea continua, in linea discreta, o fix (anzi le prime due funzionano come input transfert, a meno
        //del fatto che sono vincolate dall'esistenza del file esterno.. quest'ultime sono soggette all'operatore di ereditarieta
        //altrimenti sono trasferite).
        {
            InputIntVariables = new ABiDList<IParameter<int>>();
            InputDblVariables = new Dictionary<string, List<IParameter<double>>>();
            InputTransfertVariables = new List<EvalParameter>(); //Non ci sono vincoli perche implicitamente sempre verificati

            string line; string variable = ""; double[] arrayD = new double[0]; string[] arrayS = new string[0];

            StreamReader file = new StreamReader(path, true); In_Out parser = new In_Out();

            try
            {
                line = file.ReadLine(); for (; parser.recu_command(line, ref variable, ref arrayD) != -1; line = file.ReadLine())
                {
                    if (parser.recu_command(line, ref variable, ref arrayD) != -2)
                    {
                        if (arrayD.Length == 1 || arrayD.Length == 3)
                        {
                            double lowBnd = 0; double uppBnd = 0; double step = 0; int loops = 0;
                            if (arrayD.Length == 1) { lowBnd = Convert.ToDouble(arrayD[0]); uppBnd = lowBnd; step = 1; loops = 1; }
                            else if (arrayD.Length == 3)
                            {
                                lowBnd = Math.Min(Convert.ToDouble(arrayD[0]), Convert.ToDouble(arrayD[1]));
                                uppBnd = Math.Max(Convert.ToDouble(arrayD[0]), Convert.ToDouble(arrayD[1]));
                                step = Convert.ToDouble(arrayD[2]);
                                loops = Convert.ToInt32((uppBnd - lowBnd) / step) + 1;
                            }


                            InputIntVariables.Add(new Parameter<int>(variable, 0, 1, loops));
                            Parameter<double> v = new Parameter<double>(variable, lowBnd, step, loops); //stupido creare un'oggetto per portarmi dietro due dati ma nell'evolutionaryalgorithm devo fare mutazioni e crossover e questi vanno fatti su oggetti di tipo parameter

                            // Calcolo l'upper bound cosi da avere un elenco di valori standard
                            double value = v.LowerBound; v.UpperBound = v.LowerBound + v.Step * (v.NumberOfElements - 1);

                            v.Values.Add(v.LowerBound); for (int pp = 1; pp < v.NumberOfElements - 1; pp++)
                            { value = value + v.Step; v.Values.Add(value); }
                            if (arrayD.Length == 3) v.Values.Add(v.UpperBound);

                            InputDblVariables[variable] = new List<IParameter<double>>(); InputDblVariables[variable].Add(v);
                        }
                    }
                    else
                    {
                        parser.recu_command(line, ref variable, ref arrayS);

                        if (arrayS.Length > 0)
                        {
                            if (File.Exists(arrayS[0]))
                            {
                                InputDblVariables[variable] = this.VarsFromDB(arrayS[0]); //Creo una lista di parametri a partire da un database..
                                int loops = InputDblVariables[variable][0].Values.Count; 
                                InputIntVariables.Add(new Parameter<int>(variable, 0, 1, loops));
                            }
                            else
                            { InputTransfertVariables.Add(new EvalParameter(variable, arrayS[0])); } //transfert input variable
                        }
                    }
                }
            }
            finally
            {
                file.Close();
            }
        }

        /// <summary>
        /// Metodo che legge i template di input e di output
        /// </summary>
        void AcquireTemplates()
        //Acquisisce dai templati dell'input e dell'output e associa delle stringhe di nome inputTemplate e outputTemplate
        {
            // In-Template file
            try { StreamReader file2 = new StreamReader(inputTemplateName); inputTemplate = file2.ReadToEnd(); file2.Close(); }
            catch (Exception) { using (StreamWriter file = new StreamWriter("Error.log", true)) { file.WriteLine("Impossibile leggere il file di template di input. Questo può non essere un problema se l'analisi non ne necessita."); } }

            // Out-Template file
            try { StreamReader file2 = new StreamReader(outputTemplateName); outputTemplate = file2.ReadToEnd(); file2.Close(); }
            catch (Exception) { using (StreamWriter file = new StreamWriter("Error.log", true)) { file.WriteLine("Impossibile leggere il file di template di output. Questo può non essere un problema se l'analisi non ne necessita."); } }
        }

        /// <summary>
        /// Metodo che legge un database a colonne separate da virgola e restituisce un parametro per ogni colonna
        /// </summary>
        /// <param name="DB"></param>
        /// <returns></returns>
        List<IParameter<double>> VarsFromDB(string DB)
        {
            //Leggo il DB
            StreamReader file = new StreamReader(DB); In_Out parser = new In_Out();
            string text = parser.cleanFromComments(file); file.Close(); TextReader textReader = new StringReader(text);

            // Acquisisco la valenza delle colonne e le relative liste
            string[] headers = textReader.ReadLine().Split(','); Dictionary<string, List<double>> labels = new Dictionary<string, List<double>>();
            for (int pp = 0; pp < headers.Length; pp++) { headers[pp] = headers[pp].Trim(); labels[headers[pp]] = new List<double>(); }

            // Acquisce il resto del DB
            string line = textReader.ReadLine(); while (line != null)
            {
                string[] row = line.Split(','); double[] values = new double[row.Length]; try
                {
                    for (int pp = 0; pp < row.Length; pp++) values[pp] = Convert.ToDouble(row[pp]);
                }
                catch (Exception) { values = new double[0]; }
                if (values.Length == headers.Length)
                {
                    for (int pp = 0; pp < values.Length; pp++)
                        labels[headers[pp]].Add(values[pp]);
                }
                line = textReader.ReadLine();
            }
            textReader.Close();

            // Populo la lista che sarà compatibile con InputDblVariables[variable]
            List<IParameter<double>> lista = new List<IParameter<double>>();
            foreach (string chiave in labels.Keys)
            {
                Parameter<double> par = new Parameter<double>(chiave);
                par.Values = new List<double>(labels[chiave]);
                lista.Add(par);
            }
            // restituisce la lista
            return lista;
        }
    }
}
