/*
 * Builds bar bending schedule rows as HTML, one call per bar shape, for beams, slabs, columns,
 * staircases and footings. Each method takes a polyline as a flat x,y array and derives leg
 * lengths and a total, both multiplied by 1000. It also derives a value from total length, bar
 * count and diameter, and makes a scaled, y-flipped copy of the points sized for a canvas. The
 * cells go to HTMLUtil.HTMLRow and the points to HTMLUtil.HTMLBarShape under a canvas id taken
 * from the shared CanvasCount, so calls must come in output order. BBSBars, BBSBeams and
 * BBSStairCaseBars also share PreCellData to blank leading cells that repeat the previous row.
 */
using System;
using System.Data;
using System.Reflection;
using System.Windows.Forms;
using TerrainLib;

namespace MelnoNix
{
	/// <summary>
	/// All members are static, so the canvas counter and the previous-row copy persist and are
	/// shared by every schedule built in the process.
	/// </summary>
	public class BarBendingScheduleOutputs
	{
		/// <summary>
		/// Running count of canvases emitted; each method increments it before building its canvas
		/// tag, so the third shape gets the id BBS_0003. Nothing in this class resets it.
		/// </summary>
		public static int CanvasCount = 0;
		/// <summary>
		/// Copy of the last row built by BBSBars, BBSBeams or BBSStairCaseBars, taken before its
		/// first three cells are blanked; null until the first such row, so that row shows every
		/// cell.
		/// </summary>
		public static string[] PreCellData = null;

		public static void BBSBars(string BeamFloor, string Member, string MemberID, string BarTypeAndMark, double BarDia, int NrOfBars, double[] Coords, int extraScale)
		{
			try
			{
				// Row layout: cells 0 to 5 come from the arguments, cell 6 starts as "0" and gets
				// the computed value, cell 7 the canvas tag and cell 8 the dimension text.
				string[] BBSData = new string[] {BeamFloor, Member, MemberID, BarTypeAndMark, Convert.ToString(BarDia), Convert.ToString(NrOfBars), "0", "", ""};
				double scaleFactor = 0;
				int count = 0;
				int i = 0;
				double canvasWidth = 0;
				double canvasHeight = 0;
				string dimensions = null;
				double totalLength = 0;
				double max_X = double.MinValue;
				double max_Y = double.MinValue;
				double min_X = double.MaxValue;
				double min_Y = double.MaxValue;
				double BeamWidth = 0;
				// The zoom is keyed to the longest L among active beam LINE rows, not to this
				// bar's own size, so every bar drawn with the same extraScale shares one scale.
				foreach (BuildingDBase.LINERow dr in ProESTMDI.ME.dsbuildingDBase.LINE.Select("Cat='Beam' AND ACT=1"))
				{
					if (BeamWidth < dr.L)
					{
						BeamWidth = dr.L;
					}
				}
				// Pads the longest length by 15% and rounds up to a whole number; e.g. 4.2 becomes
				// 4.83, then 5.
				BeamWidth = Math.Ceiling(BeamWidth * 1.15d);
				scaleFactor = 50;
				// Finds the bounding box in input units; the extremes come from the points before
				// RoundVertices and later anchor the shifted drawing.
				for (count = 0; count <= Coords.Length - 1; count += 2)
				{
					Coords[i] = Coords[i];
					Coords[i + 1] = Coords[i + 1];

					if (max_X < Coords[i])
					{
						max_X = Coords[i];
					}
					if (max_Y < Coords[i + 1])
					{
						max_Y = Coords[i + 1];
					}
					if (min_X > Coords[i])
					{
						min_X = Coords[i];
					}
					if (min_Y > Coords[i + 1])
					{
						min_Y = Coords[i + 1];
					}
					i += 2;
				}
				count = 0;
				i = 0;
				double deg1 = 0;
				double deg2 = 0;
				double length = 0;
				// Walks each leg (a pair of consecutive points) and merges runs of legs with
				// exactly equal angles into one dimension. For (0,0),(1,0),(2,0),(2,1) the first
				// two legs merge, giving "2000; 1000; ".
				for (count = 0; count <= Coords.Length - 3; count += 2)
				{
					if (count != Coords.Length - 4)
					{
						deg1 = MathFunctions.GetAngleinDegreesOfLine2D(new double[] {Coords[count], Coords[count + 1]}, new double[] {Coords[count + 2], Coords[count + 3]});
						deg2 = MathFunctions.GetAngleinDegreesOfLine2D(new double[] {Coords[count + 2], Coords[count + 3]}, new double[] {Coords[count + 4], Coords[count + 5]});
					}
					// Each leg is rounded to 2 decimals before it is added, so legs of 1.234 and
					// 2.346 give a total of 1.23 + 2.35 = 3.58.
					totalLength += Math.Round(MathFunctions.GetDistTwoPts2D(new double[] {Coords[count], Coords[count + 1]}, new double[] {Coords[count + 2], Coords[count + 3]}), 2);
					length += Math.Round(MathFunctions.GetDistTwoPts2D(new double[] {Coords[count], Coords[count + 1]}, new double[] {Coords[count + 2], Coords[count + 3]}), 2);
					// Flushes the run when the direction changes or on the last leg, which starts
					// at index Coords.Length - 4 and has no following leg to compare.
					if ((deg1 != deg2 | count == Coords.Length - 4))
					{
						dimensions = dimensions + (length * 1000).ToString() + "; ";
						length = 0;
					}
				}
				// dimensions starts as null, which concatenation treats as empty. The total is
				// padded to at least three digits, so 3.58 gives " [Total: 3580]" and 0.05 gives "
				// [Total: 050]".
				dimensions = dimensions + (totalLength * 1000).ToString(" [Total: 000]");
				// With a padded width of 5 and extraScale 2 this gives ceiling(100) × 2 = 200
				// canvas units per input unit.
				scaleFactor = Math.Ceiling((500 / BeamWidth)) * extraScale;
				// The returned array replaces Coords, and the mapping below runs over it, while
				// min_X and max_Y still come from the points before rounding.
				Coords = AutoCADUtil.RoundVertices(Coords, BarDia);
				// x is measured from min_X and y downward from max_Y, because canvas y grows
				// downward; both get a 3-unit margin, so the point (min_X, max_Y) lands at (3,3).
				for (count = 0; count <= Coords.Length - 1; count += 2)
				{
					Coords[count] = (Coords[count] - min_X) * scaleFactor + 3;
					Coords[count + 1] = -(Coords[count + 1] - max_Y) * scaleFactor + 3;
				}
				// totalLength × NrOfBars × (the constant × (BarDia/10)² / 4, rounded to 2
				// decimals), shown with group separators and three decimals. For BarDia 10 the
				// factor rounds to 0.62, so a total of 3.58 with 4 bars gives "8.878".
				BBSData[6] = (totalLength * NrOfBars * Math.Round((2.466150233067988d * Math.Pow((BarDia / 10), 2)) / 4, 2)).ToString("#,#0.000");
				canvasWidth = 500;
				// The height follows the scaled shape plus 6, rounded up, while the width stays
				// fixed. A straight horizontal bar has zero height, so it gives 6 and is raised to
				// 15.
				canvasHeight = Math.Ceiling((scaleFactor * (max_Y - min_Y)) + 6);
				canvasHeight = ((canvasHeight < 15) ? 15 : canvasHeight);
				// Incremented before the id is composed, so the id in this tag and the id passed
				// to HTMLBarShape are the same, e.g. "BBS_0007".
				CanvasCount += 1;
				BBSData[7] = "<canvas id='BBS" + CanvasCount.ToString("_0000") + "' width='" + canvasWidth + "' height='" + canvasHeight + "'></canvas>";
				BBSData[8] = dimensions;
				string str1 = BBSData[0];
				string str2 = BBSData[1];
				string str3 = BBSData[2];
				// Cells 0 to 2 are printed empty when they equal the previous row's, so a second
				// bar of the same floor, member and id shows those values only once.
				if ((!(PreCellData == null)))
				{
					if ((PreCellData[0] == BBSData[0]))
					{
						str1 = "";
					}
					if ((PreCellData[1] == BBSData[1]))
					{
						str2 = "";
					}
					if ((PreCellData[2] == BBSData[2]))
					{
						str3 = "";
					}
				}
				// The copy is taken before blanking, so the next comparison sees the real values,
				// not the empty strings.
				PreCellData = ((string[])(BBSData.Clone()));
				BBSData[0] = str1;
				BBSData[1] = str2;
				BBSData[2] = str3;
				// The row, with its canvas tag, is written before the shape is sent for that
				// canvas id.
				HTMLUtil.HTMLRow(BBSData);
				HTMLUtil.HTMLBarShape("BBS" + CanvasCount.ToString("_0000"), Coords);
			}
			catch (Exception ex)
			{
				// Any failure is logged with its message, method name and time and is not
				// rethrown, so the caller goes on. If it comes after the increment, a canvas id is
				// used without a row.
				ErrorSystem.TraceService((("Error Message : " + ex.Message) + (", Method Name : " + MethodInfo.GetCurrentMethod().Name + ", Time : " + System.DateTime.Now)));
			}
		}

		/// <summary>
		/// Works like BBSBars with ten cells: the L/B/D text goes to cell 8 and the dimensions to
		/// cell 9. The zoom is keyed to BEAM rows of the current floor.
		/// </summary>
		public static void BBSBeams(string BeamFloor, string Member, string MemberID, string BarTypeAndMark, double BarDia, int NrOfBars, double[] Coords, string Length, string Breadth, string Depth, int extraScale)
		{
			try
			{
				string[] BBSData = new string[] {BeamFloor, Member, MemberID, BarTypeAndMark, Convert.ToString(BarDia), Convert.ToString(NrOfBars), "0", "", "", ""};
				// If no floor row matches, fdrow is null and reading its ID on the next line
				// throws; the catch logs this and no row is produced.
				BuildingDBase.FDRow fdrow = ProESTMDI.ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
				double scaleFactor = 0;
				int count = 0;
				int i = 0;
				double canvasWidth = 0;
				double canvasHeight = 0;
				string dimensions = null;
				double totalLength = 0;
				double max_X = double.MinValue;
				double max_Y = double.MinValue;
				double min_X = double.MaxValue;
				double min_Y = double.MaxValue;
				double BeamWidth = 0;
				// Unlike BBSBars there is no 15% pad or rounding up here, so a longest L of 0.3
				// gives ceiling(500 / 0.3) = 1667 × extraScale.
				foreach (BuildingDBase.BEAMRow dr in ProESTMDI.ME.dsbuildingDBase.BEAM.Select("Tbl='Line' AND ACT=1 AND FID='" + fdrow.ID + "'"))
				{
					if (BeamWidth < dr.L)
					{
						BeamWidth = dr.L;
					}
				}
				scaleFactor = 50;
				for (count = 0; count <= Coords.Length - 1; count += 2)
				{
					Coords[i] = Coords[i];
					Coords[i + 1] = Coords[i + 1];

					if (max_X < Coords[i])
					{
						max_X = Coords[i];
					}
					if (max_Y < Coords[i + 1])
					{
						max_Y = Coords[i + 1];
					}
					if (min_X > Coords[i])
					{
						min_X = Coords[i];
					}
					if (min_Y > Coords[i + 1])
					{
						min_Y = Coords[i + 1];
					}
					i += 2;
				}
				count = 0;
				i = 0;
				double deg1 = 0;
				double deg2 = 0;
				double length = 0;
				for (count = 0; count <= Coords.Length - 3; count += 2)
				{
					if (count != Coords.Length - 4)
					{
						deg1 = MathFunctions.GetAngleinDegreesOfLine2D(new double[] {Coords[count], Coords[count + 1]}, new double[] {Coords[count + 2], Coords[count + 3]});
						deg2 = MathFunctions.GetAngleinDegreesOfLine2D(new double[] {Coords[count + 2], Coords[count + 3]}, new double[] {Coords[count + 4], Coords[count + 5]});
					}
					totalLength += Math.Round(MathFunctions.GetDistTwoPts2D(new double[] {Coords[count], Coords[count + 1]}, new double[] {Coords[count + 2], Coords[count + 3]}), 2);
					length += Math.Round(MathFunctions.GetDistTwoPts2D(new double[] {Coords[count], Coords[count + 1]}, new double[] {Coords[count + 2], Coords[count + 3]}), 2);
					if ((deg1 != deg2 | count == Coords.Length - 4))
					{
						dimensions = dimensions + (length * 1000).ToString() + "; ";
						length = 0;
					}
				}
				dimensions = dimensions + (totalLength * 1000).ToString(" [Total: 000]");
				scaleFactor = Math.Ceiling((500 / BeamWidth)) * extraScale;
				Coords = AutoCADUtil.RoundVertices(Coords, BarDia);
				for (count = 0; count <= Coords.Length - 1; count += 2)
				{
					Coords[count] = (Coords[count] - min_X) * scaleFactor + 3;
					Coords[count + 1] = -(Coords[count + 1] - max_Y) * scaleFactor + 3;
				}
				BBSData[6] = (totalLength * NrOfBars * Math.Round((2.466150233067988d * Math.Pow((BarDia / 10), 2)) / 4, 2)).ToString("#,#0.000");
				canvasWidth = 500;
				canvasHeight = Math.Ceiling((scaleFactor * (max_Y - min_Y)) + 6);
				canvasHeight = ((canvasHeight < 15) ? 15 : canvasHeight);
				CanvasCount += 1;
				BBSData[7] = "<canvas id='BBS" + CanvasCount.ToString("_0000") + "' width='" + canvasWidth + "' height='" + canvasHeight + "'></canvas>";
				// The size cell is filled when any of the three strings carries more than its bare
				// prefix; "L=4.2", "B=", "D=" then prints all three on separate lines, empty "B="
				// included.
				if ((Length != "L=" | Breadth != "B=" | Depth != "D="))
				{
					BBSData[8] = (Length + Environment.NewLine + Breadth + Environment.NewLine + Depth);
				}
				else
				{
					BBSData[8] = "";
				}
				BBSData[9] = dimensions;
				string str1 = BBSData[0];
				string str2 = BBSData[1];
				string str3 = BBSData[2];
				if ((!(PreCellData == null)))
				{
					if ((PreCellData[0] == BBSData[0]))
					{
						str1 = "";
					}
					if ((PreCellData[1] == BBSData[1]))
					{
						str2 = "";
					}
					if ((PreCellData[2] == BBSData[2]))
					{
						str3 = "";
					}
				}
				PreCellData = ((string[])(BBSData.Clone()));
				BBSData[0] = str1;
				BBSData[1] = str2;
				BBSData[2] = str3;
				HTMLUtil.HTMLRow(BBSData);
				HTMLUtil.HTMLBarShape("BBS" + CanvasCount.ToString("_0000"), Coords);
			}
			catch (Exception ex)
			{
				ErrorSystem.TraceService((("Error Message : " + ex.Message) + (", Method Name : " + MethodInfo.GetCurrentMethod().Name + ", Time : " + System.DateTime.Now)));
			}
		}

		/// <summary>
		/// Slab rows skip the longest-length lookup, RoundVertices, angle merging and PreCellData
		/// blanking. Every leg gets its own dimension entry, and the scale is chosen from the
		/// shape's aspect.
		/// </summary>
		public static void BBSSlabPanels(string Slab, string Floor, string Member, string BarType, double BarDia, int NrOfBars, double[] Coords, double MaxPanelLenght)
		{
			try
			{
				string[] BBSData = new string[] {Slab, Floor, Member, BarType, Convert.ToString(BarDia), Convert.ToString(NrOfBars), "0", "", ""};
				double scaleFactor = 0;
				int count = 0;
				int i = 0;
				double canvasWidth = 0;
				double canvasHeight = 0;
				string dimensions = null;
				double totalLength = 0;
				double max_X = double.MinValue;
				double max_Y = double.MinValue;
				double min_X = double.MaxValue;
				double min_Y = double.MaxValue;
				scaleFactor = 50;
				for (count = 0; count <= Coords.Length - 1; count += 2)
				{
					Coords[i] = Coords[i];
					Coords[i + 1] = Coords[i + 1];

					if (max_X < Coords[i])
					{
						max_X = Coords[i];
					}
					if (max_Y < Coords[i + 1])
					{
						max_Y = Coords[i + 1];
					}
					if (min_X > Coords[i])
					{
						min_X = Coords[i];
					}
					if (min_Y > Coords[i + 1])
					{
						min_Y = Coords[i + 1];
					}
					i += 2;
				}
				count = 0;
				i = 0;
				double length = 0;
				for (count = 0; count <= Coords.Length - 3; count += 2)
				{
					totalLength += Math.Round(MathFunctions.GetDistTwoPts2D(new double[] {Coords[count], Coords[count + 1]}, new double[] {Coords[count + 2], Coords[count + 3]}), 2);
					// Crank types, matched by exact case-sensitive string, list legs back to
					// front. At count 0 it reads the last leg, Coords.Length-4 to Coords.Length-1,
					// and at count 2 the one before it. The total is unaffected.
					if ((BarType == "Left Crank" | BarType == "Front Crank"))
					{
						length = Math.Round(MathFunctions.GetDistTwoPts2D(new double[] {Coords[Coords.Length - (count + 4)], Coords[Coords.Length - (count + 3)]}, new double[] {Coords[Coords.Length - (count + 2)], Coords[Coords.Length - (count + 1)]}), 2) * 1000;
						dimensions = dimensions + length.ToString() + "; ";
					}
					else
					{
						// Each leg is rounded to 2 decimals and then multiplied, so a 2.5 leg
						// gives "2500; ".
						length = Math.Round(MathFunctions.GetDistTwoPts2D(new double[] {Coords[count], Coords[count + 1]}, new double[] {Coords[count + 2], Coords[count + 3]}), 2) * 1000;
						dimensions = dimensions + length.ToString() + "; ";
					}
				}
				dimensions = dimensions + (totalLength * 1000).ToString(" [Total: 000]");
				// A shape wider than tall uses 400/MaxPanelLenght, so a leg of MaxPanelLenght
				// spans the 400-wide canvas. Otherwise the height is scaled to 100: a shape 0.3
				// wide and 0.5 tall gets 200 and a canvas height of 106.
				scaleFactor = (!((max_X - min_X) <= (max_Y - min_Y)) ? (400 / MaxPanelLenght) : (100 / (max_Y - min_Y)));
				// Coords is not replaced here, so the caller's own array is overwritten with
				// canvas coordinates, with a 2-unit margin instead of 3.
				for (count = 0; count <= Coords.Length - 1; count += 2)
				{
					Coords[count] = (Coords[count] - min_X) * scaleFactor + 2;
					Coords[count + 1] = -(Coords[count + 1] - max_Y) * scaleFactor + 2;
				}
				BBSData[6] = (totalLength * NrOfBars * Math.Round((2.466150233067988d * Math.Pow((BarDia / 10), 2)) / 4, 2)).ToString("#,#0.000");
				canvasWidth = 400;
				canvasHeight = Math.Ceiling((scaleFactor * (max_Y - min_Y)) + 6);
				canvasHeight = ((canvasHeight < 15) ? 15 : canvasHeight);
				CanvasCount += 1;
				BBSData[7] = "<canvas id='BBS" + CanvasCount.ToString("_0000") + "' width='" + canvasWidth + "' height='" + canvasHeight + "'></canvas>";
				BBSData[8] = dimensions;
				HTMLUtil.HTMLRow(BBSData);
				HTMLUtil.HTMLBarShape("BBS" + CanvasCount.ToString("_0000"), Coords);
			}
			catch (Exception ex)
			{
				ErrorSystem.TraceService((("Error Message : " + ex.Message) + (", Method Name : " + MethodInfo.GetCurrentMethod().Name + ", Time : " + System.DateTime.Now)));
			}
		}

		/// <summary>
		/// Works like BBSBeams, but the zoom is keyed to active Column PLINE rows with a 100 base,
		/// and there is no PreCellData blanking. Cell 6 starts empty and then gets the computed
		/// value.
		/// </summary>
		public static void BBSColumnBars(string BeamFloor, string MemberNr, string MemberID, string BarType, double BarDia, int NrOfBars, double[] Coords, string Length, string Breadth, string Depth, int extraScale)
		{
			try
			{
				string[] BBSData = new string[] {BeamFloor, MemberNr, MemberID, BarType, Convert.ToString(BarDia), Convert.ToString(NrOfBars), "", "", "", ""};
				double scaleFactor = 0;
				int count = 0;
				int i = 0;
				double canvasWidth = 0;
				double canvasHeight = 0;
				string dimensions = null;
				double totalLength = 0;
				double max_X = double.MinValue;
				double max_Y = double.MinValue;
				double min_X = double.MaxValue;
				double min_Y = double.MaxValue;
				double BeamWidth = 0;
				foreach (BuildingDBase.PLINERow dr in ProESTMDI.ME.dsbuildingDBase.PLINE.Select("Cat='Column' AND ACT=1"))
				{
					if (BeamWidth < dr.L)
					{
						BeamWidth = dr.L;
					}
				}
				BeamWidth = Math.Ceiling(BeamWidth * 1.15d);
				scaleFactor = 50;
				for (count = 0; count <= Coords.Length - 1; count += 2)
				{
					Coords[i] = Coords[i];
					Coords[i + 1] = Coords[i + 1];

					if (max_X < Coords[i])
					{
						max_X = Coords[i];
					}
					if (max_Y < Coords[i + 1])
					{
						max_Y = Coords[i + 1];
					}
					if (min_X > Coords[i])
					{
						min_X = Coords[i];
					}
					if (min_Y > Coords[i + 1])
					{
						min_Y = Coords[i + 1];
					}
					i += 2;
				}
				count = 0;
				i = 0;
				double deg1 = 0;
				double deg2 = 0;
				double length = 0;
				for (count = 0; count <= Coords.Length - 3; count += 2)
				{
					if (count != Coords.Length - 4)
					{
						deg1 = MathFunctions.GetAngleinDegreesOfLine2D(new double[] {Coords[count], Coords[count + 1]}, new double[] {Coords[count + 2], Coords[count + 3]});
						deg2 = MathFunctions.GetAngleinDegreesOfLine2D(new double[] {Coords[count + 2], Coords[count + 3]}, new double[] {Coords[count + 4], Coords[count + 5]});
					}
					totalLength += Math.Round(MathFunctions.GetDistTwoPts2D(new double[] {Coords[count], Coords[count + 1]}, new double[] {Coords[count + 2], Coords[count + 3]}), 2);
					length += Math.Round(MathFunctions.GetDistTwoPts2D(new double[] {Coords[count], Coords[count + 1]}, new double[] {Coords[count + 2], Coords[count + 3]}), 2);
					if ((deg1 != deg2 | count == Coords.Length - 4))
					{
						dimensions = dimensions + (length * 1000).ToString() + "; ";
						length = 0;
					}
				}
				dimensions = dimensions + (totalLength * 1000).ToString(" [Total: 000]");
				// A longest L of 2.6 pads to 2.99, then 3, giving ceiling(33.34) = 34 ×
				// extraScale.
				scaleFactor = Math.Ceiling((100 / BeamWidth)) * extraScale;
				Coords = AutoCADUtil.RoundVertices(Coords, BarDia);
				for (count = 0; count <= Coords.Length - 1; count += 2)
				{
					Coords[count] = (Coords[count] - min_X) * scaleFactor + 3;
					Coords[count + 1] = -(Coords[count + 1] - max_Y) * scaleFactor + 3;
				}
				BBSData[6] = (totalLength * NrOfBars * Math.Round((2.466150233067988d * Math.Pow((BarDia / 10), 2)) / 4, 2)).ToString("#,#0.000");
				canvasWidth = 500;
				canvasHeight = Math.Ceiling((scaleFactor * (max_Y - min_Y)) + 6);
				canvasHeight = ((canvasHeight < 15) ? 15 : canvasHeight);
				CanvasCount += 1;
				BBSData[7] = "<canvas id='BBS" + CanvasCount.ToString("_0000") + "' width='" + canvasWidth + "' height='" + canvasHeight + "'></canvas>";
				if ((Length != "L=" | Breadth != "B=" | Depth != "D="))
				{
					// Unlike BBSBeams, a newline comes before L, so the size text starts on its
					// own line.
					BBSData[8] = (Environment.NewLine + Length + Environment.NewLine + Breadth + Environment.NewLine + Depth);
				}
				else
				{
					BBSData[8] = "";
				}
				BBSData[9] = dimensions;
				HTMLUtil.HTMLRow(BBSData);
				HTMLUtil.HTMLBarShape("BBS" + CanvasCount.ToString("_0000"), Coords);
			}
			catch (Exception ex)
			{
				ErrorSystem.TraceService((("Error Message : " + ex.Message) + (", Method Name : " + MethodInfo.GetCurrentMethod().Name + ", Time : " + System.DateTime.Now)));
			}
		}
		/// <summary>
		/// Works like BBSBars, with the zoom keyed to StairCase LINE rows, a 200 base and a
		/// 325-wide canvas.
		/// </summary>
		public static void BBSStairCaseBars(string StairCaseFloor, string Member, string BarMark, string BarTypeAndMark, double BarDia, int NrOfBars, double[] Coords, int extraScale)
		{
			try
			{
				// BarTypeAndMark fills cell 2 and BarMark cell 3, the reverse of their parameter
				// order, so blanking compares BarTypeAndMark.
				string[] BBSData = new string[] {StairCaseFloor, Member, BarTypeAndMark, BarMark, Convert.ToString(BarDia), Convert.ToString(NrOfBars), "0", "", ""};
				double scaleFactor = 0;
				int count = 0;
				int i = 0;
				double canvasWidth = 0;
				double canvasHeight = 0;
				string dimensions = null;
				double totalLength = 0;
				double max_X = double.MinValue;
				double max_Y = double.MinValue;
				double min_X = double.MaxValue;
				double min_Y = double.MaxValue;
				double BeamWidth = 0;
				foreach (BuildingDBase.LINERow dr in ProESTMDI.ME.dsbuildingDBase.LINE.Select("Cat='StairCase' AND ACT=1"))
				{
					if (BeamWidth < dr.L)
					{
						BeamWidth = dr.L;
					}
				}
				BeamWidth = Math.Ceiling(BeamWidth * 1.15d);
				scaleFactor = 50;
				for (count = 0; count <= Coords.Length - 1; count += 2)
				{
					Coords[i] = Coords[i];
					Coords[i + 1] = Coords[i + 1];

					if (max_X < Coords[i])
					{
						max_X = Coords[i];
					}
					if (max_Y < Coords[i + 1])
					{
						max_Y = Coords[i + 1];
					}
					if (min_X > Coords[i])
					{
						min_X = Coords[i];
					}
					if (min_Y > Coords[i + 1])
					{
						min_Y = Coords[i + 1];
					}
					i += 2;
				}
				count = 0;
				i = 0;
				double deg1 = 0;
				double deg2 = 0;
				double length = 0;
				for (count = 0; count <= Coords.Length - 3; count += 2)
				{
					if (count != Coords.Length - 4)
					{
						deg1 = MathFunctions.GetAngleinDegreesOfLine2D(new double[] {Coords[count], Coords[count + 1]}, new double[] {Coords[count + 2], Coords[count + 3]});
						deg2 = MathFunctions.GetAngleinDegreesOfLine2D(new double[] {Coords[count + 2], Coords[count + 3]}, new double[] {Coords[count + 4], Coords[count + 5]});
					}
					totalLength += Math.Round(MathFunctions.GetDistTwoPts2D(new double[] {Coords[count], Coords[count + 1]}, new double[] {Coords[count + 2], Coords[count + 3]}), 2);
					length += Math.Round(MathFunctions.GetDistTwoPts2D(new double[] {Coords[count], Coords[count + 1]}, new double[] {Coords[count + 2], Coords[count + 3]}), 2);
					if ((deg1 != deg2 | count == Coords.Length - 4))
					{
						dimensions = dimensions + (length * 1000).ToString() + "; ";
						length = 0;
					}
				}
				dimensions = dimensions + (totalLength * 1000).ToString(" [Total: 000]");
				// A padded width of 2 gives ceiling(100) × extraScale.
				scaleFactor = Math.Ceiling((200 / BeamWidth)) * extraScale;
				Coords = AutoCADUtil.RoundVertices(Coords, BarDia);
				for (count = 0; count <= Coords.Length - 1; count += 2)
				{
					Coords[count] = (Coords[count] - min_X) * scaleFactor + 3;
					Coords[count + 1] = -(Coords[count + 1] - max_Y) * scaleFactor + 3;
				}
				BBSData[6] = (totalLength * NrOfBars * Math.Round((2.466150233067988d * Math.Pow((BarDia / 10), 2)) / 4, 2)).ToString("#,#0.000");
				canvasWidth = 325;
				canvasHeight = Math.Ceiling((scaleFactor * (max_Y - min_Y)) + 6);
				canvasHeight = ((canvasHeight < 15) ? 15 : canvasHeight);
				CanvasCount += 1;
				BBSData[7] = "<canvas id='BBS" + CanvasCount.ToString("_0000") + "' width='" + canvasWidth + "' height='" + canvasHeight + "'></canvas>";
				BBSData[8] = dimensions;
				string str1 = BBSData[0];
				string str2 = BBSData[1];
				string str3 = BBSData[2];
				// PreCellData is shared with BBSBars and BBSBeams, so a staircase row is compared
				// with whatever row any of them produced last.
				if ((!(PreCellData == null)))
				{
					if ((PreCellData[0] == BBSData[0]))
					{
						str1 = "";
					}
					if ((PreCellData[1] == BBSData[1]))
					{
						str2 = "";
					}
					if ((PreCellData[2] == BBSData[2]))
					{
						str3 = "";
					}
				}
				PreCellData = ((string[])(BBSData.Clone()));
				BBSData[0] = str1;
				BBSData[1] = str2;
				BBSData[2] = str3;
				HTMLUtil.HTMLRow(BBSData);
				HTMLUtil.HTMLBarShape("BBS" + CanvasCount.ToString("_0000"), Coords);
			}
			catch (Exception ex)
			{
				ErrorSystem.TraceService((("Error Message : " + ex.Message) + (", Method Name : " + MethodInfo.GetCurrentMethod().Name + ", Time : " + System.DateTime.Now)));
			}
		}

		/// <summary>
		/// Footing rows have eight cells and no floor column: member, type, diameter, mark and
		/// count, then the computed value in cell 5, the canvas in 6 and the dimensions in 7.
		/// </summary>
		public static void BBSFootingBars(string MemberNr, string BarType, double BarDia, string BarMark, int NrOfBars, double[] Coords, int extraScale)
		{
			try
			{
				string[] BBSData = new string[] {MemberNr, BarType, Convert.ToString(BarDia), BarMark, Convert.ToString(NrOfBars), "0", "", ""};
				double scaleFactor = 0;
				int count = 0;
				int i = 0;
				double canvasWidth = 0;
				double canvasHeight = 0;
				string dimensions = null;
				double totalLength = 0;
				double max_X = double.MinValue;
				double max_Y = double.MinValue;
				double min_X = double.MaxValue;
				double min_Y = double.MaxValue;
				// Starting at 0.6 keeps a floor on the width. With no longer footing rows it pads
				// to ceiling(0.69) = 1, giving a scale of 100 × extraScale.
				double BeamWidth = 0.6;
				foreach (BuildingDBase.PLINERow dr in ProESTMDI.ME.dsbuildingDBase.PLINE.Select("Cat='Footing' AND ACT=1"))
				{
					if (BeamWidth < dr.L)
					{
						BeamWidth = dr.L;
					}
				}
				BeamWidth = Math.Ceiling(BeamWidth * 1.15d);
				scaleFactor = 50;
				for (count = 0; count <= Coords.Length - 1; count += 2)
				{
					Coords[i] = Coords[i];
					Coords[i + 1] = Coords[i + 1];

					if (max_X < Coords[i])
					{
						max_X = Coords[i];
					}
					if (max_Y < Coords[i + 1])
					{
						max_Y = Coords[i + 1];
					}
					if (min_X > Coords[i])
					{
						min_X = Coords[i];
					}
					if (min_Y > Coords[i + 1])
					{
						min_Y = Coords[i + 1];
					}
					i += 2;
				}
				count = 0;
				i = 0;
				double deg1 = 0;
				double deg2 = 0;
				double length = 0;
				for (count = 0; count <= Coords.Length - 3; count += 2)
				{
					if (count != Coords.Length - 4)
					{
						deg1 = MathFunctions.GetAngleinDegreesOfLine2D(new double[] {Coords[count], Coords[count + 1]}, new double[] {Coords[count + 2], Coords[count + 3]});
						deg2 = MathFunctions.GetAngleinDegreesOfLine2D(new double[] {Coords[count + 2], Coords[count + 3]}, new double[] {Coords[count + 4], Coords[count + 5]});
					}
					totalLength += Math.Round(MathFunctions.GetDistTwoPts2D(new double[] {Coords[count], Coords[count + 1]}, new double[] {Coords[count + 2], Coords[count + 3]}), 2);
					length += Math.Round(MathFunctions.GetDistTwoPts2D(new double[] {Coords[count], Coords[count + 1]}, new double[] {Coords[count + 2], Coords[count + 3]}), 2);
					if ((deg1 != deg2 | count == Coords.Length - 4))
					{
						dimensions = dimensions + (length * 1000).ToString() + "; ";
						length = 0;
					}
				}
				dimensions = dimensions + (totalLength * 1000).ToString(" [Total: 000]");
				scaleFactor = Math.Ceiling((100 / BeamWidth)) * extraScale;
				Coords = AutoCADUtil.RoundVertices(Coords, BarDia);
				for (count = 0; count <= Coords.Length - 1; count += 2)
				{
					Coords[count] = (Coords[count] - min_X) * scaleFactor + 3;
					Coords[count + 1] = -(Coords[count + 1] - max_Y) * scaleFactor + 3;
				}
				// The computed value sits one cell earlier than in the other methods because the
				// row has no floor cell.
				BBSData[5] = (totalLength * NrOfBars * Math.Round((2.466150233067988d * Math.Pow((BarDia / 10), 2)) / 4, 2)).ToString("#,#0.000");
				canvasWidth = 500;
				canvasHeight = Math.Ceiling((scaleFactor * (max_Y - min_Y)) + 6);
				canvasHeight = ((canvasHeight < 15) ? 15 : canvasHeight);
				CanvasCount += 1;
				BBSData[6] = "<canvas id='BBS" + CanvasCount.ToString("_0000") + "' width='" + canvasWidth + "' height='" + canvasHeight + "'></canvas>";
				BBSData[7] = dimensions;
				HTMLUtil.HTMLRow(BBSData);
				HTMLUtil.HTMLBarShape("BBS" + CanvasCount.ToString("_0000"), Coords);
			}
			catch (Exception ex)
			{
				// Failures are logged and swallowed as in the other methods, and no row is written
				// if the failure comes before HTMLRow.
				ErrorSystem.TraceService((("Error Message : " + ex.Message) + (", Method Name : " + MethodInfo.GetCurrentMethod().Name + ", Time : " + System.DateTime.Now)));
			}
		}
	}
}
