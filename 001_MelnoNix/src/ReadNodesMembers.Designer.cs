using System;
using System.Collections.Generic;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using TerrainLib;
using static GARDENIA.UnitSystems;
using System.IO;
using System.Collections;
using System.Data;
using System.Security.Principal;
using System.Windows.Forms;
using System.DirectoryServices;


namespace MelnoNix
{
	internal class ReadNodesMembers: IDisposable
	{
		private bool Result = true;
		private DBOptions.GeneralRow drGen = ProESTMDI.ME.dsReBarOptions.General[0];
		private DBOptions.EarthQuakeDetailsRow drEarthQuake = ProESTMDI.ME.dsReBarOptions.EarthQuakeDetails[0];
		private DBOptions.WindK3Row drk3 = ProESTMDI.ME.dsReBarOptions.WindK3[0];
		private DBOptions.Windk1Row drWind = ProESTMDI.ME.dsReBarOptions.Windk1[0];

		public ReadNodesMembers()
		{
		}

		public void Dispose()
		{
			GC.SuppressFinalize(this);
		}
		public bool WriteSTAADFile(string FileName, string ISOTROPIC, string E, string Poisson, string Density,
			string Alpha, string Damp, string fyMain, string fySec, string fck, GARDENIA.UnitSystems.UnitSystem E_sysID,GARDENIA.UnitSystems.LengthUnits E_FormLengthUnit, GARDENIA.UnitSystems.ForceUnits E_FormForceUnit,
			GARDENIA.UnitSystems.UnitSystem D_sysID, GARDENIA.UnitSystems.LengthUnits D_FormLengthUnit, GARDENIA.UnitSystems.ForceUnits D_FormForceUnit,
			GARDENIA.UnitSystems.UnitSystem fck_sysID, GARDENIA.UnitSystems.LengthUnits fck_FormLengthUnit, GARDENIA.UnitSystems.ForceUnits fck_FormForceUnit,
			GARDENIA.UnitSystems.UnitSystem fy_sysID, GARDENIA.UnitSystems.LengthUnits fy_FormLengthUnit, GARDENIA.UnitSystems.ForceUnits fy_FormForceUnit,
			GARDENIA.UnitSystems.UnitSystem fy2_sysID, GARDENIA.UnitSystems.LengthUnits fy2_FormLengthUnit, GARDENIA.UnitSystems.ForceUnits fy2_FormForceUnit,
			List<Object> WindLoads, string NSec, bool ClmForces, bool BmForces, bool BmDeflex,bool IsDuctileDesign)
		{
			string sSIDLLoads = "";
			BuildingDBase.FDRow drFD=ProESTMDI.ME.dsbuildingDBase.FD.FindByID(2);
			double curYR = drFD.CLF;
			double ToYR=ProESTMDI.ME.dsbuildingDBase.FD[ProESTMDI.ME.dsbuildingDBase.FD.Rows.Count-1].SLT;

			List<int> HLCases = new List<int>();
			List<int> SSLCases = new List<int>();
			int startLoadCase=1;

			int EQXP=0, EQXN=0, EQZP=0, EQZN=0,WLXP=0,WLXN=0,WLZP=0,WLZN=0;

			Hashtable BetaData = new Hashtable();
			List<String> BetaMembers = new List<string>();
			BuildingDBase.ARCRow drArc = null;
			double dbwu = 0.0;

			string betaData = "";

			double conFactor = 1.5;
			double conFactorEQX = 0.9;
			double conFactorEQZ = 1.2;
			double conFactorDL = 1;

			StreamWriter sw = new StreamWriter(FileName, false);

			try
			{
				sw.WriteLine("STAAD SPACE");
				sw.AutoFlush = true;
				sw.Close();
				sw = new StreamWriter(FileName, true);
				sw.WriteLine("START JOB INFORMATION");
				sw.WriteLine("ENGINEER DATE " + DateTime.Now.ToString("dd-MMM-yyyy"));
				sw.WriteLine("END JOB INFORMATION");
				sw.WriteLine("UNIT METER KN");

				sw.WriteLine("JOINT COORDINATES");
				GenerateNodes();


                #region FindXYZRanges
                double maxX = double.MaxValue;
                double maxY = double.MaxValue;
                double maxZ = double.MaxValue;
                double minX = double.MinValue;
                double minY = double.MinValue;
                double minZ = double.MinValue;

                for (int i = 0; i <= ProESTMDI.ME.dsbuildingDBase.FD.Rows.Count; i++)
				{
					DataRow[] drNodesofFD = ProESTMDI.ME.dsbuildingDBase.Nodes.Select("FID=" + i.ToString());
					for (int j = 0; j < drNodesofFD.Length; j++)
					{
						BuildingDBase.NodesRow drNode = (BuildingDBase.NodesRow)drNodesofFD[j];

						sw.WriteLine(drNode.NID + " " +
							drNode.X.ToString("#0.000") + " " +
							drNode.Z.ToString("#0.000") + " " +
							(-drNode.Y).ToString("#0.000") + "; ");

						if (maxX > drNode.X) maxX = drNode.X;
						if (maxY > drNode.Y) maxY = drNode.Y;
						if (maxZ > drNode.Z) maxZ = drNode.Z;

						if (minX < drNode.X) minX = drNode.X;
						if (minY < drNode.Y) minY = drNode.Y;
						if (minZ < drNode.Z) minZ = drNode.Z;


					}
					sw.WriteLine();
				}
				#endregion

				#region Columns and Beams

				sw.WriteLine("MEMBER INCIDENCES");

				string sBetas = "";

				string curBeta = "";
				string nextBeta = "";

				string sBetaGrp = "";
				string memberOffsets = "MEMBER OFFSET" + Environment.NewLine;

				int fromPolygon = 0;
				int toPolygon = 0;

				Hashtable htBeta = new Hashtable();


				foreach (BuildingDBase.ColumnMemberRow drClm in ProESTMDI.ME.dsbuildingDBase.ColumnMember.Rows)
				{
					sw.WriteLine(drClm.CMID + " " + drClm.SNID + " " + drClm.ENID + "; ");

					if (drClm.ZD != 0)
					{
						if (nextBeta == "")
						{
							fromPolygon = drClm.CMID;
							nextBeta = " PRIS YD " + drClm.YD.ToString("#0.0000") + " ZD " + drClm.ZD.ToString("#0.0000") + " ";
							sBetaGrp += drClm.CMID;
							toPolygon = drClm.CMID;
						}
						if (nextBeta != " PRIS YD " + drClm.YD.ToString("#0.0000") + " ZD " + drClm.ZD.ToString("#0.0000") + " ")
						{
							sBetaGrp += (fromPolygon != toPolygon ? " To " + fromPolygon.ToString() : "") + nextBeta + Environment.NewLine;
							nextBeta = " PRIS YD " + drClm.YD.ToString("#0.0000") + " ZD " + drClm.ZD.ToString("#0.0000") + " ";
							sBetaGrp += drClm.CMID;
							toPolygon = drClm.CMID;
						}
					}
					else
					{
						if (nextBeta == "")
						{
							fromPolygon = drClm.CMID;
							nextBeta = " PRIS YD " + (2 * drClm.YD).ToString("#0.0000");
							sBetaGrp += drClm.CMID;
							toPolygon = drClm.CMID;
						}
						if (nextBeta != " PRIS YD " + (2 * drClm.YD).ToString("#0.0000"))
						{
							sBetaGrp += (fromPolygon != toPolygon ? " To " + fromPolygon.ToString() : "") + nextBeta + Environment.NewLine;
							nextBeta = " PRIS YD " + (2 * drClm.YD).ToString("#0.0000");
							sBetaGrp += drClm.CMID;
							toPolygon = drClm.CMID;
						}
					}

					if (drClm.beta != 0)
					{
						List<String> alBetaMembers = null;

						curBeta = "BETA " + (360 - (drClm.beta) * 180 / Math.PI).ToString("#0.00");
						if (!htBeta.Contains(curBeta))
						{
							alBetaMembers = new List<String>();
							htBeta.Add(curBeta, alBetaMembers);
						}
						else
						{
							alBetaMembers = (List<String>)htBeta[curBeta];
						}

						alBetaMembers.Add(drClm.CMID.ToString());
						htBeta[curBeta] = alBetaMembers;
					}
					fromPolygon = drClm.CMID;
				}

				sBetaGrp += (fromPolygon != toPolygon ? " To " + fromPolygon.ToString() : "") + nextBeta + Environment.NewLine;
				sw.WriteLine();

				string nominalTitle = "DESIGN COLUMN 1001 To " + fromPolygon.ToString();
				string betaTitle = "";

				int arrowPos = 0;

				nextBeta = "";
				fromPolygon = 0;


				foreach (BuildingDBase.BeamMemberRow drBm in ProESTMDI.ME.dsbuildingDBase.BeamMember.Rows)
				{
					sw.WriteLine(drBm.CMID + " " + drBm.SNID + " " + drBm.ENID + "; ");

					if (nextBeta == "")
					{
						fromPolygon = drBm.CMID;
						nextBeta = " PRIS YD " + drBm.YD.ToString("#0.0000") + " ZD " + drBm.ZD.ToString("#0.0000") + " ";
						sBetaGrp += drBm.CMID;
						toPolygon = drBm.CMID;
					}
					if (nextBeta != " PRIS YD " + drBm.YD.ToString("#0.0000") + " ZD " + drBm.ZD.ToString("#0.0000") + " ")
					{
						sBetaGrp += (fromPolygon != toPolygon ? " To " + fromPolygon.ToString() : "") + nextBeta + Environment.NewLine;
						nextBeta = " PRIS YD " + drBm.YD.ToString("#0.0000") + " ZD " + drBm.ZD.ToString("#0.0000") + " ";
						sBetaGrp += drBm.CMID;
						toPolygon = drBm.CMID;
					}
					fromPolygon = drBm.CMID;

					betaTitle += drBm.CMID+ " ";
					if ((betaTitle.Length - arrowPos) > 50)
					{
						betaTitle = betaTitle + " - " + Environment.NewLine;
						arrowPos = betaTitle.Length;
					}
					if (drBm.SdX != 0 || drBm.SdY != 0 || drBm.SdZ != 0)
					{
						memberOffsets = memberOffsets + drBm.CMID + " START " + drBm.SdX.ToString("#0.0000") + " 0 " + (-drBm.SdY).ToString("#0.0000") +
							Environment.NewLine;
					}
					if (drBm.EdX != 0 || drBm.EdY != 0 || drBm.EdZ != 0)
					{
						memberOffsets = memberOffsets + drBm.CMID + " END " + drBm.EdX.ToString("#0.0000") + " 0 " + (-drBm.EdY).ToString("#0.0000") +
							Environment.NewLine;
					}
				}

				sBetaGrp += (fromPolygon != toPolygon ? " To " + fromPolygon.ToString() : "") +
					nextBeta + Environment.NewLine;

				string designBeamTitle = "DESIGN Beam 5001 To " + fromPolygon.ToString();
				sw.WriteLine();

				#endregion Columns and Beams

				#region Material Properties
				sw.WriteLine("DEFINE MATERIAL START");
				sw.WriteLine("ISOTROPIC " + ISOTROPIC);
				E = GARDENIA.UnitSystems.ConvertStress(Convert.ToDouble(E), E_FormForceUnit, E_FormLengthUnit,
					GARDENIA.UnitSystems.ForceUnits.kN, GARDENIA.UnitSystems.LengthUnits.m,
					E_sysID, GARDENIA.UnitSystems.DefineSystemSI()).value.ToString();
				Density = GARDENIA.UnitSystems.ConvertWeight(Convert.ToDouble(Density), D_FormForceUnit, D_FormLengthUnit,
					GARDENIA.UnitSystems.ForceUnits.kN, GARDENIA.UnitSystems.LengthUnits.m,
					D_sysID, GARDENIA.UnitSystems.DefineSystemSI()).value.ToString();
				sw.WriteLine("E " + E);
				sw.WriteLine("Poisson " + Poisson);
				sw.WriteLine("Density " + Density);
				sw.WriteLine("Alpha " + Alpha);
				sw.WriteLine("Damp " + Damp);
				sw.WriteLine("END DEFINE MATERIAL");

				#endregion Material Properties

				// Start Member Properties
				sw.WriteLine("MEMBER PROPERTY");
				sw.WriteLine(sBetaGrp);
				sw.WriteLine(memberOffsets);
				//End Member Properties

				#region Constants

				sw.WriteLine("CONSTANTS");
				foreach (DictionaryEntry de in htBeta)
				{
					sBetas += de.Key + " MEMB ";

					List<String> alMembers = (List<String>)de.Value;
					for (int i = 0; i < alMembers.Count; i++)
					{
						sBetas += alMembers[i] + " ";
						if (sBetas.Length >= 50 && i < alMembers.Count - 1)
						{
							sw.WriteLine(sBetas + "-");
							sBetas = "";
						}
					}

					sw.WriteLine(sBetas.Trim());
					sBetas = "";
				}
				sw.WriteLine("MATERIAL CONCRETE ALL");
				//End Constants

				#endregion Constants

				#region Supports
				//Start Supports

				sw.WriteLine("SUPPORTS");
				arrowPos = 0;

				DataRow[] drFootingNodes = ProESTMDI.ME.dsbuildingDBase.Nodes.Select("FID=0");
				for (int j = 0; j < drFootingNodes.Length; j++)
				{
					BuildingDBase.NodesRow drNode = (BuildingDBase.NodesRow)drFootingNodes[j];

					if (arrowPos > 50)
					{
						sw.WriteLine(drNode.NID + " - ");
						arrowPos = 0;
					}
					else
					{
						sw.Write(drNode.NID + " ");
						arrowPos += 1 + drNode.NID.ToString().Length;
					}

				}
				sw.WriteLine("FIXED");

				//End Supports
				#endregion Supports

				#region WallLoad

				sw.WriteLine();

				#region DerivingWallLoadIntervals

				try
				{
					foreach (BuildingDBase.BeamMemberRow bmr in ProESTMDI.ME.dsbuildingDBase.BeamMember.Rows)
					{
						double[] bndBoxPoints = TerrainLib.MathFunctions.GetBoundingBoxByLineThickness(bmr.StartPoint, bmr.EndPoint, bmr.BEAMRow.B);
						List<Double> bndBoxPointsList = new List<double>();

						for (int i = 0; i < bndBoxPoints.Length - 1; i += 3)
						{
							bndBoxPointsList.Add(bndBoxPoints[i]);
							bndBoxPointsList.Add(bndBoxPoints[i + 1]);
						}
						bndBoxPointsList.Add(bndBoxPoints[0]);
						bndBoxPointsList.Add(bndBoxPoints[1]);


						double[] temp1=null; 
						double[] temp2=null;


						foreach (BuildingDBase.WALLRow wr in ProESTMDI.ME.dsbuildingDBase.WALL.Select("FID=" + (bmr.NodesRowByBeamStartNode.FID + 1).ToString()))
						{

							double dist1=0.0;
							double dist2=0.0;

							List<Double> wlPointsList = new List<double>();
							if (wr.Tbl.ToLower() == "line")
							{
								wlPointsList.Add((double)wr.StartPoint[0]);
								wlPointsList.Add((double)wr.StartPoint[1]);
								wlPointsList.Add((double)wr.EndPoint[0]);
								wlPointsList.Add((double)wr.EndPoint[1]);
							}
							else
							{
								drArc = ProESTMDI.ME.dsbuildingDBase.ARC.FindByID(wr.RID);
								DBOptions.OptionsRow opr = ProESTMDI.ME.dsReBarOptions.Options[0];

								double t3 = opr.Versine / 10;
								double fAdiv2Rdec = 1 - (t3 / Math.Abs(drArc.R));
								double facosValue = Math.Acos(fAdiv2Rdec);
								facosValue = 2 * facosValue;
								int lngArcSegments = Convert.ToInt32((Math.Abs(drArc.TotA) / facosValue)) + 1;
								facosValue = Math.Abs(drArc.TotA)/ lngArcSegments;


								for (int p = 0; p <= lngArcSegments; p++)
								{
									wlPointsList.Add(drArc.CX + drArc.R * Math.Cos(drArc.SA + (p * facosValue)));
									wlPointsList.Add(drArc.CY + drArc.R * Math.Sin(drArc.SA + (p * facosValue)));
								}
							}

							double[] intPointOfTwoLPolylinesBoundingBox_Temp = TerrainLib.MathFunctions.PointOfInterSectionOfTwoLWPolylines(bndBoxPointsList.ToArray(), 0, wlPointsList.ToArray(), 0);

							string wlData = "";
							dbwu = wr.WW;

							if (MathFunctions.PointInsidePolygon(bndBoxPoints, wr.StartPoint, true) && MathFunctions.PointInsidePolygon(bndBoxPoints, wr.EndPoint, true))
							{
								temp1 = TerrainLib.MathFunctions.GetPerpendicularPointOnLine(bmr.StartPoint, bmr.EndPoint, wr.StartPoint);
								temp2 = TerrainLib.MathFunctions.GetPerpendicularPointOnLine(bmr.StartPoint, bmr.EndPoint, wr.EndPoint);
								dist1= Math.Round(TerrainLib.MathFunctions.GetDistTwoPts2D(bmr.StartPoint, temp1),2);
								dist2 = Math.Round(TerrainLib.MathFunctions.GetDistTwoPts2D(bmr.StartPoint, temp2),2);

								if(Math.Abs(dist2-dist1)<bmr.BEAMRow.B)
								{
									dist1=dist2=0;
								}

								if (!(dist1 == 0 && dist2 == 0))
								{
									wlData = "UNI GY " + (-dbwu).ToString("#0.0000") +
										" " + (dist1 <= dist2 ? dist1 : dist2).ToString("#0.0000") + " " + (dist1 <= dist2 ? dist2 : dist1).ToString("#0.0000");
								}
							}
							else
							{
								if (intPointOfTwoLPolylinesBoundingBox_Temp.Length >= 6)
								{
									if (TerrainLib.MathFunctions.GetDistTwoPts2D(new double[3] { intPointOfTwoLPolylinesBoundingBox_Temp[0], intPointOfTwoLPolylinesBoundingBox_Temp[1], 0},
										new double[3] { intPointOfTwoLPolylinesBoundingBox_Temp[3], intPointOfTwoLPolylinesBoundingBox_Temp[4], 0 })
										>= TerrainLib.MathFunctions.GetDistTwoPts2D(bmr.StartPoint, bmr.EndPoint))
									{
										wlData = "UNI GY " + (-dbwu).ToString("#0.0000");
									}

								}
								else
								{
									if (intPointOfTwoLPolylinesBoundingBox_Temp.Length == 3)
									{
										if (MathFunctions.PointInsidePolygon(bndBoxPoints, wr.StartPoint, true))
										{
											temp1 = TerrainLib.MathFunctions.GetPerpendicularPointOnLine(bmr.StartPoint, bmr.EndPoint, intPointOfTwoLPolylinesBoundingBox_Temp);
											temp2 = TerrainLib.MathFunctions.GetPerpendicularPointOnLine(bmr.StartPoint, bmr.EndPoint, wr.StartPoint);
											dist1 = Math.Round(TerrainLib.MathFunctions.GetDistTwoPts2D(bmr.StartPoint, temp1), 2);
											dist2 = Math.Round(TerrainLib.MathFunctions.GetDistTwoPts2D(bmr.StartPoint, temp2), 2);

										}
										else if (MathFunctions.PointInsidePolygon(bndBoxPoints, wr.EndPoint, true))
										{
											temp1 = TerrainLib.MathFunctions.GetPerpendicularPointOnLine(bmr.StartPoint, bmr.EndPoint, intPointOfTwoLPolylinesBoundingBox_Temp);
											temp2 = TerrainLib.MathFunctions.GetPerpendicularPointOnLine(bmr.StartPoint, bmr.EndPoint, wr.EndPoint);
											dist1 = Math.Round(TerrainLib.MathFunctions.GetDistTwoPts2D(bmr.StartPoint, temp1), 2);
											dist2 = Math.Round(TerrainLib.MathFunctions.GetDistTwoPts2D(bmr.StartPoint, temp2), 2); 
										}

										if (Math.Abs(dist2 - dist1) < bmr.BEAMRow.B)
										{
											dist1 = dist2 = 0;
										}

										if (!(dist1 == 0 && dist2 == 0))
										{
											wlData = "UNI GY " + (-dbwu).ToString("#0.0000") +
												" " + (dist1 <= dist2 ? dist1 : dist2).ToString("#0.0000") + " " + (dist1 <= dist2 ? dist2 : dist1).ToString("#0.0000");
										}
									}
								}
							}

							if (wlData != "")
							{
								if (!BetaData.Contains(wlData))
								{
									BetaMembers = new List<string>();
									BetaData.Add(wlData, BetaMembers);
								}
								BetaMembers = (List<string>)BetaData[wlData];
								BetaMembers.Add(bmr.CMID.ToString());
							}
						}
					}
				}
				catch (Exception ex)
				{
					Result = false;
					ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " +
						System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
				}

				#endregion DerivingWallLoadIntervals

				#endregion WallLoad

				#region Wind Load Definition

				if (drWind.Visiable)
				{
					sw.WriteLine("*Wind load Definition with Floor wise Pressures and Heights");
					sw.WriteLine("DEFINE WIND LOAD");
					sw.WriteLine("Type 1");

					double[] windHeights = (double[])WindLoads[0];
					GARDENIA.UnitSystems.Stress[] windPressures = (GARDENIA.UnitSystems.Stress[])WindLoads[1];
					string sIntensities = "";
					string sHeights = "";
					for (int i = 0; i < windHeights.Length; i++)
					{
						sHeights = sHeights + windHeights[i] + " ";
						sIntensities = sIntensities + windPressures[i].value + " ";
					}
					sw.WriteLine("INT " + sIntensities + "HEIG " + sHeights);
					sw.WriteLine();
				}

				#endregion Wind Load Definition

				#region EarthQuake Load Definition

				if (drEarthQuake.Visiable)
				{
					double zone = drEarthQuake.Zone;
					double rf = drEarthQuake.RF;
					double importance = drEarthQuake.IF;
					double ss = drEarthQuake.SS;
					double st = drEarthQuake.ST;
					double dm = drEarthQuake.DM;

					sw.WriteLine("*Define 1893 EarthQuake Loads");
					sw.WriteLine("DEFINE 1893 LOAD");
					sw.WriteLine("ZONE " + zone.ToString() + " RF " + rf.ToString() + " I " + importance.ToString() +
						" SS " + ss.ToString() + " ST " + st.ToString() + " DM " + dm.ToString());
					sw.WriteLine();

					sw.WriteLine("*Get All Member Loads LIVE & DEAD with No Sign");
					sw.WriteLine("MEMBER WEIGHT");
					betaData = "";
					foreach (DictionaryEntry de in BetaData)
					{
						BetaMembers = (List<string>)de.Value;
						foreach (string member in BetaMembers)
						{
							betaData = betaData + member + " ";
							if (betaData.Length >= 50)
							{
								sw.WriteLine(betaData + "-");
								betaData = "";
							}
						}
						sw.WriteLine(betaData + de.Key.ToString().Replace("GY ", "").Replace("-", ""));
						betaData = "";
					}
					sw.WriteLine();

					double llFactor = drEarthQuake.LLRedFactor;
					sw.WriteLine("*Get All Floor Loads DEAD & LIVE with No Sign & Live Loads Considaration Factor");
					sw.WriteLine("FLOOR WEIGHT");
					sw.WriteLine("*Dead Loads");

					foreach (BuildingDBase.FDRow drFloor in ProESTMDI.ME.dsbuildingDBase.FD.Rows)
					{
						if (drFloor.GetSlabPitsRows().Length > 0)
						{
							foreach (BuildingDBase.SlabPitsRow drSlab in drFloor.GetSlabPitsRows())
							{
								if (drSlab.LiveLoad <= 3)
									llFactor = 0.25;
								else
									llFactor = 0.5;

								BuildingDBase.FDRow drTopFloor = ProESTMDI.ME.dsbuildingDBase.FD.FindByID(ProESTMDI.ME.dsbuildingDBase.FD.Rows.Count);
								if (drSlab.FDRow.FN == drTopFloor.FN)
									llFactor = 0;

								double[] slabCoords = drSlab.Coordinates;
								double slabMinX = AutoCADUtil.MinOrdinate(slabCoords, true);
								double slabMaxX = AutoCADUtil.MaxOrdinate(slabCoords, true);
								double slabMinY = AutoCADUtil.MinOrdinate(slabCoords, false);
								double slabMaxY = AutoCADUtil.MaxOrdinate(slabCoords, false);

								string sYRange = "YRANGE " + (drSlab.LF - 0.1).ToString("#0.00") + " " + (drSlab.LT + 0.1).ToString("#0.00");
								string sXZRange = " XRANGE " + (slabMinX - 0.5).ToString("#0.00") + " " + (slabMaxX + 0.5).ToString("#0.00") +
									"  ZRANGE " + (-slabMaxY - 0.5).ToString("#0.00") + " " + (-slabMinY + 0.5).ToString("#0.00") + "  GY";

								sw.WriteLine(sYRange + " FLOAD " + (drSlab.SW + drSlab.Finishes).ToString("#0.00") + sXZRange);
								sSIDLLoads = sSIDLLoads + sYRange + " FLOAD " + (drSlab.LiveLoad * llFactor).ToString("#0.00") + sXZRange + Environment.NewLine;
							}
						}
						else if (drFloor.FN != "Plinth")
						{
							PEWizard.wMsgBox("Program Requires generation of Slab panels for all floors before Export to STAAD Pro");
							Result = false;
							sw.Close();
							return Result;
						}
					}
					sw.WriteLine();
					sw.WriteLine("*Live Loads");
					sw.WriteLine(sSIDLLoads);
					sSIDLLoads = "";
				}

				#endregion EarthQuake Load Definition

				#region Primary Loads

				if (drEarthQuake.Visiable)
				{
					sw.WriteLine("*Define Primary Seismic Loads");
					EQXP = startLoadCase;
					ProESTMDI.ME.dsbuildingDBase.EQ.AddEQRow(startLoadCase.ToString(), true);
					sw.WriteLine("LOAD " + (startLoadCase++).ToString() + " LOADTYPE Seismic  TITLE EQ+X");
					sw.WriteLine("1893 LOAD X 1");
					EQXN = startLoadCase;
					sw.WriteLine("LOAD " + (startLoadCase++).ToString() + " LOADTYPE Seismic  TITLE EQ-X");
					sw.WriteLine("1893 LOAD X -1");
					EQZP = startLoadCase;
					ProESTMDI.ME.dsbuildingDBase.EQ.AddEQRow(startLoadCase.ToString(), false);
					sw.WriteLine("LOAD " + (startLoadCase++).ToString() + " LOADTYPE Seismic  TITLE EQ+Z");
					sw.WriteLine("1893 LOAD Z 1");
					EQZN = startLoadCase;
					sw.WriteLine("LOAD " + (startLoadCase++).ToString() + " LOADTYPE Seismic  TITLE EQ-Z");
					sw.WriteLine("1893 LOAD Z -1");
					sw.WriteLine();
				}

				if (drWind.Visiable)
				{
					sw.WriteLine("*Define Primary Wind Loads");
					WLXP = startLoadCase;
					ProESTMDI.ME.dsbuildingDBase.WL.AddWLRow(startLoadCase.ToString(), true);
					sw.WriteLine("LOAD " + (startLoadCase++).ToString() + " LOADTYPE Wind  TITLE WL+X");
					sw.WriteLine("WIND LOAD X 1 TYPE 1 YR " + curYR + " " + ToYR);
					WLXN = startLoadCase;
					sw.WriteLine("LOAD " + (startLoadCase++).ToString() + " LOADTYPE Wind  TITLE WL-X");
					sw.WriteLine("WIND LOAD X -1 TYPE 1 YR " + curYR + " " + ToYR);
					WLZP = startLoadCase;
					ProESTMDI.ME.dsbuildingDBase.WL.AddWLRow(startLoadCase.ToString(), false);
					sw.WriteLine("LOAD " + (startLoadCase++).ToString() + " LOADTYPE Wind  TITLE WL+Z");
					sw.WriteLine("WIND LOAD Z 1 TYPE 1 YR " + curYR + " " + ToYR);
					WLZN = startLoadCase;
					sw.WriteLine("LOAD " + (startLoadCase++).ToString() + " LOADTYPE Wind  TITLE WL-Z");
					sw.WriteLine("WIND LOAD Z -1 TYPE 1 YR " + curYR + " " + ToYR);
					sw.WriteLine();
				}

				string sColumnRange = ProESTMDI.ME.dsbuildingDBase.ColumnMember.Rows[0]["CMID"].ToString() + " TO " +
					ProESTMDI.ME.dsbuildingDBase.ColumnMember.Rows[ProESTMDI.ME.dsbuildingDBase.ColumnMember.Count - 1]["CMID"].ToString();
				string sBeamRange = ProESTMDI.ME.dsbuildingDBase.BeamMember.Rows[0]["CMID"].ToString() + " TO " +
					ProESTMDI.ME.dsbuildingDBase.BeamMember.Rows[ProESTMDI.ME.dsbuildingDBase.BeamMember.Count - 1]["CMID"].ToString();

				sw.WriteLine("*Define Primary - Self Weight");
				HLCases.Add(startLoadCase);
				ProESTMDI.ME.dsbuildingDBase.DL.AddDLRow(startLoadCase.ToString());
				sw.WriteLine("LOAD " + (startLoadCase++).ToString() + " LOADTYPE Dead Title SWt");
				sw.Write("SELFWEIGHT Y -1 LIST " + sColumnRange);
				sw.WriteLine(" " + sBeamRange);
				sw.WriteLine();

				HLCases.Add(startLoadCase);
				ProESTMDI.ME.dsbuildingDBase.DL.AddDLRow(startLoadCase.ToString());
				sw.WriteLine("*Define Primary - WallLoads");
				sw.WriteLine("LOAD " + (startLoadCase++).ToString() + " LOADTYPE Dead Title Wall");
				sw.WriteLine("Member Load");
				foreach (DictionaryEntry de in BetaData)
				{
					BetaMembers = (List<string>)de.Value;
					foreach (string member in BetaMembers)
					{
						betaData = betaData + member + " ";
						if (betaData.Length >= 50)
						{
							sw.WriteLine(betaData + "-");
							betaData = "";
						}
					}
					sw.WriteLine(betaData + de.Key.ToString());
					betaData = "";
				}
				sw.WriteLine();

				HLCases.Add(startLoadCase);
				ProESTMDI.ME.dsbuildingDBase.DL.AddDLRow(startLoadCase.ToString());
				sw.WriteLine("*Floor Loads (Self Weight & Floor Finish From SlabPanel)");
				sw.WriteLine("LOAD " + (startLoadCase++).ToString() + " LOADTYPE Dead Title Slab Weight");
				sw.WriteLine("Floor Load");
				sSIDLLoads = "";
				foreach (BuildingDBase.FDRow drFloor in ProESTMDI.ME.dsbuildingDBase.FD.Rows)
				{
					if (drFloor.GetSlabPitsRows().Length > 0)
					{
						foreach (BuildingDBase.SlabPitsRow drSlab in drFloor.GetSlabPitsRows())
						{
							double[] slabCoords = drSlab.Coordinates;
							double slabMinX = AutoCADUtil.MinOrdinate(slabCoords, true);
							double slabMaxX = AutoCADUtil.MaxOrdinate(slabCoords, true);
							double slabMinY = AutoCADUtil.MinOrdinate(slabCoords, false);
							double slabMaxY = AutoCADUtil.MaxOrdinate(slabCoords, false);

							string sYRange = "YRANGE " + (drSlab.LF - 0.1).ToString("#0.00") + " " + (drSlab.LT + 0.1).ToString("#0.00");
							string sXZRange = " XRANGE " + (slabMinX - 0.5).ToString("#0.00") + " " + (slabMaxX + 0.5).ToString("#0.00") +
								"  ZRANGE " + (-slabMaxY - 0.5).ToString("#0.00") + " " + (-slabMinY + 0.5).ToString("#0.00") + "  GY";

							sw.WriteLine(sYRange + " FLOAD -" + (drSlab.SW + drSlab.Finishes).ToString("#0.00") + sXZRange);
							sSIDLLoads = sSIDLLoads + sYRange + " FLOAD -" + drSlab.LiveLoad.ToString("#0.00") + sXZRange + Environment.NewLine;
						}
					}
				}
				sw.WriteLine();

				SSLCases.Add(startLoadCase);
				ProESTMDI.ME.dsbuildingDBase.LL.AddLLRow(startLoadCase.ToString());
				sw.WriteLine("*Floor Loads (LiveLoad From SlabPanel)");
				sw.WriteLine("LOAD " + (startLoadCase++).ToString() + " LOADTYPE LIVE Title LIVE");
				sw.WriteLine("Floor Load");
				sw.WriteLine(sSIDLLoads);
				sSIDLLoads = "";

				#endregion Primary Loads

				#region Load Combinations

				int[] eqCases = { EQXP, EQXN, EQZP, EQZN };
				string[] eqTitles = { "EQX+ve", "EQX-ve", "EQZ+ve", "EQZ-ve" };
				int[] wlCases = { WLXP, WLXN, WLZP, WLZN };
				string[] wlTitles = { "WLX+ve", "WLX-ve", "WLZ+ve", "WLZ-ve" };

				string sLoads = "";

				sw.WriteLine("LOAD COMB " + (startLoadCase++).ToString() + " " + conFactor.ToString() + "(DL + LL)");
				foreach (int dlCase in HLCases)
					sLoads = sLoads + dlCase + " " + conFactor + " ";
				foreach (int llCase in SSLCases)
					sLoads = sLoads + llCase + " " + conFactor + " ";
				ProESTMDI.ME.dsbuildingDBase.AcceptChanges();
				sw.WriteLine(sLoads);
				sLoads = "";

				if (drEarthQuake.Visiable)
				{
					sw.WriteLine();
					sw.WriteLine("*Earthquake Combinations");
					foreach (int dlCase in HLCases)
						sLoads = sLoads + dlCase + " " + conFactor + " ";
					for (int n = 0; n < eqCases.Length; n++)
					{
						sw.WriteLine("LOAD COMB " + (startLoadCase++).ToString() + " " + conFactor.ToString() + "(DL + " + eqTitles[n] + ")");
						sw.WriteLine(sLoads + eqCases[n] + " " + conFactor + " ");
					}
					sLoads = "";

					foreach (int dlCase in HLCases)
						sLoads = sLoads + dlCase + " " + conFactorEQX + " ";
					for (int n = 0; n < eqCases.Length; n++)
					{
						sw.WriteLine("LOAD COMB " + (startLoadCase++).ToString() + " (" + conFactorEQX + "DL + " + conFactor + eqTitles[n] + ")");
						sw.WriteLine(sLoads + eqCases[n] + " " + conFactor);
					}
					sLoads = "";

					foreach (int dlCase in HLCases)
						sLoads = sLoads + dlCase + " " + conFactorEQZ + " ";
					foreach (int llCase in SSLCases)
						sLoads = sLoads + llCase + " " + conFactorEQZ + " ";
					for (int n = 0; n < eqCases.Length; n++)
					{
						sw.WriteLine("LOAD COMB " + (startLoadCase++).ToString() + " " + conFactorEQZ.ToString() + "(DL + LL + " + eqTitles[n] + ")");
						sw.WriteLine(sLoads + eqCases[n] + " " + conFactorEQZ + " ");
					}
					sLoads = "";
				}

				if (drWind.Visiable)
				{
					sw.WriteLine();
					sw.WriteLine("*WindLoad Combinations");
					foreach (int dlCase in HLCases)
						sLoads = sLoads + dlCase + " " + conFactor + " ";
					for (int n = 0; n < wlCases.Length; n++)
					{
						sw.WriteLine("LOAD COMB " + (startLoadCase++).ToString() + " " + conFactor.ToString() + "(DL + " + wlTitles[n]);
						sw.WriteLine(sLoads + wlCases[n] + " " + conFactor + " ");
					}
					sLoads = "";

					foreach (int dlCase in HLCases)
						sLoads = sLoads + dlCase + " " + conFactorEQX + " ";
					for (int n = 0; n < wlCases.Length; n++)
					{
						sw.WriteLine("LOAD COMB " + (startLoadCase++).ToString() + " (" + conFactorEQX + "DL + " + conFactor + wlTitles[n] + ")");
						sw.WriteLine(sLoads + wlCases[n] + " " + conFactor);
					}
					sLoads = "";

					foreach (int dlCase in HLCases)
						sLoads = sLoads + dlCase + " " + conFactorEQZ + " ";
					foreach (int llCase in SSLCases)
						sLoads = sLoads + llCase + " " + conFactorEQZ + " ";
					for (int n = 0; n < wlCases.Length; n++)
					{
						sw.WriteLine("LOAD COMB " + (startLoadCase++).ToString() + " " + conFactorEQZ.ToString() + "(DL + LL + " + wlTitles[n]);
						sw.WriteLine(sLoads + wlCases[n] + " " + conFactorEQZ + " ");
					}
					sLoads = "";
				}

				sw.WriteLine();
				sw.WriteLine("*LIMIT STATE OF SERVICEABILITY FOR FOUNDATION DESIGN (No Factor Combinations)");
				sw.WriteLine("LOAD COMB " + (startLoadCase++).ToString() + " " + conFactorDL.ToString() + "(DL + LL)");
				foreach (int dlCase in HLCases)
					sLoads = sLoads + dlCase + " " + conFactorDL + " ";
				foreach (int llCase in SSLCases)
					sLoads = sLoads + llCase + " " + conFactorDL + " ";
				sw.WriteLine(sLoads);
				sLoads = "";

				if (drEarthQuake.Visiable)
				{
					sw.WriteLine();
					sw.WriteLine("*Earthquake Combinations");
					for (int n = 0; n < eqCases.Length; n++)
					{
						sw.WriteLine("LOAD COMB " + (startLoadCase++).ToString() + " " + conFactorDL.ToString() + "(DL + " + eqTitles[n] + ")");
						foreach (int dlCase in HLCases)
							sLoads = sLoads + dlCase + " " + conFactorDL + " ";
						sw.WriteLine(sLoads + eqCases[n] + " " + conFactorDL + " ");
						sLoads = "";
					}
					for (int n = 0; n < eqCases.Length; n++)
					{
						sw.WriteLine("LOAD COMB " + (startLoadCase++).ToString() + " " + conFactorDL.ToString() + "(DL + LL + " + eqTitles[n] + ")");
						foreach (int dlCase in HLCases)
							sLoads = sLoads + dlCase + " " + conFactorDL + " ";
						foreach (int llCase in SSLCases)
							sLoads = sLoads + llCase + " " + conFactorDL + " ";
						sw.WriteLine(sLoads + eqCases[n] + " " + conFactorDL + " ");
						sLoads = "";
					}
				}

				if (drWind.Visiable)
				{
					sw.WriteLine();
					sw.WriteLine("*WindLoad Combinations");
					for (int n = 0; n < wlCases.Length; n++)
					{
						sw.WriteLine("LOAD COMB " + (startLoadCase++).ToString() + " " + conFactorDL.ToString() + "(DL + " + wlTitles[n] + ")");
						foreach (int dlCase in HLCases)
							sLoads = sLoads + dlCase + " " + conFactorDL + " ";
						sw.WriteLine(sLoads + wlCases[n] + " " + conFactorDL + " ");
						sLoads = "";
					}
					for (int n = 0; n < wlCases.Length; n++)
					{
						sw.WriteLine("LOAD COMB " + (startLoadCase++).ToString() + " " + conFactorDL.ToString() + "(DL + LL + " + wlTitles[n] + ")");
						foreach (int dlCase in HLCases)
							sLoads = sLoads + dlCase + " " + conFactorDL + " ";
						foreach (int llCase in SSLCases)
							sLoads = sLoads + llCase + " " + conFactorDL + " ";
						sw.WriteLine(sLoads + wlCases[n] + " " + conFactorDL + " ");
						sLoads = "";
					}
				}

				#endregion Load Combinations

				#region Concrete Design

				sw.WriteLine();
				sw.WriteLine("PERFORM ANALYSIS");
				sw.WriteLine("START CONCRETE DESIGN");
				if (IsDuctileDesign)
					sw.WriteLine("CODE IS13920");
				else
					sw.WriteLine("CODE INDIAN");

				fck = GARDENIA.UnitSystems.ConvertStress(Convert.ToDouble(fck), fck_FormForceUnit, fck_FormLengthUnit,
					GARDENIA.UnitSystems.ForceUnits.kN, GARDENIA.UnitSystems.LengthUnits.m,
					fck_sysID, GARDENIA.UnitSystems.DefineSystemSI()).value.ToString();
				fyMain = GARDENIA.UnitSystems.ConvertStress(Convert.ToDouble(fyMain), fy_FormForceUnit, fy_FormLengthUnit,
					GARDENIA.UnitSystems.ForceUnits.kN, GARDENIA.UnitSystems.LengthUnits.m,
					fy_sysID, GARDENIA.UnitSystems.DefineSystemSI()).value.ToString();
				fySec = GARDENIA.UnitSystems.ConvertStress(Convert.ToDouble(fySec), fy2_FormForceUnit, fy2_FormLengthUnit,
					GARDENIA.UnitSystems.ForceUnits.kN, GARDENIA.UnitSystems.LengthUnits.m,
					fy2_sysID, GARDENIA.UnitSystems.DefineSystemSI()).value.ToString();

				sw.WriteLine("FYMAIN " + fyMain + " ALL");
				sw.WriteLine("FYSEC " + fySec + " ALL");
				sw.WriteLine("FC " + fck + " ALL");
				sw.WriteLine(nominalTitle);
				sw.WriteLine(designBeamTitle);
				sw.WriteLine("TRACK 2 ALL");
				sw.WriteLine("END CONCRETE DESIGN");

				#endregion Concrete Design

				#region Print Commands

				sw.Write("PRINT MEMBER PROPERTIES LIST " + sColumnRange);
				sw.WriteLine(" " + sBeamRange);

				if (ClmForces)
				{
					sw.Write("PRINT MEMBER FORCES GLOBAL LIST " + sColumnRange);
					sw.WriteLine();
				}
				if (BmForces)
				{
					sw.WriteLine("PRINT FORCE ENVELOPE NSECTION " + NSec.ToString() + " LIST " + sBeamRange);
					sw.WriteLine();
				}
				if (BmDeflex)
				{
					sw.WriteLine("PRINT SECTION DISPL LIST " + sBeamRange);
					sw.WriteLine();
				}

				#endregion Print Commands

				sw.WriteLine("FINISH");
				sw.Close();
			}
			catch (Exception ex)
			{
				Result = false;
				sw.Close();
				ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " +
					System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
			}
			return Result;
		}

		public void GenerateNodes()
		{
			DBOptions.OptionsRow drOptions = ProESTMDI.ME.dsReBarOptions.Options[0];
			ProESTMDI.ME.dsbuildingDBase.ColumnMember.Clear();
			ProESTMDI.ME.dsbuildingDBase.COLDesignForces.Clear();
			ProESTMDI.ME.dsbuildingDBase.BeamMember.Clear();
			ProESTMDI.ME.dsbuildingDBase.Nodes.Clear();
			ProESTMDI.ME.dsbuildingDBase.FootingMember.Clear();
			ProESTMDI.ME.dsbuildingDBase.DL.Clear();
			ProESTMDI.ME.dsbuildingDBase.LL.Clear();
			ProESTMDI.ME.dsbuildingDBase.WL.Clear();
			ProESTMDI.ME.dsbuildingDBase.EQ.Clear();

			using (DSFunctions dsFunctions = new DSFunctions())
			{
				dsFunctions.InitializeIdentityColumn(ProESTMDI.ME.dsbuildingDBase.ColumnMember.CMIDColumn, 1001, 1);
				dsFunctions.InitializeIdentityColumn(ProESTMDI.ME.dsbuildingDBase.BeamMember.CMIDColumn, 5001, 1);
				dsFunctions.InitializeIdentityColumn(ProESTMDI.ME.dsbuildingDBase.Nodes.NIDColumn, 1, 1);
				dsFunctions.InitializeIdentityColumn(ProESTMDI.ME.dsbuildingDBase.FootingMember.IDColumn, 0, 1);
				dsFunctions.InitializeIdentityColumn(ProESTMDI.ME.dsbuildingDBase.DL.IDColumn, 0, 1);
				dsFunctions.InitializeIdentityColumn(ProESTMDI.ME.dsbuildingDBase.LL.IDColumn, 0, 1);
				dsFunctions.InitializeIdentityColumn(ProESTMDI.ME.dsbuildingDBase.WL.IDColumn, 0, 1);
				dsFunctions.InitializeIdentityColumn(ProESTMDI.ME.dsbuildingDBase.EQ.IDColumn, 0, 1);
			}

			ArrayList nodeKeys = new ArrayList();
			ArrayList beamList;
			Hashtable htColumnLines = new Hashtable();
			Hashtable htColumnArcs = new Hashtable();

			#region Beams meeting each Column

			foreach (BuildingDBase.PLINERow drColumn in ProESTMDI.ME.dsbuildingDBase.PLINE.Select("Cat='Column'"))
			{
				beamList = new ArrayList();
				double[] columnCoords = drColumn.Coordinates;

				foreach (BuildingDBase.LINERow drBeamLine in ProESTMDI.ME.dsbuildingDBase.LINE.Select("Cat='Beam'"))
				{
					double[] intPoint = TerrainLib.MathFunctions.GetIntersection_PolylineAndLine((double[])columnCoords.Clone(), (double[])drBeamLine.StartPoint.Clone(), (double[])drBeamLine.EndPoint.Clone());
					if (intPoint != null)
						beamList.Add(drBeamLine);
				}
				htColumnLines.Add(drColumn, beamList);

				beamList = new ArrayList();
				foreach (BuildingDBase.ARCRow drBeamArc in ProESTMDI.ME.dsbuildingDBase.ARC.Select("Cat='Beam'"))
				{
					double[] pt1 = new double[3];
					double[] pt2 = new double[3];

					pt1[0] = drBeamArc.CX + drBeamArc.R * Math.Cos(drBeamArc.SA + 0.25 / drBeamArc.R);
					pt1[1] = drBeamArc.CY + drBeamArc.R * Math.Sin(drBeamArc.SA + 0.25 / drBeamArc.R);
					pt2[0] = drBeamArc.CX + drBeamArc.R * Math.Cos(drBeamArc.SA - 0.25 / drBeamArc.R);
					pt2[1] = drBeamArc.CY + drBeamArc.R * Math.Sin(drBeamArc.SA - 0.25 / drBeamArc.R);
					double[] intPoint = TerrainLib.MathFunctions.GetIntersection_PolylineAndLine((double[])columnCoords.Clone(), (double[])pt1.Clone(), (double[])pt2.Clone());
					if (intPoint != null)
						beamList.Add(drBeamArc);

					pt1[0] = drBeamArc.CX + drBeamArc.R * Math.Cos(drBeamArc.EA + 0.25 / drBeamArc.R);
					pt1[1] = drBeamArc.CY + drBeamArc.R * Math.Sin(drBeamArc.EA + 0.25 / drBeamArc.R);
					pt2[0] = drBeamArc.CX + drBeamArc.R * Math.Cos(drBeamArc.EA - 0.25 / drBeamArc.R);
					pt2[1] = drBeamArc.CY + drBeamArc.R * Math.Sin(drBeamArc.EA - 0.25 / drBeamArc.R);
					intPoint = TerrainLib.MathFunctions.GetIntersection_PolylineAndLine((double[])columnCoords.Clone(), (double[])pt1.Clone(), (double[])pt2.Clone());
					if (intPoint != null)
						beamList.Add(drBeamArc);
				}
				htColumnArcs.Add(drColumn, beamList);
			}

			#endregion

			#region Column Nodes and Members

			foreach (BuildingDBase.COLRow drCol in ProESTMDI.ME.dsbuildingDBase.COL.Select("ACT=1"))
			{
				double[] center = drCol.PLINERow.Center;
				string key = center[0].ToString("#0.0000") + ":" + center[1].ToString("#0.0000");
				if (!nodeKeys.Contains(key))
				{
					nodeKeys.Add(key);
					ProESTMDI.ME.dsbuildingDBase.Nodes.AddNodesRow(Math.Round(center[0], 4), Math.Round(center[1], 4), Math.Round(drCol.LF, 4), drCol.PLINERow, 0);
				}
			}
			nodeKeys = null;

			foreach (BuildingDBase.COLRow drCol in ProESTMDI.ME.dsbuildingDBase.COL.Select("ACT=1"))
			{
				try
				{
					double[] center = drCol.PLINERow.Center;
					ProESTMDI.ME.dsbuildingDBase.Nodes.AddNodesRow(Math.Round(center[0], 4), Math.Round(center[1], 4), Math.Round(drCol.LT, 4), drCol.PLINERow, drCol.FDRow.ID);
				}
				catch (Exception ex)
				{
					ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " +
						System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
				}
			}

			foreach (BuildingDBase.COLRow drCol in ProESTMDI.ME.dsbuildingDBase.COL.Select("ACT=1"))
			{
				try
				{
					DataRow[] drsBottom = ProESTMDI.ME.dsbuildingDBase.Nodes.Select("FID=" + (drCol.FID - 1).ToString() + " AND PLineID=" + drCol.PLINERow.ID.ToString());
					DataRow[] drsTop = ProESTMDI.ME.dsbuildingDBase.Nodes.Select("FID=" + drCol.FID.ToString() + " AND PLineID=" + drCol.PLINERow.ID.ToString());

					if (drsBottom.Length > 0 && drsTop.Length > 0)
					{
						BuildingDBase.ColumnMemberRow drMember;
						if (drCol.Shape != "Circle")
						{
							drMember = ProESTMDI.ME.dsbuildingDBase.ColumnMember.AddColumnMemberRow((BuildingDBase.NodesRow)drsTop[0], (BuildingDBase.NodesRow)drsBottom[0], drCol.L, drCol.B, drCol.D5, drCol, "", "", "", 0, 0, 0, 0, drCol.CN, drCol.FID);
						}
						else
						{
							drMember = ProESTMDI.ME.dsbuildingDBase.ColumnMember.AddColumnMemberRow((BuildingDBase.NodesRow)drsTop[0], (BuildingDBase.NodesRow)drsBottom[0], drCol.PLINERow.BX, 0, 0, drCol, "", "", "", 0, 0, 0, 0, drCol.CN, drCol.FID);
						}
						// The section, length and cover in mm, as the column design reads them.
						drMember.CS1 = drMember.YD * 1000; drMember.CS2 = drMember.ZD * 1000;
						drMember.L = (drCol.LT - drCol.LF) * 1000;
						drMember.C = GARDENIA.UnitSystems.ConvertLength(ProESTMDI.ME.dsReBarOptions.ColumnSpec[0].LsMnCover, (GARDENIA.UnitSystems.LengthUnits)ProESTMDI.ME.dsReBarOptions.UnitSysColumnSpec[0].L_MinCover, GARDENIA.UnitSystems.LengthUnits.mm).value;
						// The member's design row, which the column designs look up by CMID and fill.
						BuildingDBase.COLDesignForcesRow drDesign = ProESTMDI.ME.dsbuildingDBase.COLDesignForces.NewCOLDesignForcesRow();
						drDesign.CMID = drMember.CMID; drDesign.CID = drCol.ID; drDesign.CN = drCol.CN; drDesign.FID = drCol.FID;
						drDesign.MainRf = ""; drDesign.TieRf = "";
						ProESTMDI.ME.dsbuildingDBase.COLDesignForces.AddCOLDesignForcesRow(drDesign);
					}
					if (drCol.FID == 1)
					{
						ProESTMDI.ME.dsbuildingDBase.FootingMember.AddFootingMemberRow(drCol, "", "");
					}
				}
				catch (Exception ex)
				{
					ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " +
						System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
				}
			}

			#endregion

			#region Beam Members

			foreach (BuildingDBase.BEAMRow drBeam in ProESTMDI.ME.dsbuildingDBase.BEAM.Select("ACT=1"))
			{
				try
				{
					if (drBeam.Tbl.ToLower() == "line")
					{
						try
						{
							DataRow[] drsStart = null;
							DataRow[] drsEnd = null;
							BuildingDBase.LINERow drLine = ProESTMDI.ME.dsbuildingDBase.LINE.FindByID(drBeam.RID);

							foreach (DictionaryEntry entry in htColumnLines)
							{
								BuildingDBase.PLINERow drColumn = (BuildingDBase.PLINERow)entry.Key;
								foreach (BuildingDBase.LINERow drColLine in (ArrayList)entry.Value)
								{
									if (drColLine == drLine)
									{
										double distStart = TerrainLib.MathFunctions.GetDistTwoPts2D(drColumn.Center, drColLine.StartPoint);
										double distEnd = TerrainLib.MathFunctions.GetDistTwoPts2D(drColumn.Center, drColLine.EndPoint);
										if (distStart <= 0.5 && distStart < distEnd && drsStart == null)
										{
											drsStart = ProESTMDI.ME.dsbuildingDBase.Nodes.Select("FID=" + drBeam.FID.ToString() + " AND PLineID=" + drColumn.ID.ToString());
											if (drsStart.Length == 0)
												drsStart = null;
										}
										else if (distEnd <= 0.5 && distStart >= distEnd && drsEnd == null)
										{
											drsEnd = ProESTMDI.ME.dsbuildingDBase.Nodes.Select("FID=" + drBeam.FID.ToString() + " AND PLineID=" + drColumn.ID.ToString());
											if (drsEnd.Length == 0)
												drsEnd = null;
										}
									}
									if (drsStart != null && drsEnd != null)
										break;
								}
								if (drsStart != null && drsEnd != null)
									break;
							}

							BuildingDBase.NodesRow drStartNode = null;
							BuildingDBase.NodesRow drEndNode = null;
							double angle = 0;

							if (drsStart != null && drsEnd != null)
							{
								if (drsStart.Length > 0 && drsEnd.Length > 0)
								{
									drStartNode = (BuildingDBase.NodesRow)drsStart[0];
									drEndNode = (BuildingDBase.NodesRow)drsEnd[0];
									if (drStartNode.NID != drEndNode.NID)
									{
										angle = TerrainLib.MathFunctions.GetAngleinDegreesOfLine2D(new double[] { drStartNode.X, drStartNode.Y }, new double[] { drEndNode.X, drEndNode.Y });
										if ((angle >= 0 && angle < 45) || (angle >= 270 && angle <= 360))
										{
											ProESTMDI.ME.dsbuildingDBase.BeamMember.AddBeamMemberRow(drStartNode, drEndNode, drBeam.D, drBeam.B, 0, drLine.SX - drStartNode.X, drLine.SY - drStartNode.Y, drBeam.LT - drBeam.D - drStartNode.Z, drLine.EX - drEndNode.X, drLine.EY - drEndNode.Y, drBeam.LT - drBeam.D - drStartNode.Z, drBeam, "", "", "", 0, 0, 0, 0, drBeam.BN, drBeam.FID);
										}
										else
										{
											ProESTMDI.ME.dsbuildingDBase.BeamMember.AddBeamMemberRow(drEndNode, drStartNode, drBeam.D, drBeam.B, 0, drLine.EX - drEndNode.X, drLine.EY - drEndNode.Y, drBeam.LT - drBeam.D - drEndNode.Z, drLine.SX - drStartNode.X, drLine.SY - drStartNode.Y, drBeam.LT - drBeam.D - drStartNode.Z, drBeam, "", "", "", 0, 0, 0, 0, drBeam.BN, drBeam.FID);
										}
									}
								}
							}
							else
							{
								double minStartDist = 10;
								double minEndDist = 10;
								double dist = 0;

								foreach (BuildingDBase.NodesRow drNode in ProESTMDI.ME.dsbuildingDBase.Nodes)
								{
									if (drsStart == null)
									{
										dist = TerrainLib.MathFunctions.GetDistTwoPts2D(new double[] { drNode.X, drNode.Y }, new double[] { drLine.SX, drLine.SY });
										if (dist <= 0.5 && dist < minStartDist && drNode.Z.ToString("#0.00") == drBeam.LT.ToString("#0.00"))
										{
											drsStart = new DataRow[] { drNode };
											minStartDist = dist;
										}
									}
									if (drsEnd == null)
									{
										dist = TerrainLib.MathFunctions.GetDistTwoPts2D(new double[] { drNode.X, drNode.Y }, new double[] { drLine.EX, drLine.EY });
										if (dist <= 0.5 && dist < minEndDist && drNode.Z.ToString("#0.00") == drBeam.LT.ToString("#0.00"))
										{
											drsEnd = new DataRow[] { drNode };
											minEndDist = dist;
										}
									}
								}

								if (drsStart == null)
									drStartNode = CreateNearestNode(drBeam, false);
								if (drsEnd == null)
									drEndNode = CreateNearestNode(drBeam, true);
								if (drsStart != null)
									drStartNode = (BuildingDBase.NodesRow)drsStart[0];
								if (drsEnd != null)
									drEndNode = (BuildingDBase.NodesRow)drsEnd[0];

								if (drStartNode != null && drEndNode != null && drStartNode.NID != drEndNode.NID)
								{
									angle = TerrainLib.MathFunctions.GetAngleinDegreesOfLine2D(new double[] { drStartNode.X, drStartNode.Y }, new double[] { drEndNode.X, drEndNode.Y });
									if ((angle >= 0 && angle < 45) || (angle >= 270 && angle <= 360))
									{
										ProESTMDI.ME.dsbuildingDBase.BeamMember.AddBeamMemberRow(drStartNode, drEndNode, drBeam.D, drBeam.B, 0, drLine.SX - drStartNode.X, drLine.SY - drStartNode.Y, drBeam.LT - drBeam.D - drStartNode.Z, drLine.EX - drEndNode.X, drLine.EY - drEndNode.Y, drBeam.LT - drBeam.D - drEndNode.Z, drBeam, "", "", "", 0, 0, 0, 0, drBeam.BN, drBeam.FID);
									}
									else
									{
										ProESTMDI.ME.dsbuildingDBase.BeamMember.AddBeamMemberRow(drEndNode, drStartNode, drBeam.D, drBeam.B, 0, drLine.EX - drEndNode.X, drLine.EY - drEndNode.Y, drBeam.LT - drBeam.D - drEndNode.Z, drLine.SX - drStartNode.X, drLine.SY - drStartNode.Y, drBeam.LT - drBeam.D - drStartNode.Z, drBeam, "", "", "", 0, 0, 0, 0, drBeam.BN, drBeam.FID);
									}
								}
							}
						}
						catch (Exception ex)
						{
							Result = false;
							ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " +
								System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
						}
					}
					else if (drBeam.Tbl.ToLower() == "arc")
					{
						try
						{
							DataRow[] drsStart = null;
							DataRow[] drsEnd = null;
							BuildingDBase.ARCRow drArc = ProESTMDI.ME.dsbuildingDBase.ARC.FindByID(drBeam.RID);
							double[] arcStart = new double[3];
							double[] arcEnd = new double[3];
							arcStart[0] = drArc.CX + drArc.R * Math.Cos(drArc.SA);
							arcStart[1] = drArc.CY + drArc.R * Math.Sin(drArc.SA);
							arcEnd[0] = drArc.CX + drArc.R * Math.Cos(drArc.EA);
							arcEnd[1] = drArc.CY + drArc.R * Math.Sin(drArc.EA);

							foreach (DictionaryEntry entry in htColumnArcs)
							{
								BuildingDBase.PLINERow drColumn = (BuildingDBase.PLINERow)entry.Key;
								foreach (BuildingDBase.ARCRow drColArc in (ArrayList)entry.Value)
								{
									arcStart = new double[3];
									arcEnd = new double[3];
									arcStart[0] = drArc.CX + drArc.R * Math.Cos(drArc.SA);
									arcStart[1] = drArc.CY + drArc.R * Math.Sin(drArc.SA);
									arcEnd[0] = drArc.CX + drArc.R * Math.Cos(drArc.EA);
									arcEnd[1] = drArc.CY + drArc.R * Math.Sin(drArc.EA);

									if (drColArc == drArc)
									{
										double distStart = TerrainLib.MathFunctions.GetDistTwoPts2D((double[])drColumn.Center.Clone(), (double[])arcStart.Clone());
										double distEnd = TerrainLib.MathFunctions.GetDistTwoPts2D((double[])drColumn.Center.Clone(), (double[])arcEnd.Clone());
										if (distStart < distEnd && drsStart == null)
										{
											drsStart = ProESTMDI.ME.dsbuildingDBase.Nodes.Select("FID=" + drBeam.FID.ToString() + " AND PLineID=" + drColumn.ID.ToString());
											if (drsStart.Length == 0)
												drsStart = null;
										}
										else if (distStart >= distEnd && drsEnd == null)
										{
											drsEnd = ProESTMDI.ME.dsbuildingDBase.Nodes.Select("FID=" + drBeam.FID.ToString() + " AND PLineID=" + drColumn.ID.ToString());
											if (drsEnd.Length == 0)
												drsEnd = null;
										}
									}
									if (drsStart != null && drsEnd != null)
										break;
								}
								if (drsStart != null && drsEnd != null)
									break;
							}

							BuildingDBase.NodesRow drStartNode = null;
							BuildingDBase.NodesRow drEndNode = null;
							double angle = 0;

							if (drsStart != null && drsEnd != null)
							{
								if (drsStart.Length > 0 && drsEnd.Length > 0)
								{
									drStartNode = (BuildingDBase.NodesRow)drsStart[0];
									drEndNode = (BuildingDBase.NodesRow)drsEnd[0];
									if (drStartNode.NID != drEndNode.NID)
									{
										angle = TerrainLib.MathFunctions.GetAngleinDegreesOfLine2D(new double[] { drStartNode.X, drStartNode.Y }, new double[] { drEndNode.X, drEndNode.Y });

										double startAngle = drArc.SA;
										double versine = 2 * drOptions.Versine;
										double cosValue = 1 - versine / 2 / Math.Abs(drArc.R);
										double segAngle = Math.Acos(cosValue);
										segAngle = 2 * segAngle;
										int segments = Convert.ToInt32(Math.Abs(drArc.TotA) / segAngle) + 1;
										segAngle = Math.Abs(drArc.TotA) / segments;

										BuildingDBase.NodesRow drPrevNode = drStartNode;
										BuildingDBase.NodesRow drNewNode = null;
										double depth = drBeam.D;

										if ((angle >= 0 && angle < 45) || (angle >= 270 && angle <= 360))
										{
											for (int seg = 1; seg < segments; seg++)
											{
												drNewNode = ProESTMDI.ME.dsbuildingDBase.Nodes.AddNodesRow(Math.Round(drArc.CX + drArc.R * Math.Cos(startAngle + seg * segAngle), 4), Math.Round(drArc.CY + drArc.R * Math.Sin(startAngle + seg * segAngle), 4), Math.Round(drPrevNode.Z, 4), null, drBeam.FID);
												if (seg == 1)
												{
													ProESTMDI.ME.dsbuildingDBase.BeamMember.AddBeamMemberRow(drPrevNode, drNewNode, depth, drBeam.B, 0, arcStart[0] - drPrevNode.X, arcStart[1] - drPrevNode.Y, drBeam.LT - depth - drPrevNode.Z, 0, 0, drBeam.LF + depth - drNewNode.Z, drBeam, "", "", "", 0, 0, 0, 0, drBeam.BN, drBeam.FID);
												}
												else
												{
													ProESTMDI.ME.dsbuildingDBase.BeamMember.AddBeamMemberRow(drPrevNode, drNewNode, depth, drBeam.B, 0, 0, 0, drBeam.LF + depth - drPrevNode.Z, 0, 0, drBeam.LT - depth - drNewNode.Z, drBeam, "", "", "", 0, 0, 0, 0, drBeam.BN, drBeam.FID);
												}
												drPrevNode = drNewNode;
											}
											ProESTMDI.ME.dsbuildingDBase.BeamMember.AddBeamMemberRow(drPrevNode, drEndNode, depth, drBeam.B, 0, 0, 0, drBeam.LT - depth - drPrevNode.Z, arcEnd[0] - drEndNode.X, arcEnd[1] - drEndNode.Y, drBeam.LT - depth - drEndNode.Z, drBeam, "", "", "", 0, 0, 0, 0, drBeam.BN, drBeam.FID);
										}
										else
										{
											for (int seg = 1; seg < segments; seg++)
											{
												drNewNode = ProESTMDI.ME.dsbuildingDBase.Nodes.AddNodesRow(Math.Round(drArc.CX + drArc.R * Math.Cos(startAngle + seg * segAngle), 4), Math.Round(drArc.CY + drArc.R * Math.Sin(startAngle + seg * segAngle), 4), Math.Round(drPrevNode.Z, 4), null, drBeam.FID);
												if (seg == 1)
												{
													ProESTMDI.ME.dsbuildingDBase.BeamMember.AddBeamMemberRow(drNewNode, drPrevNode, depth, drBeam.B, 0, 0, 0, drBeam.LT - depth - drNewNode.Z, arcStart[0] - drPrevNode.X, arcStart[1] - drPrevNode.Y, drBeam.LT - depth - drPrevNode.Z, drBeam, "", "", "", 0, 0, 0, 0, drBeam.BN, drBeam.FID);
												}
												else
												{
													ProESTMDI.ME.dsbuildingDBase.BeamMember.AddBeamMemberRow(drNewNode, drPrevNode, depth, drBeam.B, 0, 0, 0, drBeam.LT - depth - drNewNode.Z, 0, 0, drBeam.LT - depth - drPrevNode.Z, drBeam, "", "", "", 0, 0, 0, 0, drBeam.BN, drBeam.FID);
												}
												drPrevNode = drNewNode;
											}
											ProESTMDI.ME.dsbuildingDBase.BeamMember.AddBeamMemberRow(drEndNode, drPrevNode, depth, drBeam.B, 0, arcEnd[0] - drEndNode.X, arcEnd[1] - drEndNode.Y, drBeam.LF + depth - drEndNode.Z, 0, 0, drBeam.LF + depth - drPrevNode.Z, drBeam, "", "", "", 0, 0, 0, 0, drBeam.BN, drBeam.FID);
										}
									}
								}
							}
							else
							{
								double minStartDist = 10;
								double minEndDist = 10;
								double dist = 0;

								foreach (BuildingDBase.NodesRow drNode in ProESTMDI.ME.dsbuildingDBase.Nodes)
								{
									if (drsStart == null)
									{
										dist = TerrainLib.MathFunctions.GetDistTwoPts2D(new double[] { drNode.X, drNode.Y }, new double[] { arcStart[0], arcStart[1] });
										if (dist <= 0.5 && dist < minStartDist && drNode.Z.ToString("#0.00") == drBeam.LT.ToString("#0.00"))
										{
											drsStart = new DataRow[] { drNode };
											minStartDist = dist;
										}
									}
									if (drsEnd == null)
									{
										dist = TerrainLib.MathFunctions.GetDistTwoPts2D(new double[] { drNode.X, drNode.Y }, new double[] { arcEnd[0], arcEnd[1] });
										if (dist <= 0.5 && dist < minEndDist && drNode.Z.ToString("#0.00") == drBeam.LT.ToString("#0.00"))
										{
											drsEnd = new DataRow[] { drNode };
											minEndDist = dist;
										}
									}
								}

								if (drsStart == null)
									drStartNode = CreateNearestNode(drBeam, false);
								if (drsEnd == null)
									drEndNode = CreateNearestNode(drBeam, true);
								if (drsStart != null)
									drStartNode = (BuildingDBase.NodesRow)drsStart[0];
								if (drsEnd != null)
									drEndNode = (BuildingDBase.NodesRow)drsEnd[0];

								if (drStartNode.NID != drEndNode.NID)
								{
									angle = TerrainLib.MathFunctions.GetAngleinDegreesOfLine2D(new double[] { drStartNode.X, drStartNode.Y }, new double[] { drEndNode.X, drEndNode.Y });

									double startAngle = drArc.SA;
									double versine = 2 * drOptions.Versine;
									double cosValue = 1 - versine / Math.Abs(drArc.R);
									double segAngle = Math.Acos(cosValue);
									segAngle = 2 * segAngle;
									int segments = Convert.ToInt32(Math.Abs(drArc.TotA) / segAngle) + 1;
									segAngle = Math.Abs(drArc.TotA) / segments;

									BuildingDBase.NodesRow drPrevNode = drStartNode;
									BuildingDBase.NodesRow drNewNode = null;
									double depth = drBeam.D;

									if ((angle >= 0 && angle < 45) || (angle >= 270 && angle <= 360))
									{
										for (int seg = 1; seg < segments; seg++)
										{
											drNewNode = ProESTMDI.ME.dsbuildingDBase.Nodes.AddNodesRow(Math.Round(drArc.CX + drArc.R * Math.Cos(startAngle + seg * segAngle), 4), Math.Round(drArc.CY + drArc.R * Math.Sin(startAngle + seg * segAngle), 4), Math.Round(drPrevNode.Z, 4), null, drBeam.FID);
											if (seg == 1)
											{
												ProESTMDI.ME.dsbuildingDBase.BeamMember.AddBeamMemberRow(drPrevNode, drNewNode, depth, drBeam.B, 0, arcStart[0] - drPrevNode.X, arcStart[1] - drPrevNode.Y, drBeam.LT - depth - drPrevNode.Z, 0, 0, drBeam.LT - depth - drNewNode.Z, drBeam, "", "", "", 0, 0, 0, 0, drBeam.BN, drBeam.FID);
											}
											else
											{
												ProESTMDI.ME.dsbuildingDBase.BeamMember.AddBeamMemberRow(drPrevNode, drNewNode, depth, drBeam.B, 0, 0, 0, drBeam.LT - depth - drPrevNode.Z, 0, 0, drBeam.LT - depth - drNewNode.Z, drBeam, "", "", "", 0, 0, 0, 0, drBeam.BN, drBeam.FID);
											}
											drPrevNode = drNewNode;
										}
										ProESTMDI.ME.dsbuildingDBase.BeamMember.AddBeamMemberRow(drPrevNode, drEndNode, depth, drBeam.B, 0, 0, 0, drBeam.LT - depth - drPrevNode.Z, arcEnd[0] - drEndNode.X, arcEnd[1] - drEndNode.Y, drBeam.LT - depth - drEndNode.Z, drBeam, "", "", "", 0, 0, 0, 0, drBeam.BN, drBeam.FID);
									}
									else
									{
										for (int seg = 1; seg < segments; seg++)
										{
											drNewNode = ProESTMDI.ME.dsbuildingDBase.Nodes.AddNodesRow(Math.Round(drArc.CX + drArc.R * Math.Cos(startAngle + seg * segAngle), 4), Math.Round(drArc.CY + drArc.R * Math.Sin(startAngle + seg * segAngle), 4), Math.Round(drPrevNode.Z, 4), null, drBeam.FID);
											if (seg == 1)
											{
												ProESTMDI.ME.dsbuildingDBase.BeamMember.AddBeamMemberRow(drNewNode, drPrevNode, depth, drBeam.B, 0, 0, 0, drBeam.LT - depth - drNewNode.Z, arcStart[0] - drPrevNode.X, arcStart[1] - drPrevNode.Y, drBeam.LT - depth - drPrevNode.Z, drBeam, "", "", "", 0, 0, 0, 0, drBeam.BN, drBeam.FID);
											}
											else
											{
												ProESTMDI.ME.dsbuildingDBase.BeamMember.AddBeamMemberRow(drNewNode, drPrevNode, depth, drBeam.B, 0, 0, 0, drBeam.LT - depth - drNewNode.Z, 0, 0, drBeam.LT - depth - drPrevNode.Z, drBeam, "", "", "", 0, 0, 0, 0, drBeam.BN, drBeam.FID);
											}
											drPrevNode = drNewNode;
										}
										ProESTMDI.ME.dsbuildingDBase.BeamMember.AddBeamMemberRow(drEndNode, drPrevNode, depth, drBeam.B, 0, arcEnd[0] - drEndNode.X, arcEnd[1] - drEndNode.Y, drBeam.LT - depth - drEndNode.Z, 0, 0, drBeam.LT - depth - drPrevNode.Z, drBeam, "", "", "", 0, 0, 0, 0, drBeam.BN, drBeam.FID);
									}
								}
							}
						}
						catch (Exception ex)
						{
							Result = false;
							ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " +
								System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
						}
					}
				}
				catch (Exception ex)
				{
					ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " +
						System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
				}
			}

			#endregion

			#region Split Beams at intermediate Nodes

			BuildingDBase.BeamMemberDataTable dtSplitBeams = new BuildingDBase.BeamMemberDataTable();
			try
			{
				foreach (BuildingDBase.BeamMemberRow drMember in ProESTMDI.ME.dsbuildingDBase.BeamMember.Rows)
				{
					BuildingDBase.BEAMRow drBeam = ProESTMDI.ME.dsbuildingDBase.BEAM.FindByID(drMember.BID);
					List<BuildingDBase.NodesRow> nodesOnBeam = new List<BuildingDBase.NodesRow>();

					if (drMember.BEAMRow.Tbl.ToLower() == "line")
					{
						BuildingDBase.LINERow drLine = ProESTMDI.ME.dsbuildingDBase.LINE.FindByID(drMember.BEAMRow.RID);
						try
						{
							foreach (BuildingDBase.NodesRow drNode in ProESTMDI.ME.dsbuildingDBase.Nodes.Select("FID=" + drMember.BEAMRow.FID.ToString()))
							{
								double[] nodePoint = new double[] { drNode.X, drNode.Y, drNode.Z };
								double[] perpPoint = TerrainLib.MathFunctions.GetPerpendicularPointOnLine(
									new double[] { drLine.SX, drLine.SY, drMember.NodesRowByBeamStartNode.Z },
									new double[] { drLine.EX, drLine.EY, drMember.NodesRowByBeamEndNode.Z }, nodePoint);

								if (TerrainLib.MathFunctions.GetDistTwoPts2D(perpPoint, nodePoint) <= 0.5)
								{
									if (TerrainLib.MathFunctions.IsPointLiesOnLine(
										new double[] { drLine.SX, drLine.SY, drMember.NodesRowByBeamStartNode.Z },
										new double[] { drLine.EX, drLine.EY, drMember.NodesRowByBeamEndNode.Z }, perpPoint, false))
									{
										if (drNode.NID != drMember.NodesRowByBeamStartNode.NID && drNode.NID != drMember.NodesRowByBeamEndNode.NID)
										{
											nodesOnBeam.Add(drNode);
										}
									}
								}
							}
						}
						catch (Exception ex)
						{
							ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " +
								System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
						}
					}

					if (nodesOnBeam.Count != 0)
					{
						nodesOnBeam.Add(drMember.NodesRowByBeamStartNode);
						nodesOnBeam.Sort(BuildingDBase.NodesRow.LengthComparison);
						BuildingDBase.NodesRow drSplitNode = null;
						double[] splitPoint;
						try
						{
							if (nodesOnBeam[0].NID == drMember.NodesRowByBeamStartNode.NID)
							{
								for (int n = nodesOnBeam.Count - 1; n > 0; n--)
								{
									drSplitNode = nodesOnBeam[n];
									if (drSplitNode.NID != drMember.NodesRowByBeamEndNode.NID)
									{
										splitPoint = TerrainLib.MathFunctions.GetPerpendicularPointOnLine(drBeam.StartPoint, drBeam.EndPoint, nodesOnBeam[n].Point);
										dtSplitBeams.AddBeamMemberRow(drSplitNode, drMember.NodesRowByBeamEndNode, drMember.YD, drMember.ZD, drMember.beta, splitPoint[0] - drSplitNode.X, splitPoint[1] - drSplitNode.Y, splitPoint[2] - drSplitNode.Z, drMember.EdX, drMember.EdY, drMember.EdZ, drMember.BEAMRow, "", "", "", 0, 0, 0, 0, drMember.BN, drMember.FID);
										if (drMember.NodesRowByBeamStartNode.NID != drSplitNode.NID)
										{
											drMember.NodesRowByBeamEndNode = drSplitNode;
										}
										drMember.EdX = splitPoint[0] - drSplitNode.X;
										drMember.EdY = splitPoint[1] - drSplitNode.Y;
										drMember.EdZ = splitPoint[2] - drSplitNode.Z;
									}
								}
							}
							else
							{
								for (int n = 0; n < nodesOnBeam.Count - 1; n++)
								{
									drSplitNode = nodesOnBeam[n];
									if (drSplitNode.NID != drMember.NodesRowByBeamEndNode.NID)
									{
										splitPoint = TerrainLib.MathFunctions.GetPerpendicularPointOnLine(drBeam.StartPoint, drBeam.EndPoint, nodesOnBeam[n].Point);
										dtSplitBeams.AddBeamMemberRow(drSplitNode, drMember.NodesRowByBeamEndNode, drMember.YD, drMember.ZD, drMember.beta, splitPoint[0] - drSplitNode.X, splitPoint[1] - drSplitNode.Y, splitPoint[2] - drSplitNode.Z, drMember.EdX, drMember.EdY, drMember.EdZ, drMember.BEAMRow, "", "", "", 0, 0, 0, 0, drMember.BN, drMember.FID);
										if (drMember.NodesRowByBeamStartNode.NID != drSplitNode.NID)
										{
											drMember.NodesRowByBeamEndNode = drSplitNode;
										}
										drMember.EdX = splitPoint[0] - drSplitNode.X;
										drMember.EdY = splitPoint[1] - drSplitNode.Y;
										drMember.EdZ = splitPoint[2] - drSplitNode.Z;
									}
								}
							}
						}
						catch (Exception ex)
						{
							ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " +
								System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
						}
					}
				}
			}
			catch (Exception ex)
			{
				ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " +
					System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
			}

			foreach (BuildingDBase.BeamMemberRow drMember in dtSplitBeams.Rows)
			{
				try
				{
					BuildingDBase.NodesRow drStartNode = (BuildingDBase.NodesRow)ProESTMDI.ME.dsbuildingDBase.Nodes.Select("NID=" + drMember.SNID.ToString())[0];
					BuildingDBase.NodesRow drEndNode = (BuildingDBase.NodesRow)ProESTMDI.ME.dsbuildingDBase.Nodes.Select("NID=" + drMember.ENID.ToString())[0];
					BuildingDBase.BEAMRow drBeam = (BuildingDBase.BEAMRow)ProESTMDI.ME.dsbuildingDBase.BEAM.Select("ID=" + drMember.BID.ToString())[0];
					if (drStartNode.NID != drEndNode.NID)
					{
						ProESTMDI.ME.dsbuildingDBase.BeamMember.AddBeamMemberRow(drStartNode, drEndNode, drMember.YD, drMember.ZD, drMember.beta, drMember.SdX, drMember.SdY, drMember.SdZ, drMember.EdX, drMember.EdY, drMember.EdZ, drBeam, "", "", "", 0, 0, 0, 0, drBeam.BN, drBeam.FID);
					}
				}
				catch (Exception ex)
				{
					ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " +
						System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
				}
			}

			// The section, length and cover in mm, as the beam design reads them.
			foreach (BuildingDBase.BeamMemberRow drMember in ProESTMDI.ME.dsbuildingDBase.BeamMember)
			{
				BuildingDBase.NodesRow sn = drMember.NodesRowByBeamStartNode, en = drMember.NodesRowByBeamEndNode;
				drMember.Size1 = drMember.ZD * 1000; drMember.Size2 = drMember.YD * 1000;
				drMember.L = Math.Round(Math.Sqrt(Math.Pow(en.X - sn.X, 2) + Math.Pow(en.Y - sn.Y, 2) + Math.Pow(en.Z - sn.Z, 2)) * 1000, 1);
				drMember.C = GARDENIA.UnitSystems.ConvertLength(ProESTMDI.ME.dsReBarOptions.BeamSpec[0].MinCover, (GARDENIA.UnitSystems.LengthUnits)ProESTMDI.ME.dsReBarOptions.UnitSystemBeamSpec[0].L_MinCover, GARDENIA.UnitSystems.LengthUnits.mm).value;
			}

			#endregion
		}

		private static BuildingDBase.NodesRow CreateNearestNode(BuildingDBase.BEAMRow drBeam, bool atEnd)
		{
			BuildingDBase.NodesRow drNewNode = null;
			try
			{
				double[] nearestPoint = null;
				double[] perpPoint = new double[3];
				DataRow[] floorNodes = ProESTMDI.ME.dsbuildingDBase.Nodes.Select("FID=" + drBeam.FID);
				double minDist = double.MaxValue;
				double dist = double.MaxValue;
				double level = drBeam.LF + (drBeam.LT - drBeam.LF) / 2;
				if (floorNodes.Length > 0)
				{
					level = ((BuildingDBase.NodesRow)floorNodes[0]).Z;
				}

				double[] beamEnd = new double[3];
				int nearestBeamID = 0;

				if (drBeam.Tbl.ToLower() == "line")
				{
					BuildingDBase.LINERow drLine = ProESTMDI.ME.dsbuildingDBase.LINE.FindByID(drBeam.RID);
					if (!atEnd)
					{
						beamEnd[0] = drLine.SX;
						beamEnd[1] = drLine.SY;
					}
					else
					{
						beamEnd[0] = drLine.EX;
						beamEnd[1] = drLine.EY;
					}
				}
				else if (drBeam.Tbl.ToLower() == "arc")
				{
					BuildingDBase.ARCRow drArc = ProESTMDI.ME.dsbuildingDBase.ARC.FindByID(drBeam.RID);
					if (!atEnd)
					{
						beamEnd[0] = drArc.CX + Math.Cos(drArc.SA) * drArc.R;
						beamEnd[1] = drArc.CY + Math.Sin(drArc.SA) * drArc.R;
					}
					else
					{
						beamEnd[0] = drArc.CX + Math.Cos(drArc.EA) * drArc.R;
						beamEnd[1] = drArc.CY + Math.Sin(drArc.EA) * drArc.R;
					}
				}
				beamEnd[2] = level;

				foreach (BuildingDBase.BEAMRow drOther in drBeam.FDRow.GetBEAMRows())
				{
					if (drOther != drBeam && drOther.Tbl.ToLower() == "line")
					{
						BuildingDBase.LINERow drOtherLine = ProESTMDI.ME.dsbuildingDBase.LINE.FindByID(drOther.RID);
						perpPoint = null;
						perpPoint = TerrainLib.MathFunctions.GetPerpendicularPointOnLine(
							new double[] { drOtherLine.SX, drOtherLine.SY, level },
							new double[] { drOtherLine.EX, drOtherLine.EY, level }, beamEnd);
						if (perpPoint != null)
						{
							dist = TerrainLib.MathFunctions.GetDistTwoPts2D(beamEnd, perpPoint);
							if (dist < minDist && dist < drOther.B)
							{
								try
								{
									nearestPoint = new double[perpPoint.Length];
									minDist = dist;
									perpPoint.CopyTo(nearestPoint, 0);
									nearestBeamID = drOther.ID;
								}
								catch
								{
								}
							}
						}
					}
					else if (drOther != drBeam && drOther.Tbl.ToLower() == "arc")
					{
						BuildingDBase.ARCRow drOtherArc = ProESTMDI.ME.dsbuildingDBase.ARC.FindByID(drOther.RID);
						double[] arcCenter = new double[3];
						arcCenter[0] = drOtherArc.CX;
						arcCenter[1] = drOtherArc.CY;
						double angle = TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(arcCenter, beamEnd);
						perpPoint = null;
						if (angle >= drOtherArc.SA && angle <= drOtherArc.SA + drOtherArc.TotA)
						{
							perpPoint = new double[3];
							perpPoint[0] = drOtherArc.CX + drOtherArc.R * Math.Cos(angle);
							perpPoint[1] = drOtherArc.CY + drOtherArc.R * Math.Sin(angle);
							perpPoint[2] = level;
						}
						if (perpPoint != null)
						{
							dist = TerrainLib.MathFunctions.GetDistTwoPts2D(beamEnd, perpPoint);
							if (dist < minDist && dist < drOther.B)
							{
								nearestPoint = new double[perpPoint.Length];
								minDist = dist;
								perpPoint.CopyTo(nearestPoint, 0);
								nearestBeamID = drOther.ID;
							}
						}
					}
				}

				if (nearestPoint != null)
				{
					try
					{
						drNewNode = ProESTMDI.ME.dsbuildingDBase.Nodes.AddNodesRow(Math.Round(nearestPoint[0], 4), Math.Round(nearestPoint[1], 4), Math.Round(level, 4), null, drBeam.FDRow.ID);

						foreach (BuildingDBase.BeamMemberRow drMember in ProESTMDI.ME.dsbuildingDBase.BEAM.FindByID(nearestBeamID).GetBeamMemberRows())
						{
							List<double> boundary = new List<double>();
							BuildingDBase.NodesRow drStart = (BuildingDBase.NodesRow)ProESTMDI.ME.dsbuildingDBase.Nodes.Select("NID=" + drMember.SNID.ToString())[0];
							BuildingDBase.NodesRow drEnd = (BuildingDBase.NodesRow)ProESTMDI.ME.dsbuildingDBase.Nodes.Select("NID=" + drMember.ENID.ToString())[0];

							double[] startPt = new double[] { Math.Round(drStart.X, 2), Math.Round(drStart.Y, 2), Math.Round(drStart.Z, 2) };
							double[] endPt = new double[] { Math.Round(drEnd.X, 2), Math.Round(drEnd.Y, 2), Math.Round(drEnd.Z, 2) };
							double memberAngle = TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(startPt, endPt);

							boundary.Add(startPt[0] + drBeam.B * Math.Cos(memberAngle + Math.PI / 2));
							boundary.Add(startPt[1] + drBeam.B * Math.Sin(memberAngle + Math.PI / 2));
							boundary.Add(endPt[0] + drBeam.B * Math.Cos(memberAngle + Math.PI / 2));
							boundary.Add(endPt[1] + drBeam.B * Math.Sin(memberAngle + Math.PI / 2));
							boundary.Add(endPt[0] + drBeam.B * Math.Cos(memberAngle - Math.PI / 2));
							boundary.Add(endPt[1] + drBeam.B * Math.Sin(memberAngle - Math.PI / 2));
							boundary.Add(startPt[0] + drBeam.B * Math.Cos(memberAngle - Math.PI / 2));
							boundary.Add(startPt[1] + drBeam.B * Math.Sin(memberAngle - Math.PI / 2));

							double[] testPoint = new double[] { Math.Round(nearestPoint[0], 4), Math.Round(nearestPoint[1], 4), Math.Round(nearestPoint[2], 4) };
							if (TerrainLib.MathFunctions.PointInsidePolygon(boundary.ToArray(), testPoint, false))
							{
								ProESTMDI.ME.dsbuildingDBase.BeamMember.AddBeamMemberRow(drNewNode, drMember.NodesRowByBeamEndNode, drMember.YD, drMember.ZD, drMember.beta, 0, 0, 0, drMember.EdX, drMember.EdY, drMember.EdZ, drMember.BEAMRow, "", "", "", 0, 0, 0, 0, drBeam.BN, drBeam.FID);
								drMember.NodesRowByBeamEndNode = drNewNode;
								drMember.EdX = 0;
								drMember.EdY = 0;
								drMember.EdZ = 0;
							}
						}
					}
					catch
					{
						drNewNode = (BuildingDBase.NodesRow)ProESTMDI.ME.dsbuildingDBase.Nodes.Select("X=" + Math.Round(nearestPoint[0], 4).ToString() +
							" AND Y= " + Math.Round(nearestPoint[1], 4).ToString() + " AND Z=" + Math.Round(level, 4).ToString())[0];
					}
				}
			}
			catch
			{
			}
			return drNewNode;
		}
	}
}
