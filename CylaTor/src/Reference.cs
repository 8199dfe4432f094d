/*
 * Records where a variable sits in a tagged template and later reads that variable's value from a
 * text laid out the same way. The constructor finds the variable's label, the anchor text between
 * that label's begin and end tags, and the line and column of the variable's marker after the end
 * tag. FindValue finds the anchor in a file, steps the same line and column offsets, and reads up
 * to the character that followed the marker.
 */
using System;
using System.Text.RegularExpressions;

namespace CylaTor
{
    /// <summary>Allows loading of variables from an external file
    /// </summary>
    [Serializable]
    internal class Reference
    {
        #region Variables
        string variable;
        string referenceText;
        /// <summary>
        /// Element 0 is the number of lines past the anchor; element 1 is the column, or -1 when
        /// the marker is absent.
        /// </summary>
        int[] offset;
        char followingChar;
        #endregion
        #region Object创建和销毁
        public Reference(string variableName, string Template)
        {
            variable = variableName;
            if (Template == null) return;

            // The label is the non-whitespace text between the variable's tag and "!>", so
            // "<!v!x!>" gives label "x".
            string str = "<!" + variable + "!([\\S]+)!>";
            string offsetString = "";
            Regex labelRegex = new Regex(str);
            if (labelRegex.IsMatch(Template))
            {
                Match labelMatch = labelRegex.Match(Template);
                offsetString = labelMatch.Groups[1].Value;

                str = "<!" + offsetString + "!b>([\\S\\s]+)<!"+offsetString+"!e>";
                Regex textRegex = new Regex(str);
                if (textRegex.IsMatch(Template))
                {
                    Match textMatch = textRegex.Match(Template);
                    referenceText = textMatch.Groups[1].Value;
                }
                else
                {
                    Console.WriteLine("Testo di riferimento {1} per la variabile {0} non trovato!! Posto uguale a '{2} = '", variable, str, variable);
                    referenceText = variable + " = ";
                }
            }
            string[] reference = { "<!" + offsetString + "!e>" };
            string[] Strings = Template.Split(reference, StringSplitOptions.None);
            string bottomSectionTemplate = Strings[Strings.Length - 1];
            System.IO.StringReader bottomReader = new System.IO.StringReader(bottomSectionTemplate);

            offset = new int[2];
            offset[0] = -1;
            string input;
            string referenceString= "<!" + variable + "!" + offsetString + "!>";
            do
            {
                input = bottomReader.ReadLine();
                offset[0]++;
            } while ((input != null) && (!input.Contains(referenceString)));

            offset[1] = input == null ? -1 : input.IndexOf(referenceString);
            try
            {
                followingChar = input[offset[1] + referenceString.Length];
            }
            catch (Exception)
            {
                // This is reached when the marker ends its line or was not found.
                followingChar = '\0';
            }
        }
        #endregion
        public string FindValue(string file)
        {
            int index = file.IndexOf(referenceText);
            if (index < 0) return null;

            string outputVariable = null;
            index += referenceText.Length;
            file = file.Substring(index);
            System.IO.StringReader reader = new System.IO.StringReader(file);

            string input = reader.ReadLine();
            for (int i = 0; i < offset[0];i++ )
            {
                input = reader.ReadLine();
            }
            input = input.Substring(offset[1]);
            // With the example offsets, the file text "Speed: 42;" after the anchor "Speed:" gives
            // "42".
            int k = input.IndexOf(followingChar);
            if (k != -1)
            {
                outputVariable = input.Substring(0, k);
            }
            else
            {
                outputVariable = input;
            }
            return outputVariable;
        }
        #region Proprietà
        public string Label
        {
            get
            {
                return variable;
            }
        }
        #endregion
    }
}
