/*
 * Creates AutoCAD geometry through the COM interop API: a unit block, straight and curved ramp
 * solids, area excavation records and diaphragm wall records. The ramp methods draw a temporary
 * path and a cross-section region from regionAddFromWH, move and rotate the region onto the path
 * start, and extrude it. They then delete the helpers and return only the volume, leaving the
 * solids in model space. Curved ramps are cut into arc segments, and each segment goes through
 * ExtrudeArcs and RotRegAbtXYZ_forArc. The interactive methods loop on message boxes until the
 * user picks polylines or cancels. They serialize the vertices and bulges into semicolon-separated
 * strings and add rows to ProESTMDI.ME.dsbuildingDBase, and GetAcadStatus is called before most
 * drawing calls.
 */
using System;
using System.Windows.Forms;
using MelnoNix;
using System.IO;
using TerrainLib;
using System.Drawing;

namespace MelnoNix
{
	public partial class AutoCADUtil
	{

		/// <summary>
		/// Step by step make a block
		/// </summary>
		/// <param name="objAcad">Current AutoCAD instance</param>
		///<param name="BlockColor">Color of the block</param>
		public static void MakeBlock_Step(ref Autodesk.AutoCAD.Interop.IAcadApplication objACAD, Autodesk.AutoCAD.Interop.Common.AcadAcCmColor BlockColor, string BlkName)
		{
			Autodesk.AutoCAD.Interop.Common.AcadBlock TempBlock = default(Autodesk.AutoCAD.Interop.Common.AcadBlock);
			Autodesk.AutoCAD.Interop.Common.Acad3DSolid BoxSolid = default(Autodesk.AutoCAD.Interop.Common.Acad3DSolid);
			Autodesk.AutoCAD.Interop.Common.AcadRegion RectRegion = default(Autodesk.AutoCAD.Interop.Common.AcadRegion);
			double[] BasePoint = new double[3];
			double[] P1 = new double[3];
			double[] TempPnt = new double[9];
			double[] P2 = new double[3];
			double[] P3 = new double[3];
			double UnitPerimeter = 1;
			double UnitWidth = 1;

			object[] Regions = null;
			Autodesk.AutoCAD.Interop.Common.Acad3DPolyline SqPolyLine = null;
			Autodesk.AutoCAD.Interop.Common.AcadLine RotLineX = null;

			// Deletes every block already named BlkName so the new definition starts empty; a
			// delete that throws is ignored and the loop moves on.
			foreach (Autodesk.AutoCAD.Interop.Common.AcadBlock Temp_loopVariable in objACAD.ActiveDocument.Blocks)
			{
				TempBlock = Temp_loopVariable;
				try {
					if (TempBlock.Name == BlkName) {
                        TempBlock.Delete();
                    }
                } catch {

                }
            }
			//Make Block

			//BasePoint for TempBlock
			BasePoint[0] = 0.5; BasePoint[1] = 0; BasePoint[2] = 0;
			// The base point (0.5,0,0) lies halfway along the unit path from x=0 to x=1 drawn
			// below.
			TempBlock = objACAD.ActiveDocument.Blocks.Add(BasePoint, BlkName);

			P1[0] = 0; P1[1] = 0; P1[2] = 0;
			// The three vertices (0,0,0), (0,1,0) and (-1,1,0) close into a triangle with two legs
			// of length 1.
			TempPnt[0] = 0; TempPnt[1] = 0; TempPnt[2] = 0;
			TempPnt[3] = 0; TempPnt[4] = UnitWidth; TempPnt[5] = 0;
			TempPnt[6] = -UnitPerimeter; TempPnt[7] = UnitWidth; TempPnt[8] = 0;
			//Make the RetRegion -> Rectangular Section

			GetAcadStatus(ref objACAD);
			// This polyline is only a temporary outline for AddRegion and is deleted once the
			// region exists.
			SqPolyLine = objACAD.ActiveDocument.ModelSpace.Add3DPoly(TempPnt);
			SqPolyLine.Closed = true;
			Autodesk.AutoCAD.Interop.Common.AcadEntity[] sel = new Autodesk.AutoCAD.Interop.Common.AcadEntity[1];
			sel[0] = SqPolyLine;
			GetAcadStatus(ref objACAD);
			// AddRegion returns an object array, and only its first region is used.
			Regions = (object[])objACAD.ActiveDocument.ModelSpace.AddRegion(sel);
			RectRegion = (Autodesk.AutoCAD.Interop.Common.AcadRegion)Regions[0];
			SqPolyLine.Delete();

			//Make the Path of Solid

			P2[0] = 0; P2[1] = 0; P2[2] = 0;
			P3[0] = 1; P3[1] = 0; P3[2] = 0;
			GetAcadStatus(ref objACAD);
			// The unit line along X serves as both the rotation reference and the extrusion path.
			RotLineX = objACAD.ActiveDocument.ModelSpace.AddLine(P2, P3);
			//Rotate Section -90 to new UCS
			RotRegAbtXYZ_90(ref objACAD, P2, ref RectRegion, ref RotLineX);

			GetAcadStatus(ref objACAD);
			// The solid is added to the block definition rather than model space, so it becomes
			// the block's content, while the model-space helpers are deleted.
			BoxSolid = TempBlock.AddExtrudedSolidAlongPath(RectRegion, RotLineX);
			RotLineX.Delete();
			RectRegion.Delete();

			//Color the Solid
			BoxSolid.TrueColor = BlockColor;

		}

		/// <summary>
		/// Returns the volume of a straight ramp solid running from the line's start at level LF to
		/// its end at level LT; RW and RT go to regionAddFromWH, and the solid stays in model
		/// space.
		/// </summary>
		public static double DrawRamp(ref Autodesk.AutoCAD.Interop.IAcadApplication objACAD, BuildingDBase.LINERow drLine, double RW, double RT, double LF, double LT, object TopLeftPoint)
		{

			Autodesk.AutoCAD.Interop.Common.AcadRegion RampRegion = null;
			Autodesk.AutoCAD.Interop.Common.AcadLine RampPath = default(Autodesk.AutoCAD.Interop.Common.AcadLine);
			double[] P1 = new double[3];
			double[] P2 = new double[3];
			double[] P3 = new double[3];



			double Volume = 0;
			P2[0] = drLine.SX;
			P2[1] = drLine.SY;
			P2[2] = LF;
			P3[0] = drLine.EX;
			P3[1] = drLine.EY;
			P3[2] = LT;
			RampPath = objACAD.ActiveDocument.ModelSpace.AddLine(P2, P3);
			GetAcadStatus(ref objACAD);

            
			regionAddFromWH(ref objACAD, RW, RT, out RampRegion, TopLeftPoint);

			// Moving from the region centroid (cx,cy,0) to P2 puts the centroid on the path start,
			// lowered by half the thickness; for example LF 3.0 and RT 0.2 give a target z of 2.9.
			object binPnt = RampRegion.Centroid;
			double[] RP3 = (double[])binPnt;
			P1[0] = RP3[0];
			P1[1] = RP3[1];
			P1[2] = 0;
			P2[2] = P2[2]-(RT/2);
			RampRegion.Move(P1, P2); GetAcadStatus(ref objACAD);
			// The region is rotated about P2 using the path's plan angle so the section lines up
			// with the path before extrusion.
			RotRegAbtXYZ(ref objACAD, P2, ref RampRegion, RampPath.Angle); GetAcadStatus(ref objACAD);
			// Only the Volume of the new solid is read; the solid itself remains in the drawing.
			Volume = objACAD.ActiveDocument.ModelSpace.AddExtrudedSolidAlongPath(RampRegion, RampPath).Volume;
			RampPath.Delete();
            RampRegion.Delete();
            double addVolume = Volume;
			return addVolume;
		}

		/// <summary>
		/// Returns the summed volume of a curved ramp built from arc segments, each one raised a
		/// little higher than the one before.
		/// </summary>
		public static double DrawRamp(ref Autodesk.AutoCAD.Interop.IAcadApplication objACAD, BuildingDBase.ARCRow drArc, double FlightWidth, double TreadPerMeter, double Thickness, double LF, double LT, double Raizer, double OverlappingDist, object TopLeftPoint)
		{
			Autodesk.AutoCAD.Interop.Common.AcadRegion RampRegion = null;
			Autodesk.AutoCAD.Interop.Common.AcadRegion TempRegion = null;
			Autodesk.AutoCAD.Interop.Common.AcadEntity[] sel = new Autodesk.AutoCAD.Interop.Common.AcadEntity[1];
			Autodesk.AutoCAD.Interop.Common.AcadArc RampArcPath = null;
			Autodesk.AutoCAD.Interop.Common.AcadArc StaticRampArcPath = null;
			Autodesk.AutoCAD.Interop.Common.AcadArc StaticRampArcPath1 = null;
			Autodesk.AutoCAD.Interop.Common.AcadArc StaticRampArcPath2 = null;
			double[] P1 = new double[3];
			double Volume = 0;
			double[] StartPnt = new double[3];
			double[] EndPnt = new double[3];
			double[] EntityPnt = new double[3];

			// The centre is rounded to 5 decimals, and z is set to LF - Thickness.
			StartPnt[0] = Math.Round(drArc.CX, 5);
			StartPnt[1] = Math.Round(drArc.CY, 5);
			StartPnt[2] = Math.Round(LF - Thickness, 5);

			EntityPnt[0] = drArc.BX;
			EntityPnt[1] = drArc.BY;
			EntityPnt[2] = drArc.BZ;

			P1[0] = 0;
			P1[1] = 0;
			P1[2] = 0;

			RampArcPath = objACAD.ActiveDocument.ModelSpace.AddArc(StartPnt, Math.Round(drArc.R, 5), Math.Round(drArc.SA, 5), Math.Round(drArc.EA, 5));
			StaticRampArcPath2 = (Autodesk.AutoCAD.Interop.Common.AcadArc)RampArcPath.Copy();
			int i, idr;

			double RampAngle = LT - LF;
			// The segment count is arc length times TreadPerMeter, converted to Int16 (rounded,
			// throwing above 32767); for example L 12 and TreadPerMeter 2 give 24 segments, and
			// with LT-LF = 3 each segment rises by stepArc = 0.125.
			idr = System.Convert.ToInt16(drArc.L * TreadPerMeter);
			double sizeRaizer = (drArc.L / idr);
			double stepArc = (RampAngle / idr);

			i = idr;
			double stepAngle;
			// Offsetting the copied arc by plus and minus half the flight width gives the two edge
			// arcs; Offset returns an object array, and the first element is taken.
			object[] temp = (object[])StaticRampArcPath2.Offset(FlightWidth / 2);
			StaticRampArcPath1 = (Autodesk.AutoCAD.Interop.Common.AcadArc)temp[0];
			temp = (object[])StaticRampArcPath2.Offset(-FlightWidth / 2);
			StaticRampArcPath = (Autodesk.AutoCAD.Interop.Common.AcadArc)temp[0];

			// The overlap distance is turned into an angle in radians by dividing by the radius;
			// for example 0.05 on radius 5 gives 0.01, which is added to each segment so
			// neighbouring pieces overlap.
			double ovDist = OverlappingDist / RampArcPath.Radius;
			stepAngle = (Math.Abs(RampArcPath.TotalAngle) / i);
			regionAddFromWH(ref objACAD, FlightWidth, Thickness, out RampRegion, TopLeftPoint);

			for (int j = 0; j < i; j++)
			{
				Autodesk.AutoCAD.Interop.Common.AcadArc RampArcPath0;
				double[] cPnt = (double[])RampArcPath.StartPoint;
				double[] cPnt1 = (double[])RampArcPath.EndPoint;

				// If the ramp's base point (BX,BY) matches the arc's start point, segments step
				// forward from SA and the overlap extends each segment's end. Otherwise they are
				// counted back from SA+TotA, so segment 0 sits at the arc's end and the overlap
				// extends each segment's start.
				if (Math.Round(EntityPnt[0], 5) == Math.Round(cPnt[0], 5) & Math.Round(EntityPnt[1], 5) == Math.Round(cPnt[1], 5))
				{

					RampArcPath0 = objACAD.ActiveDocument.ModelSpace.AddArc(RampArcPath.Center, drArc.R, drArc.SA + (stepAngle) * j, drArc.SA + (stepAngle) * (j + 1) + ovDist);
				}
				else
				{
					RampArcPath0 = objACAD.ActiveDocument.ModelSpace.AddArc(RampArcPath.Center, drArc.R, drArc.SA + (drArc.TotA - (stepAngle) * (j + 1)) - ovDist, drArc.SA + (drArc.TotA - (stepAngle) * j));
				}
				double[] NewCenter = (double[])RampArcPath0.Center;
				// Each segment centre is shifted in z by stepArc*(j-1); with stepArc 0.125 this
				// gives j=0 at -0.125, j=1 at 0 and j=2 at 0.125.
				NewCenter[2] += stepArc * (j - 1);
				RampArcPath0.Move(RampArcPath0.Center, NewCenter);
				// A fresh copy of the profile is taken each pass because ExtrudeArcs moves and
				// rotates the region it receives, while RampRegion keeps its initial position.
				TempRegion = (Autodesk.AutoCAD.Interop.Common.AcadRegion)RampRegion.Copy();
				// Each segment solid stays in model space and only its volume is added to the
				// total.
				Volume += ExtrudeArcs(ref objACAD, TempRegion, RampArcPath0, FlightWidth, Thickness, 0).Volume;
				RampArcPath0.Delete();
			}
			StaticRampArcPath.Delete();
			StaticRampArcPath1.Delete();
                        RampArcPath.Delete();
                       StaticRampArcPath2.Delete();
                        RampRegion.Delete();
                        TempRegion.Delete();
			double addVolume = Volume;
			return addVolume;
		}

		/// <summary>
		/// Orients reg at the start of Arc through RotRegAbtXYZ_forArc, using lvlFrom and tHeight,
		/// then extrudes it along Arc in model space and returns the new solid.
		/// </summary>
		public static Autodesk.AutoCAD.Interop.Common.Acad3DSolid ExtrudeArcs(ref Autodesk.AutoCAD.Interop.IAcadApplication objACAD, Autodesk.AutoCAD.Interop.Common.AcadRegion reg, Autodesk.AutoCAD.Interop.Common.AcadArc Arc, double tBreadth, double tHeight, double lvlFrom)
		{
			Autodesk.AutoCAD.Interop.Common.Acad3DSolid PolySolid = null;
			GetAcadStatus(ref objACAD);
			RotRegAbtXYZ_forArc(ref objACAD, ref reg, ref Arc, lvlFrom, tHeight);
			GetAcadStatus(ref objACAD);
			PolySolid = objACAD.ActiveDocument.ModelSpace.AddExtrudedSolidAlongPath(reg, Arc);
			return PolySolid;
		}

		/// <summary>
		/// Places a section region on an arc's start point, stands it upright, turns it to face
		/// along the arc, and lifts it by lvlFrom.
		/// </summary>
		public static void RotRegAbtXYZ_forArcSunshade(ref Autodesk.AutoCAD.Interop.IAcadApplication objACAD, ref Autodesk.AutoCAD.Interop.Common.AcadRegion regCopy, ref Autodesk.AutoCAD.Interop.Common.AcadArc ArcPath, double lvlFrom, double BeamHeight)
		{
			double[] P1 = new double[3];
			double[] P2 = new double[3];
			double[] StartP = new double[3];
			double[] EndP = new double[3];
			double[] RotPoint = new double[3];
			object RotPointX = null;
			Autodesk.AutoCAD.Interop.Common.AcadLine RotLine = null;

			StartP = (double[])ArcPath.StartPoint;
			EndP = (double[])ArcPath.EndPoint;
			P1[0] = 0; P1[1] = 0; P1[2] = 0;
			// The region is taken as drawn around the origin, so moving by the vector from (0,0,0)
			// to StartP puts that origin point on the arc start.
			regCopy.Move(P1, StartP);

			//Rotate the Geometry to be perpendicular to Elevation.
			P1[0] = StartP[0] + 1; P1[1] = StartP[1]; P1[2] = StartP[2];
			// The rotation axis runs parallel to X through StartP, and the quarter turn stands the
			// flat region up vertically.
			regCopy.Rotate3D(StartP, P1, System.Math.PI / 2);

			//Draw a Rotational Line of Section of Ramp. 

			RotPoint[0] = StartP[0]; RotPoint[1] = StartP[1]; RotPoint[2] = StartP[2];
			Autodesk.AutoCAD.Interop.Common.AcadCircle Temp1 = null;
			GetAcadStatus(ref objACAD);
			Temp1 = objACAD.ActiveDocument.ModelSpace.AddCircle(RotPoint, .01);
			GetAcadStatus(ref objACAD);
			// A circle of radius 0.01 around the start cuts the arc just past its start, and the
			// line from the start to that point approximates the arc's direction there;
			// IntersectWith returns a flat x,y,z array.
			RotPointX = (object)ArcPath.IntersectWith(Temp1, Autodesk.AutoCAD.Interop.Common.AcExtendOption.acExtendNone);
			double[] RotPoints = (double[])RotPointX;
			GetAcadStatus(ref objACAD);
			RotLine = objACAD.ActiveDocument.ModelSpace.AddLine(RotPoint, RotPoints);

			//rotate it to Slope that is calculated by Geomety of Arc
			P2[0] = StartP[0]; P2[1] = StartP[1]; P2[2] = StartP[2] + 1;
			GetAcadStatus(ref objACAD);
			// Turns the region about a vertical axis through StartP by the chord's plan angle less
			// a quarter turn; a chord heading along +Y (angle pi/2) gives no turn.
			regCopy.Rotate3D(StartP, P2, RotLine.Angle - (System.Math.PI / 2));

			//move region up to platform lvl
			P1[0] = StartP[0]; P1[1] = StartP[1]; P1[2] = StartP[2] + lvlFrom;
			GetAcadStatus(ref objACAD);
			regCopy.Move(StartP, P1);
			RotLine.Delete();
			Temp1.Delete();

		}

		/// <summary>
		/// Prepares the scratch layer, then keeps asking the user for closed LWPolylines and stores
		/// each one found as an AreaExcavation row with a numbered text label. Any exception ends
		/// the method silently.
		/// </summary>
		public static void AddAreaExcavation(ref Autodesk.AutoCAD.Interop.IAcadApplication objACAD, object TopLeftPoint, object BottomRightPoint)
		{

			try
			{
				ManagerLayer(ref objACAD, "ScratchPad", Autodesk.AutoCAD.Interop.Common.AcColor.acMagenta, TopLeftPoint, BottomRightPoint);
				objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_ScratchPad");
				Autodesk.AutoCAD.Interop.AcadSelectionSet selectset = null;
				PEWizard.iMsgBox("Draw your Open Area Excavation lines in closed Polylines as many as you require.");

				bool retP = true;
				while (retP)
				{
					Top_View(ref objACAD);
					PEWizard.sMsgBox("Do not press OK/Close this message until editing your drawing." + Environment.NewLine + "Current Step: Open Area Excavation.");
					short[] ft = new short[2];
					object[] fd = new object[2];
					// DXF group code 8 filters by layer and code 0 by entity type, so only
					// LWPolylines on AEC_ScratchPad inside the crossing window are selected.
					ft[0] = 8;
                    fd[0] = "AEC_ScratchPad";
					ft[1] = 0;
					fd[1] = "LWPolyline";
					GetAcadStatus(ref objACAD);
					SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref selectset, "SELSETTemp", ft, fd, TopLeftPoint, BottomRightPoint, Autodesk.AutoCAD.Interop.Common.AcSelect.acSelectionSetCrossing);
					Autodesk.AutoCAD.Interop.Common.AcadLWPolyline aPolyL = null;
					double[] subAreaPnt = null;
					double[] tblcPt = new double[3];
					// Datam is set once per selection pass, so each polyline gets the lowest
					// non-zero terrain level over its own vertices and those processed before it
					// in that pass; if no vertex has a non-zero level it stays Double.MaxValue.
					double Datam = Double.MaxValue;
					if (selectset.Count > 0)
					{
						retP = false;
						foreach (Autodesk.AutoCAD.Interop.Common.AcadLWPolyline Temp_loopVariable in selectset)
						{
							aPolyL = Temp_loopVariable;
							double[] polyvtx;
							polyvtx = (double[])aPolyL.Coordinates;
							string PolyVTX = "";
							string PolyBlg = "";
							int blgCount = 0;
							// Coordinates is a flat x,y list: every value is appended to PolyVTX,
							// and even indices mark a vertex, giving one bulge each; for example 4
							// vertices give 8 numbers and 4 bulges.
							for (int jnPol = 0; jnPol < polyvtx.Length; jnPol++)
							{
								PolyVTX += polyvtx[jnPol] + ";";
								if (jnPol % 2 == 0)
								{
									tblcPt[0] = polyvtx[jnPol];
									tblcPt[1] = polyvtx[jnPol + 1];
									tblcPt[2] = 0;
									// GetPlaneInnerPoint fills tblcPt[2] with a level from the
									// TerrainLib triangle list, and a result of 0 is skipped.
									TerrainLib.MathFunctions.GetPlaneInnerPoint(ref tblcPt,  TerrainLib.BL.TriangleList,  TerrainLib.BL.ScanRadius);
                                                                        if (tblcPt[2]<Datam && tblcPt[2]!=0) 
                                                                        {
                                                                            Datam = tblcPt[2]; 
                                                                        }
									PolyBlg += aPolyL.GetBulge(blgCount) + ";";
									blgCount += 1;
								}
							}
							// Nr is incremented before use, so region names keep counting up
							// across calls.
							ProESTMDI.ME.dsbuildingDBase.AreaExcavation.AddAreaExcavationRow("Region " + (++Nr), Datam, 0.3, aPolyL.Area, PolyVTX, PolyBlg,1,2,true,true,0,0);
							subAreaPnt = (double[])aPolyL.Coordinates;
							tblcPt = new double[3];
							// The label is placed 0.3 units in x and y away from the polyline's
							// first vertex.
							tblcPt[0] = subAreaPnt[0] + 0.3;
							tblcPt[1] = subAreaPnt[1] + 0.3;
							tblcPt[2] = 0;
							// The first Options row's Datam is overwritten with the rounded level,
							// and its TextSize sets the label height.
							ProESTPlus.PEDefaults.OptionsRow setrow = (ProESTPlus.PEDefaults.OptionsRow)ProESTMDI.ME.dsDefaults.Options.Rows[0];
							setrow.Datam = Math.Round(Datam, 3);
							GetAcadStatus(ref objACAD);
                            objACAD.ActiveDocument.ModelSpace.AddText("Region " + Nr, tblcPt, setrow.TextSize).Rotate(tblcPt, 0);

						}
					}
					else
					{
						// Answering Yes repeats the selection pass, while any other answer ends
						// the loop.
						if (PEWizard.cMsgBox("No Excavation closed polylines are found." + Environment.NewLine + "Click Yes to create Excavation lines?") == DialogResult.Yes)
						{
							retP = true;
						}
						else
						{
							retP = false;
						}
					}
				}
			}
			catch {
            }
		}
		/// <summary>
		/// Activates the AEC_Diaphragm layer, creating it as yellow, continuous and lineweight 0 if
		/// it is missing. It then asks for a wall name and loops until the user picks a lightweight
		/// polyline or cancels; any outer exception is swallowed.
		/// </summary>
		public static void AddDiaphram(ref Autodesk.AutoCAD.Interop.IAcadApplication objACAD, string sType, object TopLeftPoint, object BottomRightPoint)
		{
			bool RetP = true;
			try
			{
				BuildingDBase.PLINERow drPL = null;
				InputBoxResult ibr = null;
				
				try
				{
					objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_Diaphragm");
				}
				catch
				{
					Autodesk.AutoCAD.Interop.Common.AcadLayer layExcavation = null;
					layExcavation = objACAD.ActiveDocument.Layers.Add("AEC_Diaphragm");
					layExcavation.Linetype = "CONTINUOUS";
					layExcavation.color = Autodesk.AutoCAD.Interop.Common.AcColor.acYellow;
					
					layExcavation.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt000;
					objACAD.ActiveDocument.ActiveLayer = layExcavation;
				}

				Autodesk.AutoCAD.Interop.Common.AcadLWPolyline aPolyL = null;
				object Str1 = "";
				object pnt1 = null;
				object pnt2 = null;
				Autodesk.AutoCAD.Interop.Common.AcadEntity pobj = null;
				ProESTPlus.PEDefaults.OptionsRow opSettings = ProESTMDI.ME.dsDefaults.Options[0];

				Top_View(ref objACAD);
				PEWizard.iMsgBox("Draw your diaphragm wall line in unclosed polyline.");

				// The default name appends DCount to "Diaphragm Wall".
				ibr = InputBox.Show("Enter name of diaphragm wall.", Program.Version, "Diaphragm Wall" + DCount);
				
				PEWizard.sMsgBox("Do not press OK/Close this message until you edit the drawing." + Environment.NewLine + "Current Step: add  diaphragm wall.");
				GetAcadStatus(ref objACAD);
				while (RetP)
				{
					PEWizard.iMsgBox("Select Diaphragm boundary.");
					Str1 = "Select Diaphragm boundary";
					try
					{
						// GetEntity throws when nothing is picked, and the catch below treats that
						// the same as picking the wrong entity.
						objACAD.ActiveDocument.Utility.GetEntity(out pnt1, out pnt2, Str1);
						pobj = (Autodesk.AutoCAD.Interop.Common.AcadEntity)pnt1;
						// AcDbPolyline is the object name of a lightweight polyline; any other
						// entity leads to the retry prompt.
						if (pobj.ObjectName == "AcDbPolyline")
						{
							double[] pt = new double[3];
							RetP = false;
							aPolyL = (Autodesk.AutoCAD.Interop.Common.AcadLWPolyline)pobj;
							double[] polyvtx = (double[])aPolyL.Coordinates;
							string PolyVTX = "";
							string PolyBlg = "";
							int blgCount = 0;
							for (int jnPol = 0; jnPol < polyvtx.Length; jnPol++)
							{
								PolyVTX += polyvtx[jnPol] + ";";
								if (jnPol % 2 == 0)
								{
									PolyBlg += aPolyL.GetBulge(blgCount) + ";";
									blgCount += 1;
								}
							}
							// The wall name is written at the point the user picked.
							objACAD.ActiveDocument.ModelSpace.AddText(ibr.Text, pnt2, Convert.ToDouble(opSettings.TextSize));
							// The PLINE row stores the vertex and bulge strings with the
							// polyline's handle, area and length, and the Diaphragm row below
							// links to it.
							drPL = ProESTMDI.ME.dsbuildingDBase.PLINE.AddPLINERow("Ret", PolyVTX, PolyBlg, aPolyL.Handle, aPolyL.Area, aPolyL.Length, 0, 0, "", "", "", 0, "", 0, 0, 0, 0, 0, false, false, "et", ibr.Text, true);
							// DCount is raised after each stored wall and lowered when the user
							// cancels.
							DCount+=1;
							ProESTMDI.ME.dsbuildingDBase.Diaphragm.AddDiaphragmRow(ibr.Text, 1.5, -2.0, 0.0, drPL, true,0.0,0.0,opSettings.RFHBWall);
						}
						else
						{
							if (PEWizard.ariMsgBox("Draw your  diaphragm wall line in unclosed polyline.") == DialogResult.Cancel)
							{
								RetP = false;
								DCount-=1;
							}
						}
					}
					catch (Exception)
					{
						if (PEWizard.ariMsgBox("Draw your  diaphragm wall line in unclosed polyline.") == DialogResult.Cancel)
						{
							RetP = false;
							DCount-=1;
						}
					}
				}
			}
			catch
			{
            }

		}

	}

}
