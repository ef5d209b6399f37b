/*
 * Builds 3D AutoCAD geometry for one floor's beams and walls, and for every active pile, from the
 * building dataset tables. Each method looks up typed rows by ID, gets the AutoCAD application
 * ready and sets the layer, then builds a profile region and extrudes it along a line or an arc
 * taken from the LINE or ARC table. Arc walls then have their opening, lintel and sunshade solids
 * cut from or added next to the wall. One overload writes wall segments as DXF block references
 * instead of using AutoCAD. Any exception ends the current method and shows a message box.
 */
using System;
using System.Collections.Generic;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;

using ACCM = Autodesk.AutoCAD.Interop.Common;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {   
        #region Draw Methods
        /// <summary>
        /// Writes an arc wall as a chain of "BOX_Blk" block references in DXF, one per chord of the
        /// arc. Openings come from Opens, are filtered on EWID when Type is "2" and on WID
        /// otherwise, and are sorted by X.
        /// </summary>
        static void DrawArcWall(ref ProESTPlus.AECDXFWriter objACAD, int WallID, int WallRef, double B, double LF, double LT, double WallHeight, bool HaveSunShade, double Projection, double StTh, double EndTh,string Type,string Layer)
        {
            try
            {
                BuildingDBase.ARCRow ar = null;
                BuildingDBase.OpensRow[] Ops = null;
                try
                {
                    if (Type == "2")
                    {
                        Ops = (BuildingDBase.OpensRow[])ProESTMDI.ME.dsbuildingDBase.Opens.Select("EWID='" + WallID + "' and  ACT=true" , "X asc");
                    }
                    else
                    {
                        Ops = (BuildingDBase.OpensRow[])ProESTMDI.ME.dsbuildingDBase.Opens.Select("WID='" + WallID + "' and  ACT=true", "X asc");
                    }
                }
                catch { }
                ar = ProESTMDI.ME.dsbuildingDBase.ARC.FindByID(WallRef);

                DBOptions.OptionsRow dbors = ProESTMDI.ME.dsReBarOptions.Options[0];
                double SA = ar.SA;
                // The stored versine is divided by 10 to get the chord tolerance v1 used below.
                double v1 = dbors.Versine / 10d; // div by 10 coz its stored in Micron(or .0001)
                double v2 = 1 - v1 / Math.Abs(ar.R);
                // f1 is the angle whose versine on radius |R| equals v1. With v1 = 1 and R = 100,
                // v2 = 0.99 and f1 is about 0.1415 rad.
                double f1 = Math.Acos(v2);
                // Sets the segment count so each step is no wider than about f1. Then f1 is reset
                // so that n equal steps span TotA exactly. For TotA = π/2 and f1 = 0.1415, the
                // ratio 11.1 rounds to 11, so n = 12 and the step becomes about 0.1309 rad.
                int n = System.Convert.ToInt32(Math.Abs(ar.TotA) / f1) + 1;
                f1 = Math.Abs(ar.TotA) / n;

                List<double> ListPts = new List<double>();
                // The loop runs n + 1 times, so both arc ends get a point. Each point lies on the
                // wall centre radius plus half the breadth, at level LF.
                for (int i = 0; i <= n; i++)
                {
                    ListPts.Add(ar.CX + ((B / 2) + ar.R) * Math.Cos(SA + i * f1));
                    ListPts.Add(ar.CY + ((B / 2) + ar.R) * Math.Sin(SA + i * f1));
                    ListPts.Add(LF);

                    // Each block is rotated to its own point's angle and given length L / n,
                    // breadth B and the full wall height.
                    ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence("BOX_Blk", new double[3] { ar.CX + ((B / 2) + ar.R) * Math.Cos(SA + i * f1), ar.CY + ((B / 2) + ar.R) * Math.Sin(SA + i * f1), LF }, SA + i * f1, ar.L / n, B, WallHeight, Layer);
                }

                int t1 = ListPts.Count;

                // i starts on the Z of the last triple and steps back three at a time, so i - 2
                // and i - 1 are that point's X and Y. The points are appended again at level LT in
                // reverse order, which returns the outline along the top.
                for (int i = t1 - 1; i >= 0; i = i - 3)
                {
                    ListPts.Add(ListPts[i - 2]); ListPts.Add(ListPts[i - 1]); ListPts.Add(LT);
                    
                }
               
                foreach (BuildingDBase.OpensRow r in Ops)
                {
                    // Converts the opening's offset X along the arc into an angle by dividing by
                    // the radius, so each opening starts at its own angle.
                    SA = ar.SA + (r.X / ar.R);//Changing SA for Openings.
                    double f1a = Math.Acos(v2);
                    // Uses the same versine step to split the opening's angular width W / R into
                    // n1 equal chords.
                    int n1 = System.Convert.ToInt32(Math.Abs(r.W / ar.R) / f1a) + 1;
                    f1 = Math.Abs(r.W / ar.R) / n1;

                    ListPts = new List<double>();
                    for (int i = 0; i <= n1; i++)
                    {
                        ListPts.Add(ar.CX + ((B / 2) + ar.R) * Math.Cos(SA + i * f1));
                        ListPts.Add(ar.CY + ((B / 2) + ar.R) * Math.Sin(SA + i * f1));
                        ListPts.Add(LF + r.Y);
                        // These blocks start at LF + Y, keep the opening's start angle SA as their
                        // rotation, and get a height of WallHeight minus (H + Y).
                        ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence("BOX_Blk", new double[3] { ar.CX + ((ar.R + (B / 2)) * Math.Cos(SA + (i * f1))), ar.CY + ((ar.R + (B / 2)) * Math.Sin(SA + (i * f1))), LF + r.Y }, SA, ar.L / (n1 + ar.R), B, WallHeight - (r.H + r.Y), Layer);
                    }
                }

            }
            catch { PEWizard.wMsgBox(Program.Version + " finds it difficult to extrude Wall." + Environment.NewLine + "1.Reasons may be either automation error in AutoCAD." + Environment.NewLine + "2.the extrusion angle is too acute." + Environment.NewLine + "3.The data input may be invalid or beyond limits of scale."); }
        }

        /// <summary>
        /// Extrudes the outline of each active pile from LF to LT on the "3D_Piles" layer and
        /// stores the solid's volume in the pile's Qty.
        /// </summary>
        public static void Draw3DPiles(ref IAcadApplication objACAD)
        {
            try
            {
                GetAcadStatus(ref objACAD);
                ManagerLayer(ref objACAD, "3D_Piles", ACCM.AcColor.acCyan, Program.TopLeftPoint, Program.BottomRightPoint);
                // The active layer is looked up under the "AEC_" prefix, so that layer name must
                // exist after ManagerLayer runs, or Item throws into the catch.
                objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_3D_Piles");
                BuildingDBase.PLINERow Plr;
                double[] StrPt = new double[3];
                double[] EndPt = new double[3];
                double[] Cent = new double[3];
                #region Extrude

                foreach (BuildingDBase.PilesRow Pr in ProESTMDI.ME.dsbuildingDBase.Piles.Rows)
                {
                    if (Pr.ACT)
                    {
                        Plr = Pr.PLINERow;
                        GetAcadStatus(ref objACAD);
                        // Qty is overwritten with the volume of the returned solid, so rerunning
                        // recomputes it from the current LF and LT.
                        Pr.Qty = ((ACCM.IAcad3DSolid)ExtrudeColumn(ref objACAD, ref Plr, Pr.LF, Pr.LT)).Volume;
                    }
                }
                #endregion
            }
            catch
            {
                PEWizard.wMsgBox(Program.Version + " finds it difficult to extrude Piles." + Environment.NewLine + "1.Reasons may be either automation error in AutoCAD." + Environment.NewLine + "2.the extrusion angle is too acute." + Environment.NewLine + "3.The data input may be invalid or beyond limits of scale.");
            }
        }

        /// <summary>
        /// Extrudes every active beam of the given floor as a B × (LT − LF) rectangle along its
        /// line or arc. On the "Plinth" floor each beam solid is also copied into DeductPlinthSlab.
        /// </summary>
        public static void Draw3DBeams(ref IAcadApplication objACAD, int CurrentFloor, string RmSlab)
        {
            try
            {
                System.Data.DataView dv = ProESTMDI.ME.dsbuildingDBase.BEAM.DefaultView;
                // Sets the filter on the table's shared DefaultView, so the filter stays on that
                // view after this method returns.
                dv.RowFilter = "FID='" + CurrentFloor + "'";
                BuildingDBase.BEAMRow Br;
                BuildingDBase.LINERow LIr;
                BuildingDBase.ARCRow ARr;
                AcadLine line = null;
                AcadArc arc = null;
                Acad3DSolid Ex = null;
                Acad3DSolid Ex1 = null;
                AcadRegion region = null;

                double[] Pt2a = new double[3];
                double[] PtInst = new double[3];
                double[] midPoint = null;
                double[] Pt2E = new double[3];
                double[] Pt2E1 = new double[3];
                double df = 0;

                BuildingDBase.FDRow fdr = ProESTMDI.ME.dsbuildingDBase.FD.FindByID(CurrentFloor);
                GetAcadStatus(ref objACAD);
                ManagerLayer(ref objACAD, fdr.FN + "_Beams", ACCM.AcColor.acBlue, Program.TopLeftPoint, Program.BottomRightPoint);
                objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_" + fdr.FN + "_Beams");
                foreach (System.Data.DataRowView drv in dv)
                {
                    Br = ProESTMDI.ME.dsbuildingDBase.BEAM.FindByID(System.Convert.ToInt32(drv["ID"]));
                    #region Extrude
                    if (Br.ACT)
                    {
                        // df is the beam depth, the gap between its bottom level LF and top level
                        // LT.
                        df = Br.LT - Br.LF;
                        #region Line
                        if (Br.Tbl == "Line")
                        {
                            LIr = ProESTMDI.ME.dsbuildingDBase.LINE.FindByID(Br.RID);

                            regionAddFromWH(ref objACAD, Br.B, df, out region, Program.TopLeftPoint);
                            PtInst[0] = LIr.SX;
                            PtInst[1] = LIr.SY;
                            // The section's centre is placed at the line's start point, halfway up
                            // the beam depth.
                            PtInst[2] = Br.LF + df / 2;

                            midPoint = (double[])region.Centroid;

                            Pt2a[0] = midPoint[0];
                            Pt2a[1] = midPoint[1];
                            // The move starts at the centroid's XY with Z equal to the line's
                            // start Z, so the region shifts by (SX, SY, LF + df/2) minus that
                            // point.
                            Pt2a[2] = LIr.SZ;

                            region.Move(Pt2a, PtInst);

                            Pt2a[0] = LIr.SX;
                            Pt2a[1] = LIr.SY;
                            Pt2a[2] = LIr.SZ;

                            Pt2E[0] = LIr.EX;
                            Pt2E[1] = LIr.EY;
                            Pt2E[2] = LIr.EZ;

                            GetAcadStatus(ref objACAD);
                            line = objACAD.ActiveDocument.ModelSpace.AddLine(Pt2a, Pt2E);

                            GetAcadStatus(ref objACAD);
                            // Turns the region about its new insertion point by the line's plan
                            // angle, so the profile can be extruded along the line.
                            RotRegAbtXYZ(ref objACAD, PtInst, ref region, line.Angle);

                            GetAcadStatus(ref objACAD);
                            Ex = objACAD.ActiveDocument.ModelSpace.AddExtrudedSolidAlongPath(region, line);
                            #endregion
                        }
                        else if (Br.Tbl == "Arc")
                        {
                            GetAcadStatus(ref objACAD);
                            ARr = ProESTMDI.ME.dsbuildingDBase.ARC.FindByID(Br.RID);
                            Pt2a[0] = ARr.CX;
                            Pt2a[1] = ARr.CY;
                            Pt2a[2] = ARr.CZ;

                            GetAcadStatus(ref objACAD);
                            arc = objACAD.ActiveDocument.ModelSpace.AddArc(Pt2a, ARr.R, ARr.SA, ARr.EA);

                            GetAcadStatus(ref objACAD);
                            regionAddFromWH(ref objACAD, Br.B, df, out region, Program.TopLeftPoint);

                            GetAcadStatus(ref objACAD);
                            // ExtrudeArcs gets the breadth, depth and bottom level LF and handles
                            // placing the section on the arc path.
                            Ex = ExtrudeArcs(ref objACAD, region, arc, Br.B, df, Br.LF);

                        }
                        // On the "Plinth" floor the beam solid is copied into DeductPlinthSlab.
                        // When RmSlab is "slab", the original is deleted so only the listed copy
                        // is left.
                        if (fdr.FN == "Plinth")
                        {
                            Ex1 = (ACCM.Acad3DSolid)((IAcad3DSolid)Ex).Copy();
                            DeductPlinthSlab.Add(new AEC_AcadSlabSolid(Ex1, "beam"));
                            if (RmSlab == "slab") ((Autodesk.AutoCAD.Interop.Common.IAcad3DSolid)Ex).Delete();
                        }

                    }
                    #endregion
                }
            }
            catch
            {
                PEWizard.wMsgBox(Program.Version + " finds it difficult to extrude Beams." + Environment.NewLine + "1.Reasons may be either automation error in AutoCAD." + Environment.NewLine + "2.the extrusion angle is too acute." + Environment.NewLine + "3.The data input may be invalid or beyond limits of scale.");
            }
        }

        /// <summary>
        /// Draws all active walls and external walls of a floor on the "_3DWalls" layer. It first
        /// defines the wall, lintel and sunshade blocks, then routes line walls to DrawBlockedWall
        /// and arc walls to DrawArcWall.
        /// </summary>
        public static void Draw3DWalls(ref IAcadApplication objACAD, int CurrentFloor)
        {
            try
            {
                Top_View(ref Program.objACAD);
                System.Data.DataView dv = ProESTMDI.ME.dsbuildingDBase.WALL.DefaultView;
                // Both row filters are set on shared DefaultViews and stay in place after the
                // method returns.
                dv.RowFilter = "FID='" + CurrentFloor + "'";
                System.Data.DataView dv_x = ProESTMDI.ME.dsbuildingDBase.ExtWall.DefaultView;
                dv_x.RowFilter = "FID='" + CurrentFloor + "'";
                BuildingDBase.WALLRow Wr;
                BuildingDBase.ExtWallRow Wr_x;
                BuildingDBase.FDRow fdr = ProESTMDI.ME.dsbuildingDBase.FD.FindByID(CurrentFloor);
                GetAcadStatus(ref objACAD);
                ManagerLayer(ref objACAD, fdr.FN + "_3DWalls", ACCM.AcColor.acWhite, Program.TopLeftPoint, Program.BottomRightPoint);
                objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_" + fdr.FN + "_3DWalls");
                double df = 0;

                GetAcadStatus(ref objACAD);
                // The colour object's ProgID takes the part of the AutoCAD version string before
                // its first dot. A version of "18.0" gives "AutoCAD.AcCmColor.18".
                ACCM.AcadAcCmColor AcadAcCmColor = (AcadAcCmColor)objACAD.GetInterfaceObject("AutoCAD.AcCmColor." + objACAD.Version.ToString().Substring(0, objACAD.Version.ToString().IndexOf(".")));
                AcadAcCmColor.SetRGB(200, 100, 100);
                // The colour is read when each block is made, so SetRGB must come before each
                // MakeBlock. The lintel and sunshade blocks both get white.
                MakeBlock(ref objACAD, "Wall_Block", AcadAcCmColor);
                AcadAcCmColor.SetRGB(255, 255, 255);
                MakeBlock(ref objACAD, "Lintel_Block", AcadAcCmColor);
                MakeBlockShape(ref objACAD, "SunShade_Block", AcadAcCmColor, fdr.SP, fdr.SET, fdr.SST);
                foreach (System.Data.DataRowView drv in dv)
                {
                    Wr = ProESTMDI.ME.dsbuildingDBase.WALL.FindByID(System.Convert.ToInt32(drv["ID"]));
                    if (Wr.ACT)
                    {
                        if (Wr.Tbl == "Line")
                        {
                            df = Wr.LT - Wr.LF;
                            GetAcadStatus(ref objACAD);
                            // WALL rows pass type "1", no sunshade and the "front" view. Continue
                            // skips the arc check that follows.
                            DrawBlockedWall(ref objACAD, Wr.ID, Wr.RID, Wr.LF, Wr.LT, df, Wr.B, Wr.Tbl, fdr.FN, "1", false, "front");
                            continue;
                        }
                        else if (Wr.Tbl == "Arc")
                        {
                            df = Wr.LT - Wr.LF;
                            GetAcadStatus(ref objACAD);
                            // The arguments map to the overload below: LF becomes WallFrom, LT
                            // becomes WallTo, df becomes WallHeight and B becomes WallBreadth.
                            DrawArcWall(ref objACAD, Wr.ID, Wr.RID, Wr.LF, Wr.LT, df, Wr.B, false, fdr.SP, fdr.SST, fdr.SET, "1");
                        }
                    }
                }
                foreach (System.Data.DataRowView drv in dv_x)
                {
                    Wr_x = ProESTMDI.ME.dsbuildingDBase.ExtWall.FindByID(System.Convert.ToInt32(drv["ID"]));
                    if (Wr_x.ACT)
                    {
                        if (Wr_x.Tbl == "Line")
                        {
                            df = Wr_x.LT - Wr_x.LF;
                            GetAcadStatus(ref objACAD);
                            // ExtWall rows pass type "2", which makes the drawing code look up
                            // openings by EWID. Their own SReq flag and View value are passed as
                            // well.
                            DrawBlockedWall(ref objACAD, Wr_x.ID, Wr_x.RID, Wr_x.LF, Wr_x.LT, df, Wr_x.B, Wr_x.Tbl, fdr.FN, "2", Wr_x.SReq, Wr_x.View);
                        }
                        else if (Wr_x.Tbl == "Arc")
                        {
                            df = Wr_x.LT - Wr_x.LF;
                            GetAcadStatus(ref objACAD);
                            DrawArcWall(ref objACAD, Wr_x.ID, Wr_x.RID, Wr_x.LF, Wr_x.LT, df, Wr_x.B, Wr_x.SReq, fdr.SP, fdr.SST, fdr.SET, "2");
                        }
                    }
                }
            }
            catch
            {
                PEWizard.wMsgBox(Program.Version + " finds it difficult to extrude Walls." + Environment.NewLine + "1.Reasons may be either automation error in AutoCAD." + Environment.NewLine + "2.the extrusion angle is too acute." + Environment.NewLine + "3.The data input may be invalid or beyond limits of scale.");
            }
        }

        /// <summary>
        /// Extrudes an arc wall as a single solid. For each opening it subtracts the opening and a
        /// widened lintel band, then extrudes a sunshade along the outer face.
        /// </summary>
        public static void DrawArcWall(ref IAcadApplication objACAD, int WallID, int WallRef, double WallFrom, double WallTo, double WallHeight, double WallBreadth, bool HaveSunShade, double Projection, double StTh, double EndTh, string Type)
        {
            try
            {
                BuildingDBase.ARCRow ar = null;
                BuildingDBase.OpensRow[] Ops = null;
                BuildingDBase.OpensRow Op = null;

                AcadArc arc = null;
                AcadArc arcop = null;
                Acad3DSolid Ex = null;
                Acad3DSolid Ex1 = null;
                AcadRegion region = null;

                double[] Pt2a = new double[3];
                double[] Pt2E = new double[3];
                double[] PtInst = new double[3];
                double[] OffrefPt = new double[3];
                double[] midPoint = null;

                ar = ProESTMDI.ME.dsbuildingDBase.ARC.FindByID(WallRef);
                Pt2a[0] = ar.CX; Pt2a[1] = ar.CY; Pt2a[2] = ar.CZ;
                GetAcadStatus(ref objACAD);
                arc = objACAD.ActiveDocument.ModelSpace.AddArc(Pt2a, ar.R, ar.SA, ar.EA);

                GetAcadStatus(ref objACAD);
                regionAddFromWH(ref objACAD, WallBreadth, WallHeight, out region, Program.TopLeftPoint);

                GetAcadStatus(ref objACAD);
                // After extrusion the section region is no longer needed, so it is deleted right
                // away.
                Ex = ExtrudeArcs(ref objACAD, region, arc, WallBreadth, WallHeight, WallFrom);
                region.Delete();
                // Type "2" (external) walls keep their openings under EWID and the others under WID.
                Ops = (BuildingDBase.OpensRow[])ProESTMDI.ME.dsbuildingDBase.Opens.Select((Type == "2" ? "EWID='" : "WID='") + WallID + "' and ACT=true");
                double StA, EnA;
                if (Ops.Length > 0)
                {
                    for (int i = 0; i < Ops.Length; i++)//Start Collecting Wall Openings.
                    {
                        Op = Ops[i];
                        // Arc length divided by radius gives the angle. With R = 5, X = 2, W = 1
                        // and StartAngle = 0, the opening runs from 0.4 to 0.6 rad.
                        StA = (Op.X / arc.Radius); StA = StA + arc.StartAngle; EnA = StA + (Op.W / arc.Radius);
                        #region Head
                        GetAcadStatus(ref objACAD);
                        arcop = objACAD.ActiveDocument.ModelSpace.AddArc(arc.Center, arc.Radius, StA, EnA);

                        GetAcadStatus(ref objACAD);
                        regionAddFromWH(ref objACAD, WallBreadth, Op.H, out region, Program.TopLeftPoint);

                        GetAcadStatus(ref objACAD);
                        // The opening solid runs from WallFrom + Y up through height H and is then
                        // subtracted from the wall.
                        Ex1 = ExtrudeArcs(ref objACAD, region, arcop, WallBreadth, Op.H, WallFrom + Op.Y);//Extrusion

                        Ex.Boolean(Autodesk.AutoCAD.Interop.Common.AcBooleanType.acSubtraction, Ex1);//Make the solid
                        arcop.Delete();

                        #endregion
                        #region Lintel
                        // The lintel arc starts LO before the opening and spans W + LO + RO, so it
                        // overhangs the opening on both sides.
                        StA = ((Op.X - Op.LO) / arc.Radius); StA = StA + arc.StartAngle; EnA = StA + ((Op.W + Op.LO + Op.RO) / arc.Radius);

                        arcop = objACAD.ActiveDocument.ModelSpace.AddArc(arc.Center, arc.Radius, StA, EnA);

                        GetAcadStatus(ref objACAD);
                        regionAddFromWH(ref objACAD, WallBreadth, Op.LH, out region, Program.TopLeftPoint);

                        GetAcadStatus(ref objACAD);
                        Ex1 = ExtrudeArcs(ref objACAD, region, arcop, WallBreadth, Op.LH, WallFrom + Op.Y + Op.H);//Extrusion
                        // Copy leaves a duplicate lintel solid in model space, so a separate
                        // lintel body stays in the drawing after the band is cut from the wall.
                        Ex1.Copy();

                        GetAcadStatus(ref objACAD);
                        Ex.Boolean(Autodesk.AutoCAD.Interop.Common.AcBooleanType.acSubtraction, Ex1);//Make the solid
                        arcop.Delete();

                        #endregion
                        #region Make Sun Shade

                        // The sunshade spans the same widened angle range as the lintel.
                        StA = ((Op.X - Op.LO) / arc.Radius); StA = StA + arc.StartAngle; EnA = StA + ((Op.W + Op.LO + Op.RO) / arc.Radius);
                        GetAcadStatus(ref objACAD);
                        arcop = objACAD.ActiveDocument.ModelSpace.AddArc(arc.Center, arc.Radius, StA, EnA);
                        #region getRegion

                        GetAcadStatus(ref objACAD);
                        // The sunshade section is built from the projection and the end and start
                        // thicknesses.
                        GetSunshadeRegion(ref objACAD, out region, Projection, EndTh, StTh);

                        #endregion

                        GetAcadStatus(ref objACAD);
                        // The sunshade path follows the outer face, at the wall radius plus half
                        // the breadth.
                        arcop = objACAD.ActiveDocument.ModelSpace.AddArc(arc.Center, arc.Radius + (WallBreadth / 2), StA, EnA);
                        GetAcadStatus(ref objACAD);
                        // The region is placed at the lintel's bottom level, WallFrom + Y + H, and
                        // offset by the lintel height LH before extrusion.
                        RotRegAbtXYZ_forArcSunshade(ref objACAD, ref region, ref arcop, WallFrom + Op.Y + Op.H, Op.LH);
                        GetAcadStatus(ref objACAD);
                        objACAD.ActiveDocument.ModelSpace.AddExtrudedSolidAlongPath(region, arcop);//Extrude Sunshade
                        arcop.Delete();

                        region.Delete();
                        #endregion
                    }
                }
                // The centre-line arc was only used as a reference and is deleted once all
                // openings are processed.
                arc.Delete();

            }
            catch
            {
                PEWizard.wMsgBox(Program.Version + " finds it difficult to extrude Wall." + Environment.NewLine + "1.Reasons may be either automation error in AutoCAD." + Environment.NewLine + "2.the extrusion angle is too acute." + Environment.NewLine + "3.The data input may be invalid or beyond limits of scale.");
            }
        }
        #endregion
    }
}
