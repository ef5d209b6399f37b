/*
 * Draws one wall row into a DXF as box block references, split around the wall's openings. The
 * wall's path comes from a LINE or ARC row. A straight wall is laid as straight runs along its
 * angle; an arc wall is cut into short pieces, and the options row's Versine sets how many.
 * Openings are fetched sorted by X and handled one stretch at a time, from a cursor point (LastPt)
 * to a split point (OPt) halfway to the next opening, or to the wall's end for the last one.
 * Within a stretch the code stacks a band below the opening, pieces beside it, a lintel, an
 * optional sunshade and a top band, raising the cursor's z as it goes before moving the cursor to
 * the split point. Any exception ends the wall and shows a message box.
 */
using System;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        /// <summary>
        /// Nothing is returned; all output goes through the static
        /// AECDXFWriter.WriteDXF_BlockRefrence calls. BlockName is inserted for ordinary wall
        /// pieces, "Lintel_Blk" and "Sunshade_Blk" for lintels and sunshades, and every insert goes
        /// on Layer. In each call the arguments after the rotation are a run length, B across the
        /// wall and a band height.
        /// </summary>
        private static void WriteDXF_Wall(ProESTPlus.AECDXFWriter aecDXF, bool HaveSunShade, string View, string Layer, string BlockName, BuildingDBase.WALLRow drWall)
        {
            try
            {
                // RID selects the path row in LINE or ARC according to Tbl. L limits how far along
                // the path the stretches may reach, B is passed as the across-wall size and used
                // for offsets to the far face, Ht is the full height the bands add up to, and LF
                // is the base elevation.
                int WID = drWall.ID;
                int RID = drWall.RID;
                double L = drWall.L;
                double B = drWall.B;
                double Ht = drWall.Ht;
                double LF = drWall.LF;
                double LT = drWall.LT;
                string Tbl = drWall.Tbl;
                string viewCode = "1";
                // Options[0] must exist; otherwise the indexer throws into the outer catch. Its
                // Versine sets the maximum arc length of one arc piece (Versine * 5).
                DBOptions.OptionsRow rOpt = ProESTMDI.ME.dsReBarOptions.Options[0];
                BuildingDBase.LINERow drLine = null;
                BuildingDBase.ARCRow drArc = null;
                BuildingDBase.OpensRow[] drOpens = null;
                BuildingDBase.OpensRow drOpen = null;
                BuildingDBase.OpensRow drOpenLast = null;
                // LastPt is the running cursor: the start of the current stretch and the z of the
                // band being drawn. OPt is the end of the current stretch. PDPt holds edge points
                // of the opening or lintel, and dirPt holds sunshade insertion points.
                double[] BPt = new double[3];
                double[] EPt = new double[3];
                double[] CPt = new double[3];
                double[] LastPt = new double[3];
                double[] OPt = new double[3];
                double[] LinePt = new double[3];
                double[] dirPt = new double[3];
                double[] PDPt = new double[3];
                double LPx, EAngle, CircleAngle;
                int I;
                double sn;
                double LSAngle;
                int num_arcs;
                double num_angle;
                int e1;
                double verx;
                double dea;
                double[] spt;
                double[] gds;

                // Openings are matched on WID unless viewCode is "2", then on EWID, and only
                // active rows are taken. Sorting by X matters because each stretch ends halfway to
                // the next opening in this order. If the query throws, drOpens stays null, and the
                // Length check further down then throws into the outer catch.
                try
                {
                    if (viewCode == "2")
                        drOpens = (BuildingDBase.OpensRow[])ProESTMDI.ME.dsbuildingDBase.Opens.Select("EWID='" + WID + "'" + " and  ACT=true", "X asc");
                    else
                        drOpens = (BuildingDBase.OpensRow[])ProESTMDI.ME.dsbuildingDBase.Opens.Select("WID='" + WID + "'" + " and  ACT=true", "X asc");
                }
                catch
                {

                }
                // A wall with zero or negative thickness or height writes nothing.
                if (B > 0 && Ht > 0)
                {
                    // Only "Line" and "Arc" are handled; any other Tbl value writes nothing and
                    // raises no error.
                    if (Tbl == "Line")
                    {
                        // A typed FindByID returns null for an unknown key, and the next line then
                        // throws into the outer catch.
                        drLine = ProESTMDI.ME.dsbuildingDBase.LINE.FindByID(RID);
                        BPt[0] = drLine.SX;
                        BPt[1] = drLine.SY;
                        BPt[2] = drLine.SZ;
                        EPt[0] = drLine.EX;
                        EPt[1] = drLine.EY;
                        EPt[2] = drLine.EZ;
                        // LPx is the wall direction in radians. It drives every step along the
                        // wall (cos, sin of LPx) and across it (LPx + 90°).
                        LPx = TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(BPt, EPt);
                        // The rotation is handed to the block writer in degrees, as in the arc
                        // branch, which converts with * 180 / PI or uses
                        // GetAngleinDegreesOfLine2D.
                        EAngle = (LPx * 180) / PI;
                        // LinePt refers to the same array as BPt, so the shift below also moves
                        // BPt; BPt is not read again.
                        LinePt = BPt;
                        // Moves the start half of B along the normal at LPx - 90°. For a wall
                        // along +X (LPx = 0), cos(90°) = 0 and sin(90°) = 1, so x stays and y
                        // drops by B/2. The back and left sunshades later step a full B the other
                        // way from this line.
                        LinePt[0] = LinePt[0] - B / 2 * Math.Cos(LPx + Math.PI / 2);
                        LinePt[1] = LinePt[1] - B / 2 * Math.Sin(LPx + Math.PI / 2);
                        LinePt[2] = Convert.ToDouble(LF);
                        LastPt[0] = LinePt[0];
                        LastPt[1] = LinePt[1];
                        LastPt[2] = LF;
                        OPt[0] = LastPt[0];
                        OPt[1] = LastPt[1];
                        OPt[2] = LastPt[2];


                        // With no openings the whole wall is one block (the else branch);
                        // otherwise the wall is built stretch by stretch.
                        if (drOpens.Length > 0)
                        {
                            for (I = 0; I < drOpens.Length; I++)
                            {
                                drOpen = drOpens[I];
                                // The last opening's stretch runs to the wall's end at distance L
                                // from LinePt.
                                if (I == drOpens.Length - 1)
                                {
                                    OPt[0] = LinePt[0] + L * Math.Cos(LPx);
                                    OPt[1] = LinePt[1] + L * Math.Sin(LPx);
                                }
                                else
                                {
                                    drOpenLast = drOpens[I + 1];
                                    // The split point sits halfway between this opening's right
                                    // lintel end (X + W + RO) and the next one's left lintel end
                                    // (X - LO). For example, X=2, W=1, RO=0.2 and next X=6, LO=0.2
                                    // give (3.2 + 5.8) / 2 = 4.5 along the wall.
                                    OPt[0] = LinePt[0] + ((drOpen.X + drOpen.W + drOpen.RO + (drOpenLast.X - drOpenLast.LO)) / 2) * Math.Cos(LPx);
                                    OPt[1] = LinePt[1] + ((drOpen.X + drOpen.W + drOpen.RO + (drOpenLast.X - drOpenLast.LO)) / 2) * Math.Sin(LPx);
                                }

                                if (TerrainLib.MathFunctions.GetDistTwoPts2D(LinePt, OPt) >= L)
                                {
                                    OPt[0] = LinePt[0] + L * Math.Cos(LPx);
                                    OPt[1] = LinePt[1] + L * Math.Sin(LPx);
                                    I = drOpens.Length - 1;
                                }
                                // OPt takes the cursor's current z, which is still the stretch's
                                // base level here. When LastPt is set to OPt at the end of the
                                // loop, the next stretch therefore starts back at the base.
                                OPt[2] = LastPt[2];
                                // LSAngle here is a length, not an angle: the gap from the cursor
                                // to the opening's left edge. drOpen.X counts from LinePt, so the
                                // distance already covered is subtracted. Example: cursor at 4.5,
                                // next X = 6 gives 1.5.
                                LSAngle = Math.Round(Math.Abs((drOpen.X - TerrainLib.MathFunctions.GetDistTwoPts2D(LastPt, LinePt))), 3);
                                PDPt = new double[2];
                                PDPt[0] = LastPt[0] + ((LSAngle + drOpen.W + drOpen.RO) * Math.Cos(LPx));
                                PDPt[1] = LastPt[1] + ((LSAngle + drOpen.W + drOpen.RO) * Math.Sin(LPx));
                                if (TerrainLib.MathFunctions.GetDistTwoPts2D(PDPt, OPt) >= 0)
                                {
                                    // The band below the opening spans the whole stretch to OPt
                                    // and is Y high. It is skipped when Y is 0, so an opening at
                                    // floor level starts directly at the base.
                                    if (drOpen.Y != 0)
                                        ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(BlockName, LastPt, EAngle, TerrainLib.MathFunctions.GetDistTwoPts2D(OPt, LastPt), B, drOpen.Y, Layer);
                                    // From here the cursor sits at the opening's bottom, and the
                                    // next two blocks are the pieces left and right of the
                                    // opening, each H high.
                                    LastPt[2] = (LastPt[2] + drOpen.Y);
                                    ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(BlockName, LastPt, EAngle, LSAngle, B, drOpen.H, Layer);
                                    // Jumps the cursor over the opening width W to its right edge.
                                    LastPt[0] = LastPt[0] + (LSAngle + drOpen.W) * Math.Cos(LPx);
                                    LastPt[1] = LastPt[1] + (LSAngle + drOpen.W) * Math.Sin(LPx);
                                    ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(BlockName, LastPt, EAngle, TerrainLib.MathFunctions.GetDistTwoPts2D(OPt, LastPt), B, drOpen.H, Layer);
                                    // Raising z by H puts the cursor at lintel level; the
                                    // remaining blocks at this level are LH high.
                                    LastPt[2] = LastPt[2] + drOpen.H;
                                    // Moves past the lintel's right bearing RO, so the next block
                                    // covers the part right of the lintel up to OPt.
                                    LastPt[0] = LastPt[0] + drOpen.RO * Math.Cos(LPx);
                                    LastPt[1] = LastPt[1] + drOpen.RO * Math.Sin(LPx);

                                    ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(BlockName, LastPt, EAngle, TerrainLib.MathFunctions.GetDistTwoPts2D(OPt, LastPt), B, drOpen.LH, Layer);
                                    // Steps back over RO + W + LO to the lintel's left end, where
                                    // the lintel block and the sunshade are placed.
                                    LastPt[0] = (LastPt[0] - (drOpen.RO + drOpen.W + drOpen.LO) * Math.Cos(LPx));
                                    LastPt[1] = (LastPt[1] - (drOpen.RO + drOpen.W + drOpen.LO) * Math.Sin(LPx));

                                    ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence("Lintel_Blk", LastPt, EAngle, (drOpen.LO + drOpen.RO + drOpen.W), B, drOpen.LH, Layer);
                                    #region Write Sun Shades if there are any
                                    try
                                    {
                                        // Rows whose DIR is "None" get no sunshade. Other values
                                        // are matched case-insensitively after trimming, and a
                                        // value matching no case draws nothing.
                                        if (drOpen.DIR != "None")
                                        {
                                            dirPt[0] = LastPt[0];
                                            dirPt[1] = LastPt[1];
                                            dirPt[2] = LastPt[2];
                                            switch (drOpen.DIR.ToLower().Trim())
                                            {
                                                // Front and right both insert at the lintel's left
                                                // end on the starting face, rotated with the wall,
                                                // and span the lintel length LO + RO + W.
                                                case "front":
                                                    dirPt[1] = dirPt[1];
                                                    ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence("Sunshade_Blk", dirPt, (EAngle), (drOpen.LO + drOpen.RO + drOpen.W), 1, 1, Layer);                                
                                                    break;
                                                case "right":
                                                    ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence("Sunshade_Blk", dirPt, (EAngle), (drOpen.LO + drOpen.RO + drOpen.W), 1, 1, Layer);                                
                                                    break;
                                                case "back":
                                                    // Back and left move B across the wall to the other
                                                    // face, then LO + RO + W along it to the lintel's
                                                    // right end, and turn the block by 180° so it covers
                                                    // the same span from that side. Example: wall along
                                                    // +X, B = 0.23, lintel 1.4 gives a point +0.23 in y,
                                                    // +1.4 in x, rotation EAngle + 180.
                                                    dirPt[0] = dirPt[0] + B * Math.Cos(LPx + Math.PI / 2);
                                                    dirPt[1] = dirPt[1] + B * Math.Sin(LPx + Math.PI / 2);
                                                    dirPt[0] = dirPt[0] + (drOpen.LO + drOpen.RO + drOpen.W) * Math.Cos(LPx);
                                                    dirPt[1] = dirPt[1] + (drOpen.LO + drOpen.RO + drOpen.W) * Math.Sin(LPx);
                                                    ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence("Sunshade_Blk", dirPt, (EAngle + 180), (drOpen.LO + drOpen.RO + drOpen.W), 1, 1, Layer);                                
                                                    break;
                                                case "left":
                                                    dirPt[0] = dirPt[0] + B * Math.Cos(LPx + Math.PI / 2);
                                                    dirPt[1] = dirPt[1] + B * Math.Sin(LPx + Math.PI / 2);
                                                    dirPt[0] = dirPt[0] + (drOpen.LO + drOpen.RO + drOpen.W) * Math.Cos(LPx);
                                                    dirPt[1] = dirPt[1] + (drOpen.LO + drOpen.RO + drOpen.W) * Math.Sin(LPx);
                                                    ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence("Sunshade_Blk", dirPt, (EAngle + 180), (drOpen.LO + drOpen.RO + drOpen.W), 1, 1, Layer);                                
                                                    break;
                                            }
                                        }
                                    }
                                    catch
                                    {

                                    }
                                    #endregion
                                    // From the lintel's left end this returns to the stretch
                                    // start: start + LSAngle - LO - (LSAngle - LO) = start. That
                                    // is why the piece left of the lintel is LSAngle - LO long.
                                    LastPt[0] = LastPt[0] - (LSAngle - drOpen.LO) * Math.Cos(LPx);
                                    LastPt[1] = LastPt[1] - (LSAngle - drOpen.LO) * Math.Sin(LPx);
                                    ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(BlockName, LastPt, EAngle, LSAngle - drOpen.LO, B, drOpen.LH, Layer);
                                    // After the lintel-level pieces the cursor is at Y + H + LH
                                    // above the base, so the last band fills the rest of Ht.
                                    // Example: Ht = 3, Y = 0.9, H = 1.2, LH = 0.15 gives a top
                                    // band of 0.75.
                                    LastPt[2] = (LastPt[2] + drOpen.LH);
                                    ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(BlockName, LastPt, EAngle, TerrainLib.MathFunctions.GetDistTwoPts2D(OPt, LastPt), B, Ht - (drOpen.Y + drOpen.H + drOpen.LH), Layer);
                                }

                                else
                                {
                                    try
                                    {
                                        ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(BlockName, LastPt, EAngle, TerrainLib.MathFunctions.GetDistTwoPts2D(OPt, LastPt), B, Ht, Layer);
                                    }
                                    catch
                                    {
                                    }
                                    I = drOpens.Length - 1;
                                }
                                // The cursor moves to the split point rounded to three decimals,
                                // and its z returns to the base kept in OPt[2].
                                LastPt[0] = Math.Round(OPt[0], 3);
                                LastPt[1] = Math.Round(OPt[1], 3);
                                LastPt[2] = Math.Round(OPt[2], 3);
                            }

                        }

                        else
                        {
                            // A wall without openings is a single block from the shifted start, L
                            // long, B across and Ht high.
                            ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(BlockName, LinePt, EAngle, L, B, Ht, Layer);
                        }//wall has opening or not
                    }
                    else if (Tbl == "Arc")
                    {
                        // The arc branch measures every distance along the arc. An offset d from
                        // the start angle SA becomes the angle SA + d / R, with R rounded to 3 or
                        // 4 decimals in different places.
                        drArc = ProESTMDI.ME.dsbuildingDBase.ARC.FindByID(RID);
                        sn = rOpt.Versine*5;
                        CPt = new double[3];
                        CPt[0] = drArc.CX;
                        CPt[1] = drArc.CY;
                        CPt[2] = LF;

                        LinePt = new double[3];
                        // The arc path starts at angle SA on radius R around the centre. Unlike
                        // the line branch, it is not shifted by B/2.
                        LinePt[0] = drArc.CX + drArc.R * Math.Cos(drArc.SA);
                        LinePt[1] = drArc.CY + drArc.R * Math.Sin(drArc.SA);
                        LinePt[2] = Convert.ToDouble(LF);
                        LastPt[0] = LinePt[0];
                        LastPt[1] = LinePt[1];
                        LastPt[2] = LinePt[2];
                        OPt[0] = LastPt[0];
                        OPt[1] = LastPt[1];
                        OPt[2] = LastPt[2];
                        if (drOpens.Length > 0)
                        {
                            for (I = 0; I < drOpens.Length; I++)
                            {
                                drOpen = drOpens[I];
                                if (I==drOpens.Length - 1)
                                {
                                    // The last opening's stretch ends at the arc's end angle EA.
                                    OPt[0] = drArc.CX + drArc.R * Math.Cos(drArc.EA);
                                    OPt[1] = drArc.CY + drArc.R * Math.Sin(drArc.EA);
                                }
                                else
                                {
                                    drOpenLast = drOpens[I + 1];
                                    // The same halfway split as the straight wall, turned into an
                                    // angle. Example: R = 5 and a split at 4.5 along the arc place
                                    // OPt at SA + 0.9 rad.
                                    dea = (drOpen.X + drOpen.W + drOpen.RO + (drOpenLast.X - drOpenLast.LO)) / 2;
                                    OPt[0] = drArc.CX + drArc.R * Math.Cos(drArc.SA + (dea / Math.Round(drArc.R, 3)));
                                    OPt[1] = drArc.CY + drArc.R * Math.Sin(drArc.SA + dea / Math.Round(drArc.R, 3));
                                }

                                // Unwrap pattern used throughout: when the end angle comes out
                                // smaller than the start angle, the start is moved back by 2π so
                                // the difference is the positive sweep. Example: start 6.1 rad and
                                // end 0.2 rad give start -0.183, sweep about 0.383.
                                CircleAngle = TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(CPt, LinePt);
                                LSAngle = TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(CPt, OPt);
                                if (LSAngle < CircleAngle)
                                {
                                    CircleAngle = CircleAngle - (360 * (Math.PI / 180));
                                }

                                // Arc length R × sweep from the path start, compared to L at 3
                                // decimals. If it reaches L, OPt is pulled to EA and the loop ends
                                // after this stretch.
                                if (Math.Round((drArc.R * (LSAngle - CircleAngle)), 3) >= Math.Round(L, 3))
                                {
                                    OPt[0] = drArc.CX + drArc.R * Math.Cos(drArc.EA);
                                    OPt[1] = drArc.CY + drArc.R * Math.Sin(drArc.EA);
                                    I = drOpens.Length - 1;
                                }

                                OPt[2] = LastPt[2];
                                // The sweep from the cursor to OPt is unwrapped the same way; each
                                // later band of this opening recomputes its own start and end
                                // angles like this.
                                CircleAngle = TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(CPt, LastPt);
                                LSAngle = TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(CPt, OPt);
                                if (LSAngle < CircleAngle)
                                {
                                    CircleAngle = CircleAngle - (360 * (Math.PI / 180));
                                }

                                // Only a stretch with a positive length (at 3 decimals) gets the
                                // opening treatment; otherwise the else branch draws it at full
                                // height and ends the loop.
                                if (Math.Round(drArc.R * (LSAngle - CircleAngle), 3) > 0)
                                {
                                    num_angle = LSAngle - CircleAngle;
                                    // The piece count keeps each piece's arc length at or under
                                    // Versine * 5. Example: R = 10 and Versine = 0.1 give a step
                                    // of 0.05 rad; a 0.12 rad sweep gives int(2.4) + 1 = 3 pieces
                                    // of 0.04 rad, each drawn 0.4 long.
                                    num_arcs = (int)(num_angle / ((rOpt.Versine * 5) / drArc.R)) + 1;
                                    dea = LSAngle - CircleAngle;
                                    dea = dea / num_arcs;

                                    // The band below the opening follows the arc from cursor to
                                    // OPt and is Y high. Each piece starts at spt and is rotated
                                    // toward gds, the next division point, so it lies on the chord
                                    // while its length is the arc length R * dea.
                                    if (drOpen.Y != 0)
                                    {
                                        for (e1 = 0; e1 < num_arcs; e1++)
                                        {
                                            spt = new double[3];
                                            spt[0] = drArc.CX + drArc.R * Math.Cos(CircleAngle + e1 * dea);
                                            spt[1] = drArc.CY + drArc.R * Math.Sin(CircleAngle + e1 * dea);
                                            spt[2] = LastPt[2];
                                            verx = dea + CircleAngle + (e1 * dea);
                                            gds = new double[3];
                                            gds[0] = drArc.CX + drArc.R * Math.Cos(verx);
                                            gds[1] = drArc.CY + drArc.R * Math.Sin(verx);
                                            gds[2] = LastPt[2];
                                            ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(BlockName, spt, TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(spt, gds) * 180 / PI, Math.Round(drArc.R * dea, 3), B, drOpen.Y, Layer);

                                        }//for (int e1 = 0; e1 < num_arcs; e1++)

                                    }//if (drOpen.Y != 0)
                                    // The cursor rises to the opening's bottom. The first H-high
                                    // band runs from the cursor's angle to the opening's left edge
                                    // at X along the arc.
                                    LastPt[2] = (LastPt[2] + drOpen.Y);
                                    CircleAngle = TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(CPt, LastPt);
                                    PDPt = new double[2];
                                    PDPt[0] = drArc.CX + drArc.R * Math.Cos((drArc.SA) + (drOpen.X / Math.Round(drArc.R, 4)));
                                    PDPt[1] = drArc.CY + drArc.R * Math.Sin((drArc.SA) + (drOpen.X / Math.Round(drArc.R, 4)));
                                    LSAngle = TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(CPt, PDPt);
                                    if (LSAngle < CircleAngle)
                                    {
                                        CircleAngle = CircleAngle - (360 * (Math.PI / 180));
                                    }
                                    num_angle = LSAngle - CircleAngle;
                                    num_arcs = (int)(num_angle / ((rOpt.Versine * 5) / drArc.R)) + 1;
                                    dea = LSAngle - CircleAngle;
                                    dea = dea / num_arcs;
                                    if (Math.Round((drArc.R * (LSAngle - CircleAngle)), 3) > 0)
                                    {
                                        for (e1 = 0; e1 < num_arcs; e1++)
                                        {
                                            spt = new double[3];
                                            spt[0] = drArc.CX + drArc.R * Math.Cos(CircleAngle + e1 * dea);
                                            spt[1] = drArc.CY + drArc.R * Math.Sin(CircleAngle + e1 * dea);
                                            spt[2] = LastPt[2];
                                            verx = dea + CircleAngle + (e1 * dea);
                                            gds = new double[3];
                                            gds[0] = drArc.CX + drArc.R * Math.Cos(verx);
                                            gds[1] = drArc.CY + drArc.R * Math.Sin(verx);
                                            gds[2] = LastPt[2];

                                            ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(BlockName, spt, TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(spt, gds) * 180 / PI, Math.Round(drArc.R * dea, 3), B, drOpen.H, Layer);
                                        }
                                    }
                                    // The second H-high band starts at the opening's right edge (X
                                    // + W). For the last opening it ends at EA instead of OPt's
                                    // angle.
                                    PDPt[0] = drArc.CX + drArc.R * Math.Cos((drArc.SA) + (drOpen.X + drOpen.W) / Math.Round(drArc.R, 4));
                                    PDPt[1] = drArc.CY + drArc.R * Math.Sin((drArc.SA) + (drOpen.X + drOpen.W) / Math.Round(drArc.R, 4));
                                    CircleAngle = TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(CPt, PDPt);
                                    if (I != drOpens.Length - 1)
                                    {
                                        LSAngle = TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(CPt, OPt);
                                    }
                                    else
                                    {
                                        LSAngle = drArc.EA;
                                    }
                                    if (LSAngle < CircleAngle)
                                    {
                                        CircleAngle = CircleAngle - (360 * (Math.PI / 180));
                                    }
                                    num_angle = LSAngle - CircleAngle;
                                    num_arcs = (int)(num_angle / ((rOpt.Versine * 5) / drArc.R)) + 1;
                                    dea = LSAngle - CircleAngle;
                                    dea = dea / num_arcs;
                                    if (Math.Round((drArc.R * (LSAngle - CircleAngle)), 3) > 0)
                                    {
                                        for (e1 = 0; e1 < num_arcs; e1++)
                                        {
                                            spt = new double[3];
                                            spt[0] = drArc.CX + drArc.R * Math.Cos(CircleAngle + e1 * dea);
                                            spt[1] = drArc.CY + drArc.R * Math.Sin(CircleAngle + e1 * dea);
                                            spt[2] = LastPt[2];
                                            verx = dea + CircleAngle + (e1 * dea);
                                            gds = new double[3];
                                            gds[0] = drArc.CX + drArc.R * Math.Cos(verx);
                                            gds[1] = drArc.CY + drArc.R * Math.Sin(verx);
                                            gds[2] = LastPt[2];

                                            ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(BlockName, spt, TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(spt, gds) * 180 / PI, Math.Round(drArc.R * dea, 3), B, drOpen.H, Layer);
                                        }
                                    }
                                    // At lintel level the first LH band runs from the cursor's
                                    // angle to the lintel's left end at X - LO.
                                    LastPt[2] = (LastPt[2] + drOpen.H);
                                    PDPt[0] = drArc.CX + drArc.R * Math.Cos((drArc.SA) + (drOpen.X - drOpen.LO) / drArc.R);
                                    PDPt[1] = drArc.CY + drArc.R * Math.Sin((drArc.SA) + (drOpen.X - drOpen.LO) / drArc.R);
                                    CircleAngle = TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(CPt, LastPt);
                                    LSAngle = TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(CPt, PDPt);
                                    if (LSAngle < CircleAngle)
                                    {
                                        CircleAngle = CircleAngle - (360 * (Math.PI / 180));
                                    }

                                    num_angle = LSAngle - CircleAngle;
                                    num_arcs = (int)(num_angle / ((rOpt.Versine * 5) / drArc.R)) + 1;
                                    dea = LSAngle - CircleAngle;
                                    dea = dea / num_arcs;
                                    if (Math.Round((drArc.R * (LSAngle - CircleAngle)), 3) > 0)
                                    {
                                        for (e1 = 0; e1 < num_arcs; e1++)
                                        {
                                            spt = new double[3];
                                            spt[0] = drArc.CX + drArc.R * Math.Cos(CircleAngle + e1 * dea);
                                            spt[1] = drArc.CY + drArc.R * Math.Sin(CircleAngle + e1 * dea);
                                            spt[2] = LastPt[2];
                                            verx = dea + CircleAngle + (e1 * dea);
                                            gds = new double[3];
                                            gds[0] = drArc.CX + drArc.R * Math.Cos(verx);
                                            gds[1] = drArc.CY + drArc.R * Math.Sin(verx);
                                            gds[2] = LastPt[2];

                                            ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(BlockName, spt, TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(spt, gds) * 180 / PI, Math.Round(drArc.R * dea, 3), B, drOpen.LH, Layer);
                                        }
                                    }
                                    // The lintel starts where the previous band ended (X - LO) and
                                    // runs to the lintel's right end at X + W + RO, in pieces of
                                    // "Lintel_Blk".
                                    CircleAngle = LSAngle;
                                    PDPt[0] = drArc.CX + drArc.R * Math.Cos((drArc.SA) + (drOpen.RO + drOpen.W + drOpen.X) / drArc.R);
                                    PDPt[1] = drArc.CY + drArc.R * Math.Sin((drArc.SA) + (drOpen.RO + drOpen.W + drOpen.X) / drArc.R);

                                    LSAngle = TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(CPt, PDPt);
                                    if (LSAngle < CircleAngle)
                                    {
                                        CircleAngle = CircleAngle - (360 * (Math.PI / 180));
                                    }

                                    num_angle = LSAngle - CircleAngle;
                                    num_arcs = (int)(num_angle / ((rOpt.Versine * 5) / drArc.R)) + 1;
                                    dea = LSAngle - CircleAngle;
                                    dea = dea / num_arcs;

                                    if (Math.Round((drArc.R * (LSAngle - CircleAngle)), 3) > 0)
                                    {
                                        for (e1 = 0; e1 < num_arcs; e1++)
                                        {
                                            spt = new double[3];
                                            spt[0] = drArc.CX + drArc.R * Math.Cos(CircleAngle + e1 * dea);
                                            spt[1] = drArc.CY + drArc.R * Math.Sin(CircleAngle + e1 * dea);
                                            spt[2] = LastPt[2];
                                            verx = dea + CircleAngle + (e1 * dea);
                                            gds = new double[3];
                                            gds[0] = drArc.CX + drArc.R * Math.Cos(verx);
                                            gds[1] = drArc.CY + drArc.R * Math.Sin(verx);
                                            gds[2] = LastPt[2];

                                            ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence("Lintel_Blk", spt, TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(spt, gds) * 180 / PI, Math.Round(drArc.R * dea, 3), B, drOpen.LH, Layer);
                                        }
                                    }
                                    #region Sunshades if there are any.
                                    try
                                    {
                                        // On arc walls every DIR other than "None" is treated
                                        // alike. The sunshade sits at the lintel's left end and
                                        // its rotation, already in degrees, follows the chord to
                                        // the lintel's right end still held in PDPt. EAngle is not
                                        // read again in this branch.
                                        if (drOpen.DIR != "None")
                                        {
                                            dirPt[0] = drArc.CX + drArc.R * Math.Cos((drArc.SA) + (drOpen.X - drOpen.LO) / drArc.R);
                                            dirPt[1] = drArc.CY + drArc.R * Math.Sin((drArc.SA) + (drOpen.X - drOpen.LO) / drArc.R);
                                            dirPt[2] = LastPt[2];
                                            EAngle = TerrainLib.MathFunctions.GetAngleinDegreesOfLine2D(dirPt, PDPt);
                                            ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence("Sunshade_Blk", dirPt, EAngle, (drOpen.LO + drOpen.RO + drOpen.W), 1, 1, Layer);
                                        }
                                    }
                                    catch
                                    {

                                    }
                                    #endregion
                                    // The band right of the lintel runs from the lintel's right
                                    // end to OPt, or to EA for the last opening.
                                    CircleAngle = LSAngle;
                                    if (I == drOpens.Length - 1)
                                    {
                                        LSAngle = drArc.EA;

                                    }
                                    else
                                    {
                                        LSAngle = TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(CPt, OPt);
                                    }
                                    if (LSAngle < CircleAngle)
                                    {
                                        CircleAngle = CircleAngle - (360 * (Math.PI / 180));
                                    }
                                    num_angle = LSAngle - CircleAngle;
                                    num_arcs = (int)(num_angle / ((rOpt.Versine * 5) / drArc.R)) + 1;
                                    dea = LSAngle - CircleAngle;
                                    dea = dea / num_arcs;
                                    if (Math.Round((drArc.R * (LSAngle - CircleAngle)), 3) > 0)
                                    {
                                        for (e1 = 0; e1 < num_arcs; e1++)
                                        {
                                            spt = new double[3];
                                            spt[0] = drArc.CX + drArc.R * Math.Cos(CircleAngle + e1 * dea);
                                            spt[1] = drArc.CY + drArc.R * Math.Sin(CircleAngle + e1 * dea);
                                            spt[2] = LastPt[2];
                                            verx = dea + CircleAngle + (e1 * dea);
                                            gds = new double[3];
                                            gds[0] = drArc.CX + drArc.R * Math.Cos(verx);
                                            gds[1] = drArc.CY + drArc.R * Math.Sin(verx);
                                            gds[2] = LastPt[2];
                                            ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(BlockName, spt, TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(spt, gds) * 180 / PI, Math.Round(drArc.R * dea, 3), B, drOpen.LH, Layer);
                                        }
                                    }
                                    // The cursor rises past the lintel band. The top band covers
                                    // the whole stretch from the cursor's angle to OPt with the
                                    // remaining height Ht - (Y + H + LH).
                                    LastPt[2] = (LastPt[2] + drOpen.LH);
                                    CircleAngle = TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(CPt, LastPt);
                                    LSAngle = TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(CPt, OPt);
                                    if (LSAngle < CircleAngle)
                                    {
                                        CircleAngle = CircleAngle - (360 * (Math.PI / 180));
                                    }
                                    num_angle = LSAngle - CircleAngle;
                                    num_arcs = (int)(num_angle / ((rOpt.Versine * 5) / drArc.R)) + 1;
                                    dea = LSAngle - CircleAngle;
                                    dea = dea / num_arcs;

                                    if (Math.Round((drArc.R * (LSAngle - CircleAngle)), 3) > 0)
                                    {
                                        for (e1 = 0; e1 < num_arcs; e1++)
                                        {
                                            spt = new double[3];
                                            spt[0] = drArc.CX + drArc.R * Math.Cos(CircleAngle + e1 * dea);
                                            spt[1] = drArc.CY + drArc.R * Math.Sin(CircleAngle + e1 * dea);

                                            spt[2] = LastPt[2];
                                            verx = dea + CircleAngle + (e1 * dea);
                                            gds = new double[3];
                                            gds[0] = drArc.CX + drArc.R * Math.Cos(verx);
                                            gds[1] = drArc.CY + drArc.R * Math.Sin(verx);
                                            gds[2] = LastPt[2];
                                            ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(BlockName, spt, TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(spt, gds) * 180 / PI, Math.Round(drArc.R * dea, 3), B, Ht - (drOpen.Y + drOpen.H + drOpen.LH), Layer);
                                        }
                                    }
                                }
                                else
                                {
                                    try
                                    {
                                        // Stretch with no positive length: the stretch is drawn at
                                        // full height Ht over the same sweep from cursor to OPt,
                                        // and the loop then stops.
                                        CircleAngle = TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(CPt, LastPt);
                                        LSAngle = TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(CPt, OPt);
                                        if (LSAngle < CircleAngle)
                                        {
                                            CircleAngle = CircleAngle - (360 * (Math.PI / 180));
                                        }
                                        num_arcs = (int)((LSAngle - CircleAngle) / ((rOpt.Versine * 5) / drArc.R)) + 1;
                                        dea = (LSAngle - CircleAngle) / num_arcs;
                                        for (e1 = 0; e1 < num_arcs; e1++)
                                        {
                                            spt = new double[3];
                                            spt[0] = drArc.CX + drArc.R * Math.Cos(CircleAngle + e1 * dea);
                                            spt[1] = drArc.CY + drArc.R * Math.Sin(CircleAngle + e1 * dea);
                                            spt[2] = LastPt[2];
                                            verx = dea + CircleAngle + (e1 * dea);
                                            gds = new double[3];
                                            gds[0] = drArc.CX + drArc.R * Math.Cos(verx);
                                            gds[1] = drArc.CY + drArc.R * Math.Sin(verx);
                                            gds[2] = LastPt[2];
                                            ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(BlockName, spt, TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(spt, gds) * 180 / PI, Math.Round(drArc.R * dea, 3), B, Ht, Layer);
                                        }
                                    }
                                    catch
                                    {
                                    }
                                    I = drOpens.Length - 1;
                                }
                                // The cursor moves to OPt rounded to three decimals. Its z is the
                                // base value OPt took before the bands raised LastPt.
                                LastPt[0] = Math.Round(OPt[0], 3);
                                LastPt[1] = Math.Round(OPt[1], 3);
                                LastPt[2] = Math.Round(OPt[2], 3);
                            }

                        }
                        else//no opening in the wall
                        {
                            // An arc wall with no openings sweeps from SA to EA, unwrapped when EA
                            // is smaller, in full-height pieces.
                            CircleAngle = drArc.SA;
                            LSAngle = drArc.EA;
                            if (LSAngle < CircleAngle)
                            {
                                CircleAngle = CircleAngle - (360 * (Math.PI / 180));
                            }
                            // Example: SA = 0, EA = π/2, R = 4 and Versine = 0.1 give a step of
                            // 0.125 rad, so int(12.57) + 1 = 13 pieces of about 0.121 rad, each
                            // drawn 0.483 long.
                            num_arcs = (int)((LSAngle - CircleAngle) / ((rOpt.Versine * 5) / drArc.R)) + 1;
                            dea = (LSAngle - CircleAngle) / num_arcs;
                            for (e1 = 0; e1 < num_arcs; e1++)
                            {
                                spt = new double[3];
                                spt[0] = drArc.CX + drArc.R * Math.Cos(CircleAngle + e1 * dea);
                                spt[1] = drArc.CY + drArc.R * Math.Sin(CircleAngle + e1 * dea);
                                spt[2] = LastPt[2];

                                verx = dea + CircleAngle + (e1 * dea);
                                gds = new double[3];
                                gds[0] = drArc.CX + drArc.R * Math.Cos(verx);
                                gds[1] = drArc.CY + drArc.R * Math.Sin(verx);
                                gds[2] = LastPt[2];
                                ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(BlockName, spt, TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(spt, gds) * 180 / PI, Math.Round(drArc.R * dea, 3), B, Ht, Layer);
                            }
                        }
                    }
                }
            }
            catch
            {
                // Any exception in the method lands here, and blocks already written stay in the
                // output. The message only lists possible causes; the exception itself is not
                // shown.
                PEWizard.wMsgBox(Program.Version + " finds it difficult to extrude wall." + Environment.NewLine +
                    "1.Reasons may be either automation error in AutoCAD." + Environment.NewLine + "2.the extrusion angle is too acute." +
                    Environment.NewLine+"3.The data input may be invalid or beyond limits of scale.");
            }
        }
    }
}
