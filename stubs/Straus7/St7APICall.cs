// Stand-in for the Straus7 finite-element API (ABiDFEM.ABiDSt7API) and the two enums of
// ABiDGenericsLib, which cannot be had. Only the members that CylaTor calls. As in the real API an
// array is passed by a reference to its first element. A model is a text file of lines
// "KEY: v1, v2, ...": "BEAM n: beam type, section type, mirror", "BEAM n SECTION" (A, I11, I22, J,
// SL1, SL2, SA1, SA2, XBAR, YBAR, ANGLE, D1, D2, D3, T1, T2, T3), "BEAM n MATERIAL" (modulus,
// Poisson, density), "BEAM n CONNECTION|CONTACT|SPRING|CUTOFF|PIPE", "PLATE n THICKNESS" (membrane,
// bending), "PLATE n MATERIAL", "BRICK n MATERIAL", "NODE n: x, y, z", "LENGTH|AREA|VOLUME n"
// (element data), "FORCE n case", "MOMENT n case" and "ATTRIBUTE id n case" (other attributes).
// The solver is a rule of its own, not a finite-element analysis: the stiffness K is the sum of
// modulus * A of the beams, modulus * membrane thickness of the plates and modulus of the bricks;
// in each load case a node moves by its force / K and turns by its moment / K, and each beam, plate
// and brick carries the total force and moment (Fx, Fy, Fz, Mx, My, Mz) times its share of K. The
// section properties computed are the areas of solid circles and rectangles. Results go to
// <model>.lsa beside the model (no scratch folder), in the same format: "DISP n case",
// "ROTATION n case", "BEAM|PLATE|BRICK n case". Errors: 1 no such model or file, 2 no such record,
// 3 a model without stiffness.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using ABiDGenericsLib;

namespace ABiDGenericsLib
{
    public enum MemberGroupTypes { eMGtSpringDamper = 1, eMGtTie = 2, eMGtCutBar = 4, eMGtPointContact = 5, eMGtPipe = 8, eMGtMomentConnection = 9 }
    public enum BeamSectionTypes { eBSTcirc = 1, eBSTcric, eBSTsq, eBSTsqh, eBSTlic, eBSTthc, eBSTic, eBSTtnc, eBSTang, eBSTzed, eBSTsqt, eBSTsqth, eBSTtrs, eBSTtrh, eBSTcruc }
}

namespace ABiDFEM.ABiDSt7API
{
    public static unsafe class St7APICall
    {
        class Model { public string FileName; public Dictionary<string, double[]> Rec, Res; }
        static readonly Dictionary<int, Model> models = new Dictionary<int, Model>();

        static Dictionary<string, double[]> Read(string file)
        {
            Dictionary<string, double[]> rec = new Dictionary<string, double[]>();
            foreach (string line in File.ReadAllLines(file))
            {
                int c = line.IndexOf(':');
                if (c > 0) rec[line.Substring(0, c).Trim()] = line.Substring(c + 1).Split(',').Select(s => double.Parse(s, CultureInfo.InvariantCulture)).ToArray();
            }
            return rec;
        }
        static void Write(string file, Dictionary<string, double[]> rec)
        {
            File.WriteAllLines(file, rec.Select(r => r.Key + ": " + string.Join(", ", r.Value.Select(v => v.ToString("R", CultureInfo.InvariantCulture)))));
        }
        /// <summary>Copies up to n values of a record of the model (or of its results), from index from on.</summary>
        static int Get(int uID, string key, ref double d, int n, bool result = false, int from = 0)
        {
            Model m; double[] v;
            if (!models.TryGetValue(uID, out m) || (result && m.Res == null)) return 1;
            if (!(result ? m.Res : m.Rec).TryGetValue(key, out v)) return 2;
            fixed (double* p = &d) for (int i = 0; i < Math.Min(n, v.Length - from); i++) p[i] = v[from + i];
            return 0;
        }
        /// <summary>Writes n values into a record of the model from index from on.</summary>
        static int Set(int uID, string key, ref double d, int n, int from = 0)
        {
            Model m; double[] v;
            if (!models.TryGetValue(uID, out m)) return 1;
            if (!m.Rec.TryGetValue(key, out v)) v = new double[0];
            if (v.Length < from + n) Array.Resize(ref v, from + n);
            fixed (double* p = &d) for (int i = 0; i < n; i++) v[from + i] = p[i];
            m.Rec[key] = v;
            return 0;
        }
        static string Att(int attID, int n, int loadCase)
        {
            return (attID == 2 ? "FORCE" : attID == 3 ? "MOMENT" : "ATTRIBUTE " + attID) + " " + n + " " + loadCase;
        }

        public static int St7Init() { models.Clear(); return 0; }
        public static int St7OpenFile(int uID, string file, string scratchPath)
        {
            if (!File.Exists(file)) return 1;
            models[uID] = new Model { FileName = Path.GetFullPath(file), Rec = Read(file) };
            return 0;
        }
        public static int St7SaveFile(int uID)
        {
            if (!models.ContainsKey(uID)) return 1;
            Write(models[uID].FileName, models[uID].Rec);
            return 0;
        }
        public static int St7CloseFile(int uID) { return models.Remove(uID) ? 0 : 1; }

        public static int St7GetTotalProperties(int uID, ref int count, ref int capacity)
        {
            if (!models.ContainsKey(uID)) return 1;
            string[] kinds = { "BEAM ", "PLATE ", "BRICK ", "PLY " };
            fixed (int* c = &count, k = &capacity)
                for (int i = 0; i < 4; i++)
                    c[i] = k[i] = models[uID].Rec.Keys.Where(key => key.StartsWith(kinds[i])).Select(key => key.Split(' ')[1]).Distinct().Count();
            return 0;
        }
        public static int St7GetBeamProperty(int uID, int b, ref int beamType, ref int sectionType, ref int mirror, ref double section, ref double material)
        {
            double[] t = new double[3];
            int e = Get(uID, "BEAM " + b, ref t[0], 3);
            if (e != 0) return e;
            beamType = (int)t[0]; sectionType = (int)t[1]; mirror = (int)t[2];
            Get(uID, "BEAM " + b + " SECTION", ref section, 20);
            Get(uID, "BEAM " + b + " MATERIAL", ref material, 8);
            return 0;
        }
        public static int St7GetConnectionData(int uID, int b, ref double d) { return Get(uID, "BEAM " + b + " CONNECTION", ref d, 6); }
        public static int St7SetConnectionData(int uID, int b, ref double d) { return Set(uID, "BEAM " + b + " CONNECTION", ref d, 6); }
        public static int St7GetPointContactData(int uID, int b, ref int flags, ref double d) { return Get(uID, "BEAM " + b + " CONTACT", ref d, 4); }
        public static int St7SetPointContactData(int uID, int b, ref int flags, ref double d) { return Set(uID, "BEAM " + b + " CONTACT", ref d, 4); }
        public static int St7GetSpringDamperData(int uID, int b, ref double d) { return Get(uID, "BEAM " + b + " SPRING", ref d, 7); }
        public static int St7SetSpringDamperData(int uID, int b, ref double d) { return Set(uID, "BEAM " + b + " SPRING", ref d, 7); }
        public static int St7GetCutoffBarData(int uID, int b, ref int flags, ref double d) { return Get(uID, "BEAM " + b + " CUTOFF", ref d, 2); }
        public static int St7SetCutoffBarData(int uID, int b, ref double d) { return Set(uID, "BEAM " + b + " CUTOFF", ref d, 2); }
        public static int St7GetPipeData(int uID, int b, ref double d) { return Get(uID, "BEAM " + b + " PIPE", ref d, 4); }
        public static int St7SetPipeData(int uID, int b, ref double d) { return Set(uID, "BEAM " + b + " PIPE", ref d, 4); }
        public static int St7SetBeamSectionProperties(int uID, int b, ref double d) { return Set(uID, "BEAM " + b + " SECTION", ref d, 20); }
        public static int St7SetBeamSectionGeometry(int uID, int b, int sectionType, ref double dims)
        {
            double t = sectionType;
            Set(uID, "BEAM " + b, ref t, 1, 1);
            return Set(uID, "BEAM " + b + " SECTION", ref dims, 6, 11);
        }
        public static int St7CalcBeamSectionProperties(int uID, int b, int flag)
        {
            double[] t = new double[3], s = new double[20];
            int e = Get(uID, "BEAM " + b, ref t[0], 3);
            if (e != 0) return e;
            Get(uID, "BEAM " + b + " SECTION", ref s[0], 20);
            if (t[1] == (int)BeamSectionTypes.eBSTcirc) s[0] = Math.PI * s[11] * s[11] / 4;
            if (t[1] == (int)BeamSectionTypes.eBSTsq) s[0] = s[11] * s[12];
            return Set(uID, "BEAM " + b + " SECTION", ref s[0], 20);
        }
        public static int St7SetBeamUsePoisson(int uID, int b) { return models.ContainsKey(uID) ? 0 : 1; }
        /// <summary>Takes modulus, shear modulus, Poisson, density, ...; the shear modulus is not kept.</summary>
        public static int St7SetBeamMaterialData(int uID, int b, ref double d)
        {
            double[] v = new double[9];
            fixed (double* p = &d) for (int i = 0; i < 9; i++) v[i] = p[i];
            double[] kept = v.Take(1).Concat(v.Skip(2)).ToArray();
            return Set(uID, "BEAM " + b + " MATERIAL", ref kept[0], 8);
        }
        public static int St7GetPlateProperty(int uID, int p, ref double thickness, ref double material)
        {
            int e = Get(uID, "PLATE " + p + " THICKNESS", ref thickness, 2);
            return e != 0 ? e : Get(uID, "PLATE " + p + " MATERIAL", ref material, 8);
        }
        public static int St7SetPlateThickness(int uID, int p, ref double d) { return Set(uID, "PLATE " + p + " THICKNESS", ref d, 2); }
        public static int St7SetPlateIsotropicMaterial(int uID, int p, ref double d) { return Set(uID, "PLATE " + p + " MATERIAL", ref d, 8); }
        public static int St7GetBrickProperty(int uID, int s, ref double d) { return Get(uID, "BRICK " + s + " MATERIAL", ref d, 8); }
        public static int St7SetBrickIsotropicMaterial(int uID, int s, ref double d) { return Set(uID, "BRICK " + s + " MATERIAL", ref d, 8); }
        public static int St7GetNodeXYZ(int uID, int n, ref double d) { return Get(uID, "NODE " + n, ref d, 3); }
        public static int St7SetNodeXYZ(int uID, int n, ref double d) { return Set(uID, "NODE " + n, ref d, 3); }
        public static int St7GetElementData(int uID, int entity, int e, ref double d)
        {
            return Get(uID, new[] { "", "LENGTH ", "AREA ", "VOLUME " }[entity] + e, ref d, 1);
        }
        public static int St7GetAttribute(int uID, int entity, int n, int attID, int attType, int loadCase, ref double d, ref byte valid, ref int userAbs)
        {
            return Get(uID, Att(attID, n, loadCase), ref d, 7);
        }
        public static int St7SetNodeForce3(int uID, int n, int loadCase, ref double d) { return Set(uID, Att(2, n, loadCase), ref d, 3); }
        public static int St7SetNodeMoment3(int uID, int n, int loadCase, ref double d) { return Set(uID, Att(3, n, loadCase), ref d, 3); }
        public static int St7SetBeamBeamPreTension1(int uID, int b, int loadCase, ref double d) { return Set(uID, Att(26, b, loadCase), ref d, 1); }
        public static int St7SetPlatePreStress3(int uID, int p, int loadCase, ref double d) { return Set(uID, Att(53, p, loadCase), ref d, 3); }
        public static int St7SetBrickPreStress3(int uID, int s, int loadCase, ref double d) { return Set(uID, Att(91, s, loadCase), ref d, 3); }

        /// <summary>Solves the open model by the rule at the top of this file and writes its .lsa.</summary>
        public static int St7RunSolver(int uID, int solver, int mode, int wait)
        {
            Model m;
            if (!models.TryGetValue(uID, out m)) return 1;
            Dictionary<string, double> k = new Dictionary<string, double>();
            foreach (string key in m.Rec.Keys.Where(x => x.EndsWith(" MATERIAL")))
            {
                string e = key.Substring(0, key.Length - 9); double[] s;
                k[e] = m.Rec[key][0] * (m.Rec.TryGetValue(e + (e.StartsWith("BEAM") ? " SECTION" : " THICKNESS"), out s) ? s[0] : 1);
            }
            double K = k.Values.Sum();
            if (K == 0) return 3;
            string[][] loads = m.Rec.Keys.Where(x => x.StartsWith("FORCE ") || x.StartsWith("MOMENT ")).Select(x => x.Split(' ')).ToArray();
            IEnumerable<string> nodes = m.Rec.Keys.Where(x => x.StartsWith("NODE ")).Select(x => x.Split(' ')[1]).Concat(loads.Select(x => x[1])).Distinct();
            m.Res = new Dictionary<string, double[]>();
            foreach (string c in loads.Select(x => x[2]).Distinct())
            {
                double[] total = new double[6];
                foreach (string n in nodes)
                {
                    double[] f = new double[6];
                    if (m.Rec.ContainsKey("FORCE " + n + " " + c)) m.Rec["FORCE " + n + " " + c].Take(3).ToArray().CopyTo(f, 0);
                    if (m.Rec.ContainsKey("MOMENT " + n + " " + c)) m.Rec["MOMENT " + n + " " + c].Take(3).ToArray().CopyTo(f, 3);
                    m.Res["DISP " + n + " " + c] = f.Take(3).Select(x => x / K).ToArray();
                    m.Res["ROTATION " + n + " " + c] = f.Skip(3).Select(x => x / K).ToArray();
                    for (int i = 0; i < 6; i++) total[i] += f[i];
                }
                foreach (KeyValuePair<string, double> e in k) m.Res[e.Key + " " + c] = total.Select(x => x * e.Value / K).ToArray();
            }
            Write(Path.ChangeExtension(m.FileName, ".lsa"), m.Res);
            m.Res = null;
            return 0;
        }
        /// <summary>Opens the results of the given name beside the model.</summary>
        public static int St7OpenResultFile(int uID, string file, string spectralName, int combine, ref int numPrimary, ref int numSecondary)
        {
            if (!models.ContainsKey(uID)) return 1;
            string path = Path.Combine(Path.GetDirectoryName(models[uID].FileName), Path.GetFileName(file.Replace('\\', '/')));
            if (!File.Exists(path)) return 1;
            models[uID].Res = Read(path);
            return 0;
        }
        public static int St7CloseResultFile(int uID)
        {
            if (!models.ContainsKey(uID)) return 1;
            models[uID].Res = null;
            return 0;
        }
        public static int St7GetNodeResult(int uID, int resultType, int n, int loadCase, ref double d)
        {
            return Get(uID, (resultType == 1 ? "DISP " : "ROTATION ") + n + " " + loadCase, ref d, 3, true);
        }
        public static int St7GetBeamForceResultPos(int uID, int b, int loadCase, double position, ref double d) { return Get(uID, "BEAM " + b + " " + loadCase, ref d, 6, true); }
        public static int St7GetPlateResult(int uID, int resultType, int surface, int p, int loadCase, int a, int b, ref int numPoints, ref int numColumns, ref double d)
        {
            return Get(uID, "PLATE " + p + " " + loadCase, ref d, 3, true, resultType == 5 ? 3 : 0);
        }
        public static int St7GetBrickResult(int uID, int resultType, int a, int s, int loadCase, int b, ref int numPoints, ref int numColumns, ref double d)
        {
            return Get(uID, "BRICK " + s + " " + loadCase, ref d, 6, true);
        }
    }
}
