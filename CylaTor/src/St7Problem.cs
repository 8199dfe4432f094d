/*
 * Couples a St7 finite-element model to a problem run by a GAController, in three steps.
 * WritePhenotype writes each command/value pair in Dict into the model file, RunExe runs the
 * solver on that same file, and ReadOutput reads the quantities labelled in OutRefs into a
 * caller-supplied dictionary. All three steps open the model path held in GA_Algorithm.script
 * under file ID 1, with C:\TEMP\ as the scratch folder, and close it again on their normal path.
 * Each step retries up to five failed attempts, resetting the API with St7Init between tries, and
 * then throws. GetSetCommand, shared by the write and read steps, turns one underscore-separated
 * text command into matching St7 API get or set calls.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using ABiDFEM.ABiDSt7API;
using ABiDGenericsLib;

namespace CylaTor
{
    /// <summary>
    /// Problem type whose phenotype is a St7 model file: it overrides the write, run and read steps
    /// of GenericProblem. The Serializable attribute lets instances go through .NET serialization
    /// along with the rest of the problem data.
    /// </summary>
    [Serializable()]
    class St7Problem : GenericProblem
    {
        /// <summary>
        /// Model path shared with the controller: the getter and setter go straight to
        /// GA_Algorithm.script, so changing either one changes both, and ReadOutput also builds its
        /// result-file name from that same field.
        /// </summary>
        public string St7ModelFile
        {
            get { return GA_Algorithm.script; }
            set { GA_Algorithm.script = value; }
        }

        /// <summary>
        /// Holds no state of its own; everything it needs is passed on to the base class through
        /// GA.
        /// </summary>
        public St7Problem(GAController GA) : base(GA) { }

        /// <summary>
        /// Opens the model, applies every Dict entry as a set command, then saves and closes. On
        /// success it returns the status of the closing St7Init; after five failed attempts it
        /// throws.
        /// </summary>
        public override int WritePhenotype()
        {
            // Every St7 call in this class names the open model by this number, so only one model
            // can be open at a time.
            int FileID = 1;
            // Scratch folder passed to St7OpenFile; ReadOutput also looks for the result file in
            // this folder.
            string LocalFilePath = @"C:\TEMP\";
            bool WriteFlag;
            int iter = 0;
            // Shared limit for both kinds of failure: nonzero status codes and caught exceptions
            // add to the same counter.
            int MaxWriteIter = 5;
            // Placeholder only; it is replaced by the caught exception before any rethrow can
            // happen.
            Exception ex = new Exception();
            int error;
            do
            {
                try
                {
                    // The open status gates every later step, because each set and the save run
                    // only while error is still 0.
                    error = St7APICall.St7OpenFile(FileID, St7ModelFile, LocalFilePath);
                    // Each key is a command in the GetSetCommand format (for example "B_5_A") and
                    // its value is the number to write. After the first nonzero status the loop
                    // still walks the remaining keys but calls nothing, so the first failing code
                    // is kept.
                    foreach (string cmd in Dict.Keys)
                    {
                        double val=Dict[cmd];
                        if (error == 0)
                            error = GetSetCommand(FileID, cmd, false, ref val);
                    }
                    // Saving only after all sets succeeded keeps a partly edited model off disk.
                    if (error == 0)
                        error = St7APICall.St7SaveFile(FileID);
                    // The file is closed even after a failure, so the next attempt can reopen file
                    // ID 1. The close code replaces error only when everything before it
                    // succeeded; for example, a set returning 5 followed by a clean close leaves
                    // error at 5.
                    int closeError = St7APICall.St7CloseFile(FileID);
                    if (error == 0)
                        error = closeError;

                    // Clean pass: the loop stops, and the St7Init status becomes the method's
                    // return value.
                    if (error == 0)
                    {
                        WriteFlag = false;
                        error = St7APICall.St7Init();
                    }
                    else
                    {
                        // Any failing code triggers another full attempt: reopen, rewrite every
                        // entry, save.
                        WriteFlag = true;
                        ++iter;
                    }
                    // This throw is inside the try, so the catch below receives it. The counter
                    // goes from 5 to 6, St7Init runs once more, and the same exception is rethrown
                    // to the caller.
                    if (iter >= MaxWriteIter)
                    {
                        throw new Exception("Impossibile scrivere su file.");
                    }
                }
                catch (Exception e)
                {
                    // After an exception the API is reset before the file is reopened on the next
                    // pass.
                    error = St7APICall.St7Init();
                    WriteFlag = true;
                    ++iter;
                    ex = e;
                    // Propagates whichever exception ended the fifth failed attempt.
                    if (iter >= MaxWriteIter)
                        throw ex;
                }
            }
            while (WriteFlag)
                ;
            // Reached only after a clean pass, so this holds the status of the final St7Init.
            return error;
        }

        /// <summary>
        /// Opens the model, runs the solver, and closes the file, retrying failed attempts. It
        /// returns the last status held in error: 0 after a clean close, or the St7Init status if
        /// the last pass failed to close.
        /// </summary>
        public override int RunExe()
        {
            bool RetryFlag = false;
            Exception ex = new Exception();
            int iter = 0;
            int MaxIter = 5;
            int error=0;
            do
            {
                try
                {
                    int FileID = 1;
                    string LocalFilePath = @"C:\TEMP\";
                    // The open status is not tested, because the solver call on the next line
                    // overwrites it.
                    error = St7APICall.St7OpenFile(FileID, St7ModelFile, LocalFilePath);
                    // The solver arguments are passed as they stand. The solver status is saved in
                    // solverError because error is reused next for St7Init and the close status.
                    error = St7APICall.St7RunSolver(FileID, 1, 3, 1);
                    int solverError = error;
                    // A failed solve logs its code, resets the API and counts one failure, but the
                    // file is still closed below before any retry.
                    if (error != 0)
                    {
                        Console.WriteLine("Impossibile lanciare il solutore. Codice di errore " + error);
                        RetryFlag = true;
                        error = St7APICall.St7Init();
                        ++iter;
                    }
                    // The close runs after any St7Init from the solver branch, and its status
                    // decides this branch.
                    error = St7APICall.St7CloseFile(FileID);
                    // A failed close counts as its own failure, so one bad attempt can add two; if
                    // both solve and close fail on the first pass, iter becomes 2. When the close
                    // succeeds, a retry happens only if the solver failed.
                    if (error != 0)
                    {
                        RetryFlag = true;
                        error = St7APICall.St7Init();
                        ++iter;
                    }
                    else
                        RetryFlag = solverError != 0;
                    // The throw is caught by the handler below, which increments to 6, resets the
                    // API and rethrows this same exception.
                    if (iter >= MaxIter)
                    {
                        throw new Exception("Impossibile lanciare il solutore.");
                    }
                }
                catch (Exception e)
                {
                    // Exceptions from any API call in the attempt lead to a reset and a retry,
                    // counted against the same limit.
                    RetryFlag = true;
                    error = St7APICall.St7Init();
                    ++iter;
                    ex = e;
                    if (iter >= MaxIter)
                        throw ex;
                }
            }
            while (RetryFlag);
            // After a successful retry this is the clean close status, 0.
            return error;
        }

        /// <summary>
        /// Opens the model and its result file, reads every label in OutRefs into OutValues, and
        /// retries the whole read when any step fails. It returns the last status in error once an
        /// attempt finishes cleanly.
        /// </summary>
        public override int ReadOutput(Dictionary<string, double> OutValues)
        {
            bool RetryFlag = false;
            Exception ex = new Exception();
            int iter = 0;
            int MaxIter = 5;
            int error=0;
            do
            {
                try
                {
                    int FileID = 1;
                    string LocalFilePath = @"C:\TEMP\";
                    // The open status is not tested here, because the result-file call below
                    // overwrites error.
                    error = St7APICall.St7OpenFile(FileID, St7ModelFile, LocalFilePath);
                    // Both are ref outputs filled by St7OpenResultFile; nothing later reads them.
                    int resRes, resComp;
                    resRes = 0;
                    resComp = 0;
                    // The result file sits in the scratch folder and is named after the model. For
                    // example, a script value of D:\models\frame.st7 gives C:\TEMP\frame.lsa.
                    string outfile = LocalFilePath + Path.GetFileNameWithoutExtension(GA_Algorithm.script) + ".lsa";
                    error = St7APICall.St7OpenResultFile(FileID, outfile, null, 0, ref resRes, ref resComp);
                    // readError starts as the result-file open status. The reads below still run
                    // when that open failed; each of them then logs its own code.
                    int readError = error;
                    // Each label is a read command for GetSetCommand, for example "DZ_15_1" or
                    // "SF1_7_1_50".
                    for (int iOutputVar = 0; iOutputVar < OutRefs.Count; ++iOutputVar)
                    {
                        double val = 0;
                        // val starts at 0 for every label, so a value from one label can never
                        // leak into the next one.
                        error = GetSetCommand(FileID, OutRefs[iOutputVar].Label, true, ref val);
                        if (error == 0)
                        {
                            // Writes into the caller's dictionary, adding or overwriting the key.
                            // Values written during a failed attempt stay there across retries.
                            OutValues[OutRefs[iOutputVar].Label] = val;
                        }
                        else
                        {
                            Console.WriteLine("Impossibile ottenere variabile " + OutRefs[iOutputVar].Label + ". Codice di errore " + error);
                            // If several labels fail, readError ends up holding the code of the
                            // last one.
                            readError = error;
                        }
                    }
                    // The result-file close status is overwritten right away by the model close,
                    // so only the model close and readError decide a retry.
                    error = St7APICall.St7CloseResultFile(FileID);
                    error = St7APICall.St7CloseFile(FileID);
                    // Retries when the model close failed or any read (or the result-file open)
                    // failed; each retry re-reads every label.
                    if (error != 0 || readError != 0)
                    {
                        RetryFlag = true;
                        error = St7APICall.St7Init();
                        ++iter;
                    }
                    else
                        RetryFlag = false;
                    // Caught by the handler below, which raises iter to 6; the limit check after
                    // the handler then throws this exception.
                    if (iter >= MaxIter)
                    {
                        throw new Exception("Impossibile leggere il file di output");
                    }
                }
                catch (Exception e)
                {
                    // Unlike the other two steps, the handler does not rethrow; the single check
                    // after it covers both the error path and the exception path.
                    RetryFlag = true;
                    error = St7APICall.St7Init();
                    ++iter;
                    ex = e;
                }
                // Ends the loop with the exception from the fifth failed attempt, whether it came
                // from an API call or from the throw above.
                if (iter >= MaxIter)
                    throw ex;
            }
            while (RetryFlag);
            // After a clean attempt this holds the model-close status, 0.
            return error;
        }

        /// <summary>
        /// Questa funzione permette di leggere o scrivere le variabili
        /// appartenenti al modello st7.
        /// </summary>
        /// <param name="FileID">Identificativo del file da elaborare</param>
        /// <param name="command">Comando definito dall'utente. Comando e attributo sono
        /// separati dal carattere di "underscore"</param>
        /// <param name="get">true se si vuole ottenere il valore, false se si vuole settarlo</param>
        /// <param name="value">Valore letto o scritto nel file</param>
        private int GetSetCommand(int FileID, string command, bool get, ref double value)
        {
            // Returns 0 on success, -1 when the command cannot be parsed or the kind/attribute is
            // unknown or read-only, and otherwise the status of the St7 call that failed. In get
            // mode it returns before any write-back, so reading never changes the model.
            int error = 0;
            // Token layout: tok[0] is the kind, tok[1] the number passed to the API, tok[2] either
            // an integer (load or result case) or an attribute name, and tok[3] a position in
            // percent. For example "B_5_A" gives {"B","5","A"} and "SF1_7_1_50" gives four tokens.
            string[] tok = command.Split('_');
            // Only two to four tokens are accepted; "X" alone or "A_1_2_3_4" return -1.
            if (tok.Length < 2 || tok.Length > 4)
                return -1;

            int se;
            try
            {
                // A non-integer second token, such as in "B_x_A", rejects the whole command.
                se = Convert.ToInt32(tok[1]);
            }
            catch (Exception)
            {
                return -1;
            }

            double RelPos;
            try
            {
                // A percentage turned into a fraction: "50" gives 0.5. With fewer than four
                // tokens, tok[3] throws IndexOutOfRangeException, which is caught and leaves -1;
                // the beam-force commands reject that value.
                RelPos = Convert.ToDouble(tok[3]) / 100;
            }
            catch (Exception)
            {
                RelPos = -1;
            }

            int se2;
            string subsectionType;
            try
            {
                // An integer third token is a case number and leaves no attribute name: "FY_3_2"
                // gives se2 = 2 and subsectionType "".
                se2 = Convert.ToInt32(tok[2]);
                subsectionType = "";
            }
            catch (Exception)
            {
                // A text third token becomes the attribute and se2 becomes -1: "B_5_A" gives se2 =
                // -1 and subsectionType "A". A missing third token gives -1 and "".
                se2 = -1;
                if (tok.Length > 2)
                    subsectionType = tok[2];
                else
                    subsectionType = "";
            }

            int valN;
            // Component index taken from the last character of the kind: "FY" gives 1, "PSS3"
            // gives 2, "MZ" gives 2. Any other last character, such as the 'B' in "B" or "PSB",
            // gives 0. Some cases below replace this value with their own table.
            switch (tok[0][tok[0].Length-1])
            {
                case '1':
                case 'X':
                    valN = 0;
                    break;

                case '2':
                case 'Y':
                    valN = 1;
                    break;

                case '3':
                case 'Z':
                    valN = 2;
                    break;

                default:
                    valN = 0;
                    break;
            }

            // Kinds are matched case-sensitively and must match exactly; the bare letters X, Y, Z
            // and A are their own cases here.
            switch (tok[0])
            {
                // Beam properties: one read fills d1 (20 section values) and d2 (8 material
                // values) along with the beam, section and mirror type codes, and BeamType then
                // selects the table used below.
                case "B":       // Beam sections
                    int BeamType, SectionType, MirrorType;
                    BeamType = 0;
                    SectionType = 0;
                    MirrorType = 0;
                    double[] d1 = new double[20];
                    double[] d2 = new double[8];
                    // A failed property read ends the command before any attribute lookup.
                    error = St7APICall.St7GetBeamProperty(FileID, se, ref BeamType, ref SectionType, ref MirrorType, ref d1[0], ref d2[0]);
                    if (error != 0)
                        return error;

                    // Connection, point-contact and spring-damper beams reuse d1 with their own
                    // layout, so the same name can mean a different slot. KA is d1[2] for a
                    // connection but d1[0] for a spring damper, and KT is d1[5] versus d1[2].
                    switch (BeamType)
                    {
                        case (int)MemberGroupTypes.eMGtMomentConnection:
                            // Six-slot array filled by the connection read; the read's status is
                            // not kept, and the later set status is what the method returns.
                            d1 = new double[6];
                            St7APICall.St7GetConnectionData(FileID, se, ref d1[0]);
                            switch (subsectionType)
                            {
                                // Pattern used in every table: in get mode the slot is copied out
                                // and 0 is returned at once; in set mode the slot is overwritten
                                // and control falls through to the setter after the switch.
                                case "KS1":
                                    if (get)
                                    {
                                        value = d1[0];
                                        return 0;
                                    }
                                    d1[0] = value;
                                    break;

                                case "KS2":
                                    if (get)
                                    {
                                        value = d1[1];
                                        return 0;
                                    }
                                    d1[1] = value;
                                    break;

                                case "KA":
                                    if (get)
                                    {
                                        value = d1[2];
                                        return 0;
                                    }
                                    d1[2] = value;
                                    break;

                                case "KB1":
                                    if (get)
                                    {
                                        value = d1[3];
                                        return 0;
                                    }
                                    d1[3] = value;
                                    break;

                                case "KB2":
                                    if (get)
                                    {
                                        value = d1[4];
                                        return 0;
                                    }
                                    d1[4] = value;
                                    break;

                                case "KT":
                                    if (get)
                                    {
                                        value = d1[5];
                                        return 0;
                                    }
                                    d1[5] = value;
                                    break;

                                default:
                                    Console.WriteLine("Attributo " + subsectionType + " non riconosciuto");
                                    return -1;
                            }
                            // The whole array is written back, so the five slots that were not
                            // named keep the values just read.
                            error = St7APICall.St7SetConnectionData(FileID, se, ref d1[0]);
                            return error;

                        case (int)MemberGroupTypes.eMGtPointContact:
                            d1 = new double[4];
                            // The two integers from the contact read are passed back unchanged
                            // with the edited doubles.
                            int[] contactInts = new int[2];
                            St7APICall.St7GetPointContactData(FileID, se, ref contactInts[0], ref d1[0]);
                            switch (subsectionType)
                            {
                                case "KIN":
                                    if (get)
                                    {
                                        value = d1[0];
                                        return 0;
                                    }
                                    d1[0] = value;
                                    break;

                                case "FRICT1":
                                    if (get)
                                    {
                                        value = d1[1];
                                        return 0;
                                    }
                                    d1[1] = value;
                                    break;

                                case "FRICT2":
                                    if (get)
                                    {
                                        value = d1[2];
                                        return 0;
                                    }
                                    d1[2] = value;
                                    break;

                                case "TENSMAX":
                                    if (get)
                                    {
                                        value = d1[3];
                                        return 0;
                                    }
                                    d1[3] = value;
                                    break;

                                default:
                                    Console.WriteLine("Attributo " + subsectionType + " non riconosciuto");
                                    return -1;
                            }
                            error = St7APICall.St7SetPointContactData(FileID, se, ref contactInts[0], ref d1[0]);
                            return error;

                        case (int)MemberGroupTypes.eMGtSpringDamper:
                            // Seven slots, from KA at 0 through MASS at 6.
                            d1 = new double[7];
                            St7APICall.St7GetSpringDamperData(FileID, se, ref d1[0]);
                            switch (subsectionType)
                            {
                                case "KA":
                                    if (get)
                                    {
                                        value = d1[0];
                                        return 0;
                                    }
                                    d1[0] = value;
                                    break;

                                case "KLAT":
                                    if (get)
                                    {
                                        value = d1[1];
                                        return 0;
                                    }
                                    d1[1] = value;
                                    break;

                                case "KT":
                                    if (get)
                                    {
                                        value = d1[2];
                                        return 0;
                                    }
                                    d1[2] = value;
                                    break;

                                case "VISCA":
                                    if (get)
                                    {
                                        value = d1[3];
                                        return 0;
                                    }
                                    d1[3] = value;
                                    break;

                                case "VISCLAT":
                                    if (get)
                                    {
                                        value = d1[4];
                                        return 0;
                                    }
                                    d1[4] = value;
                                    break;

                                case "VISCT":
                                    if (get)
                                    {
                                        value = d1[5];
                                        return 0;
                                    }
                                    d1[5] = value;
                                    break;

                                case "MASS":
                                    if (get)
                                    {
                                        value = d1[6];
                                        return 0;
                                    }
                                    d1[6] = value;
                                    break;

                                default:
                                    Console.WriteLine("Attributo " + subsectionType + " non riconosciuto");
                                    return -1;
                            }
                            error = St7APICall.St7SetSpringDamperData(FileID, se, ref d1[0]);
                            return error;

                        // All other beam types use the general section table: A through ANGLE in
                        // d1[0..10], D1..D3 and T1..T3 in d1[11..16], and MODULUS, POISSON,
                        // DENSITY in d2[0..2].
                        default:    // Sezioni beam
                            switch (subsectionType)
                            {
                                case "D1":
                                    if (get)
                                    {
                                        value = d1[11];
                                        return 0;
                                    }
                                    d1[11] = value;
                                    break;

                                case "D2":
                                    if (get)
                                    {
                                        value = d1[12];
                                        return 0;
                                    }
                                    d1[12] = value;
                                    break;

                                case "D3":
                                    if (get)
                                    {
                                        value = d1[13];
                                        return 0;
                                    }
                                    d1[13] = value;
                                    break;

                                case "T1":
                                    if (get)
                                    {
                                        value = d1[14];
                                        return 0;
                                    }
                                    d1[14] = value;
                                    break;

                                case "T2":
                                    if (get)
                                    {
                                        value = d1[15];
                                        return 0;
                                    }
                                    d1[15] = value;
                                    break;

                                case "T3":
                                    if (get)
                                    {
                                        value = d1[16];
                                        return 0;
                                    }
                                    d1[16] = value;
                                    break;

                                case "A":
                                    if (get)
                                    {
                                        value = d1[0];
                                        return 0;
                                    }
                                    d1[0] = value;
                                    break;

                                case "I11":
                                    if (get)
                                    {
                                        value = d1[1];
                                        return 0;
                                    }
                                    d1[1] = value;
                                    break;

                                case "I22":
                                    if (get)
                                    {
                                        value = d1[2];
                                        return 0;
                                    }
                                    d1[2] = value;
                                    break;

                                case "J":
                                    if (get)
                                    {
                                        value = d1[3];
                                        return 0;
                                    }
                                    d1[3] = value;
                                    break;

                                case "SL1":
                                    if (get)
                                    {
                                        value = d1[4];
                                        return 0;
                                    }
                                    d1[4] = value;
                                    break;

                                case "SL2":
                                    if (get)
                                    {
                                        value = d1[5];
                                        return 0;
                                    }
                                    d1[5] = value;
                                    break;

                                case "SA1":
                                    if (get)
                                    {
                                        value = d1[6];
                                        return 0;
                                    }
                                    d1[6] = value;
                                    break;

                                case "SA2":
                                    if (get)
                                    {
                                        value = d1[7];
                                        return 0;
                                    }
                                    d1[7] = value;
                                    break;

                                case "XBAR":
                                    if (get)
                                    {
                                        value = d1[8];
                                        return 0;
                                    }
                                    d1[8] = value;
                                    break;

                                case "YBAR":
                                    if (get)
                                    {
                                        value = d1[9];
                                        return 0;
                                    }
                                    d1[9] = value;
                                    break;

                                case "ANGLE":
                                    if (get)
                                    {
                                        value = d1[10];
                                        return 0;
                                    }
                                    d1[10] = value;
                                    break;

                                case "MODULUS":
                                    if (get)
                                    {
                                        value = d2[0];
                                        return 0;
                                    }
                                    d2[0] = value;
                                    break;

                                case "POISSON":
                                    if (get)
                                    {
                                        value = d2[1];
                                        return 0;
                                    }
                                    d2[1] = value;
                                    break;

                                case "DENSITY":
                                    if (get)
                                    {
                                        value = d2[2];
                                        return 0;
                                    }
                                    d2[2] = value;
                                    break;

                                // Names not in the general table reach the type-specific tables. A
                                // cut-bar or pipe beam therefore still resolves "A" or "MODULUS"
                                // through the general table, and only its own names such as
                                // TENSMAX or THICKNESS end up here.
                                default:
                                    switch (BeamType)
                                    {
                                        case (int)MemberGroupTypes.eMGtCutBar:
                                            // d1 is replaced by a two-slot array, so the section
                                            // values read earlier are not sent back; only this
                                            // type's setter is called below.
                                            d1 = new double[2];
                                            int[] cutoffInts = new int[2];
                                            St7APICall.St7GetCutoffBarData(FileID, se, ref cutoffInts[0], ref d1[0]);
                                            switch (subsectionType)
                                            {
                                                case "TENSMAX":
                                                    if (get)
                                                    {
                                                        value = d1[0];
                                                        return 0;
                                                    }
                                                    d1[0] = value;
                                                    break;

                                                case "COMPRMAX":
                                                    if (get)
                                                    {
                                                        value = d1[1];
                                                        return 0;
                                                    }
                                                    d1[1] = value;
                                                    break;

                                                default:
                                                    Console.WriteLine("Attributo " + subsectionType + " non riconosciuto");
                                                    return -1;
                                            }
                                            error = St7APICall.St7SetCutoffBarData(FileID, se, ref d1[0]);
                                            return error;

                                        case (int)MemberGroupTypes.eMGtPipe:
                                            d1 = new double[4];
                                            St7APICall.St7GetPipeData(FileID, se, ref d1[0]);
                                            switch (subsectionType)
                                            {
                                                case "FLEXIBILITY":
                                                    if (get)
                                                    {
                                                        value = d1[0];
                                                        return 0;
                                                    }
                                                    d1[0] = value;
                                                    break;

                                                case "FLUIDDENSITY":
                                                    if (get)
                                                    {
                                                        value = d1[1];
                                                        return 0;
                                                    }
                                                    d1[1] = value;
                                                    break;

                                                case "OUTERDIAMETER":
                                                    if (get)
                                                    {
                                                        value = d1[2];
                                                        return 0;
                                                    }
                                                    d1[2] = value;
                                                    break;

                                                case "THICKNESS":
                                                    if (get)
                                                    {
                                                        value = d1[3];
                                                        return 0;
                                                    }
                                                    d1[3] = value;
                                                    break;

                                                default:
                                                    Console.WriteLine("Attributo " + subsectionType + " non riconosciuto");
                                                    return -1;
                                            }
                                            error = St7APICall.St7SetPipeData(FileID, se, ref d1[0]);
                                            return error;

                                        // Any other beam type with an unmatched name is rejected,
                                        // and the full command is printed.
                                        default:
                                            Console.WriteLine(command + ": Beam Type non implementata");
                                            return -1;
                                    }
                            }

                            // The write-back call depends on what kind of name was set: geometry
                            // names rebuild the section, material names rewrite the material, and
                            // all other names go through St7SetBeamSectionProperties with all of
                            // d1.
                            string[] geom = { "T1", "T2", "T3", "D1", "D2", "D3" };
                            List<string> lgeom = new List<string>(geom);
                            string[] mat = { "MODULUS", "POISSON", "DENSITY" };
                            List<string> lmat = new List<string>(mat);
                            if (lgeom.Contains(subsectionType))
                            {
                                // The six dimensions are copied from d1[11..16], so only the
                                // edited one changes. For "B_5_D2", d1[12] carries the new value
                                // into sectionDims[1], while the other five keep the values just
                                // read.
                                double[] sectionDims = new double[6];
                                for (int n = 0; n < sectionDims.Length; ++n)
                                    sectionDims[n] = d1[n + 11];
                                error = St7APICall.St7SetBeamSectionGeometry(FileID, se, SectionType, ref sectionDims[0]);
                                // Section properties are recomputed from the new geometry only
                                // when the geometry was accepted; otherwise the geometry error is
                                // returned.
                                if (error == 0)
                                    error = St7APICall.St7CalcBeamSectionProperties(FileID, se, 0);
                            }
                            else if (lmat.Contains(subsectionType))
                            {
                                // Nine slots with slot 1 left at 0 and d2 shifted up by one from
                                // index 1: d2[0] goes to slot 0, d2[1] (POISSON) to slot 2, d2[2]
                                // (DENSITY) to slot 3, and so on up to d2[7] in slot 8.
                                double[] matData = new double[d2.Length + 1];
                                int n = 0;
                                foreach (double matValue in d2)
                                {
                                    if (n == 1)
                                        ++n;
                                    matData[n] = matValue;
                                    ++n;
                                }
                                // The St7SetBeamUsePoisson status is overwritten, so only the
                                // material-set status is returned.
                                error = St7APICall.St7SetBeamUsePoisson(FileID, se);
                                error = St7APICall.St7SetBeamMaterialData(FileID, se, ref matData[0]);
                            }
                            else
                                error = St7APICall.St7SetBeamSectionProperties(FileID, se, ref d1[0]);
                            // Every path through the general-section branch ends here with the
                            // status of the last setter called.
                            return error;
                    }

                // Plate properties. d1 is the variable declared in the beam case, reused because
                // C# switch sections share one scope; here it has two thickness slots, and d3
                // holds material values. In get mode the value is returned with 0 whatever the
                // read reported.
                case "P":       // Plate sections
                    d1 = new double[2];
                    double[] d3 = new double[8];
                    error = St7APICall.St7GetPlateProperty(FileID, se, ref d1[0], ref d3[0]);
                    switch (subsectionType)
                    {
                        case "THICKM":
                            if (get)
                            {
                                value = d1[0];
                                return 0;
                            }
                            d1[0] = value;
                            break;

                        case "THICKB":
                            if (get)
                            {
                                value = d1[1];
                                return 0;
                            }
                            d1[1] = value;
                            break;

                        case "MODULUS":
                            if (get)
                            {
                                value = d3[0];
                                return 0;
                            }
                            d3[0] = value;
                            break;

                        case "POISSON":
                            if (get)
                            {
                                value = d3[1];
                                return 0;
                            }
                            d3[1] = value;
                            break;

                        case "DENSITY":
                            if (get)
                            {
                                value = d3[2];
                                return 0;
                            }
                            d3[2] = value;
                            break;

                        default:
                            Console.WriteLine("Attributo " + subsectionType + " non riconosciuto");
                            return -1;
                    }
                    // Material names write all of d3 through the isotropic-material setter; THICKM
                    // and THICKB write both thicknesses through the thickness setter.
                    string[] plateMat = { "MODULUS", "POISSON", "DENSITY" };
                    List<string> plateMatList = new List<string>(plateMat);
                    if (plateMatList.Contains(subsectionType))
                        error = St7APICall.St7SetPlateIsotropicMaterial(FileID, se, ref d3[0]);
                    else
                        error = St7APICall.St7SetPlateThickness(FileID, se, ref d1[0]);
                    return error;

                case "S":       // Brick sections
                    // Brick properties: MODULUS, POISSON and DENSITY are slots 0..2 of an
                    // eight-value array, and the whole array is written back on a set.
                    double[] dProp = new double[8];
                    error = St7APICall.St7GetBrickProperty(FileID, se, ref dProp[0]);
                    switch (subsectionType)
                    {
                        case "MODULUS":
                            if (get)
                            {
                                value = dProp[0];
                                return 0;
                            }
                            dProp[0] = value;
                            break;

                        case "POISSON":
                            if (get)
                            {
                                value = dProp[1];
                                return 0;
                            }
                            dProp[1] = value;
                            break;

                        case "DENSITY":
                            if (get)
                            {
                                value = dProp[2];
                                return 0;
                            }
                            dProp[2] = value;
                            break;

                        default:
                            Console.WriteLine("Attributo " + subsectionType + " non riconosciuto");
                            return -1;
                    }
                    error = St7APICall.St7SetBrickIsotropicMaterial(FileID, se, ref dProp[0]);
                    return error;

                // Node coordinates: the index comes from the kind letter, so "Y_12" reads or sets
                // coord[1] of node 12. A set writes all three coordinates back, with the two
                // untouched ones as read.
                case "X":       // Nodi
                case "Y":
                case "Z":
                    double[] coord = new double[3];
                    // The read status is not kept; in get mode the coordinate is returned with 0.
                    St7APICall.St7GetNodeXYZ(FileID, se, ref coord[0]);
                    if (get)
                    {
                        value = coord[valN];
                        return 0;
                    }
                    else
                    {
                        coord[valN] = value;
                        error = St7APICall.St7SetNodeXYZ(FileID, se, ref coord[0]);
                        return error;
                    }

                // Element length, area or volume, read only. The kind picks the entity code passed
                // to St7GetElementData (1, 2 or 3), and every set returns -1.
                case "L":       // Lunghezza elemento
                case "A":       // Superficie elemento
                case "V":       // Volume elemento
                    double elemData = 0;
                    int entity;
                    switch (tok[0])
                    {
                        case "L":
                            entity = 1;
                            break;

                        case "A":
                            entity = 2;
                            break;

                        case "V":
                            entity = 3;
                            break;

                        default:
                            entity = 0;
                            break;
                    }
                    St7APICall.St7GetElementData(FileID, entity, se, ref elemData);
                    if (get)
                    {
                        value = elemData;
                        return 0;
                    }
                    return -1;              // Non è mai possibile settare lunghezza, superficie o volume

                // Loads and pre-stresses need an integer third token, which is used as the load
                // case; for example "FY_3_2" addresses node 3 in load case 2.
                case "FX":      // Forza  x
                case "FY":      // Forza  y
                case "FZ":      // Forza  z
                case "MX":      // Momento x
                case "MY":      // Momento y
                case "MZ":      // Momento z
                case "PSB":     // Pressione per beam
                case "PSP1":    // Pressione per plate
                case "PSP2":    // Pressione per plate
                case "PSS1":    // Pressione per brick
                case "PSS2":    // Pressione per brick
                case "PSS3":    // Pressione per brick
                    // se2 is -1 whenever the third token was missing or not an integer, so this
                    // returns -1.
                    if (se2 < 0)        // Se non è stato specificato il sottindice
                        return se2;     // non è possibile assegnare il valore

                    int userAbsFlag = 0;
                    int ElemResType = 0;
                    // Buffers for St7GetAttribute: seven attribute values and six validity bytes.
                    double[] Attributes = new double[7];
                    byte[] valid = new byte[6];
                    int attID;
                    // The first letter picks the attribute ID and element kind for forces and
                    // moments; pressure labels fall to the three-letter prefix. These IDs are
                    // passed to St7GetAttribute and also pick the setter below.
                    switch (tok[0][0])
                    {
                        case 'F':
                            attID = 2;
                            ElemResType = 0;
                            break;

                        case 'M':
                            attID = 3;
                            ElemResType = 0;
                            break;

                        default:
                            // Only PSB, PSP1/2 and PSS1/2/3 reach this point, and all of them are
                            // at least three characters long, so Substring(0, 3) has enough
                            // characters.
                            switch (tok[0].Substring(0, 3))
                            {
                                case "PSB":
                                    attID = 26;
                                    ElemResType = 1;
                                    break;

                                case "PSP":
                                    attID = 53;
                                    ElemResType = 2;
                                    break;

                                case "PSS":
                                    attID = 91;
                                    ElemResType = 3;
                                    break;

                                default:
                                    attID = 0;
                                    break;
                            }
                            break;
                    }
                    int attType = -1;

                    int loadCase=0;
                    // Because negative se2 already returned, loadCase always equals se2 here.
                    if(se2 >= 0)
                        loadCase = se2;
                    error = St7APICall.St7GetAttribute(FileID, ElemResType, se, attID, attType, loadCase, ref Attributes[0], ref valid[0], ref userAbsFlag);
                    // valN picks the component: "FZ" reads Attributes[2]; "PSP2" reads
                    // Attributes[1]; "PSB" reads Attributes[0].
                    if (get)
                    {
                        value = Attributes[valN];
                        return 0;
                    }
                    // A set replaces one component. The setter picked by the attribute ID then
                    // writes the array back, with the other components as read.
                    Attributes[valN] = value;
                    switch (attID)
                    {
                        case 2:
                            error = St7APICall.St7SetNodeForce3(FileID, se, loadCase, ref Attributes[0]);
                            break;

                        case 3:
                            error = St7APICall.St7SetNodeMoment3(FileID, se, loadCase, ref Attributes[0]);
                            break;

                        case 26:
                            error = St7APICall.St7SetBeamBeamPreTension1(FileID, se, loadCase, ref Attributes[0]);
                            break;

                        case 53:
                            error = St7APICall.St7SetPlatePreStress3(FileID, se, loadCase, ref Attributes[0]);
                            break;

                        case 91:
                            error = St7APICall.St7SetBrickPreStress3(FileID, se, loadCase, ref Attributes[0]);
                            break;

                        default:
                            error = -1;
                            break;
                    }
                    return error;

                // Node displacements (first letter D) or rotations (R), read only. se2 is passed
                // as the result case to St7GetNodeResult, and the axis comes from the last letter.
                // For example "DZ_15_1" returns DispRot[2] for node 15 in case 1.
                case "DX":      // Spostamento x
                case "DY":      // Spostamento y
                case "DZ":      // Spostamento z
                case "RX":      // Rotazione x
                case "RY":      // Rotazione y
                case "RZ":      // Rotazione z
                    if (!get || se2 < 0)
                        return -1;

                    int rtype = 0;
                    switch (tok[0][0])
                    {
                        case 'D':
                            rtype = 1;
                            break;

                        case 'R':
                            rtype = 5;
                            break;
                    }

                    double[] DispRot = new double[6];
                    error = St7APICall.St7GetNodeResult(FileID, rtype, se, se2, ref DispRot[0]);
                    value = DispRot[valN];
                    return error;

                // Beam internal forces at a point along the member, read only. They need an
                // integer case and a fourth token between 0 and 100 percent, so "BM1_7_1_150" and
                // "SF1_7_1" both return -1.
                case "SF1":      // Sollecitazioni beam
                case "BM1":
                case "SF2":
                case "BM2":
                case "AX":
                case "TQ":
                    if (!get || RelPos < 0 || RelPos > 1 || se2 < 0)
                        return -1;

                    double beamLength = 0;
                    // The same length query as the "L" kind. It turns the fraction into a
                    // distance: for 25 percent on a beam 4.0 long, the forces are taken at 1.0.
                    error = St7APICall.St7GetElementData(FileID, 1, se, ref beamLength);
                    if (error != 0)
                        return error;
                    // Large buffer for St7GetBeamForceResultPos; only the first six slots are read
                    // below.
                    double[] forceRes = new double[4096];
                    error = St7APICall.St7GetBeamForceResultPos(FileID, se, se2, RelPos * beamLength, ref forceRes[0]);
                    if (error != 0)
                        return error;

                    // Replaces the index taken from the last character (the '2' in "BM2" gave 1)
                    // with this table: SF1 0, BM1 1, SF2 2, BM2 3, AX 4, TQ 5.
                    switch (tok[0])
                    {
                        case "SF1":
                            valN = 0;
                            break;

                        case "BM1":
                            valN = 1;
                            break;

                        case "SF2":
                            valN = 2;
                            break;

                        case "BM2":
                            valN = 3;
                            break;

                        case "AX":
                            valN = 4;
                            break;

                        case "TQ":
                            valN = 5;
                            break;
                    }
                    value = forceRes[valN];
                    return error;

                // Plate force and moment resultants, read only, for plate se in result case se2.
                // The first letter picks the result type passed to St7GetPlateResult: 4 for F, 5
                // for M.
                case "FXX":     // Forze
                case "FYY":
                case "FXY":
                case "FYZ":
                case "FXZ":
                case "MXX":     // Momenti
                case "MYY":
                case "MXY":
                    if (!get || se2 < 0)
                        return -1;

                    int PlateRType = 0;
                    switch (tok[0][0])
                    {
                        case 'F':
                            PlateRType = 4;
                            break;

                        case 'M':
                            PlateRType = 5;
                            break;
                    }

                    // numPoints and numColumns are filled by the call and not used. forceRes is
                    // the variable declared in the beam-force case, reused here with a new
                    // 1024-slot buffer.
                    int numPoints = 0, numColumns = 0;
                    forceRes = new double[1024];
                    error = St7APICall.St7GetPlateResult(FileID, PlateRType, 0, se, se2, 0, 0, ref numPoints, ref numColumns, ref forceRes[0]);
                    if (error != 0)
                        return error;

                    // The two axis letters pick the slot: XX 0, YY 1, XY 2, XZ 3, YZ 4. MXX and
                    // FXX share slot 0 and differ only by result type, and this replaces the
                    // last-letter index ("FXY" first gave 1, now 2).
                    switch (tok[0].Substring(1, 2))
                    {
                        case "XX":
                            valN = 0;
                            break;

                        case "YY":
                            valN = 1;
                            break;

                        case "XY":
                            valN = 2;
                            break;

                        case "XZ":
                            valN = 3;
                            break;

                        case "YZ":
                            valN = 4;
                            break;
                    }
                    value = forceRes[valN];
                    return error;

                // Brick stresses, read only, for brick se in result case se2, each taken from slot
                // 0..5 of the St7GetBrickResult output.
                case "SXX":     // Sforzi 
                case "SYY":
                case "SZZ":
                case "SXY":
                case "SYZ":
                case "SXZ":
                    if (!get || se2 < 0)
                        return -1;

                    numPoints = 0;
                    numColumns = 0;
                    forceRes = new double[1024];
                    error = St7APICall.St7GetBrickResult(FileID, 1, 0, se, se2, 0, ref numPoints, ref numColumns, ref forceRes[0]);
                    if (error != 0)
                        return error;

                    // The shear order puts YZ before XZ: "SXZ_20_1" reads forceRes[5] and
                    // "SYZ_20_1" reads forceRes[4].
                    switch (tok[0].Substring(1, 2))
                    {
                        case "XX":
                            valN = 0;
                            break;

                        case "YY":
                            valN = 1;
                            break;

                        case "ZZ":
                            valN = 2;
                            break;

                        case "XY":
                            valN = 3;
                            break;

                        case "XZ":
                            valN = 5;
                            break;

                        case "YZ":
                            valN = 4;
                            break;
                    }
                    value = forceRes[valN];
                    return error;

                // Any other kind, such as "Q_1" or a lowercase "b_5_A", is rejected with -1 and
                // nothing is logged.
                default:

                    return -1;
            }
        }
    }
}
