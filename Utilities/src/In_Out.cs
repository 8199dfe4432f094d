using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace Utilities
{
    public class In_Out
    {
        #region In-Out: Comands recognition

        /// <summary>
        /// This function is to recognize a command from a line. As input obtains a string of the line, 
        /// and outputs 0 if every thing was fining, -1 if the string is null
        /// and -2 if there was no ":" on it or an error at the time of convert to double. If it added a double value, 
        /// it is set at value input.
        /// createMaterial:1,1,0
        /// </summary>
        /// <param name="line"></param>
        /// <param name="comm"></param>
        /// <param name="value"></param>
        /// <returns></returns>
        public int recu_command(string line, ref string comm, ref double[] value)
        {
            if (line == null)
                return -1;

            //Remove empty spaces
            line = line.Trim();

            //Remove comments
            int commentpos = line.IndexOf("//");
            if (commentpos != -1)
                line = line.Remove(commentpos);

            //Get command
            string[] parts = line.Split(new char[] { ':' }, 2);
            //Remove Empty spaces before and after commands
            for (int i = 0; i < parts.Length; i++)
                parts[i] = parts[i].Trim();
            
            comm = parts[0];
            try
            {
                //Get values
                string[] vals = parts[1].Split(new char[] { ',' });
                Array.Resize(ref value, vals.Length);
                try
                {
                    for (int i = 0; i < vals.Length; i++)
                    {
                        value[i] = Convert.ToDouble(vals[i], System.Globalization.CultureInfo.InvariantCulture);
                    }
                }
                catch (Exception)
                {
                    Array.Resize(ref value, 0);
                    return -2;
                }
            }
            catch (Exception)
            {
                value = new double[1];
                return -2;
            }
            return 0;
        }
        public int recu_command(string line, ref string comm, ref string[] value)
        {
            if (line == null)
                return -1;

            //Remove empty spaces
            line = line.Trim();

            //Remove comments
            int commentpos = line.IndexOf("//");
            if (commentpos != -1)
                line = line.Remove(commentpos);

            //Get command
            string[] parts = line.Split(new char[] { ':' }, 2);
            //Remove Empty spaces before and after commands
            for (int i = 0; i < parts.Length; i++)
                parts[i] = parts[i].Trim();

            if (parts.Length >= 2)
            {
                comm = parts[0];
                //Get values
                string[] vals = parts[1].Split(new char[] { ',' });
                Array.Resize(ref value, vals.Length);
                for (int i = 0; i < value.Length; i++)
                {
                    value[i] = vals[i].Trim();
                }
            }
            else if (parts.Length == 1)
            {
                comm = parts[0];
                value = new string[0];
            }
            else
            {
                comm = "";
                value = new string[0];
                return -2;
            }
            return 0;
        }
        #endregion

        /// <summary>
        /// Automatic delete things like empty lines or comments
        /// </summary>
        /// <param name="stream"></param>
        /// <returns></returns>
        public string cleanFromComments(StreamReader stream)
        {
            string line = stream.ReadLine();
            string all = "";
            while (line != null)
            {
                //Remove empty spaces
                line = line.Trim();

                //Remove comments
                int commentpos = line.IndexOf("//");
                if (commentpos != -1)
                    line = line.Remove(commentpos);

                if (line != "")
                    all += line + Environment.NewLine;

                line = stream.ReadLine();
            }
            return all;
        }
        public List<Dictionary<string, string>> ImportTable(string path)
        {
            List<Dictionary<string, string>> table = new List<Dictionary<string, string>>();
            if (!File.Exists(path))
                return table;
            StreamReader sr = new StreamReader(path);
            string txt = cleanFromComments(sr);
            sr.Close();
            TextReader reader = new StringReader(txt);
            string columns = reader.ReadLine();
            if (columns == null)
            {
                reader.Close();
                return table;
            }
            
            string[] cols = columns.Split(new char[] { ',' });
            for (int i = 0; i < cols.Length; i++)
            {
                cols[i] = cols[i].Trim();
            }
            string line = reader.ReadLine();
            while (line != null)
            {
                string[] values = line.Split(new char[] { ',' });
                if (values.Length == cols.Length)
                {
                    Dictionary<string, string> row = new Dictionary<string, string>();
                    for (int i = 0; i < values.Length; i++)
                    {
                        row[cols[i]] = values[i].Trim();
                    }
                    table.Add(row);
                }
                line = reader.ReadLine();
            }
            reader.Close();
            return table;
        }

    }
}
