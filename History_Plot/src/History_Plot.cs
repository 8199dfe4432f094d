/*
 * Turns an optimisation history CSV into two JPEG line charts: one with every row, and one with
 * only the rows that pass a fitness/objective ratio test. Main reads the arguments, copies the
 * input to a temp file and builds two LineChart objects. ReadFromFile fills each chart with points
 * and sets its axis scale and origin, and Draw then renders and saves the chart. Draw must come
 * after ReadFromFile, because it uses the scale and origin that ReadFromFile sets.
 */
using System;
using System.IO;
using System.Drawing;
using System.Drawing.Imaging;
using System.Collections;
using System.Windows.Forms;
using System.Globalization;
using System.Threading;

namespace History_Plot
{
	//#####################################################################################
	//#####################################################################################
	public class HistoryPlot
	{
		[STAThread]
		static void Main(string[] args)
		{
			try
			{   //#####
				// Runs first so that the number parsing of arguments and CSV cells below uses this
				// thread culture.
				ForceLocalCulture();                

				// Defaults
				double feasable_ratio=1;
				string inputFile="";
				string typeOfObjective="Minimize";
				
				// Command: History_Plot.exe 1.3 "Maximize" "Input.csv"
				foreach (string s in args)
				{
					try
					{
						// A numeric argument becomes the ratio even when a file of that name
						// exists. Any other argument is taken as the input file if it exists, or
						// as the objective direction; anything else is ignored.
						feasable_ratio=Convert.ToDouble(s);
					}
					catch (Exception)
					{
						if(File.Exists(s))
						{
							inputFile=s;
						}
						else if (s=="Maximize" || s=="Minimize")
						{
							typeOfObjective=s;
						}
					}
				}
				
				// Also reached when no argument named an existing file; inputFile is still empty
				// then.
				if(!File.Exists(inputFile))
				{
					OpenFileDialog fd=new OpenFileDialog();
					fd.InitialDirectory=Directory.GetCurrentDirectory();
					fd.Title="History_Plot";
					if(fd.ShowDialog()==DialogResult.OK)
					{
						inputFile=fd.FileName;
					}
					else
					{
						Console.WriteLine("File di input sconosciuto!");
						return;
					}
				}
				// Both charts read from this copy, and it is deleted after the second read.
				string TempFile=Path.GetTempFileName();
				File.Copy(inputFile, TempFile, true);
				
				// Legge tutti i valori del file creando le mappe richieste
				// Plot di tutti:
				LineChart thechart1=new LineChart(1920,1440);
				thechart1.strTitle = Path.GetFileNameWithoutExtension(inputFile)+" History Chart";
				thechart1.ftXorigin = 0;
				thechart1.ftXdivs = 5;
				thechart1.ftYorigin = 0;
				thechart1.ftYdivs   = 5;
				thechart1.FileName = Path.Combine(Directory.GetParent(inputFile).FullName, Path.GetFileNameWithoutExtension(inputFile)+"_complete.jpg");
				// Ratio 1 is passed but has no effect here, because take_all skips the ratio test.
				ReadFromFile(TempFile, thechart1, true, 1);
				thechart1.Draw(typeOfObjective);
				
				// Plot feasable:
				LineChart thechart2=new LineChart(1920,1440);
				thechart2.strTitle = Path.GetFileNameWithoutExtension(inputFile)+" History Chart";
				thechart2.ftXorigin = 0;
				thechart2.ftXdivs = 5;
				thechart2.ftYorigin = 0;
				thechart2.ftYdivs   = 5;
				thechart2.FileName = Path.Combine(Directory.GetParent(inputFile).FullName, Path.GetFileNameWithoutExtension(inputFile)+"_feasable.jpg");
				// With the default ratio of 1, only rows whose fitness and objective have equal
				// magnitude are kept.
				ReadFromFile(TempFile, thechart2, false, feasable_ratio);
				File.Delete(TempFile);
				thechart2.Draw(typeOfObjective);			
			}   //#####
			catch(Exception err)
			{
				Console.WriteLine(err.Message);
			}
		}
		
		static void ForceLocalCulture()
		{
			try
			{
				// Only the currency separators are changed; parsing uses the number format of this
				// culture.
				CultureInfo newCulture=new CultureInfo ("en-GB");
				newCulture.NumberFormat.CurrencyDecimalSeparator=".";
				newCulture.NumberFormat.CurrencyGroupSeparator="";
				Thread.CurrentThread.CurrentCulture=newCulture;
			}
			catch(Exception)
			{
			}
		}
	
		/// <summary>
		/// Adds one point per numeric CSV row. x comes from the first column and y from the
		/// fourth-from-last column, the objective. Then sets the chart's Y origin and span to
		/// rounded values around the data.
		/// </summary>
		static void ReadFromFile(string inputFile, LineChart chart, bool take_all, double feasable_ratio)
		{
			try
			{
				bool first=true;
				
				StreamReader FileReader=new StreamReader(inputFile);
				float max_x=float.MinValue;
				float max_y=float.MinValue;
				float min_x=float.MaxValue;
				float min_y=float.MaxValue;
				string line = FileReader.ReadLine();
				while (line!= null)
				{
					// Ottiene le colonne della tabella
					string[] columns=line.Split(",".ToCharArray());
					// Rimuove gli spazi iniziali e finali
					for(int i=0; i<columns.Length; i++)
						columns[i]=columns[i].Trim();
					
					// Converte in float
					try
					{
						// A header row, or a row with fewer than four columns, throws here and is
						// handled in the catch below.
						float x=(float)Convert.ToDouble(columns[0]);
						double objective=Convert.ToDouble(columns[columns.Length-4]);
						double fitness=Convert.ToDouble(columns[columns.Length-3]);
						float y=(float)objective;
						
						// Example with ratio 1.3: objective 10 and fitness 12 gives 12 <= 13, so
						// the row is kept; fitness 14 is dropped.
						if(!float.IsInfinity(y) && (take_all || Math.Max(Math.Abs(fitness), Math.Abs(objective))<=feasable_ratio*Math.Min(Math.Abs(fitness), Math.Abs(objective))))	// a failed individual (objective double.MaxValue) has no point
						{
							max_x=Math.Max(x,max_x);
							max_y=Math.Max(y,max_y);
							min_x=Math.Min(x,min_x);
							min_y=Math.Min(y,min_y);
							chart.AddValue(x, y);
						}
					}
					catch (Exception)
					{
						// Only the first non-numeric row that has at least four columns supplies
						// the axis titles.
						if(first && columns.Length>=4)
						{
							string title_x=columns[0];
							string title_y=columns[columns.Length-4];
							chart.strXTitle=title_x;
							chart.strYTitle=title_y;
							first=false;
						}
					}					
					
					line=FileReader.ReadLine();
				}
				
				FileReader.Close();
				// With no points, the constructor's pixel-sized scale and the origin set in Main
				// stay in place.
				if(chart.chartValues.Count==0) return; // nothing to plot: the default scale stays
				// Example: if every y is 5, min_y becomes 0, so the Y span is nonzero.
				if(max_y==min_y) min_y-=Math.Max(Math.Abs(min_y),1); // all values equal: a span down from them
				
				// The X axis always starts at 0, so its span is the largest x.
				chart.ftScaleX=max_x;
				chart.ftScaleY=max_y-min_y;
				chart.ftXorigin=0;
				chart.ftYorigin=min_y;
				
				// exp is the decade of the Y span. For a span of 864, exp is 2.
				int exp=Convert.ToInt32(Math.Floor(Math.Log10(chart.ftScaleY)));
				while(chart.ftScaleY/Math.Pow(10,exp)>10) exp++;
				// Moves the Y origin down to a multiple of 10^exp. For min_y 123 and exp 2, modle
				// is 23 and the origin becomes 100. For min_y -123 and exp 3, modle is 877 and the
				// origin becomes -1000.
				double modle=Math.Abs(chart.ftYorigin)%(Math.Pow(10,exp));
				if(chart.ftYorigin<0) modle=chart.ftYorigin%(Math.Pow(10,exp))+Math.Pow(10,exp);
				chart.ftYorigin-=(float)modle;
				// The span is recomputed from the moved origin, so max_y still falls at the top of
				// the axis.
				chart.ftScaleY=max_y-chart.ftYorigin;
				
				int steps=Convert.ToInt32(Math.Ceiling(Math.Abs(chart.ftScaleY)/Math.Pow(10,exp-1)));
				
				double rr=-Math.Abs(chart.ftScaleY)%(Math.Pow(10,exp)) + Math.Pow(10,exp-1)*steps;
				chart.ftScaleY+=(float)rr;
			}
			catch(Exception)
			{
				throw;
			}
		}
	}//HistoryPlot
	
	//#####################################################################################
	//#####################################################################################
	public class LineChart
	{
		/// <summary>
		/// bolvalid marks a real point. Draw uses a default value with it false so that no segment
		/// is drawn before the first point.
		/// </summary>
		struct datapoint
		{
			public float ftx;
			public float fty;
			public bool bolvalid;
		}

		//***							PUBLIC				***
		public Bitmap bitmap ;

		public string strTitle="Default Title";
		public string strXTitle = "Default XTitle";
		public string strYTitle = "Default YTitle";
		/// <summary>
		/// Holds boxed datapoint values in the order they were added. Draw joins them in that
		/// order.
		/// </summary>
		public ArrayList chartValues= new ArrayList();
		public float ftScaleX;
		public float ftScaleY;
		public float ftXorigin=0;
		public float ftYorigin=0;
		public float ftXdivs=2;
		public float ftYdivs=2;
		public string FileName="LineChart.jpg";

		public LineChart(int intmyWidth, int intmyHeight)
		{
			intWidth=intmyWidth;
			intHeight=intmyHeight;
			// The default scale equals the pixel size, so the axes show pixel units until
			// ReadFromFile sets a data scale.
			ftScaleX=intmyWidth;
			ftScaleY=intmyHeight;
			bitmap=new Bitmap(intmyWidth, intmyHeight);
			graphics=Graphics.FromImage(bitmap);
		}
		
		public void AddValue(float x, float y)
		{
			datapoint tempdatapoint;
			tempdatapoint.ftx=x;
			tempdatapoint.fty=y;
			tempdatapoint.bolvalid=true;

			chartValues.Add(tempdatapoint);
		}

		/// <summary>
		/// Fills the background, draws the frame, title, tick labels and best-value box in pixel
		/// coordinates, then the data lines in a flipped coordinate system, and saves a JPEG to
		/// FileName.
		/// </summary>
		public void Draw(string typeOfObjective)
		{
			Pen PenBlue=new Pen(Color.Blue,1);
			Pen PenBlack=new Pen(Color.Black,2);

			int intdeltax=4;
			int intdeltay=150;
			int BORDERBS=200;
			int intTextOffset=20;
			int intTextOffset2=16;
			int intDotOffset=6;

			Brush BrushBlack=new SolidBrush(Color.Black);
			Font myFont = new Font("arial", intTextOffset2);

			using(Brush BrushBack=new SolidBrush(Color.WhiteSmoke)) graphics.FillRectangle(BrushBack,0,0,intWidth,intHeight);  

			// The plot frame has a 150-pixel margin on the left, right and top and a 200-pixel
			// margin at the bottom. A 1920x1440 chart gives a 1620x1090 frame.
			int intNewWidth=intWidth-2*intdeltay;
			int intNewHeight=intHeight-(intdeltay+BORDERBS);

			graphics.DrawRectangle(PenBlack,intdeltay,intdeltay,intNewWidth,intNewHeight);

			// Centring is estimated from the character count times the font size, not from the
			// measured text width.
			using(Font TitleFont=new Font("arial", intTextOffset)) graphics.DrawString(strTitle, TitleFont, BrushBlack, (intWidth-strTitle.Length*intTextOffset)/2, (int)(intTextOffset*1.5)); 	

			int i;

			// Draw X Division marks and text here
			for(i=0;i<=ftXdivs;i++)
			{
				float xpos=intdeltay+i*intNewWidth/ftXdivs;
				float ypos=intNewHeight+intdeltay;
				// There are ftXdivs+1 ticks. Labels are truncated to integers, so with ftScaleX 37
				// and 5 divisions the ticks read 0, 7, 14, 22, 29, 37.
				string strXtemp=((int)(ftXorigin+ftScaleX*i/ftXdivs)).ToString();
				graphics.DrawString(strXtemp, myFont, BrushBlack, xpos-(int)(strXtemp.Length*0.5*intTextOffset2), ypos+intTextOffset2/2);
				graphics.DrawLine(PenBlack, xpos, ypos+intdeltax, xpos, ypos-intdeltax);
			}

			graphics.DrawString(strXTitle, myFont, BrushBlack, intNewWidth/2+intdeltay , intNewHeight+intdeltay+intTextOffset2*2);

			// Draw Y Division marks and text here
			for(i=0;i<=ftYdivs;i++)
			{
				float xpos=intdeltay;
				float ypos=intNewHeight+intdeltay-i*intNewHeight/ftYdivs;
				string strYtemp=(ftYorigin+ftScaleY*i/ftYdivs).ToString("G5");
				graphics.DrawString(strYtemp, myFont, BrushBlack, xpos-(strYtemp.Length)*intTextOffset2, ypos-intTextOffset2/2);
				graphics.DrawLine(PenBlack, xpos+intdeltax, ypos, xpos-intdeltax, ypos);
			}

			graphics.DrawString(strYTitle, myFont, BrushBlack, intdeltay/2-(strYTitle.Length/2*intTextOffset2/2), intNewHeight/2+intdeltay-intTextOffset2);

			// Find best solution
			double best_value=double.NaN;
			double best_id=0;
			foreach(datapoint d in chartValues)
			{
				// The first point seeds the best value. If typeOfObjective is neither "Minimize"
				// nor "Maximize", the first point stays the best. Ties keep the earlier point.
				if(double.IsNaN(best_value) || (d.fty<best_value && typeOfObjective=="Minimize") || (d.fty>best_value && typeOfObjective=="Maximize"))
				{
					best_id=d.ftx;
					best_value=d.fty;
				}
			}
			
			// The reported ID is the x value of the best point.
			graphics.DrawString("Best individual: \n\tID: "+best_id+"\n\tValue: "+best_value.ToString("G5"),
				myFont, 
				BrushBlack, 
				new RectangleF(intNewWidth/2, (int)(intNewHeight+BORDERBS*1.1), (int)(intNewWidth/3.5), (int)(BORDERBS*0.4)));
			
			graphics.DrawRectangle(
				PenBlack, 
				intNewWidth/2, 
				(int)(intNewHeight+BORDERBS*1.1), 
				(int)(intNewWidth/3.5), 
				(int)(BORDERBS*0.4));

			// Transforms are prepended, so a point (x, y) maps to (x+150, 1240-y) on a
			// 1440-pixel-high chart. This puts the origin at the bottom-left of the frame, with y
			// pointing up.
			graphics.RotateTransform(180);
			graphics.TranslateTransform(0,-intHeight);
			graphics.TranslateTransform(-intdeltay,BORDERBS);
			graphics.ScaleTransform(-1,1);
			
			// Plot datapoints on screen here
			datapoint lastdatapoint=new datapoint();
			lastdatapoint.bolvalid=false;
			foreach(datapoint tempdatapoint in chartValues)
			{
				if(lastdatapoint.bolvalid)
				{
					// The origin and scale from ReadFromFile map data values onto the frame's
					// width and height in pixels.
					float previous_xpos=(intNewWidth*(lastdatapoint.ftx-ftXorigin)/ftScaleX);
					float previous_ypos=(intNewHeight*(lastdatapoint.fty-ftYorigin)/ftScaleY);

					float xpos=(intNewWidth*(tempdatapoint.ftx-ftXorigin)/ftScaleX);
					float ypos=(intNewHeight*(tempdatapoint.fty-ftYorigin)/ftScaleY);
					graphics.DrawLine(PenBlue, previous_xpos, previous_ypos, xpos, ypos);
					// Inner points are filled twice, once as the end of one segment and once as
					// the start of the next. A chart with a single point draws nothing.
					graphics.FillEllipse(BrushBlack, previous_xpos-intDotOffset/2, previous_ypos-intDotOffset/2, intDotOffset, intDotOffset);
					graphics.FillEllipse(BrushBlack, xpos-intDotOffset/2, ypos-intDotOffset/2, intDotOffset, intDotOffset);
				}
				lastdatapoint=tempdatapoint;
			}
			
			bitmap.Save(FileName, ImageFormat.Jpeg);
			PenBlue.Dispose(); PenBlack.Dispose(); BrushBlack.Dispose(); myFont.Dispose();
		}//Draw

		//***							PRIVATE				***

		~LineChart()
		{
			// The Graphics and Bitmap are released only when the chart is collected. Draw does not
			// dispose them.
			graphics.Dispose();
			bitmap.Dispose();
		}

		private int intWidth;
		private int intHeight;
	 
		private Graphics graphics;
	}//LineChart
}//namespace History_Plot
