/*
 * Writes an HTML design report for one isolated rectangular slab panel and returns whether the
 * design ran. DesignSlabIsolated reads the first rows of the rebar-option tables and derives the
 * gross and effective depth from the short span. The SlabType argument then picks which report
 * sections run. WriteSlabLoadsHTML and WriteSlabCoeficientsHTML fill out and ref values, which
 * WriteSlabMomentsHTML turns into six factored moments. WriteSlabFinalSteelandSpacingHTML compares
 * those moments with the minimum-steel moment of resistance. SectionProperties, DrawEndConditions
 * and Max are helpers: a footing section table, red edge lines on a canvas, and the largest array
 * element.
 */
#region REgion AutoCAD Utilitites

using System;
using System.Windows.Forms;
using VBRuntime = Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;


using MelnoNix;

using Autodesk.AutoCAD;
using Autodesk.AutoCAD.Interop;


namespace MelnoNix
{ 
	public partial class AutoCADUtil
	{
		/// <summary>
		/// Writes a section-properties table. Cover, bar diameters and Dg arrive in metres and are
		/// shown in mm (×1000), with Dg also shown in cm (×100); Lx and Ly stay in metres.
		/// </summary>
		private static 
		void SectionProperties(double coverMain, double X_bar, double Y_bar, double Pg, double Mx, 
			double My, double Lx, double Ly, double Dg, double D)
		{        
			HTMLUtil.WriteHTMLHeaderRow("SECTION PROPERTIES", "blue");
		 
			HTMLUtil.WriteHTMLRow("CoverMain", "", "dc", Convert.ToString(coverMain*1000), " mm", "");
			HTMLUtil.WriteHTMLRow("Main Bar Dia along XX", "", "X_bar", Convert.ToString(X_bar*1000), " mm", "");
			HTMLUtil.WriteHTMLRow("Main Bar Dia along YY", "", "Y_bar", Convert.ToString(Y_bar*1000), " mm", "");
			HTMLUtil.WriteHTMLRow("Footing Length-X", "", "Lx", Convert.ToString(Lx), "m", "XX Direction");
			HTMLUtil.WriteHTMLRow("Footing Length-Y", "", "Ly", Convert.ToString(Ly), "m", "YY Direction");

			HTMLUtil.WriteHTMLRow("Overall Footing Thickness", "", "Dg", Convert.ToString(Dg*1000), "mm",
				"In cm " + Convert.ToString(Dg*100) + " cm");
			// The formula text is assembled from Dg, cover and X_bar, but the value shown is the D
			// argument as passed; it is not recomputed here.
			HTMLUtil.WriteHTMLRow("Effective Depth", "="+ Dg*1000 + "-" + coverMain*1000 + "-"  + X_bar*1000 + "/" +2, "D", 
				Convert.ToString(D*1000), " mm", "");
			HTMLUtil.WriteHTMLHeaderRow(" ", "");
		    HTMLUtil.WriteHTMLRow("Axial Load", "", "Pu", Convert.ToString(Pg), "kN", "Increased by 10% to arrive at design load");
			HTMLUtil.WriteHTMLRow("Moment about XX-axis", "", "Mx", Convert.ToString(Mx), "kN-m", "");
			HTMLUtil.WriteHTMLRow("Moment about YY-axis", "", "My", Convert.ToString(My), "kN-m", "");
		}

		/// <summary>
		/// Starts from Values[0] and compares each later element against the running maximum. For
		/// example, {3, 7, 5} returns 7 and a one-element array returns its only element. An empty
		/// array throws IndexOutOfRangeException on the first read.
		/// </summary>
		private static double Max(double[] Values)
		{
			int i;
			double ret = Values[0];
			// i runs to Length-2 so that Values[i + 1] covers indices 1 through Length-1 without
			// reading past the end.
			for (i = 0; i < Values.LongLength - 1; i++)
			{
				if (Values[i + 1] > ret)
				{
					ret = Values[i + 1];
				}
			}
			return ret;
		}

		/// <summary>
		/// When IsLRShort is false the drawing width is Lx*DSF and its height Ly*DSF; when true the
		/// two swap. Each continuous edge gets a 1-unit red line set 2 units inside that edge. For
		/// example, with Lx=3, Ly=4, DSF=50 and IsLRShort false, the left line runs at x=2 from y=0
		/// to 200 and the right line at x=148.
		/// </summary>
		private static void DrawEndConditions(bool IsLRShort, string Canvas, double DSF, double Lx, double Ly,
			bool IsShortLeftEdgeContinuous, bool IsShortRightEdgeContinuous, bool IsLongBackEdgeContinuous,
			bool IsLongFrontEdgeContinuous)
		{
			if (IsShortLeftEdgeContinuous)
			{
				HTMLUtil.HTMLLineOrds(Canvas, 2, 0, 2, ((IsLRShort == false) ? (Ly * DSF) : (Lx * DSF)), 1, "#ff0000");
			}

			if (IsShortRightEdgeContinuous)
			{
				HTMLUtil.HTMLLineOrds(Canvas, ((IsLRShort == false) ? (Lx * DSF) : (Ly * DSF)) - 2, 0,
					((IsLRShort == false) ? (Lx * DSF) : (Ly * DSF)) - 2,
					((IsLRShort == false) ? (Ly * DSF) : (Lx * DSF)), 1, "#ff0000");
			}

			if (IsLongBackEdgeContinuous)
			{
				HTMLUtil.HTMLLineOrds(Canvas, 0, 2, ((IsLRShort == false) ? (Lx * DSF) : (Ly * DSF)), 2, 1, "#ff0000");
			}

			if (IsLongFrontEdgeContinuous)
			{
				HTMLUtil.HTMLLineOrds(Canvas, 0, ((IsLRShort == false) ? (Ly * DSF) : (Lx * DSF)) - 2,
					((IsLRShort == false) ? (Lx * DSF) : (Ly * DSF)),
					((IsLRShort == false) ? (Ly * DSF) : (Lx * DSF)) - 2, 1, "#ff0000");
			}
		}

		#region Design Slab - Isolated
		/// <summary>
		/// Designs a Simply Supported Rectangular Slab
		/// </summary>
		/// <param name="drSlabPitRow">Opens a Refrence to Slab Pits Table </param> 
		/// <returns>A boolean value showing whether code has executed correctly or not</returns> 
		public static bool DesignSlabIsolated(BuildingDBase.SlabPitsRow drSlabPitRow, SlabType slabtype)
		{
			// The catch only rethrows, so any exception reaches the caller. The method returns
			// false only when the bar-diameter check fails; otherwise it returns true once the
			// chosen sections are written.
			try
			{
				// Only the first row of SlabSpec and of General is used, so each table must hold
				// at least one row or the indexer throws.
				var SlbSpec = ProESTMDI.ME.dsReBarOptions.SlabSpec[0];
				var DSFG = ProESTMDI.ME.dsReBarOptions.General[0];

				//General Parameters
				double fy = DSFG.GrdSteel;
				double fs = DSFG.MSFS;
				double Es = DSFG.YM;
				double LL = DSFG.LiveLoad;
				double DensityOfSteel = DSFG.Density;
				double fck = DSFG.GrdConc;
				double fc = DSFG.MSFC;
				double Ec = 5000 * (Math.Sqrt(fck));        //Elastic Modulus of Concrete



				//Slab Parameters
				double MinBarDia = Convert.ToDouble(SlbSpec.MinBarDia);
				// Design strip width in mm; every steel area and spacing below is per 1000 mm
				// width.
				double B = 1000;
				double SBD, LBD;   //Short Span Bar Dia, Long Span Bar Dia
				double MaxBarSpacing = Convert.ToDouble(SlbSpec.MBMaxSp);
				//Principal Bar->Bars on short span layed first
				double cover = Convert.ToDouble(SlbSpec.MinCover);
				// Rounding step for bar spacing: the computed spacing is rounded to a whole
				// multiple of this value.
				double Lambda = Convert.ToDouble(SlbSpec.SpacingLeaseCount);
				double minMR = 0;
				double ptMin = 0;
				double ptProvided = 0;
				double Sw = 0, SlabLL = 0, FF = 0;

				double gf = 50;

				double Mx = 0; double My = 0; double Mx1 = 0; double Mx2 = 0; double My1 = 0; double My2 = 0;

				// Eight-slot array handed to WriteSlabCoeficientsHTML, which receives it by
				// reference.
				double[] M = new double[8];

				string str = "";
				string strCoef;

				double Lx = drSlabPitRow.Lx;
				double Ly = drSlabPitRow.Ly;

				//Main Bar Dia is set and Effective depth is Calculated
				SBD = Convert.ToDouble(SlbSpec.SSBD);     //Set to Default before calculating effective depth
				LBD = Convert.ToDouble(SlbSpec.LSBD);     //Set to Default before calculating effective depth

				// The estimated depth is scaled by 1000 and rounded to a whole number, so from
				// here on EstD is in mm.
				double EstD = Math.Round(( HTMLUtil.EstimatedDepthOfSlab(Lx, "", false, false, false) * 1000), 0);

				// Rounds to the nearest 10 mm using Math.Round's default round-half-to-even. For
				// example, EstD=100, SBD=10 and cover=20 give (100+5+20)/10 = 12.5, which rounds
				// to 12, so Dg = 120.
				double Dg = Math.Round((EstD + SBD / 2 + cover) / 10, 0) * 10;
				var rowGeometry = ProESTMDI.ME.dsReBarOptions.GeometrySpec[0];
				// SlabMinD and SlabMaxD are in metres and are ×1000 before comparison. After
				// clamping, EstD is back-computed from the clamped Dg. For example, SlabMinD 0.125
				// gives Dg=125 and EstD = Round((125-5-20)/10)*10 = 100.
				if ((Dg) < (rowGeometry.SlabMinD * 1000) )
				{
					Dg = rowGeometry.SlabMinD * 1000 ; 
					EstD = Math.Round((Dg - SBD / 2 - cover) / 10 , 0)*10;
				}
				else if ((Dg) > (rowGeometry.SlabMaxD * 1000))
				{
					Dg = rowGeometry.SlabMaxD * 1000; 
					EstD = Math.Round((Dg - SBD / 2 - cover) / 10, 0) * 10;
				}

				// Rejects a short-span bar thicker than Dg/8 before any report row is written; for
				// example, Dg=120 allows at most 15 mm.
				if (SBD > Dg / 8)
				{
					PEWizard.wMsgBox("This can not be More than 1/8 of the Gross Thickness of the Slab as Per cl 26.5.22 of IS 456-2000");
					return false;
				}

				HTMLUtil.WriteHTMLTitleRow("DESIGN OF SLAB (Panel Reference: " + drSlabPitRow.SPN + ")");

				// Only SlabType.All writes the material parameters and spec rows; every type still
				// gets the two span rows below.
				if (slabtype == SlabType.All)
				{
					HTMLUtil.DesignParameters(LL, fs, fc, Es, Ec, fck, fy, DensityOfSteel);
				}

				HTMLUtil.WriteHTMLHeaderBoldRow("Member Sizes", "blue");
				if (slabtype == SlabType.All)
				{
					HTMLUtil.WriteHTMLRow("Minimum Bar Dia", "", "Min Dia", MinBarDia.ToString(), "mm", "From Specifications");

					HTMLUtil.WriteHTMLRow("Maximum Spacing", "", "Max Spacing", MaxBarSpacing.ToString(), "mm", "From Specifications");

					HTMLUtil.WriteHTMLRow("Main Bar Dia Proposed (Lx)", "", "Lx Dia", SBD.ToString(), "mm", "User specified");
					HTMLUtil.WriteHTMLRow("Main Bar Dia Proposed (Ly)", "", "Ly Dia", LBD.ToString(), "mm", "User specified");

					HTMLUtil.WriteHTMLRow("Clear Cover", "", "Cover", cover.ToString(), "mm", "From Specifications");
				}
				HTMLUtil.WriteHTMLRow("Short Span Length", "", "Lx", Math.Round(Lx, 2).ToString(), "m", "From Drawing");
				HTMLUtil.WriteHTMLRow("Long Span Length", "", "Ly", Math.Round(Ly, 2).ToString(), "m", "From Drawing");

				if (slabtype == SlabType.All)
				{
					HTMLUtil.WriteHTMLHeaderBoldRow("Depth Management", "blue");
					HTMLUtil.WriteHTMLRow("Estimated Effective Depth", "=" + Lx + "/32", "D(Estd)", Math.Round(EstD, 0).ToString(), "mm", "For Two Way - Supported: Lx/32");
					str = "=Round((" + Math.Round(EstD, 2) + " + " + SBD + " / 2 + " + cover + ") / 10, 0) * 10";
					HTMLUtil.WriteHTMLRow("Gross Depth of Slab", str, "Dg", Dg.ToString(), "mm", "Round((D + MainBarDia / 2 + Clear Cover) / 10, 0) * 10");

					str = "= " + Dg + " - " + SBD + " / 2 - " + cover;
					HTMLUtil.WriteHTMLRow("Effective Depth", str, "D", Math.Round(EstD, 2).ToString(), "mm", "D = Dg - MainBarDia / 2 - Clear Cover");

				}

				// Loads and All write the load section here and fill Sw, SlabLL and FF, which the
				// moment step needs.
				if ((slabtype == SlabType.Loads) || (slabtype == SlabType.All))
				{
					//Calculate Loads
					WriteSlabLoadsHTML(drSlabPitRow, DensityOfSteel, Dg, out Sw, out SlabLL, out FF, true);
				}

				HTMLUtil.WriteHTMLHeaderBoldRow("Slab End Conditions", "blue");

				//Get Edge Conditions
				string sL = ((drSlabPitRow.LeftSlabPits.Length > 0) ? (drSlabPitRow.LeftSlabPits[0].SPN.ToString()) : "None ");
				string sR = ((drSlabPitRow.RightSlabPits.Length > 0) ? (drSlabPitRow.RightSlabPits[0].SPN.ToString()) : "None ");
				string sB = ((drSlabPitRow.BackSlabPits.Length > 0) ? (drSlabPitRow.BackSlabPits[0].SPN.ToString()) : "None ");
				string sF = ((drSlabPitRow.FrontSlabPits.Length > 0) ? (drSlabPitRow.FrontSlabPits[0].SPN.ToString()) : "None ");


				HTMLUtil.WriteHTMLRow("Left, Right, Back and Front", "", "", "", "", "Left: " + sL + "; Right: " + sR + "; Back: " + sB + "; Front:  " + sF);

				// The coefficients start at zero and stay zero for types that never call
				// WriteSlabCoeficientsHTML, such as Loads.
				double aXMf = 0, aX1Mf = 0, aX2Mf = 0;
				double aYMf = 0, aY1Mf = 0, aY2Mf = 0;

				double WLf;

				// Coefficients recomputes the loads with writing off, so only the coefficient
				// section shows while Sw, SlabLL and FF are still filled.
				if (slabtype == SlabType.Coefficients)
				{
					WriteSlabLoadsHTML(drSlabPitRow, DensityOfSteel, Dg, out Sw, out SlabLL, out FF, false);
					WriteSlabCoeficientsHTML(drSlabPitRow, ref aXMf, ref aX1Mf, ref aX2Mf, ref aYMf, ref aY1Mf, ref aY2Mf, gf, Lx, Ly, Dg, M, out strCoef, true);
				}
				else if (slabtype == SlabType.All)
				{
					WriteSlabCoeficientsHTML(drSlabPitRow, ref aXMf, ref aX1Mf, ref aX2Mf, ref aYMf, ref aY1Mf, ref aY2Mf, gf, Lx, Ly, Dg, M, out strCoef, true);
				}

				// Moments runs the whole load-to-moment chain itself, while All relies on loads
				// and coefficients already filled above. Calling the moment step without them
				// would use zero coefficients.
				if (slabtype == SlabType.Moments)
				{
					WriteSlabLoadsHTML(drSlabPitRow, DensityOfSteel, Dg, out Sw, out SlabLL, out FF, true);
					WriteSlabCoeficientsHTML(drSlabPitRow, ref aXMf, ref aX1Mf, ref aX2Mf, ref aYMf, ref aY1Mf, ref aY2Mf, gf, Lx, Ly, Dg, M, out strCoef, true);
					// str is passed in as the formula text but is reassigned inside before each
					// row, so its incoming value does not appear in the report.
					WriteSlabMomentsHTML(drSlabPitRow, LL, aXMf, aX1Mf, aX2Mf, aYMf, aY1Mf, aY2Mf, str, Sw, SlabLL, FF, Lx, out Mx, out My, out Mx1, out Mx2, out My1, out My2, out WLf, true);
				}
				else if (slabtype == SlabType.All)
				{
					WriteSlabMomentsHTML(drSlabPitRow, LL, aXMf, aX1Mf, aX2Mf, aYMf, aY1Mf, aY2Mf, str, Sw, SlabLL, FF, Lx, out Mx, out My, out Mx1, out Mx2, out My1, out My2, out WLf, true);
				}

				if (slabtype == SlabType.All)
				{
					//Calculate ptmin to Viewers - Send One of the Bending Moments to the UI
					HTMLUtil.WriteHTMLHeaderBoldRow("Stress block Parameters for the Estimated eff Depth", "blue");

					double Kay1 = 0, Kay2 = 0, Kay3 = 0, Z;
					// ptMin here comes from the minimum bar diameter and maximum spacing. The
					// Spacing branch below uses HTMLUtil.ptMin instead.
					ptMin = HTMLUtil.ptMinFromDiaAndSpacing(fy, B, EstD, MinBarDia, MaxBarSpacing, true);
					Z = HTMLUtil.KayTwo(fy, fs, Es, fck, fc, B, EstD, ref Kay1, ref Kay2, ref Kay3, true);
					// Mx is in kN-m and ×10⁶ gives N-mm, to match B and EstD in mm.
					double Ast = HTMLUtil.SteelAreaForGivenEmmuSinglyReinforced(ptMin, Mx * Math.Pow(10, 6), fy, fs, Es, fck, fc, B, EstD, true);
					// Atan(1) is π/4, so π/4·SBD² is one bar's area and B divided by the bar count
					// is the spacing. For example, Ast=400 and SBD=10 give 78.54 mm² per bar, 5.09
					// bars and 196.3 mm; with Lambda=50 that is 3.93, which rounds to 4, giving
					// 200 mm.
					double pt = Math.Round(B / (Ast / (Math.Atan(1) * Math.Pow(SBD, 2))) / Lambda, 0) * Lambda;
					// Dividing by 10⁶ turns N-mm back into kN-m so that minMR compares directly
					// with the moments.
					minMR = HTMLUtil.EmmuSteel(fy, fs, Es, fck, fc, B, EstD, ptMin, Kay3, Z) / Math.Pow(10, 6);

					str = "= " + B + "*(" + EstD + " ^ 2) * ((" + fy + "/" + fs + " ) * (" + System.Math.Round(ptMin, 3) + "/" + 100 + " ) * (" + 1 + "-(" + Math.Round(Z, 3) + " * (" + fy + "/" + fs + ") / (" + Math.Round(Kay3, 3) + " * " + fck + ") * (" + Math.Round(ptMin, 3) + "/" + 100 + ")))) /10 ^ 6";
					HTMLUtil.WriteHTMLRow("MR Produced by Min Steel %", str, "Min-MR", Math.Round(minMR, 3).ToString(), "kN-m", "B * (D&sup2;) * ((fy / gs) * (pt / 100) * (1 - (k2 * (fy / gs) / (k1 * fck) * (pt / 100))))");

					HTMLUtil.WriteHTMLRow("Min Bar Dia", " #" + MinBarDia, "Min Dia", MinBarDia.ToString(), "mm", "Minimum Dar Dia From Specifications");
					HTMLUtil.WriteHTMLRow("Max Bar Spacing", " #" + SBD + "@" + pt, "Spacing", pt.ToString(), "mm", "Round(B / (Ast / (Atan(1) * MainBarDia&sup2;)) / 50, 0) * 50");

					HTMLUtil.WriteHTMLHeaderBoldRow("No Need to Calculate MRs < this Min-MR", "green");
				}

				// Spacing rebuilds loads, coefficients and moments itself, with writing on, before
				// sizing the steel.
				if (slabtype == SlabType.Spacing)
				{
					WriteSlabLoadsHTML(drSlabPitRow, DensityOfSteel, Dg, out Sw, out SlabLL, out FF, true);
					WriteSlabCoeficientsHTML(drSlabPitRow, ref aXMf, ref aX1Mf, ref aX2Mf, ref aYMf, ref aY1Mf, ref aY2Mf, gf, Lx, Ly, Dg, M, out strCoef, true);
					WriteSlabMomentsHTML(drSlabPitRow, LL, aXMf, aX1Mf, aX2Mf, aYMf, aY1Mf, aY2Mf, str, Sw, SlabLL, FF, Lx, out Mx, out My, out Mx1, out Mx2, out My1, out My2, out WLf, true);

					double[] arx = new Double[3];
					double[] ary = new Double[3];
					// Unlike the All branch, ptMin here comes from HTMLUtil.ptMin using only fy, B
					// and EstD.
					ptMin = HTMLUtil.ptMin(fy, B, EstD);
					double ptMinf = HTMLUtil.ptMinFromDiaAndSpacing(fy, B, EstD, MinBarDia, MaxBarSpacing, false);
					double Kay1 = 0, Kay2 = 0, Kay3 = 0, Z;
					Z = HTMLUtil.KayTwo(fy, fs, Es, fck, fc, B, EstD, ref Kay1, ref Kay2, ref Kay3, true);
					minMR = HTMLUtil.EmmuSteel(fy, fs, Es, fck, fc, B, EstD, ptMin, Kay3, Z) / Math.Pow(10, 6);

					double Mmax;
					// ptProvided is still 0 here and is passed as pt.
					WriteSlabFinalSteelandSpacingHTML(fy, Es, Ec, fck, fs, fc, ptMin, ptProvided, minMR, Mx, My, Mx1, Mx2, My1, My2, arx, ary, B, EstD, cover, SBD, out Mmax);
				}
				else if (slabtype == SlabType.All)
				{
					// All reuses the ptMin and minMR computed in its stress-block section above,
					// so that block must run first.
					double[] arx = new Double[3];
					double[] ary = new Double[3];

					double Mmax;
					WriteSlabFinalSteelandSpacingHTML(fy, Es, Ec, fck, fs, fc, ptMin, ptProvided, minMR, Mx, My, Mx1, Mx2, My1, My2, arx, ary, B, EstD, cover, SBD, out Mmax);
				}
			}
			catch (Exception)
			{
				throw;
			}
			return true;
		}

		/// <summary>
		/// Copies the three X moments into arx and the three Y moments into ary; the caller must
		/// pass arrays of length 3 or more. Mmax is taken from arx only. If Mmax exceeds minMR, the
		/// depth is checked and steel is computed for Mx and for each other moment above minMR.
		/// Otherwise a single minimum-steel row is written.
		/// </summary>
		private static void WriteSlabFinalSteelandSpacingHTML(
			double fy, double Es, double Ec, double fck, double fs, double fc, double ptMin, double pt, double minMR, 
			double Mx, double My, double Mx1, double Mx2, double My1, double My2, double[] arx, double[] ary, 
			double B, double D, 
			double coverMain, double MainBarDia, out double Mmax)
		{
			double Dreq = 0; double k2 = 0;
			arx[0] = Mx;
			//1st
			arx[1] = Mx1;
			//2nd 
			arx[2] = Mx2;
			ary[0] = My;
			ary[1] = My1;
			ary[2] = My2;
			Mmax = Max(arx);
			if (Mmax > minMR)
			{
				k2 = HTMLUtil.Kay(fy, fs, Ec, Es, fck, fc, B, D, true);
				// Mmax is converted from kN-m to N-mm for the depth check, which works with B and
				// D in mm.
				Dreq = HTMLUtil.CheckForDepth(Mmax * Math.Pow(10, 6), fy, fs, Ec, Es, fck, fc, B, D, true);
				if ((Dreq) > (D))
				{
					HTMLUtil.WriteHTMLHeaderBoldRow("DESIGN FAILED AS MINUMUM DEPTH CRITERIA DOES NOT MEET", "red");
					// The gross depth in the message adds half the bar diameter and the cover to
					// Dreq; for example, Dreq 110, bar 10 and cover 20 give 135 mm.
					PEWizard.wMsgBox("Minimum Depth Required shall not be less than: " + Math.Round(Dreq + 0.5 * MainBarDia + coverMain, 0) + " mm; You may Redesign the footing accordingly");
					HTMLUtil.HTMLEndTitleWithTable();
				}
				else
				{
					HTMLUtil.WriteHTMLHeaderBoldRow("DEPTH PROVIDED IS ADEQUATE", "Green");
				}
				// The mid-span X steel is always computed once Mmax passes minMR, since Mmax comes
				// from the X moments; the other five moments are each gated by minMR.
				HTMLUtil.CalculateSteel("Steel>> mid span: Mx", Mx, fy, fs, Es, fck, fc, B, D, ptMin, MainBarDia, true);


				if (Mx1 > minMR)
				{
					HTMLUtil.CalculateSteel("Steel>> end span: Mx1", Mx1, fy, fs, Es, fck, fc, B, D, ptMin, MainBarDia, true);
				}
				if (Mx2 > minMR)
				{
					HTMLUtil.CalculateSteel("Steel>> end span: Mx2", Mx2, fy, fs, Es, fck, fc, B, D, ptMin, MainBarDia, true);
				}



				if (My > minMR)
				{
					HTMLUtil.CalculateSteel("Steel>> mid span: My", My, fy, fs, Es, fck, fc, B, D, ptMin, MainBarDia, true);
				}
				if (My1 > minMR)
				{
					HTMLUtil.CalculateSteel("Steel>> end span: My1", My1, fy, fs, Es, fck, fc, B, D, ptMin, MainBarDia, true);
				}
				if (My2 > minMR)
				{
					HTMLUtil.CalculateSteel("Steel>> end span: My2", My2, fy, fs, Es, fck, fc, B, D, ptMin, MainBarDia, true);
				}
				HTMLUtil.HTMLEndTitleWithTable();
			}
			else
			{
				PEWizard.wMsgBox("All factored moments are lower than the Moment Resistance offered with min Steel % = " + Math.Round(ptMin, 3));
				HTMLUtil.WriteHTMLRow("Min Steel = Min Percentage", ptMin.ToString(), "ptMin", ptMin.ToString(), "%", "pt = 0.12% as per IS 456 or Provided");
				HTMLUtil.HTMLEndTitleWithTable();
			}
		}

		/// <summary>
		/// Each moment is gf × coefficient × WL × Lx², and all six use the short span Lx. For
		/// example, gf=1.5, coefficient 0.062, WL=10 and Lx=4 give 1.5·0.062·10·16 = 14.88.
		/// </summary>
		private static void WriteSlabMomentsHTML(BuildingDBase.SlabPitsRow drSlabPitRow, double gf, double aY, double aY1, double aY2, double aX, double aX1, double aX2, string s, double Sw, double LL, double FF, double Lx, out double Mx, out double My, out double Mx1, out double Mx2, out double My1, out double My2, out Double WL, bool IsWrite)
		{
			bool IsLSC = false;
			// Coordinates must hold at least three values, because indices 0, 1, 2 and the last
			// element are read.
			double[] Corners = drSlabPitRow.Coordinates;
			// IsLSC is set true only when Corners[0]-Corners[2] exceeds Corners[1] minus the last
			// coordinate.
			if ((Corners[0] - Corners[2]) <= (Corners[1] - Corners[Corners.Length - 1]))
			{
				IsLSC = false;
			}
			else
			{
				IsLSC = true;
			}

			// With IsWrite false the method only fills its out values and writes no rows.
			if (IsWrite)
			{
				HTMLUtil.WriteHTMLHeaderBoldRow("Moments", "blue");
			}

			// The total load is the plain sum of the three load parts passed in.
			WL = Sw + LL + FF;

			Mx = gf * aX * WL * Math.Pow(Lx, 2);
			Mx1 = gf * aX1 * WL * Math.Pow(Lx, 2);
			Mx2 = gf * aX2 * WL * Math.Pow(Lx, 2);

			My = gf * aY * WL * Math.Pow(Lx, 2);
			My1 = gf * aY1 * WL * Math.Pow(Lx, 2);
			My2 = gf * aY2 * WL * Math.Pow(Lx, 2);

			if (IsWrite)
			{
				// s is rebuilt before each row so that each row shows its own formula with the
				// actual numbers.
				s = "=" + gf + "*" + aX + "*" + WL + "*" + "" + Lx + " ^ 2";
				HTMLUtil.WriteHTMLRow("Mid Span factored Moment along Short span", s, "Mx", Math.Round(Mx, 2).ToString(), "kN-m", "aX * WL * Lx&sup2;");

				s = "=" + gf + " * " + aY + " * " + WL + " * " + "" + Lx + " ^ 2";
				HTMLUtil.WriteHTMLRow("Mid Span factored Moment along Long span", s, "My", Math.Round(My, 2).ToString(), "kN-m", "aY * WL * Lx&sup2;");

				s = "=" + gf + " * " + aX1 + " * " + WL + " * " + "" + Lx + " ^ 2";
				HTMLUtil.WriteHTMLRow("End Span factored Moment along Short span", s, "Mx1", Math.Round(Mx1, 2).ToString(), "kN-m", "aX1 * WL * Lx&sup2;");

				s = "=" + gf + " * " + aX2 + " * " + WL + " * " + "" + Lx + " ^ 2";
				HTMLUtil.WriteHTMLRow("End Span factored Moment along Short span", s, "Mx2", Math.Round(Mx2, 2).ToString(), "kN-m", "aX2 * WL * Lx&sup2;");

				s = "=" + gf + " * " + aY1 + " * " + WL + " * " + "" + Lx + " ^ 2";
				HTMLUtil.WriteHTMLRow("End Span factored Moment along Long span", s, "My1", Math.Round(My1, 2).ToString(), "kN-m", "aY1 * WL * Lx&sup2;");

				s = "=" + gf + " * " + aY2 + " * " + WL + " * " + "" + Lx + " ^ 2";
				HTMLUtil.WriteHTMLRow("End Span factored Moment along Long span", s, "My2", Math.Round(My2, 2).ToString(), "kN-m", "aY2 * WL * Lx&sup2;");

				HTMLUtil.WriteHTMLRow("Self Weight of Slab", "", "LL", LL.ToString(), "kN-m&sup2;", "From IS-875");
			}
		}
		#endregion
		#endregion 
	}
}  
