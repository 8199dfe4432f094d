// Stand-in for the ABiDEvoCOM genetic-algorithm library, which cannot be had. Only the types and
// members that CylaTor calls, written from its callers. An individual is a list of integer genes,
// each an index into the values of one input parameter. The DOE draws the first population (at
// random, or the user's individuals of a .doe file first); each generation then scales the fitness
// onto [pressure, 1], picks a mating pool by tournament, crosses pairs at several points, mutates
// genes at random and keeps the elite parents with the best offspring. The static penalty makes
// fitness = first objective +/- pressure * the distance of each constraint outside [Min, Max].
// The history file gets one row per individual: ID, label, inputs, constraints, objectives,
// fitness, constraints violated, seconds since the start. A .doe file holds a line of input
// names, then one line of gene indices per individual.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using ABiDEvoCOM.EvoCOM_improved;
using ABiDEvoCOM.GUI;
using ABiDEvoCOM.Interface;
using ABiDEvoCOM.Penalty;
using Utilities.ABiDCollections;
using Utilities.MathParser;

namespace ABiDEvoCOM
{
    public enum EvolutionObjective { Minimize, Maximize, Minimization = Minimize, Maximization = Maximize }

    public class Parameter<T> : IParameter<T>
    {
        public string Label { get; set; }
        public int NumberOfElements { get; set; }
        public List<T> Values { get; set; } = new List<T>();
        public T LowerBound, UpperBound, Step;
        public Parameter(string label) { Label = label; }
        public Parameter(string label, T lowerBound, T step, int numberOfElements) : this(label)
        {
            LowerBound = lowerBound; Step = step; NumberOfElements = numberOfElements;
        }
    }

    public class Chromosome<T> : IChromosome<T>
    {
        public List<T> Phenotype { get; set; } = new List<T>();
        public List<EvalConstr> Constraints { get; set; } = new List<EvalConstr>();
        public List<EvalObj> Objectives { get; set; } = new List<EvalObj>();
        public double Fitness { get; set; }
        public int ID { get; set; }
        public string Label { get; set; }
        public int NumOfConstant { get; set; }
        public TimeSpan ProcessingTime { get; set; }

        public Chromosome() { }
        public Chromosome(IChromosome<T> c)
        {
            Phenotype = new List<T>(c.Phenotype);
            Constraints = new List<EvalConstr>(c.Constraints);
            Objectives = new List<EvalObj>(c.Objectives);
            Fitness = c.Fitness; ID = c.ID; Label = c.Label;
            NumOfConstant = c.NumOfConstant; ProcessingTime = c.ProcessingTime;
        }

        /// <summary>If the catalog holds the same genes, gives the chromosome that individual's results.</summary>
        public bool IsAlreadyProcessed(IChromosome<T> chromosome, ChromCatalog<T> catalog)
        {
            IChromosome<T> done = catalog.FindLast(c => c.Phenotype.SequenceEqual(chromosome.Phenotype));
            if (done == null) return false;
            chromosome.Constraints.Clear(); chromosome.Constraints.AddRange(done.Constraints);
            chromosome.Objectives.Clear(); chromosome.Objectives.AddRange(done.Objectives);
            chromosome.Label = done.Label;
            return true;
        }
        public void SetChromosomeName(int n) { ID = n; Label = n.ToString("0000"); }
        public void SetProcessingTime(TimeSpan time) { ProcessingTime = time; }
        public void Clear() { Phenotype.Clear(); }
    }

    public class Population<T> : IPopulation<T>
    {
        public List<IChromosome<T>> Genome { get; } = new List<IChromosome<T>>();
        public IChromosome<T> this[int index] { get { return Genome[index]; } }

        /// <summary>The chromosomes from the best fitness to the worst.</summary>
        internal static List<IChromosome<T>> Ranked(IEnumerable<IChromosome<T>> c, EvolutionObjective objective)
        {
            return (objective == EvolutionObjective.Maximize ? c.OrderByDescending(x => x.Fitness) : c.OrderBy(x => x.Fitness)).ToList();
        }
    }

    public class ChromCatalog<T> : List<IChromosome<T>> { }

    public class EvolutionaryAlgorithm<T>
    {
        ProjectParameter<T> project; ABiDList<IParameter<T>> parameters;
        Selection.SelectionAlgorithm<T> selection; Selection.Scaling.ScalingAlgorithm<T> scaling;
        Crossover.CrossoverAlgorithm<T> crossover; Mutation.MutationAlgorithm<T> mutation;
        Replacement.ReplacementAlgorithm<T> replacement; PenaltyAlgorithm penalty;
        int generations, offspringSize;

        public EvolutionaryAlgorithm(ProjectParameter<T> project, ABiDList<IParameter<T>> parameters,
            Selection.SelectionAlgorithm<T> selection, Selection.Scaling.ScalingAlgorithm<T> scaling,
            Crossover.CrossoverAlgorithm<T> crossover, Mutation.MutationAlgorithm<T> mutation,
            Replacement.ReplacementAlgorithm<T> replacement, PenaltyAlgorithm penalty, int generations, int offspringSize)
        {
            this.project = project; this.parameters = parameters; this.selection = selection; this.scaling = scaling;
            this.crossover = crossover; this.mutation = mutation; this.replacement = replacement; this.penalty = penalty;
            this.generations = generations; this.offspringSize = offspringSize;
        }

        /// <summary>Evaluates the DOE, then breeds and evaluates the given number of generations.</summary>
        public void Run(IEvolutionaryProblem<T> problem)
        {
            project.Timer.Start();
            IPopulation<T> population = problem.GenerateInitialPopulation(project, parameters);
            problem.CalculateFitness(project, population, penalty.Evaluate);
            for (int g = 0; g < generations; g++)
            {
                IPopulation<T> offspring = selection.Select(population, scaling.Scale(population), offspringSize);
                crossover.Cross(offspring);
                mutation.Mutate(offspring);
                problem.CalculateFitness(project, offspring, penalty.Evaluate);
                population = replacement.Replace(population, offspring);
            }
        }
    }
}

namespace ABiDEvoCOM.Interface
{
    public interface IParameter<T>
    {
        string Label { get; }
        int NumberOfElements { get; }
        List<T> Values { get; }
    }

    public interface IChromosome<T>
    {
        List<T> Phenotype { get; }
        List<EvalConstr> Constraints { get; }
        List<EvalObj> Objectives { get; }
        double Fitness { get; set; }
        int ID { get; set; }
        string Label { get; set; }
        int NumOfConstant { get; set; }
        TimeSpan ProcessingTime { get; }
        bool IsAlreadyProcessed(IChromosome<T> chromosome, ChromCatalog<T> catalog);
        void SetChromosomeName(int n);
        void SetProcessingTime(TimeSpan time);
    }

    public interface IPopulation<T>
    {
        List<IChromosome<T>> Genome { get; }
        IChromosome<T> this[int index] { get; }
    }

    public interface IEvolutionaryProblem<T>
    {
        IPopulation<T> GenerateInitialPopulation(ProjectParameter<T> ProjParam, ABiDList<IParameter<T>> parameters);
        void CalculateFitness(ProjectParameter<T> ProjParam, IPopulation<T> population, PenaltyMethod penalty);
    }
}

namespace ABiDEvoCOM.GUI
{
    public class ProjectParameter<T>
    {
        public string OutputFilePath, OutputFileType = ".txt", ChromosomeStringFormat = "R", HeaderChromosomeString = "ID,Label";
        public List<string> HeaderChromosomeListString = new List<string>();
        public int RandomSeed;
        public Stopwatch Timer = new Stopwatch();
    }
}

namespace ABiDEvoCOM.DOE
{
    public abstract class DOEAlgorithm<T>
    {
        public EvolutionObjective Objective;
        public abstract IPopulation<T> Generate(ABiDList<IParameter<T>> parameters);
    }

    public class RandomIntDOE : DOEAlgorithm<int>
    {
        int size; Random random;
        public RandomIntDOE(int size, Random random, EvolutionObjective objective) { this.size = size; this.random = random; Objective = objective; }

        public override IPopulation<int> Generate(ABiDList<IParameter<int>> parameters)
        {
            Population<int> population = new Population<int>();
            for (int i = 0; i < size; i++)
            {
                Chromosome<int> c = new Chromosome<int>();
                foreach (IParameter<int> p in parameters) c.Phenotype.Add(random.Next(p.NumberOfElements));
                population.Genome.Add(c);
            }
            return population;
        }
    }
}

namespace ABiDEvoCOM.DOE.Alleles
{
    public abstract class GenotypeBuilderAlgorithm<T>
    {
        public abstract void SetGenotype(ABiDList<IParameter<T>> parameters, ProjectParameter<T> project);
    }

    public class ConstrainedIntGenotypeBuilder : GenotypeBuilderAlgorithm<int>
    {
        string label;
        public ConstrainedIntGenotypeBuilder(string projectLabel) { label = projectLabel; }

        /// <summary>Names the history file after the project and its input columns after the parameters.</summary>
        public override void SetGenotype(ABiDList<IParameter<int>> parameters, ProjectParameter<int> project)
        {
            project.OutputFilePath = label;
            project.HeaderChromosomeListString = parameters.Select(p => p.Label).ToList();
        }
    }
}

namespace ABiDEvoCOM.Crossover
{
    public abstract class CrossoverAlgorithm<T> { public abstract void Cross(IPopulation<T> population); }

    public class MultiPointCrossover<T> : CrossoverAlgorithm<T>
    {
        double probability; Random random; int points;
        public MultiPointCrossover(double probability, Random random, int points) { this.probability = probability; this.random = random; this.points = points; }

        /// <summary>Pairs the individuals in order; a pair crosses with the probability, swapping the genes of every other segment between random cut points.</summary>
        public override void Cross(IPopulation<T> population)
        {
            for (int i = 0; i + 1 < population.Genome.Count; i += 2)
            {
                if (random.NextDouble() >= probability) continue;
                List<T> a = population[i].Phenotype, b = population[i + 1].Phenotype;
                List<int> cuts = Enumerable.Range(1, a.Count - 1).OrderBy(x => random.Next()).Take(points).OrderBy(x => x).ToList();
                cuts.Add(a.Count);
                for (int k = 1; k < cuts.Count; k += 2)
                    for (int j = cuts[k - 1]; j < cuts[k]; j++) { T t = a[j]; a[j] = b[j]; b[j] = t; }
            }
        }
    }
}

namespace ABiDEvoCOM.Mutation
{
    public abstract class MutationAlgorithm<T> { public abstract void Mutate(IPopulation<T> population); }

    public class AleatoryMutation : MutationAlgorithm<int>
    {
        double probability; Random random; ABiDList<IParameter<int>> parameters;
        public AleatoryMutation(double probability, Random random, ABiDList<IParameter<int>> parameters) { this.probability = probability; this.random = random; this.parameters = parameters; }

        /// <summary>Each gene, with the probability, takes a random value of its parameter.</summary>
        public override void Mutate(IPopulation<int> population)
        {
            foreach (IChromosome<int> c in population.Genome)
                for (int j = 0; j < c.Phenotype.Count; j++)
                    if (random.NextDouble() < probability) c.Phenotype[j] = random.Next(parameters[j].NumberOfElements);
        }
    }
}

namespace ABiDEvoCOM.Selection.Scaling
{
    public abstract class ScalingAlgorithm<T> { public abstract double[] Scale(IPopulation<T> population); }

    public class NormalizingScaling<T> : ScalingAlgorithm<T>
    {
        EvolutionObjective objective; double pressure;
        public NormalizingScaling(EvolutionObjective objective, double pressure) { this.objective = objective; this.pressure = pressure; }

        /// <summary>Maps the fitness linearly onto [pressure, 1]: 1 for the best, pressure for the worst.</summary>
        public override double[] Scale(IPopulation<T> population)
        {
            double[] f = population.Genome.Select(c => objective == EvolutionObjective.Maximize ? c.Fitness : -c.Fitness).ToArray();
            double lo = f.Min(), hi = f.Max();
            return f.Select(x => hi > lo ? pressure + (1 - pressure) * (x - lo) / (hi - lo) : 1).ToArray();
        }
    }
}

namespace ABiDEvoCOM.Selection
{
    public abstract class SelectionAlgorithm<T> { public abstract IPopulation<T> Select(IPopulation<T> population, double[] weights, int count); }

    public class TournamentSelection<T> : SelectionAlgorithm<T>
    {
        protected int size, elite; protected Random random; protected EvolutionObjective objective;
        public TournamentSelection(int size, Random random, EvolutionObjective objective, int elite) { this.size = size; this.random = random; this.objective = objective; this.elite = elite; }

        public override IPopulation<T> Select(IPopulation<T> population, double[] weights, int count)
        {
            return Select(population, weights, count, Enumerable.Range(0, population.Genome.Count).ToList());
        }

        /// <summary>The mating pool: copies of the elite best, then the winners of tournaments among
        /// size candidates drawn at random, each winning in proportion to its scaled fitness.</summary>
        protected IPopulation<T> Select(IPopulation<T> population, double[] weights, int count, List<int> candidates)
        {
            Population<T> pool = new Population<T>();
            foreach (IChromosome<T> c in Population<T>.Ranked(population.Genome, objective).Take(Math.Min(elite, count)))
                pool.Genome.Add(new Chromosome<T>(c));
            while (pool.Genome.Count < count)
            {
                int[] drawn = Enumerable.Range(0, size).Select(k => candidates[random.Next(candidates.Count)]).ToArray();
                double r = random.NextDouble() * drawn.Sum(k => weights[k]);
                int winner = drawn[drawn.Length - 1];
                foreach (int k in drawn) if ((r -= weights[k]) <= 0) { winner = k; break; }
                pool.Genome.Add(new Chromosome<T>(population[winner]));
            }
            return pool;
        }
    }
}

namespace ABiDEvoCOM.Replacement
{
    public abstract class ReplacementAlgorithm<T> { public abstract IPopulation<T> Replace(IPopulation<T> parents, IPopulation<T> offspring); }

    public class ElitismReplacement<T> : ReplacementAlgorithm<T>
    {
        int size, elite; EvolutionObjective objective;
        public ElitismReplacement(int size, EvolutionObjective objective, int elite) { this.size = size; this.objective = objective; this.elite = elite; }

        /// <summary>The next population: the elite best parents, then the best offspring, size in all.</summary>
        public override IPopulation<T> Replace(IPopulation<T> parents, IPopulation<T> offspring)
        {
            Population<T> next = new Population<T>();
            next.Genome.AddRange(Population<T>.Ranked(parents.Genome, objective).Take(elite));
            next.Genome.AddRange(Population<T>.Ranked(offspring.Genome, objective).Take(size - next.Genome.Count));
            return next;
        }
    }
}

namespace ABiDEvoCOM.Penalty
{
    public delegate double PenaltyMethod(int index, IPopulation<int> population);

    public abstract class PenaltyAlgorithm { public abstract double Evaluate(int index, IPopulation<int> population); }

    public class StaticalPenalty : PenaltyAlgorithm
    {
        double pressure; EvolutionObjective objective;
        public StaticalPenalty() : this(2.0, EvolutionObjective.Minimize) { }
        public StaticalPenalty(double pressure, EvolutionObjective objective) { this.pressure = pressure; this.objective = objective; }

        /// <summary>The first objective, worsened by pressure times the distance of each constraint
        /// outside [MinValue, MaxValue]; NumOfConstant counts the constraints violated.</summary>
        public override double Evaluate(int index, IPopulation<int> population)
        {
            IChromosome<int> c = population[index];
            double[] outside = c.Constraints.Select(k => Math.Max(0, Math.Max(k.Value - k.MaxValue, k.MinValue - k.Value))).ToArray();
            c.NumOfConstant = outside.Count(d => d > 0);
            double penalty = pressure * outside.Sum();
            return objective == EvolutionObjective.Maximize ? c.Objectives[0].Value - penalty : c.Objectives[0].Value + penalty;
        }
    }
}

namespace ABiDEvoCOM.Serialize
{
    public static class Serializer<T>
    {
        /// <summary>Appends the individual's row to OutputFilePath + OutputFileType, after a header line
        /// when the file is new; false if the file cannot be written now.</summary>
        public static bool WriteFile(ProjectParameter<T> project, Chromosome<T> c)
        {
            string f = "{0:" + project.ChromosomeStringFormat + "}", path = project.OutputFilePath + project.OutputFileType;
            List<string> row = new List<string> { c.ID.ToString(), c.Label };
            row.AddRange(c.Phenotype.Select(v => string.Format(f, v)));
            row.AddRange(c.Constraints.Select(k => string.Format(f, k.Value)).Concat(c.Objectives.Select(o => string.Format(f, o.Value))));
            row.AddRange(new[] { string.Format(f, c.Fitness), c.NumOfConstant.ToString(), string.Format(f, c.ProcessingTime.TotalSeconds) });
            try
            {
                if (!File.Exists(path))
                    File.WriteAllText(path, string.Join(",", new[] { project.HeaderChromosomeString }.Concat(project.HeaderChromosomeListString)
                        .Concat(c.Constraints.Select(k => k.Label)).Concat(c.Objectives.Select(o => o.Label)).Concat(new[] { "Fitness", "Violations", "Seconds" })) + Environment.NewLine);
                File.AppendAllText(path, string.Join(",", row) + Environment.NewLine);
            }
            catch (IOException) { return false; }
            return true;
        }
    }
}

namespace ABiDEvoCOM.EvoCOM_improved
{
    /// <summary>A named formula, evaluated with Utilities.MathParser on a dictionary of values.</summary>
    public class EvalParameter
    {
        public string Label, Formula;
        public double Value;
        public EvalParameter(string label, string formula) { Label = label; Formula = formula; }
        public void SetValue(Dictionary<string, double> values) { Value = new Parser().Evaluate(values, Formula); }
    }

    public class EvalObj : EvalParameter
    {
        public EvolutionObjective TypeOfObj;
        public EvalObj(string label, string formula, EvolutionObjective type) : base(label, formula) { TypeOfObj = type; }
        public EvalObj(EvalObj o) : this(o.Label, o.Formula, o.TypeOfObj) { }
    }

    public class EvalConstr : EvalParameter
    {
        public double ConstraintFactor, MinValue, MaxValue;
        public EvalConstr(string label, string formula, double factor, double min, double max) : base(label, formula)
        {
            ConstraintFactor = factor; MinValue = min; MaxValue = max;
        }
        public EvalConstr(EvalConstr c) : this(c.Label, c.Formula, c.ConstraintFactor, c.MinValue, c.MaxValue) { }
    }

    /// <summary>The user's individuals (from a .doe file, or the best of a catalog) first, then ExtraDOE's.</summary>
    public class UserIntDOE : DOE.DOEAlgorithm<int>
    {
        public DOE.DOEAlgorithm<int> ExtraDOE;
        public Population<int> InitialPopulation = new Population<int>();

        public UserIntDOE(DOE.DOEAlgorithm<int> extraDOE, string file = null)
        {
            ExtraDOE = extraDOE; Objective = extraDOE.Objective;
            if (file == null) return;
            foreach (string line in File.ReadAllLines(file).Skip(1))
            {
                Chromosome<int> c = new Chromosome<int>();
                c.Phenotype.AddRange(line.Split(',').Select(s => Convert.ToInt32(s)));
                InitialPopulation.Genome.Add(c);
            }
        }

        public override IPopulation<int> Generate(ABiDList<IParameter<int>> parameters)
        {
            IPopulation<int> population = ExtraDOE.Generate(parameters);
            population.Genome.RemoveRange(0, Math.Min(InitialPopulation.Genome.Count, population.Genome.Count));
            population.Genome.InsertRange(0, InitialPopulation.Genome.Select(c => new Chromosome<int>(c)));
            return population;
        }

        /// <summary>The best count different individuals of the catalog become the initial population.</summary>
        public void AcquireBestPopulation(ChromCatalog<int> catalog, int count)
        {
            InitialPopulation = new Population<int>();
            foreach (IChromosome<int> c in Population<int>.Ranked(catalog, Objective).GroupBy(c => string.Join(",", c.Phenotype)).Select(g => g.First()).Take(count))
                InitialPopulation.Genome.Add(new Chromosome<int>(c));
        }

        public static void ExportPopulationAsDOE(Population<int> population, ProjectParameter<int> project, string path)
        {
            File.WriteAllLines(path, new[] { string.Join(",", project.HeaderChromosomeListString) }
                .Concat(population.Genome.Select(c => string.Join(",", c.Phenotype))));
        }
    }

    /// <summary>Tournaments only among the sub-population whose fitness lies within a radius of the
    /// best (radius = ratio * |best|); the ratio goes from maxRadius at generation 0 to minRadius at the last.</summary>
    public class SubPopSelection : Selection.TournamentSelection<int>
    {
        public int counterGen;
        double minRadius, maxRadius; int generations;
        public SubPopSelection(Random random, EvolutionObjective objective, int elite, double minRadius, double maxRadius, int generations)
            : base(2, random, objective, elite) { this.minRadius = minRadius; this.maxRadius = maxRadius; this.generations = generations; }

        public override IPopulation<int> Select(IPopulation<int> population, double[] weights, int count)
        {
            double ratio = maxRadius + (minRadius - maxRadius) * Math.Min(counterGen, generations) / Math.Max(generations, 1);
            double best = Population<int>.Ranked(population.Genome, objective)[0].Fitness;
            return Select(population, weights, count, Enumerable.Range(0, population.Genome.Count)
                .Where(i => Math.Abs(population[i].Fitness - best) <= ratio * Math.Abs(best)).ToList());
        }
    }
}
