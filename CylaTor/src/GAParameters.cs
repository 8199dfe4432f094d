/*
 * Fills the controller's public fields by reflection from a parameter file, then builds the
 * genetic-algorithm parts (DOE, penalty, crossover, mutation, scaling, selection, replacement)
 * from those values. The file must be read first, because every constructor below takes fields it
 * sets.
 */
using System;
using System.IO;
using System.Reflection;

using ABiDEvoCOM.DOE;
using ABiDEvoCOM.Crossover;
using ABiDEvoCOM.Replacement;
using ABiDEvoCOM.Selection;
using ABiDEvoCOM.Selection.Scaling;
using ABiDEvoCOM.Mutation;
using ABiDEvoCOM.Penalty;
using ABiDEvoCOM.EvoCOM_improved;
using Utilities;

namespace CylaTor
{
    public partial class GAController
    {
        /// <summary>
        /// Metodo che legge da file i parametri dell'algoritmo (righe "campo : valore // commento",
        /// con il nome di un campo del controller) e ne costruisce le parti
        /// </summary>
        /// <param name="path"></param>
        void GAParametersFromFile(string path)
        {
            string variable = ""; string[] data = new string[0];

            StreamReader file = new StreamReader(path, true); In_Out parser = new In_Out();

            // The loop stops when recu_command returns -1; otherwise the call leaves the field
            // name in variable and its values in data.
            for (string line = file.ReadLine(); parser.recu_command(line, ref variable, ref data) != -1; line = file.ReadLine())
            {
                // GetField finds only public fields, so a name with no matching public field is
                // skipped without error; only data[0] is ever used.
                FieldInfo field = GetType().GetField(variable);
                if (data.Length == 0) continue;
                // Enum values are matched case-insensitively; other types go through
                // Convert.ChangeType, which reads decimals with the current thread culture.
                if (field != null && field.FieldType.IsEnum) field.SetValue(this, Enum.Parse(field.FieldType, data[0], true));
                else if (field != null) field.SetValue(this, Convert.ChangeType(data[0], field.FieldType));
            }
            file.Close();

            // Costruzione delle parti dell'algoritmo con i parametri letti
            ProjectParam.RandomSeed = randomSeed;
            // A single Random from the seed is shared by the DOE, crossover, mutation and
            // selection, so the same seed replays the same run as long as they draw in the same
            // order.
            random = new Random(randomSeed);
            DOE = new RandomIntDOE(numOfExperiments, random, typeOfObjective);
            penalty = new StaticalPenalty(penaltyPressure, typeOfObjective);
            crossover = new MultiPointCrossover<int>(crossoverProb, random, crossoverPoints);
            mutation = new AleatoryMutation(mutationProb, random, InputIntVariables);
            scaling = new NormalizingScaling<int>(typeOfObjective, scalingPressure);
            // subpop picks SubPopSelection; otherwise a two-way tournament is used, both keeping
            // elitismParents.
            if (subpop)
                selection = new SubPopSelection(random, typeOfObjective, elitismParents, minSubpopRadiusRatio, maxSubpopRadiusRatio, numberGenerations);
            else
                selection = new TournamentSelection<int>(2, random, typeOfObjective, elitismParents);
            replacement = new ElitismReplacement<int>(offspringPopSize, typeOfObjective, elitismParents);
        }
    }
}
