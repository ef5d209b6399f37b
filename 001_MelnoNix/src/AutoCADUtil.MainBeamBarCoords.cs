using System;
using System.Collections.Generic;
using static MelnoNix.BuildingDBase;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;

namespace MelnoNix
{
	/// <summary>
	/// This Class contians the various methods that Generates
	/// the Manipulated R/C Model and interacts with AutoCAD
	/// </summary>
	public partial class AutoCADUtil
	{
		#region Generate DXF Block Coordinates

		#region Main Beam Bars

		/// <summary>
		/// This function returns the Main Beam Bars various Block coordinates 
		/// as a single 1D array.
		/// </summary>
		public static double[] GetBlockCoords_MainBeamBars
			(AcadLine BeamCenterLine, bool isBottom, double LtSupportWidth,
			double RtSupportWidth, double BarDia, BeamBarsRow drBar)
		{
			DBOptions.GeneralRow drGeneral = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];

			double[] GenBarCoords = new double[18];
			double LtBendLen = 0.0, RtBendLen = 0.0;
			double LtBendLenByAngle = 0.0, RtBendLenByAngle = 0.0;
			double LtSupWidthWithCover = 0.0, RtSupWidthWithCover = 0.0;
			double[] C1 = new double[2];

			List<double> BarCoords = new List<double>();

			double dblLDD = drGeneral.LdDia;
			double dblFypc = drGeneral.LdBarStr;
			double dblFuty = drGeneral.LdBondStr;
			double BendAngle = drGeneral.SegAngl;
			double CoE_Fact = drGeneral.TorSteel_k;    //Added 12/18/10
			// Bend radius used for every hook arc. Example: TorSteel_k = 2 and BarDia = 0.016 give
			// 0.016 * 2.5 = 0.04.
			double BarDiaMod = BarDia * (CoE_Fact + 0.5);    //Added 12/17/10
			double PlaneAngle = 0.0;

			bool bContyBarL = drBar.SContyL;
			bool bContyBarR = drBar.SContyR;
			bool bFixingBarL = drBar.SFixtyL;
			bool bFixingBarR = drBar.SFixtyR;

			int i;
			if (!isBottom)
			{
				if (bFixingBarL)
					LtBendLen = (System.Math.Round(dblLDD * 0.87 * dblFypc 
						/ 4.0 / (1.6 * dblFuty), 0)) / 1000.0;
				else
					LtBendLen = (System.Math.Round(dblLDD * 0.87 * dblFypc 
						/ 4.0 / (1.6 * dblFuty), 0) / 3) / 1000.0;
				if (bFixingBarR)
					RtBendLen = (System.Math.Round(dblLDD * 0.87 * dblFypc 
						/ 4.0 / (1.6 * dblFuty), 0)) / 1000.0;
				else
					RtBendLen = (System.Math.Round(dblLDD * 0.87 * dblFypc 
						/ 4.0 / (1.6 * dblFuty), 0) / 3) / 1000.0;
				LtBendLenByAngle = -LtBendLen;
				RtBendLenByAngle = -RtBendLen;
				LtSupWidthWithCover = LtSupportWidth;
				RtSupWidthWithCover = RtSupportWidth;
			}
			else
			{
				if(bFixingBarL)
					LtBendLen = (System.Math.Round(dblLDD * 0.87 * dblFypc / 
						4.0 / (2.0 * dblFuty),0)) / 1000.0;
				else
					LtBendLen = (System.Math.Round(dblLDD * 0.87 * dblFypc / 
						4.0 / (2.0 * dblFuty),0) / 3) / 1000.0;
				if (bFixingBarR)
					RtBendLen = (System.Math.Round(dblLDD * 0.87 * dblFypc / 
						4.0 / (2.0 * dblFuty),0)) / 1000.0;
				else
					RtBendLen = (System.Math.Round(dblLDD * 0.87 * dblFypc / 
						4.0 / (2.0 * dblFuty),0) / 3) / 1000.0;
				// Bottom bars are measured to the bar centre, so half a diameter comes off each
				// support width. This happens after the hook lengths are computed, so only the
				// branch tests and coordinates see the reduced width.
				LtSupportWidth = LtSupportWidth - BarDia / 2.0;
				RtSupportWidth = RtSupportWidth - BarDia / 2.0;
				LtBendLenByAngle = LtBendLen;
				RtBendLenByAngle = RtBendLen;
				LtSupWidthWithCover = -LtSupportWidth;
				RtSupWidthWithCover = -RtSupportWidth;
			}

			// Conditions For Block Generation
			// BarType - SContyL - False
			// BarType - SContyR - False
			if (LtBendLen > LtSupportWidth && RtBendLen > RtSupportWidth && 
				bContyBarL == false && bContyBarR == false)
			{
				BarCoords.Add(-LtSupportWidth);
				BarCoords.Add(-LtBendLen + LtSupportWidth);
				BarCoords.Add(0);

				C1[0] = -LtSupportWidth + BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
				C1[1] = -BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

				// The bound is inclusive, so each quarter arc has 90 / SegAngl + 1 points.
				// Example: SegAngl 15 gives 7 points, from 0 to 90 degrees. SegAngl must be
				// positive, or the loop has no usable bound.
				for (i = 0; i <= 90.0 / BendAngle; i++)
				{
					//Add B25 : use PlaneAngle, A25
					double Angle = ((i * BendAngle + PlaneAngle) / 180) * PI;
					double x = -BarDiaMod * System.Math.Cos(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
					double y = BarDiaMod * System.Math.Sin(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
					BarCoords.Add(C1[0] + x);
					BarCoords.Add(C1[1] + y);
					BarCoords.Add(0);
				}

				// C1[1] is deliberately left at -BarDiaMod from the left bend, so both arcs share
				// the same centre height. Assign it here before the right loop if the left bend is
				// ever removed.
				C1[0] = BeamCenterLine.Length + RtSupportWidth - BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

				for (i = 0; i <= 90.0 / BendAngle; i++)
				{
					//Add B25 : use PlaneAngle, A25
					double Angle = ((i * BendAngle + 90.0 + PlaneAngle) / 180) * PI;
					double x = -BarDiaMod * System.Math.Cos(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
					double y = BarDiaMod * System.Math.Sin(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
					BarCoords.Add(C1[0] + x);
					BarCoords.Add(C1[1] + y);
					BarCoords.Add(0);
				}
				BarCoords.Add(BeamCenterLine.Length + RtSupportWidth);
				BarCoords.Add(-RtBendLen + RtSupportWidth);
				BarCoords.Add(0);
			}

				// BarType - SContyL - False
				// BarType - SContyR - True
			else if (LtBendLen > LtSupportWidth && RtBendLen > RtSupportWidth && 
				bContyBarL == false && bContyBarR == true)
			{
				BarCoords.Add(-LtSupportWidth);
				BarCoords.Add(-LtBendLen + LtSupportWidth);
				BarCoords.Add(0);

				C1[0] = -LtSupportWidth + BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
				C1[1] = -BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

				for (i = 0; i <= 90.0 / BendAngle; i++)
				{
					//Add B25 : use PlaneAngle, A25
					double Angle = ((i * BendAngle + PlaneAngle) / 180) * PI;
					double x = -BarDiaMod * System.Math.Cos(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
					double y = BarDiaMod * System.Math.Sin(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
					BarCoords.Add(C1[0] + x);
					BarCoords.Add(C1[1] + y);
					BarCoords.Add(0);
				}
				BarCoords.Add(BeamCenterLine.Length + RtBendLen);	
				BarCoords.Add(0);
				BarCoords.Add(0);

			}


				// BarType - SContyL - True
				// BarType - SContyR - True
			else if (LtBendLen > LtSupportWidth && RtBendLen > RtSupportWidth && 
				bContyBarL == true && bContyBarR == true)
			{
				BarCoords.Add(-LtBendLen);					
				BarCoords.Add(0);
				BarCoords.Add(0);

				C1[0] = BeamCenterLine.Length + RtSupportWidth - BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
				C1[1] = -BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

				for (i = 0; i <= 90.0 / BendAngle; i++)
				{
					//Add B25 : use PlaneAngle, A25
					double Angle = ((i * BendAngle + 90.0 + PlaneAngle) / 180) * PI;
					double x = -BarDiaMod * System.Math.Cos(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
					double y = BarDiaMod * System.Math.Sin(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
					BarCoords.Add(C1[0] + x);
					BarCoords.Add(C1[1] + y);
					BarCoords.Add(0);
				}

				BarCoords.Add(BeamCenterLine.Length + RtSupportWidth);
				BarCoords.Add(-RtBendLen + RtSupportWidth);
				BarCoords.Add(0);
			}

				// BarType - SContyL - False
				// BarType - SContyR - True
			else if (LtBendLen < LtSupportWidth && RtBendLen > RtSupportWidth && 
				bContyBarL == false && bContyBarR == true)
			{
				BarCoords.Add(-LtSupportWidth);
				BarCoords.Add(0);
				BarCoords.Add(0);

				C1[0] = -LtSupportWidth + BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
				C1[1] = -BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

				for (i = 0; i <= 90.0 / BendAngle; i++)
				{
					//Add B25 : use PlaneAngle, A25
					double Angle = ((i * BendAngle + PlaneAngle) / 180) * PI;
					double x = -BarDiaMod * System.Math.Cos(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
					double y = BarDiaMod * System.Math.Sin(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
					BarCoords.Add(C1[0] + x);
					BarCoords.Add(C1[1] + y);
					BarCoords.Add(0);
				}

				C1[0] = BeamCenterLine.Length + RtSupportWidth - BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

				for (i = 0; i <= 90.0 / BendAngle; i++)
				{
					//Add B25 : use PlaneAngle, A25
					double Angle = (i * BendAngle + 90.0 + PlaneAngle) / 180 * PI;
					double x = -BarDiaMod * System.Math.Cos(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
					double y = BarDiaMod * System.Math.Sin(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
					BarCoords.Add(C1[0] + x);
					BarCoords.Add(C1[1] + y);
					BarCoords.Add(0);
				}

				BarCoords.Add(BeamCenterLine.Length + RtSupportWidth);
				BarCoords.Add(-RtBendLen + RtSupportWidth);
				BarCoords.Add(0);

			}

				// BarType - SContyL - False
				// BarType - SContyR - True
			else if (LtBendLen > LtSupportWidth && RtBendLen < RtSupportWidth && 
				bContyBarL == false && bContyBarR == true)
			{
				BarCoords.Add(-LtSupportWidth);
				BarCoords.Add(-LtBendLen + LtSupportWidth);
				BarCoords.Add(0);

				C1[0] = -LtSupportWidth + BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
				C1[1] = -BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

				for (i = 0; i <= 90.0 / BendAngle; i++)
				{
					//Add B25 : use PlaneAngle, A25
					double Angle = ((i * BendAngle + PlaneAngle) / 180) * PI;
					double x = -BarDiaMod * System.Math.Cos(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
					double y = BarDiaMod * System.Math.Sin(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
					BarCoords.Add(C1[0] + x);
					BarCoords.Add(C1[1] + y);
					BarCoords.Add(0);
				}

				C1[0] = BeamCenterLine.Length + RtSupportWidth - BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

				for (i = 0; i <= 90.0 / BendAngle; i++)
				{
					//Add B25 : use PlaneAngle, A25
					double Angle = ((i * BendAngle + 90.0 + PlaneAngle) / 180) * PI;
					double x = -BarDiaMod * System.Math.Cos(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
					double y = BarDiaMod * System.Math.Sin(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
					BarCoords.Add(C1[0] + x);
					BarCoords.Add(C1[1] + y);
					BarCoords.Add(0);
				}
				BarCoords.Add(BeamCenterLine.Length + RtSupportWidth);
				BarCoords.Add(0);
				BarCoords.Add(0);
			}

				// BarType - SContyL - True
				// BarType - SContyR - False
			else if (LtBendLen > LtSupportWidth && RtBendLen > RtSupportWidth && 
				bContyBarL == true && bContyBarR == false)
			{
				BarCoords.Add(-LtBendLen);
				BarCoords.Add(0);
				BarCoords.Add(0);

				C1[0] = -LtSupportWidth + BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
				C1[1] = -BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

				BarCoords.Add(BeamCenterLine.Length + RtBendLen);					
				BarCoords.Add(0);
				BarCoords.Add(0);
			}
			else
			{
				BarCoords.Add(-LtBendLen);
				BarCoords.Add(0);
				BarCoords.Add(0);
				C1[0] = -LtSupportWidth + BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
				C1[1] = -BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
				BarCoords.Add(BeamCenterLine.Length + RtBendLen);					
				BarCoords.Add(0);
				BarCoords.Add(0);
			}

			#region Mirror Y Coords for Bottom

			// Inorder for Bottom Reinforcing Bar, mirror Y - coordinates
			if (isBottom)
			{
				// Coordinates are stored as X, Y, Z triples. A bottom bar is the top shape
				// flipped, so only Y is negated. The Count - 2 bound stops at the last complete
				// triple.
				for (i = 0; i < BarCoords.Count - 2; i += 3)
					BarCoords[(i + 1)] = -BarCoords[(i + 1)];
			}

			#endregion

			// Each triple becomes (0, Y, X): the run along the beam moves into the third slot and
			// the first is zeroed. The block is drawn in that plane. This must run after the
			// mirror step, which indexes Y by the same triple layout.
			for (i = 0; i < BarCoords.Count - 2; i += 3)
			{
				BarCoords[(i + 2)] = BarCoords[(i)];
				BarCoords[(i)] = 0;
			}

			// Return value
			GenBarCoords = BarCoords.ToArray();
			return GenBarCoords;
		}

		#endregion

		#region Main Beam Bars For XY View

		//Main Beam Bars
		public static double[] GetBlockCoords_MainBeamBars(double BeamLenght,
			bool isBottom, double LtSupportWidth,
			double RtSupportWidth, double BarDia, bool SCL, bool SCR,
			bool SFL, bool SFR, string Type, AcadArc acArc, double Level,
			double B, double D, double LSD, double RSD)
		{
			DBOptions.GeneralRow drGeneral = 
				(DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];

			double[] GenBarCoords = new double[18];
			System.Collections.Generic.List<double> BarCoords = 
				new System.Collections.Generic.List<double>();

			double LtBendLen = 0.0, RtBendLen = 0.0;
			double LtBendLenByAngle = 0.0, RtBendLenByAngle = 0.0;
			double LtSupWidthWithCover = 0.0, RtSupWidthWithCover = 0.0;
			double[] C1 = new double[2];

			// Here the anchorage diameter comes from the bar itself rather than from the LdDia
			// option. Multiplying by 1000 pairs with the /1000 below, so a BarDia of 0.016 behaves
			// like an LdDia of 16 in the other overload.
			double dblLDD = BarDia * 1000;
			double dblFypc = drGeneral.LdBarStr;
			double dblFuty = drGeneral.LdBondStr;
			double BendAngle = drGeneral.SegAngl;
			double CoE_Fact = drGeneral.TorSteel_k;    //Added 12/18/10
			double BarDiaMod = BarDia * (CoE_Fact + 0.5);    //Added 12/17/10
			double PlaneAngle = 0.0;
			int i;

			// Sorrunding Column/Wall Width - Support Width
			if (!isBottom)
			{
				if(SFL)
					LtBendLen = (System.Math.Round(dblLDD * 0.87 * dblFypc 
						/ 4.0 / (1.6 * dblFuty), 0)) / 1000.0;
				else
					LtBendLen = (System.Math.Round(dblLDD * 0.87 * dblFypc 
						/ 4.0 / (1.6 * dblFuty), 0) / 3) / 1000.0;
				if (SFR)
					RtBendLen = (System.Math.Round(dblLDD * 0.87 * dblFypc 
						/ 4.0 / (1.6 * dblFuty), 0)) / 1000.0;
				else
					RtBendLen = (System.Math.Round(dblLDD * 0.87 * dblFypc 
						/ 4.0 / (1.6 * dblFuty), 0) / 3) / 1000.0;
				// In this overload top bars lose one diameter from each support width and bottom
				// bars lose two, unlike the half diameter taken for bottom bars in the other
				// overload.
				LtSupportWidth = LtSupportWidth - BarDia;
				RtSupportWidth = RtSupportWidth - BarDia;
				LtBendLenByAngle = -LtBendLen;
				RtBendLenByAngle = -RtBendLen;
				LtSupWidthWithCover = LtSupportWidth;
				RtSupWidthWithCover = RtSupportWidth;
			}
			else
			{
				if (SFL)
					LtBendLen = (System.Math.Round(dblLDD * 0.87 * dblFypc / 
						4.0 / (2.0 * dblFuty), 0)) / 1000.0;
				else
					LtBendLen = (System.Math.Round(dblLDD * 0.87 * dblFypc / 
						4.0 / (2.0 * dblFuty), 0) / 3) / 1000.0;
				if (SFR)
					RtBendLen = (System.Math.Round(dblLDD * 0.87 * dblFypc / 
						4.0 / (2.0 * dblFuty), 0)) / 1000.0;
				else
					RtBendLen = (System.Math.Round(dblLDD * 0.87 * dblFypc / 
						4.0 / (2.0 * dblFuty), 0) / 3) / 1000.0;
				LtSupportWidth = LtSupportWidth - 2.0 * BarDia;
				RtSupportWidth = RtSupportWidth - 2.0 * BarDia;
				LtBendLenByAngle = LtBendLen;
				RtBendLenByAngle = RtBendLen;
				LtSupWidthWithCover = -LtSupportWidth; 
				RtSupWidthWithCover = -RtSupportWidth; 
			}

			#region IF type = "line"

			// Type is matched exactly and case-sensitively. Anything other than "line" or "arc"
			// returns an empty array.
			if (Type == "line")
			{
				if (LtBendLen > LtSupportWidth && RtBendLen > RtSupportWidth && 
					!SCL && !SCR)
				{
					BarCoords.Add(-LtSupportWidth);
					BarCoords.Add(-LtBendLen + LtSupportWidth);
					BarCoords.Add(0);

					C1[0] = -LtSupportWidth + BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
					C1[1] = -BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

					for (i = 0; i <= 90.0 / BendAngle; i++)
					{
						//Add B25 : use PlaneAngle, A25
						double Angle = ((i * BendAngle + PlaneAngle) / 180) * PI;
						double x = -BarDiaMod * System.Math.Cos(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
						double y = BarDiaMod * System.Math.Sin(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
						BarCoords.Add(C1[0] + x);
						BarCoords.Add(C1[1] + y);
						BarCoords.Add(0);
					}

					C1[0] = BeamLenght + RtSupportWidth - BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

					for (i = 0; i <= 90.0 / BendAngle; i++)
					{
						//Add B25 : use PlaneAngle, A25
						double Angle = ((i * BendAngle + 90.0 + PlaneAngle) / 180) * PI;
						double x = -BarDiaMod * System.Math.Cos(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
						double y = BarDiaMod * System.Math.Sin(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
						BarCoords.Add(C1[0] + x);
						BarCoords.Add(C1[1] + y);
						BarCoords.Add(0);
					}
					BarCoords.Add(BeamLenght + RtSupportWidth);
					BarCoords.Add(-LtBendLen + LtSupportWidth);
					BarCoords.Add(0);

				}
				else if (LtBendLen > LtSupportWidth && RtBendLen > RtSupportWidth && 
					!SCL && SCR)
				{
					// For a bottom bar continuous on the right, a left support depth LSD different
					// from D keeps hooks at both ends. When they are equal, the right end runs
					// straight on past the support by RtBendLen.
					if (isBottom) //Added precentage Limit when SCR:True for Type:Line 3/7/13
					{
						if (LSD != D)
						{
							BarCoords.Add(-LtSupportWidth);
							BarCoords.Add(-LtBendLen + LtSupportWidth);
							BarCoords.Add(0);

							C1[0] = -LtSupportWidth + BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
							C1[1] = -BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

							for (i = 0; i <= 90.0 / BendAngle; i++)
							{
								//Add B25 : use PlaneAngle, A25
								double Angle = ((i * BendAngle + PlaneAngle) / 180) * PI;
								double x = -BarDiaMod * System.Math.Cos(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
								double y = BarDiaMod * System.Math.Sin(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
								BarCoords.Add(C1[0] + x);
								BarCoords.Add(C1[1] + y);
								BarCoords.Add(0);
							}

							C1[0] = BeamLenght + RtSupportWidth - BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

							for (i = 0; i <= 90.0 / BendAngle; i++)
							{
								//Add B25 : use PlaneAngle, A25
								double Angle = ((i * BendAngle + 90.0 + PlaneAngle) / 180) * PI;
								double x = -BarDiaMod * System.Math.Cos(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
								double y = BarDiaMod * System.Math.Sin(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
								BarCoords.Add(C1[0] + x);
								BarCoords.Add(C1[1] + y);
								BarCoords.Add(0);
							}

							BarCoords.Add(BeamLenght + RtSupportWidth);
							BarCoords.Add(-LtBendLen + LtSupportWidth);
							BarCoords.Add(0);
						}
						else
						{
							BarCoords.Add(-LtSupportWidth);
							BarCoords.Add(-LtBendLen + LtSupportWidth);
							BarCoords.Add(0);

							C1[0] = -LtSupportWidth + BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
							C1[1] = -BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

							for (i = 0; i <= 90.0 / BendAngle; i++)
							{
								//Add B25 : use PlaneAngle, A25
								double Angle = ((i * BendAngle + PlaneAngle) / 180) * PI;
								double x = -BarDiaMod * System.Math.Cos(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
								double y = BarDiaMod * System.Math.Sin(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
								BarCoords.Add(C1[0] + x);
								BarCoords.Add(C1[1] + y);
								BarCoords.Add(0);
							}
							BarCoords.Add(BeamLenght + RtBendLen);	
							BarCoords.Add(0);
							BarCoords.Add(0);
						}
					}
					else
					{									
						BarCoords.Add(-LtSupportWidth);
						BarCoords.Add(-LtBendLen + LtSupportWidth);
						BarCoords.Add(0);

						C1[0] = -LtSupportWidth + BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
						C1[1] = -BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

						for (i = 0; i <= 90.0 / BendAngle; i++)
						{
							//Add B25 : use PlaneAngle, A25
							double Angle = ((i * BendAngle + PlaneAngle) / 180) * PI;
							double x = -BarDiaMod * System.Math.Cos(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
							double y = BarDiaMod * System.Math.Sin(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
							BarCoords.Add(C1[0] + x);
							BarCoords.Add(C1[1] + y);
							BarCoords.Add(0);
						}
						BarCoords.Add(BeamLenght + RtBendLen);	
						BarCoords.Add(0);
						BarCoords.Add(0);
					}
				}
				else if (LtBendLen > LtSupportWidth && RtBendLen > RtSupportWidth && 
					SCL && SCR)
				{
					if (isBottom)
					{
						// The same switch for bars continuous at both ends uses RSD. Hooks at both
						// ends are kept only when RSD differs from D.
						if (RSD != D)
						{
							BarCoords.Add(-LtSupportWidth);
							BarCoords.Add(-LtBendLen + LtSupportWidth);
							BarCoords.Add(0);

							C1[0] = -LtSupportWidth + BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
							C1[1] = -BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

							for (i = 0; i <= 90.0 / BendAngle; i++)
							{
								//Add B25 : use PlaneAngle, A25
								double Angle = ((i * BendAngle + PlaneAngle) / 180) * PI;
								double x = -BarDiaMod * System.Math.Cos(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
								double y = BarDiaMod * System.Math.Sin(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
								BarCoords.Add(C1[0] + x);
								BarCoords.Add(C1[1] + y);
								BarCoords.Add(0);
							}
							C1[0] = BeamLenght + RtSupportWidth - BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

							for (i = 0; i <= 90.0 / BendAngle; i++)
							{
								//Add B25 : use PlaneAngle, A25
								double Angle = ((i * BendAngle + 90.0 + PlaneAngle) / 180) * PI;
								double x = -BarDiaMod * System.Math.Cos(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
								double y = BarDiaMod * System.Math.Sin(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
								BarCoords.Add(C1[0] + x);
								BarCoords.Add(C1[1] + y);
								BarCoords.Add(0);
							}
							BarCoords.Add(BeamLenght + RtSupportWidth);
							BarCoords.Add(-LtBendLen + LtSupportWidth);
							BarCoords.Add(0);
						}
						else
						{
							BarCoords.Add(-LtBendLen);
							BarCoords.Add(0);
							BarCoords.Add(0);

							C1[0] = BeamLenght + RtSupportWidth - BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
							C1[1] = -BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

							for (i = 0; i <= 90.0 / BendAngle; i++)
							{
								//Add B25 : use PlaneAngle, A25
								double Angle = ((i * BendAngle + 90.0 + PlaneAngle) / 180) * PI;
								double x = -BarDiaMod * System.Math.Cos(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
								double y = BarDiaMod * System.Math.Sin(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
								BarCoords.Add(C1[0] + x);
								BarCoords.Add(C1[1] + y);
								BarCoords.Add(0);
							}

							BarCoords.Add(BeamLenght + RtSupportWidth);
							BarCoords.Add(-RtBendLen + RtSupportWidth);
							BarCoords.Add(0);
						}
					}
					else
					{
						BarCoords.Add(-LtBendLen);
						BarCoords.Add(0);
						BarCoords.Add(0);

						C1[0] = BeamLenght + RtSupportWidth - BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
						C1[1] = -BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

						for (i = 0; i <= 90.0 / BendAngle; i++)
						{
							//Add B25 : use PlaneAngle, A25
							double Angle = ((i * BendAngle + 90.0 + PlaneAngle) / 180) * PI;
							double x = -BarDiaMod * System.Math.Cos(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
							double y = BarDiaMod * System.Math.Sin(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
							BarCoords.Add(C1[0] + x);
							BarCoords.Add(C1[1] + y);
							BarCoords.Add(0);
						}

						BarCoords.Add(BeamLenght + RtSupportWidth);
						BarCoords.Add(-RtBendLen + RtSupportWidth);
						BarCoords.Add(0);
					}
				}
				else if (LtBendLen > LtSupportWidth && RtBendLen > RtSupportWidth 
					&& SCL && !SCR)
				{
					// A bottom bar continuous only on the left keeps both hooks only when both
					// support depths differ from D. Otherwise it is drawn straight between the two
					// hook lengths.
					if (isBottom && LSD != D && RSD != D)
					{
						BarCoords.Add(-LtSupportWidth);
						BarCoords.Add(0);
						BarCoords.Add(0);

						C1[0] = -LtSupportWidth + BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
						C1[1] = -BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

						for (i = 0; i <= 90.0 / BendAngle; i++)
						{
							//Add B25 : use PlaneAngle, A25
							double Angle = ((i * BendAngle + PlaneAngle) / 180) * PI;
							double x = -BarDiaMod * System.Math.Cos(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
							double y = BarDiaMod * System.Math.Sin(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
							BarCoords.Add(C1[0] + x);
							BarCoords.Add(C1[1] + y);
							BarCoords.Add(0);
						}

						C1[0] = BeamLenght + RtSupportWidth - BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

						for (i = 0; i <= 90.0 / BendAngle; i++)
						{
							//Add B25 : use PlaneAngle, A25
							double Angle = ((i * BendAngle + 90.0 + PlaneAngle) / 180) * PI;
							double x = -BarDiaMod * System.Math.Cos(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
							double y = BarDiaMod * System.Math.Sin(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
							BarCoords.Add(C1[0] + x);
							BarCoords.Add(C1[1] + y);
							BarCoords.Add(0);
						}

						BarCoords.Add(BeamLenght + RtSupportWidth);
						BarCoords.Add(-RtBendLen + RtSupportWidth);
						BarCoords.Add(0);
					}
					else
					{
						BarCoords.Add(-LtBendLen);
						BarCoords.Add(0);
						BarCoords.Add(0);

						C1[0] = -LtSupportWidth + BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
						C1[1] = -BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

						BarCoords.Add(BeamLenght + RtBendLen);	
						BarCoords.Add(0);
						BarCoords.Add(0);
					}
				}
				else if (LtBendLen > LtSupportWidth && RtBendLen < RtSupportWidth 
					&& !SCL && SCR)
				{
					BarCoords.Add(-LtSupportWidth);
					BarCoords.Add(-LtBendLen + LtSupportWidth);
					BarCoords.Add(0);

					C1[0] = -LtSupportWidth + BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
					C1[1] = -BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

					for (i = 0; i <= 90.0 / BendAngle; i++)
					{
						//Add B25 : use PlaneAngle, A25
						double Angle = ((i * BendAngle + PlaneAngle) / 180) * PI;
						double x = -BarDiaMod * System.Math.Cos(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
						double y = BarDiaMod * System.Math.Sin(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
						BarCoords.Add(C1[0] + x);
						BarCoords.Add(C1[1] + y);
						BarCoords.Add(0);
					}

					C1[0] = BeamLenght + RtSupportWidth - BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

					for (i = 0; i <= 90.0 / BendAngle; i++)
					{
						//Add B25 : use PlaneAngle, A25
						double Angle = ((i * BendAngle + 90.0 + PlaneAngle) / 180) * PI;
						double x = -BarDiaMod * System.Math.Cos(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
						double y = BarDiaMod * System.Math.Sin(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
						BarCoords.Add(C1[0] + x);
						BarCoords.Add(C1[1] + y);
						BarCoords.Add(0);
					}

					BarCoords.Add(BeamLenght + RtSupportWidth);
					BarCoords.Add(0);
					BarCoords.Add(0);
				}
				else if (LtBendLen < LtSupportWidth && RtBendLen > RtSupportWidth 
					&& !SCL && SCR)
				{
					BarCoords.Add(-LtSupportWidth);
					BarCoords.Add(0);
					BarCoords.Add(0);

					C1[0] = -LtSupportWidth + BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
					C1[1] = -BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

					for (i = 0; i <= 90.0 / BendAngle; i++)
					{
						//Add B25 : use PlaneAngle, A25
						double Angle = ((i * BendAngle + PlaneAngle) / 180) * PI;
						double x = -BarDiaMod * System.Math.Cos(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
						double y = BarDiaMod * System.Math.Sin(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
						BarCoords.Add(C1[0] + x);
						BarCoords.Add(C1[1] + y);
						BarCoords.Add(0);
					}

					C1[0] = BeamLenght + RtSupportWidth - BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10

					for (i = 0; i <= 90.0 / BendAngle; i++)
					{
						//Add B25 : use PlaneAngle, A25
						double Angle = ((i * BendAngle + 90.0 + PlaneAngle) / 180) * PI;
						double x = -BarDiaMod * System.Math.Cos(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
						double y = BarDiaMod * System.Math.Sin(Angle);    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
						BarCoords.Add(C1[0] + x);
						BarCoords.Add(C1[1] + y);
						BarCoords.Add(0);
					}
					BarCoords.Add(BeamLenght + RtSupportWidth);
					BarCoords.Add(-RtBendLen + RtSupportWidth);
					BarCoords.Add(0);
				}
				else
				{
					BarCoords.Add(-LtBendLen);
					BarCoords.Add(0);
					BarCoords.Add(0);
					C1[0] = -LtSupportWidth + BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
					C1[1] = -BarDiaMod;    //Changed BarDia to BarDiaMod for Modified Dia 12/17/10
					BarCoords.Add(BeamLenght + RtBendLen);					
					BarCoords.Add(0);
					BarCoords.Add(0);
				}

			}

			#endregion

			#region ELSEIF Type is Arc

			else if (Type == "arc")
			{
				DBOptions.OptionsRow drOptions = ProESTMDI.ME.dsReBarOptions.Options[0];
				double nAng = acArc.StartAngle;

				// The arc is approximated by chords whose versine is the Versine option / 10. The
				// chord angle comes from cos(step / 2) = 1 - v / R. This requires v <= 2R;
				// otherwise Acos returns NaN.
				double VersinDisplay = drOptions.Versine / 10.0;
				double CosHalfAngle = 1 - VersinDisplay / System.Math.Abs(acArc.Radius);
				double StepAngle = System.Math.Acos(CosHalfAngle);
				StepAngle = 2 * StepAngle;
				// Example: R = 5, Versine 0.5, so v = 0.05 and cos = 0.99. The step is 2 * 0.1415
				// = 0.283 rad. A quarter turn of 1.5708 gives 5.55, which Convert.ToInt32 rounds
				// to 6, plus 1 makes 7. The step is then 1.5708 / 7 = 0.2244, and the loop emits 8
				// points.
				int Num_drivisor = System.Convert.ToInt32((
					System.Math.Abs(acArc.TotalAngle) / StepAngle)) + 1;
				// The step is recomputed so the divisions tile TotalAngle exactly and the last
				// point lands on the arc end.
				StepAngle = System.Math.Abs(acArc.TotalAngle) / Num_drivisor;
				// Modified for Offset on 23/07/10
				double[] center = (double[])acArc.Center;
				List<double> xx1 = new List<double>();
				for (i = 0; i <= Num_drivisor; i++)
				{
					//Calculate the End point Cords
					xx1.Add(center[0] + (B / 2 + acArc.Radius)
						* System.Math.Cos(nAng + i * StepAngle));    //Modified for Offset on 23/07/10
					xx1.Add(center[1] + (B/2 + acArc.Radius)
						* System.Math.Sin(nAng + i * StepAngle));    //Modified for Offset on 23/07/10
					xx1.Add(Level);
				}
				// Arc coordinates are already in world X, Y, Z, so they skip the mirror and the
				// axis swap below, which apply only to "line".
				BarCoords = xx1;
			}

			#endregion

			#region Mirror Y Coords for Bottom

			// Inorder for Bottom Reinforcing Bar, mirror Y - coordinates
			if (Type == "line")
			{
				if (isBottom)
				{
					for (i = 0; i < BarCoords.Count - 2; i += 3)
						BarCoords[(i + 1)] = -BarCoords[(i + 1)];
				}

				for (i = 0; i < BarCoords.Count - 2; i += 3)
				{
					BarCoords[(i + 2)] = BarCoords[(i)];
					BarCoords[(i)] = 0;
				}
			}
			#endregion

			// Return value
			GenBarCoords = BarCoords.ToArray();
			return GenBarCoords;
		}
		#endregion

		#endregion

		public static void DistributeBarsBetweenTwoPoints(double[] p1, double[] p2, int nr,
			string BlockNameMainBar, ref AcadEntity[] retMainBars)
		{
			int i = 0;
			double[] Pt = new double[3];
			retMainBars = new AcadEntity[nr];
			// Places nr block references of BlockNameMainBar along the segment p1 to p2 in model
			// space and returns them in retMainBars, replacing whatever array was passed in. Only
			// the X and Y of p1 and p2 are read; every insertion point gets Z = 0.
			AcadBlockReference pEnt = null;

			// With one bar the spacing formula would divide by zero (N - 1 = 0), so a single bar
			// goes to the midpoint in the other branch.
			if (nr != 1)
			{
				for (i = 0; i < nr; i++)
				{
					double P = (double)i;
					double N = (double)nr;
	
					// Fractions run from 0 to 1 inclusive, so the first bar sits on p1 and the
					// last on p2. Example: nr = 3 gives 0, 0.5 and 1. With nr = 0 the loop never
					// runs and an empty array comes back.
					double Percentage = 1*(P / (N - 1.0));

					Pt[0] = p1[0] - (p1[0] - p2[0]) * Percentage;
					Pt[1] = p1[1] - (p1[1] - p2[1]) * Percentage;
					Pt[2] = 0.0;

					pEnt = ((IAcadModelSpace)((IAcadDocument)
							Program.objACAD.ActiveDocument).ModelSpace).InsertBlock((object)Pt, BlockNameMainBar, 1, 1, 1,
							0, System.Reflection.Missing.Value);
					retMainBars[i] = (AcadEntity)pEnt;
				}
			}
			else
			{
				double Percentage = 0.5;
				Pt[0] = p1[0] - (p1[0] - p2[0]) * Percentage;
				Pt[1] = p1[1] - (p1[1] - p2[1]) * Percentage;
				Pt[2] = 0.0;
				pEnt = ((IAcadModelSpace)((IAcadDocument)
						Program.objACAD.ActiveDocument).ModelSpace).InsertBlock((object)Pt, BlockNameMainBar, 1, 1, 1,
						0, System.Reflection.Missing.Value);
				// i is still 0 here, so the single bar fills the only slot of the one-element
				// array.
				retMainBars[i] = (AcadEntity)pEnt;											  
			}
		}
	}
}
