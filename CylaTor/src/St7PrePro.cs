/*
 * Reads the beam, plate and brick properties of a Straus7 model through St7APICall and writes them
 * to a text file as "KEY: value" lines. PreProcess initialises the library, opens the model under
 * handle 1, asks for the property counts and loops over each property number of each kind. It
 * hands the raw arrays to WriteBeamProps, WritePlateProps or WriteBrickProps, which return text
 * fragments. The fragments are appended in the order beams, plates, bricks and saved once the
 * model is closed. Keys start with B_, P_ or S_, then the property number, then the quantity name.
 */
using System;
using System.IO;
using ABiDFEM.ABiDSt7API;
using ABiDGenericsLib;
using System.Windows.Forms;

namespace CylaTor 
{
	public class St7PrePro
	{
		/// <summary>
		/// fileToProcess is the model to read and FileToWrite is the output path. Progress and
		/// errors go to the console in Italian. No output file is created when initialisation or
		/// opening fails, because both paths return before the write.
		/// </summary>
		public static void PreProcess(string fileToProcess, string FileToWrite)
		{
			// St7Init returns 0 on success; any other code skips all processing and only prints a
			// message.
			int err = St7APICall.St7Init ();
			if (err == 0) 	//init success
			{
				string TotalData = "";
				int uID, i;
				Console.Write("Lettura del modello in corso...");
				// Handle 1 identifies the open model in every later API call, including the calls
				// inside WriteBeamProps, which receives it as fileindex.
				uID = 1;
				err = St7APICall.St7OpenFile (uID, fileToProcess, "C:\\TEMP");  
				// Returning here skips St7CloseFile and the output write, so a failed open leaves
				// any existing output file untouched.
				if (err != 0)
				{
					Console.WriteLine("impossibile aprire il modello. Codice di errore " + err);
					return;
				}
				// Only the first element of each array is passed by ref, so the native call fills
				// consecutive slots: beams, plates, bricks, then a fourth kind.
				int [] ENTITY_COUNT = new int[4];
				int[] ENTITY_CAPACITY = new int[4];
				St7APICall.St7GetTotalProperties(uID, ref ENTITY_COUNT[0], ref ENTITY_CAPACITY[0]);
				int BeamCount	= ENTITY_COUNT[0]; int PlateCount	= ENTITY_COUNT[1];	 int BrickCount	= ENTITY_COUNT[2]; int SpaceCount	= ENTITY_COUNT[3];
				//beams
				for (i = 1; i <= BeamCount; i++)
				{
					// Fresh arrays are made for each property number, with 20 section doubles and
					// 8 material doubles. Property numbers run from 1 to the count, and any number
					// whose call returns nonzero is skipped, so the output can have gaps in
					// numbering.
					int BeamType = 0;
					int SectionType = 0;
					int MirrorType = 0;
					double[] SectionData = new double[20];
					double[] Material = new double[8];
					err = St7APICall.St7GetBeamProperty(uID, i, ref BeamType, ref SectionType, ref MirrorType, ref SectionData[0], ref Material[0]);
					if (err == 0)
					{
						TotalData += WriteBeamProps(uID, i, BeamType, SectionType, MirrorType, SectionData, Material);
					}
				}
				//plates
				for (i = 1; i <= PlateCount; i++)
				{
					// A plate property gives two section values, written as THICKM and THICKB, and
					// the same 8-slot material array as beams.
					double[] SectionData = new double[2];
					double[] Material = new double[8];
					err = St7APICall.St7GetPlateProperty(uID, i, ref SectionData[0], ref Material[0]);
					if (err == 0)
					{
						TotalData += WritePlateProps(i, SectionData, Material);
					}
				}
				//bricks
				for (i = 1; i <= BrickCount; i++)
				{
					// Bricks have no section data, only the material array.
					double[] Material = new double[8];
					err = St7APICall.St7GetBrickProperty(uID, i, ref Material[0]);
					if (err == 0)
					{
						TotalData += WriteBrickProps(i, Material);
					}
				}
				// The whole text is held in memory in TotalData, so the model is closed before the
				// file is opened for writing.
				St7APICall.St7CloseFile(uID);  
				// StreamWriter replaces any existing file. Every fragment begins with "\n", so a
				// non-empty file starts with a blank line, and a model with no readable properties
				// gives an empty file.
				StreamWriter sw = new StreamWriter(FileToWrite);
				sw.Write(TotalData);
				sw.Close();      
				Console.WriteLine("completata!");
				
			}
			else
				Console.WriteLine("Impossibile inizializzare le librerie Straus7.");
		}
		/// <summary>
		/// Picks the layout from BeamType first. Connection, point contact and spring damper types
		/// read their own values from the model through fileindex and Index. A tie writes nothing.
		/// Every other type uses the SectionData filled by St7GetBeamProperty: standard shapes read
		/// dimensions D1 to D3 from slots 11 to 13 and T1 to T3 from slots 14 to 16. A user section
		/// reads slots 0 to 10. Material lines and any cut-off or pipe data are added after the
		/// section lines.
		/// </summary>
		private static string WriteBeamProps(int fileindex, int Index, int BeamType, int SectionType, int MirrorType, double [] SectionData, double [] Material)
		{
			string text = "";
			double[] NewSectionData = new double [0];
			int[] IntegerData;
			switch (BeamType)
			{
					//moment connection
				case (int)MemberGroupTypes.eMGtMomentConnection:
					// Reassigning the parameter replaces only the local reference; the caller's
					// 20-element array is not changed.
					SectionData = new double[6];
					St7APICall.St7GetConnectionData(fileindex, Index, ref SectionData[0]);
					text = text + "\n//Beam Property no. " + Index + ", Type: Connection";
					text = text + "\nB_" + Index + "_KS1: " + SectionData[0];
					text = text + "\nB_" + Index + "_KS2: " + SectionData[1];
					text = text + "\nB_" + Index + "_KA: " + SectionData[2];
					text = text + "\nB_" + Index + "_KB1: " + SectionData[3];
					text = text + "\nB_" + Index + "_KB2: " + SectionData[4];
					text = text + "\nB_" + Index + "_KT: " + SectionData[5];
					break;
				case (int)MemberGroupTypes.eMGtPointContact:
					SectionData = new double[4];
					IntegerData = new int[5];
					// Only the four doubles are written out; the integer block is requested
					// alongside them.
					St7APICall.St7GetPointContactData (fileindex, Index, ref IntegerData[0], ref SectionData[0]);
					text = text + "\n//Beam Property no. " + Index + ", Type: Point Contact";
					text = text + "\nB_" + Index + "_KIN: " + SectionData[0];
					text = text + "\nB_" + Index + "_FRICT1: " + SectionData[1];
					text = text + "\nB_" + Index + "_FRICT2: " + SectionData[2];
					text = text + "\nB_" + Index + "_TENSMAX: " + SectionData[3];
					break;
				case (int)MemberGroupTypes.eMGtSpringDamper:
					SectionData = new double[7];
					St7APICall.St7GetSpringDamperData(fileindex, Index, ref SectionData[0]);
					text = text + "\n//Beam Property no. " + Index + ", Type: Spring Damper";
					text = text + "\nB_" + Index + "_KA: " + SectionData[0];
					text = text + "\nB_" + Index + "_KLAT: " + SectionData[1];
					text = text + "\nB_" + Index + "_KT: " + SectionData[2];
					text = text + "\nB_" + Index + "_VISCA: " + SectionData[3];
					text = text + "\nB_" + Index + "_VISCLAT: " + SectionData[4];
					text = text + "\nB_" + Index + "_VISCT: " + SectionData[5];
					text = text + "\nB_" + Index + "_MASS: " + SectionData[6];
					break;
				// A tie property returns an empty string, so it adds no header or values to the
				// output.
				case (int)MemberGroupTypes.eMGtTie:
					break;
				
				// This branch covers all remaining beam types, including cut-off bars and pipes,
				// which get their extra lines from the second switch below.
				default:
					switch (SectionType)
					{
						case (int)BeamSectionTypes.eBSTcirc:
							text = text + "\n//Beam Property no. " + Index + ", Type: Circular Solid";
							// For example, a circular solid property 3 produces the header plus
							// the single line "B_3_D1: " followed by SectionData[11].
							text = text + "\nB_" + Index + "_D1: " + SectionData[11];
							break;
						case (int)BeamSectionTypes.eBSTcric:
							text = text + "\n//Beam Property no. " + Index + ", Type: Circular Hollow";
							text = text + "\nB_" + Index + "_D1: " + SectionData[11];
							text = text + "\nB_" + Index + "_T1: " + SectionData[14];
							break;
						case (int)BeamSectionTypes.eBSTsq:
							text = text + "\n//Beam Property no. " + Index + ", Type: Square Solid";
							text = text + "\nB_" + Index + "_D1: " + SectionData[11];
							text = text + "\nB_" + Index + "_D2: " + SectionData[12];
							break;
						case (int)BeamSectionTypes.eBSTsqh:
							text = text + "\n//Beam Property no. " + Index + ", Type: Square Hollow";
							text = text + "\nB_" + Index + "_D1: " + SectionData[11];
							text = text + "\nB_" + Index + "_D2: " + SectionData[12];
							text = text + "\nB_" + Index + "_T1: " + SectionData[14];
							text = text + "\nB_" + Index + "_T2: " + SectionData[15];
							break;
						// Several open shapes share the full six-dimension layout D1 to D3 and T1
						// to T3; shapes with fewer dimensions skip slots, such as the L section,
						// which omits D3 at slot 13.
						case (int)BeamSectionTypes.eBSTlic:
							text = text + "\n//Beam Property no. " + Index + ", Type: Lip Channel";
							text = text + "\nB_" + Index + "_D1: " + SectionData[11];
							text = text + "\nB_" + Index + "_D2: " + SectionData[12];
							text = text + "\nB_" + Index + "_D3: " + SectionData[13];
							text = text + "\nB_" + Index + "_T1: " + SectionData[14];
							text = text + "\nB_" + Index + "_T2: " + SectionData[15];
							text = text + "\nB_" + Index + "_T3: " + SectionData[16];
							break;
						case (int)BeamSectionTypes.eBSTthc:
							text = text + "\n//Beam Property no. " + Index + ", Type: Top Hat Channel";
							text = text + "\nB_" + Index + "_D1: " + SectionData[11];
							text = text + "\nB_" + Index + "_D2: " + SectionData[12];
							text = text + "\nB_" + Index + "_D3: " + SectionData[13];
							text = text + "\nB_" + Index + "_T1: " + SectionData[14];
							text = text + "\nB_" + Index + "_T2: " + SectionData[15];
							text = text + "\nB_" + Index + "_T3: " + SectionData[16];
							break;
						case (int)BeamSectionTypes.eBSTic:
							text = text + "\n//Beam Property no. " + Index + ", Type: I Section";
							text = text + "\nB_" + Index + "_D1: " + SectionData[11];
							text = text + "\nB_" + Index + "_D2: " + SectionData[12];
							text = text + "\nB_" + Index + "_D3: " + SectionData[13];
							text = text + "\nB_" + Index + "_T1: " + SectionData[14];
							text = text + "\nB_" + Index + "_T2: " + SectionData[15];
							text = text + "\nB_" + Index + "_T3: " + SectionData[16];
							break;
						case (int)BeamSectionTypes.eBSTtnc:
							text = text + "\n//Beam Property no. " + Index + ", Type: T Section";
							text = text + "\nB_" + Index + "_D1: " + SectionData[11];
							text = text + "\nB_" + Index + "_D2: " + SectionData[12];
							text = text + "\nB_" + Index + "_D3: " + SectionData[13];
							text = text + "\nB_" + Index + "_T1: " + SectionData[14];
							text = text + "\nB_" + Index + "_T2: " + SectionData[15];
							text = text + "\nB_" + Index + "_T3: " + SectionData[16];
							break;
						case (int)BeamSectionTypes.eBSTang:
							text = text + "\n//Beam Property no. " + Index + ", Type: L Section";
							text = text + "\nB_" + Index + "_D1: " + SectionData[11];
							text = text + "\nB_" + Index + "_D2: " + SectionData[12];
							text = text + "\nB_" + Index + "_T1: " + SectionData[14];
							text = text + "\nB_" + Index + "_T2: " + SectionData[15];
							break;
						case (int)BeamSectionTypes.eBSTzed:
							text = text + "\n//Beam Property no. " + Index + ", Type: Z Section";
							text = text + "\nB_" + Index + "_D1: " + SectionData[11];
							text = text + "\nB_" + Index + "_D2: " + SectionData[12];
							text = text + "\nB_" + Index + "_D3: " + SectionData[13];
							text = text + "\nB_" + Index + "_T1: " + SectionData[14];
							text = text + "\nB_" + Index + "_T2: " + SectionData[15];
							text = text + "\nB_" + Index + "_T3: " + SectionData[16];
							break;
						case (int)BeamSectionTypes.eBSTsqt:
							text = text + "\n//Beam Property no. " + Index + ", Type: Trapezoid Solid";
							text = text + "\nB_" + Index + "_D1: " + SectionData[11];
							text = text + "\nB_" + Index + "_D2: " + SectionData[12];
							text = text + "\nB_" + Index + "_D3: " + SectionData[13];
							break;
						case (int)BeamSectionTypes.eBSTsqth:
							text = text + "\n//Beam Property no. " + Index + ", Type: Trapezoid Hollow";
							text = text + "\nB_" + Index + "_D1: " + SectionData[11];
							text = text + "\nB_" + Index + "_D2: " + SectionData[12];
							text = text + "\nB_" + Index + "_D3: " + SectionData[13];
							text = text + "\nB_" + Index + "_T1: " + SectionData[14];
							text = text + "\nB_" + Index + "_T2: " + SectionData[15];
							break;
						case (int)BeamSectionTypes.eBSTtrs:
							text = text + "\n//Beam Property no. " + Index + ", Type: Triangle Solid";
							text = text + "\nB_" + Index + "_D1: " + SectionData[11];
							text = text + "\nB_" + Index + "_D2: " + SectionData[12];
							break;
						case (int)BeamSectionTypes.eBSTtrh:
							text = text + "\n//Beam Property no. " + Index + ", Type: Triangle Hollow";
							text = text + "\nB_" + Index + "_D1: " + SectionData[11];
							text = text + "\nB_" + Index + "_D2: " + SectionData[12];
							text = text + "\nB_" + Index + "_T1: " + SectionData[14];
							text = text + "\nB_" + Index + "_T2: " + SectionData[15];
							break;
						case (int)BeamSectionTypes.eBSTcruc:
							text = text + "\n//Beam Property no. " + Index + ", Type: Cruciform";
							text = text + "\nB_" + Index + "_D1: " + SectionData[11];
							text = text + "\nB_" + Index + "_D2: " + SectionData[12];
							text = text + "\nB_" + Index + "_T1: " + SectionData[14];
							text = text + "\nB_" + Index + "_T2: " + SectionData[15];
							break;
						// Any section type not matched above is written as a user section with
						// area, inertias, torsion constant, shear values, centroid offsets and
						// angle from slots 0 to 10.
						default:
							text = text + "\n//Beam Property no. " + Index + ", Type: User Section";
							text = text + "\nB_" + Index + "_A: " + SectionData[0];
							text = text + "\nB_" + Index + "_I11: " + SectionData[1];
							text = text + "\nB_" + Index + "_I22: " + SectionData[2];
							text = text + "\nB_" + Index + "_J: " + SectionData[3];
							text = text + "\nB_" + Index + "_SL1: " + SectionData[4];
							text = text + "\nB_" + Index + "_SL2: " + SectionData[5];
							text = text + "\nB_" + Index + "_SA1: " + SectionData[6];
							text = text + "\nB_" + Index + "_SA2: " + SectionData[7];
							text = text + "\nB_" + Index + "_XBAR: " + SectionData[8];
							text = text + "\nB_" + Index + "_YBAR: " + SectionData[9];
							text = text + "\nB_" + Index + "_ANGLE: " + SectionData[10];
							break;
					}
					// Only slots 0 to 2 of the material array are written. Doubles are
					// concatenated with the current culture's formatting, so the decimal separator
					// depends on the machine's regional settings.
					text = text + "\nB_" + Index + "_MODULUS: " + Material[0];
					text = text + "\nB_" + Index + "_POISSON: " + Material[1];
					text = text + "\nB_" + Index + "_DENSITY: " + Material[2];
					// Extra data is added only for cut-off bars and pipes; other types end after
					// the density line.
					switch (BeamType)
					{
						case (int)MemberGroupTypes.eMGtCutBar:
							// A separate NewSectionData array keeps these values apart from the
							// section data already written above.
							IntegerData = new int[2];
							NewSectionData = new double[2];
							St7APICall.St7GetCutoffBarData (fileindex, Index, ref IntegerData[0], ref NewSectionData[0]);
							text += "\n//CutOff Properties";
							text = text + "\nB_" + Index + "_TENSMAX: " + NewSectionData[0];
							text = text + "\nB_" + Index + "_COMPRMAX: " + NewSectionData[1];
							break;
						case (int)MemberGroupTypes.eMGtPipe:
							NewSectionData = new double[4];
							St7APICall.St7GetPipeData (fileindex, Index, ref NewSectionData[0]);
							text += "\n//Pipe Properties";
							text = text + "\nB_" + Index + "_FLEXIBILITY: " + NewSectionData[0];
							text = text + "\nB_" + Index + "_FLUIDDENSITY: " + NewSectionData[1];
							text = text + "\nB_" + Index + "_OUTERDIAMETER: " + NewSectionData[2];
							text = text + "\nB_" + Index + "_THICKNESS: " + NewSectionData[3];
							break;
					}
					break;


			}

			// Returns the accumulated lines, or an empty string for a tie.
			return text;
		}
		/// <summary>
		/// Needs no file handle because every value comes from the arrays PreProcess already
		/// filled. For plate property 2, it writes a header and then P_2_THICKM, P_2_THICKB,
		/// P_2_MODULUS, P_2_POISSON and P_2_DENSITY.
		/// </summary>
		private static string WritePlateProps(int Index, double[] SectionData, double[] Material)
		{
			string text = "";
			text = text + "\n//Plate Property no. " + Index;
			text = text + "\nP_" + Index + "_THICKM: " + SectionData[0];
			text = text + "\nP_" + Index + "_THICKB: " + SectionData[1];
			text = text + "\nP_" + Index + "_MODULUS: " + Material[0];
			text = text + "\nP_" + Index + "_POISSON: " + Material[1];
			text = text + "\nP_" + Index + "_DENSITY: " + Material[2];
			return text;
		}
		/// <summary>
		/// Uses the prefix S_ so brick keys never collide with beam keys, which use B_ for the same
		/// property number; only modulus, Poisson ratio and density from slots 0 to 2 are written.
		/// </summary>
		private static string WriteBrickProps(int Index, double[] Material)
		{
			string text = "";
			text = text + "\n//Brick Property no. " + Index;
			text = text + "\nS_" + Index + "_MODULUS: " + Material[0];
			text = text + "\nS_" + Index + "_POISSON: " + Material[1];
			text = text + "\nS_" + Index + "_DENSITY: " + Material[2];
			return text;
		}
	}
}
