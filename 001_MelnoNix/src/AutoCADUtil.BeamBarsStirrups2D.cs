/*
 * Computes and draws 2D beam reinforcement details through the AutoCAD COM interop API. The first
 * method takes a beam's end conditions (neighbouring beam, column, wall support or free end) and
 * works out the bend points of a top or bottom main bar. It returns them as a flat coordinate
 * array plus a shape label, chosen by comparing each end's reach with its support width. The
 * second method builds or reuses a block that holds one stirrup as a vertical line, inserts copies
 * of it along the beam in three zones taken from a shear design row, and labels each zone with a
 * rotated dimension. Both methods read the first row of an options table from
 * ProESTMDI.ME.dsReBarOptions. When the zones cannot be computed, a single dimension with a
 * failure label is drawn instead.
 */
using System;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using AcadApplication = Autodesk.AutoCAD.Interop.AcadApplication;
using static GARDENIA.UnitSystems;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        /// <summary>
        /// Fills BlockMainBarCoords with consecutive triples. The third value of each triple runs
        /// along the beam, from the left support side (negative) through 0 and BeamPath.Length and
        /// beyond; the second value is the offset of a bent leg. BarType receives the shape name or
        /// stays empty. Lt and Rt are how far the bar reaches at each end, and the branch chain at
        /// the end compares them with the support widths to pick a shape.
        /// </summary>
        public static void GetBlockCoords_MainBeamBars2D(double SF, ref double[] BlockMainBarCoords, AECLine BeamPath, bool flgBottom, double LtSupportWidth, double RtSupportWidth, double Cover, double BarDia, BuildingDBase.BEAMRow drBeam, ref string BarType)
        {
            // Only the first row of the General table is read; an empty table throws here, before
            // either output parameter is touched.
            DBOptions.GeneralRow drOption = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];
            double Lt;
            double Rt;
            double LtPerpMarkerLine = 0.0;
            double RtPerpMarkerLine = 0.0;
            double LtSpacing = 0.0;
            double RtSpacing = 0.0;
            double LdDia = drOption.LdDia / 1000d;
            double LdBarStr = drOption.LdBarStr;
            double LdBondStr = drOption.LdBondStr;
            bool LeftExtension = false;
            bool RightExtension = false;
            double LimitedSpace;

            // Cleared first, so the shapes below that assign no name leave BarType empty.
            BarType = "";
            //// TOP //////////////////////////
            if (flgBottom == false)
            {
                // A left neighbour only counts when the PBC flag is set. Otherwise the end is
                // treated as having no beam, and the column, support and free-end tests decide Lt.
                BuildingDBase.BEAMRow LBeam = drBeam.PBC ? drBeam.PreviousBeam : null;
                // There is no Lbeam
                if (LBeam == null)
                {
                    // The Lbeam is a column
                    if (drBeam.StartColumn != null)
                    {
                        // Anchorage length from bar diameter and the two strengths, rounded to 3
                        // decimals. With BarDia 0.016, LdBarStr 460 and LdBondStr 2.8:
                        // 0.016*0.87*460/4 = 1.6008, divided by 1.6*2.8 = 4.48, gives Lt = 0.357.
                        // The same expression serves every column end and every ACT-beam end of
                        // the top bar.
                        Lt = Math.Round((BarDia * 0.87d * LdBarStr / 4d) / (1.6d * LdBondStr), 3);
                    }
                    else
                    {
                        if (drBeam.StartingSupport != null)
                        {
                            // Just a normal support => beam Wall joint
                            Lt = LtSupportWidth;
                        }
                        else
                        {
                            // A free end with no column and no support pulls the bar back inside
                            // the beam by the cover, so Lt is negative here.
                            Lt = -Cover;
                        }
                    }
                }
                else if (LBeam.ACT == true)
                {
                    // To extend the top continuous bar to the top of the intersecting beam to the left
                    LeftExtension = true;
                    // An ACT neighbour sets LeftExtension, which steers the shape choice below to
                    // a shape with no bend at the left end; Lt still takes the anchorage length.
                    Lt = Math.Round((BarDia * 0.87d * LdBarStr / 4d) / (1.6d * LdBondStr), 3);
                    // 1/4 length of the Left Intersecting beam
                    LimitedSpace = LBeam.L * 0.25d;
                }
                else
                {
                    // The Lbeam is a column
                    if (drBeam.StartColumn != null)
                    {
                        Lt = Math.Round((BarDia * 0.87d * LdBarStr / 4d) / (1.6d * LdBondStr), 3);
                    }
                    else
                    {
                        if (drBeam.StartingSupport != null)
                        {
                            // Just a normal support => beam Wall joint
                            Lt = LtSupportWidth;
                        }
                        else
                        {
                            Lt = -Cover;
                        }
                    }
                }

                // Mirrors the left-end logic for the right end, gated by the NBC flag and using
                // the end column, ending support and RtSupportWidth.
                BuildingDBase.BEAMRow RBeam = drBeam.NBC ? drBeam.NextBeam : null;
                // There is no Rbeam
                if (RBeam == null)
                {
                    // The Rbeam is a column
                    if (drBeam.EndColumn != null)
                    {
                        Rt = Math.Round((BarDia * 0.87d * LdBarStr / 4d) / (1.6d * LdBondStr), 3);
                    }
                    else
                    {
                        if (drBeam.EndingSupport != null)
                        {
                            // Just a normal support => beam Wall joint
                            Rt = RtSupportWidth;
                        }
                        else
                        {
                            Rt = -Cover;
                        }
                    }
                }
                else if (RBeam.ACT == true)
                {
                    // To extend the top continuous bar to the top of the intersecting beam to the right
                    RightExtension = true;
                    // RightExtension likewise removes the right bend: every shape it can lead to
                    // ends straight at BeamPath.Length + Rt.
                    Rt = Math.Round((BarDia * 0.87d * LdBarStr / 4d) / (1.6d * LdBondStr), 3);
                    // 1/4 length of the Right Intersecting beam
                    LimitedSpace = RBeam.L * 0.25d;
                }
                else
                {
                    // The Rbeam is a column
                    if (drBeam.EndColumn != null)
                    {
                        Rt = Math.Round((BarDia * 0.87d * LdBarStr / 4d) / (1.6d * LdBondStr), 3);
                    }
                    else
                    {
                        if (drBeam.EndingSupport != null)
                        {
                            // Just a normal support => beam Wall joint
                            Rt = RtSupportWidth;
                        }
                        else
                        {
                            Rt = -Cover;
                        }
                    }
                }

                // ' To Determine the location of the perpendicular line for the Left-dimension
                LtPerpMarkerLine = -Lt;

                // ' The distance of dimension from Wall surface (Neglecting Varying widths)
                LtSpacing = LtSupportWidth;

                // ' To Determine the location of the perpendicular line for the Right-dimension
                RtPerpMarkerLine = -Rt;

                // ' The distance of dimension from Wall surface (Neglecting Varying widths)
                RtSpacing = RtSupportWidth;
            }
            //// BOTTOM /////////////////////
            else
            {
                // For bottom bars, an end with a neighbouring beam, a column or a support gets Lt
                // equal to the support width. The marker-line and spacing values stay 0 here, so
                // any bent leg of a bottom bar has zero offset.
                BuildingDBase.BEAMRow LBeam = drBeam.PBC ? drBeam.PreviousBeam : null;
                // There is no Lbeam
                if (LBeam == null)
                {
                    // The Lbeam is a column
                    if (drBeam.StartColumn != null)
                    {
                        Lt = LtSupportWidth;
                    }
                    else
                    {
                        if (drBeam.StartingSupport != null)
                        {
                            // Just a normal support => beam Wall joint
                            Lt = LtSupportWidth;
                        }
                        else
                        {
                            Lt = -Cover;
                        }
                    }
                }
                else
                {
                    // A left neighbour, ACT or not, gives the support width for a bottom bar. No
                    // extension flag is ever set in this branch, so bottom bars never get the Left
                    // Crank, Right Crank or Straight label.
                    Lt = LtSupportWidth;
                }

                BuildingDBase.BEAMRow RBeam = drBeam.NBC ? drBeam.NextBeam : null;
                // There is no Rbeam
                if (RBeam == null)
                {
                    // The Rbeam is a column
                    if (drBeam.EndColumn != null)
                    {
                        Rt = RtSupportWidth;
                    }
                    else
                    {
                        if (drBeam.EndingSupport != null)
                        {
                            // Just a normal support => beam Wall joint
                            Rt = RtSupportWidth;
                        }
                        else
                        {
                            // On the bottom bar's free right end, Rt is -Cover, as on the left
                            // side. This sign is what decides which of the branches below
                            // is taken.
                            Rt = -Cover;
                        }
                    }
                }
                else
                {
                    Rt = RtSupportWidth;
                }

                // Shrinking the widths by half a bar diameter makes a supported bottom end pass Lt
                // > LtSupportWidth: width 0.3 and BarDia 0.02 give Lt = 0.3 against LtSupportWidth
                // = 0.29. A free end with Lt = -Cover stays below whenever the passed width
                // exceeds BarDia/2 - Cover.
                LtSupportWidth = LtSupportWidth - BarDia / 2d;
                RtSupportWidth = RtSupportWidth - BarDia / 2d;
            }

            // Every shape branch uses strict comparisons. If Lt or Rt equals its support width
            // exactly, if both ends fall below, or if one end falls below while an extension flag
            // is set, control reaches the final straight shape.
            if (((Lt > LtSupportWidth) && (Rt > RtSupportWidth)) && (LeftExtension == false) && (RightExtension == false))
            {
                // Six points with a bent leg at each end. For a top bar with Lt = 0.357 and
                // LtSupportWidth = 0.3, the left leg starts at offset 0.3 - 0.357 = -0.057 and
                // axial -0.3. The bar then runs at offset 0 through 0 and BeamPath.Length to
                // BeamPath.Length + RtSupportWidth before the right leg.
                double[] NewUDtMainBarCoords = new double[18];
                if (BlockMainBarCoords != null)
                {
                    // Prior contents are copied up to the new length, but every slot is assigned
                    // afterwards. The caller's variable ends up pointing at a new array of this
                    // branch's size, and the array passed in is not written.
                    Array.Copy(BlockMainBarCoords, NewUDtMainBarCoords, Math.Min(BlockMainBarCoords.Length, NewUDtMainBarCoords.Length));
                }
                BlockMainBarCoords = NewUDtMainBarCoords;
                BlockMainBarCoords[0] = 0;
                BlockMainBarCoords[1] = LtPerpMarkerLine + LtSpacing;
                BlockMainBarCoords[2] = -LtSupportWidth;

                BlockMainBarCoords[3] = 0;
                BlockMainBarCoords[4] = 0;
                BlockMainBarCoords[5] = -LtSupportWidth;

                BlockMainBarCoords[6] = 0;
                BlockMainBarCoords[7] = 0;
                BlockMainBarCoords[8] = 0;

                BlockMainBarCoords[9] = 0;
                BlockMainBarCoords[10] = 0;
                BlockMainBarCoords[11] = BeamPath.Length;

                BlockMainBarCoords[12] = 0;
                BlockMainBarCoords[13] = 0;
                BlockMainBarCoords[14] = BeamPath.Length + RtSupportWidth;

                BlockMainBarCoords[15] = 0;
                BlockMainBarCoords[16] = RtPerpMarkerLine + RtSpacing;
                BlockMainBarCoords[17] = BeamPath.Length + RtSupportWidth;

                // For a bottom bar with both ends supported, the leg offsets are 0. The first two
                // points coincide, as do the last two, yet the label is still Double Crank.
                BarType = "Double Crank";
            }
            else if (((Lt > LtSupportWidth) && (Rt > RtSupportWidth)) && (LeftExtension == false) && (RightExtension == true))
            {
                // Bend only at the left end; the right end runs straight to BeamPath.Length + Rt
                // because an ACT beam lies on that side.
                double[] NewUDtMainBarCoords = new double[12];
                if (BlockMainBarCoords != null)
                {
                    Array.Copy(BlockMainBarCoords, NewUDtMainBarCoords, Math.Min(BlockMainBarCoords.Length, NewUDtMainBarCoords.Length));
                }
                BlockMainBarCoords = NewUDtMainBarCoords;
                BlockMainBarCoords[0] = 0;
                BlockMainBarCoords[1] = LtPerpMarkerLine + LtSpacing;
                BlockMainBarCoords[2] = -LtSupportWidth;

                BlockMainBarCoords[3] = 0;
                BlockMainBarCoords[4] = 0;
                BlockMainBarCoords[5] = -LtSupportWidth;

                BlockMainBarCoords[6] = 0;
                BlockMainBarCoords[7] = 0;
                BlockMainBarCoords[8] = 0;

                BlockMainBarCoords[9] = 0;
                BlockMainBarCoords[10] = 0;
                BlockMainBarCoords[11] = BeamPath.Length + Rt;

                BarType = "Left Crank";
            }
            else if (((Lt > LtSupportWidth) && (Rt > RtSupportWidth)) && (LeftExtension == true) && (RightExtension == false))
            {
                // Bend only at the right end; the left end starts straight at -Lt because
                // LeftExtension is set.
                double[] NewUDtMainBarCoords = new double[12];
                if (BlockMainBarCoords != null)
                {
                    Array.Copy(BlockMainBarCoords, NewUDtMainBarCoords, Math.Min(BlockMainBarCoords.Length, NewUDtMainBarCoords.Length));
                }
                BlockMainBarCoords = NewUDtMainBarCoords;
                BlockMainBarCoords[0] = 0;
                BlockMainBarCoords[1] = 0;
                BlockMainBarCoords[2] = -Lt;

                BlockMainBarCoords[3] = 0;
                BlockMainBarCoords[4] = 0;
                BlockMainBarCoords[5] = 0;

                BlockMainBarCoords[6] = 0;
                BlockMainBarCoords[7] = 0;
                BlockMainBarCoords[8] = BeamPath.Length + RtSupportWidth;

                BlockMainBarCoords[9] = 0;
                BlockMainBarCoords[10] = RtPerpMarkerLine + RtSpacing;
                BlockMainBarCoords[11] = BeamPath.Length + RtSupportWidth;

                BarType = "Right Crank";
            }
            else if (((Lt > LtSupportWidth) && (Rt > RtSupportWidth)) && (LeftExtension == true) && (RightExtension == true))
            {
                // Both neighbours are ACT beams, so the bar is one segment from -Lt to
                // BeamPath.Length + Rt.
                double[] NewUDtMainBarCoords = new double[6];
                if (BlockMainBarCoords != null)
                {
                    Array.Copy(BlockMainBarCoords, NewUDtMainBarCoords, Math.Min(BlockMainBarCoords.Length, NewUDtMainBarCoords.Length));
                }
                BlockMainBarCoords = NewUDtMainBarCoords;
                BlockMainBarCoords[0] = 0;
                BlockMainBarCoords[1] = 0;
                BlockMainBarCoords[2] = -Lt;

                BlockMainBarCoords[3] = 0;
                BlockMainBarCoords[4] = 0;
                BlockMainBarCoords[5] = BeamPath.Length + Rt;

                BarType = "Straight";
            }
            else if (((Lt < LtSupportWidth) && (Rt > RtSupportWidth)) && (LeftExtension == false) && (RightExtension == false))
            {
                // The left end falls short of its support width, so it starts straight at -Lt
                // while the right keeps its bent leg. For a free top end with Cover 0.025 the bar
                // starts at 0.025, inside the beam.
                double[] NewUDtMainBarCoords = new double[9];
                if (BlockMainBarCoords != null)
                {
                    Array.Copy(BlockMainBarCoords, NewUDtMainBarCoords, Math.Min(BlockMainBarCoords.Length, NewUDtMainBarCoords.Length));
                }
                BlockMainBarCoords = NewUDtMainBarCoords;
                BlockMainBarCoords[0] = 0;
                BlockMainBarCoords[1] = 0;
                BlockMainBarCoords[2] = -Lt;

                BlockMainBarCoords[3] = 0;
                BlockMainBarCoords[4] = 0;
                BlockMainBarCoords[5] = BeamPath.Length + RtSupportWidth;

                BlockMainBarCoords[6] = 0;
                BlockMainBarCoords[7] = RtPerpMarkerLine + RtSpacing;
                BlockMainBarCoords[8] = BeamPath.Length + RtSupportWidth;
            }
            else if (((Lt > LtSupportWidth) && (Rt < RtSupportWidth)) && (LeftExtension == false) && (RightExtension == false))
            {
                // Mirror of the previous case: the bent leg stays at the left, and the right end
                // stops straight at BeamPath.Length + RtSupportWidth; BarType stays empty.
                double[] NewUDtMainBarCoords = new double[9];
                if (BlockMainBarCoords != null)
                {
                    Array.Copy(BlockMainBarCoords, NewUDtMainBarCoords, Math.Min(BlockMainBarCoords.Length, NewUDtMainBarCoords.Length));
                }
                BlockMainBarCoords = NewUDtMainBarCoords;
                BlockMainBarCoords[0] = 0;
                BlockMainBarCoords[1] = LtPerpMarkerLine + LtSpacing;
                BlockMainBarCoords[2] = -LtSupportWidth;

                BlockMainBarCoords[3] = 0;
                BlockMainBarCoords[4] = 0;
                BlockMainBarCoords[5] = -LtSupportWidth;

                BlockMainBarCoords[6] = 0;
                BlockMainBarCoords[7] = 0;
                BlockMainBarCoords[8] = BeamPath.Length + RtSupportWidth;
            }
            else
            {
                // Fallback two-point bar from -Lt to BeamPath.Length + Rt. A top bar free at both
                // ends with Cover 0.025 runs from 0.025 to BeamPath.Length - 0.025.
                double[] NewUDtMainBarCoords = new double[6];
                if (BlockMainBarCoords != null)
                {
                    Array.Copy(BlockMainBarCoords, NewUDtMainBarCoords, Math.Min(BlockMainBarCoords.Length, NewUDtMainBarCoords.Length));
                }
                BlockMainBarCoords = NewUDtMainBarCoords;
                BlockMainBarCoords[0] = 0;
                BlockMainBarCoords[1] = 0;
                BlockMainBarCoords[2] = -Lt;

                BlockMainBarCoords[3] = 0;
                BlockMainBarCoords[4] = 0;
                BlockMainBarCoords[5] = BeamPath.Length + Rt;
            }
        }

        /// <summary>
        /// Positions in the shear row are on a scale 1000 times the beam length L; each is turned
        /// into a drawing distance by /1000 * SF and added to UCS[0]. Each stirrup is a block
        /// reference, and each zone's dimension line sits at UCS[1] - B*SF/2.
        /// </summary>
        public static void DrawStirrupsToPolygonalBeams2D(
            double[] UCS, double BeamLength, Autodesk.AutoCAD.Interop.Common.AcadLWPolyline BeamCS_PL, double Height, double MainBarDia, double StirrupBarDia, double CoverMain, double AnchorL, double hookAngle, AcadEntity[] retStirrups, double SF, BuildingDBase.BeamShearDesignResultsRow drShearDesign)
        {
            DBOptions.BeamSpecRow drOption = (DBOptions.BeamSpecRow)ProESTMDI.ME.dsReBarOptions.BeamSpec.Rows[0];

            // A lightweight polyline's Coordinates are its vertices as a flat x, y list; here they
            // only feed the block name.
            double[] BeamCS_Coords = (double[])BeamCS_PL.Coordinates;

            // Apply fixings to ties
            DrawTiesToPolygonalColumns3DMade2D(BeamCS_PL, StirrupBarDia, AnchorL, hookAngle);

            // Create X-section 2d stirrup shape
            double[] p1 = new double[3];
            double[] p2 = new double[3];
            double[] ip = new double[3];
            string BlkName = "BS2D";
            // The block name includes every section coordinate and the stirrup height the block
            // holds, at 3 decimals, so sections of the same shape and stirrup height share one
            // block definition and any other gets its own.
            foreach (double c in BeamCS_Coords)
            {
                // Vertices (0,0) and (0.3,0) with stirrup height 0.52 give the name
                // BS2D0.0000.0000.3000.0000.520.
                BlkName = BlkName + c.ToString("#0.000");
            }
            BlkName = BlkName + (Height - 2 * CoverMain - StirrupBarDia).ToString("#0.000");

            Autodesk.AutoCAD.Interop.Common.AcadLine acadLine;
            Autodesk.AutoCAD.Interop.Common.AcadBlock acadBlock;
            // Add block
            try
            {
                // Item throws when no block of this name exists. A block that is found is reused
                // as it stands, and its line is not redrawn.
                object Blk = Program.objACAD.ActiveDocument.Blocks.Item(BlkName);
            }
            catch
            {
                // The delete attempt has its own empty catch, so its failure never stops the block
                // from being created below.
                try
                {
                    Program.objACAD.ActiveDocument.Blocks.Item(BlkName).Delete();
                }
                catch
                {
                }

                p1[0] = 0;
                p1[1] = 0;
                p1[2] = 0;
                ip[0] = 0;
                // The line's top is at Height - 2*CoverMain - StirrupBarDia: Height 0.6, CoverMain
                // 0.03 and StirrupBarDia 0.02 give 0.52.
                ip[1] = Height - 2 * CoverMain - StirrupBarDia;
                ip[2] = 0;

                // The block's base point is its origin and the line starts there, so each
                // insertion point below is where a stirrup line begins. Errors in this creation
                // are not caught and leave the method.
                acadBlock = Program.objACAD.ActiveDocument.Blocks.Add(p1, BlkName);
                acadLine = (Autodesk.AutoCAD.Interop.Common.AcadLine)acadBlock.AddLine(p1, ip);
            }

            // Loop For three Sections, first Each side, the middle one
            double[] ip_ins = new double[3];
            // 1- Draw first part of stirrups  
            double ss = 0;
            int Cnt = 0;
            double ee = 0;
            double es = 0;
            double SSlablDia = 0;
            int i = 0;
            int CurLayout = 3;
            Autodesk.AutoCAD.Interop.Common.AcadDimRotated acadDimRotated = null;

            try
            {
                // Zone bounds in shear-row units: beam start, end of the start zone, start of the
                // end zone, and beam end. A failure while reading these rows goes to the outer
                // handler, which draws Beam Failed!.
                double[] DivVal = new double[4];
                DivVal[0] = 0;
                DivVal[1] = drShearDesign.SResultAt;
                DivVal[2] = drShearDesign.EResultAt;
                DivVal[3] = drShearDesign.BeamMemberRow.BEAMRow.L * 1000;

                try
                {
                    // sction 1
                    string[] SSPrvd_ARR;
                    double ES1;
                    SSPrvd_ARR = null;
                    // Section 1 runs from the beam start to SResultAt; with SF 1 and SResultAt
                    // 1200 it spans 0 to 1.2.
                    ss = DivVal[0] / 1000 * SF;
                    ES1 = DivVal[1] / 1000 * SF;
                    // The provided text is split on # and @ with empty pieces dropped, and the
                    // third piece is taken as the spacing: 2#10@150 gives 2, 10 and 150, so a
                    // spacing of 0.15 at SF 1. A text with fewer pieces throws into the Shear
                    // Failed! handler.
                    SSPrvd_ARR = drShearDesign.SSPrvd.Split(new string[] { "#", "@" }, StringSplitOptions.RemoveEmptyEntries);
                    SSlablDia = Convert.ToDouble(SSPrvd_ARR[2]) / 1000 * SF;

                    // One stirrup per spacing plus one at the start: (1.2 - 0) / 0.15 = 8, so Cnt
                    // = 9 stirrups at 0, 0.15, …, 1.2. Rounding can put the last one short of ES1
                    // or past it.
                    Cnt = (int)Math.Round((ES1 - ss) / SSlablDia) + 1;

                    // After the loop, ee holds the last position, ss + (Cnt - 1) * spacing, which
                    // section 3 uses as its start. If Cnt is 0 or less the loop does not run and
                    // ee stays 0.
                    for (i = 0, ee = 0; i <= Cnt - 1; i++)
                    {
                        ee = ss + i * SSlablDia;
                        ip_ins[1] = UCS[1] + CoverMain + StirrupBarDia / 2;
                        ip_ins[0] = UCS[0] + ee;
                        ip_ins[2] = UCS[2];

                        // Every stirrup is inserted at the same height, cover plus half a stirrup
                        // diameter above UCS[1], at scale 1 with no rotation.
                        AcadBlockReference blkRef = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(ip_ins, BlkName, 1, 1, 1, 0);
                    }

                    double[] pnt1 = new double[3];
                    double[] pnt2 = new double[3];
                    double[] pnt3 = new double[3];

                    pnt1[0] = UCS[0] + ss;
                    pnt1[1] = UCS[1] + CoverMain + StirrupBarDia / 2;
                    pnt1[2] = UCS[2];

                    pnt2[0] = UCS[0] + ee;
                    pnt2[1] = UCS[1] + CoverMain + StirrupBarDia / 2;
                    pnt2[2] = UCS[2];

                    pnt3[0] = UCS[0] + ss;
                    pnt3[1] = UCS[1] - drShearDesign.BeamMemberRow.BEAMRow.B * SF / 2;
                    pnt3[2] = UCS[2];
                    // Horizontal dimension (angle 0) from the first to the last placed stirrup,
                    // with its line at pnt3.
                    acadDimRotated = Program.objACAD.ActiveDocument.ModelSpace.AddDimRotated(pnt1, pnt2, pnt3, 0);

                    DimensionFormat(acadDimRotated, SF);
                    // The measured length is replaced by the provided stirrup text itself.
                    acadDimRotated.TextOverride = drShearDesign.SSPrvd;
                    acadDimRotated.TextHeight = 0.025 * SF;
                    acadDimRotated.color = ACAD_COLOR.acWhite;


                    // section 2
                    ss = DivVal[Convert.ToInt32(DivVal.Length) - 2] / 1000 * SF;
                    // Section 2 spans EResultAt to the beam end (L*1000 in shear-row units) and
                    // uses the ESPrvd text and its spacing.
                    ES1 = DivVal[Convert.ToInt32(DivVal.Length) - 1] / 1000 * SF;
                    SSPrvd_ARR = drShearDesign.ESPrvd.Split(new string[] { "#", "@" }, StringSplitOptions.RemoveEmptyEntries);
                    SSlablDia = Convert.ToDouble(SSPrvd_ARR[2]) / 1000 * SF;

                    Cnt = (int)Math.Round((ES1 - ss) / SSlablDia) + 1;

                    // Stirrups are placed from the beam end backwards: i = Cnt-1 puts es at the
                    // end, and i = 0 puts it at end - (Cnt-1)*spacing. es is left at that last
                    // value as the far limit for section 3. If Cnt is 0 or less the loop is
                    // skipped and es stays 0.
                    for (i = Convert.ToInt32(Cnt) - 1; i >= 0; i -= 1)
                    {
                        es = DivVal[Convert.ToInt32(DivVal.Length) - 1] / 1000 * SF - ((Cnt - 1 - i) * SSlablDia);
                        ip_ins[1] = UCS[1] + CoverMain + StirrupBarDia / 2;
                        ip_ins[0] = UCS[0] + es;
                        ip_ins[2] = UCS[2];

                        AcadBlockReference blkRef = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(ip_ins, BlkName, 1, 1, 1, 0);
                    }


                    pnt1[0] = UCS[0] + ss;
                    pnt1[1] = UCS[1] + CoverMain + StirrupBarDia / 2;
                    pnt1[2] = UCS[2];

                    // This dimension spans EResultAt to the beam end, not the placed stirrups, so
                    // it can differ from the stretch the loop filled.
                    pnt2[0] = UCS[0] + ES1;
                    pnt2[1] = UCS[1] + CoverMain + StirrupBarDia / 2;
                    pnt2[2] = UCS[2];

                    pnt3[0] = UCS[0] + ss;
                    pnt3[1] = UCS[1] - drShearDesign.BeamMemberRow.BEAMRow.B * SF / 2;
                    pnt3[2] = UCS[2];
                    acadDimRotated = Program.objACAD.ActiveDocument.ModelSpace.AddDimRotated(pnt1, pnt2, pnt3, 0);

                    DimensionFormat(acadDimRotated, SF);
                    acadDimRotated.TextOverride = drShearDesign.ESPrvd;
                    acadDimRotated.TextHeight = 0.025 * SF;
                    acadDimRotated.color = ACAD_COLOR.acWhite;



                    // Section 3
                    SSlablDia = MinimumStirrupDiaAndSpacing((Height - CoverMain - 0.5 * MainBarDia) / SF * 1000) / 1000 * SF;

                    // Section 3 fills the gap from the last start-zone stirrup ee to the innermost
                    // end-zone stirrup es. Its spacing comes from MinimumStirrupDiaAndSpacing for
                    // an effective depth of Height - CoverMain - MainBarDia/2, converted to
                    // shear-row units, and Cnt = round(gap / spacing) + 1.
                    Cnt = (int)Math.Round((es - ee) / SSlablDia) + 1;
                    // Splitting the gap into Cnt equal parts makes the spacing actually used
                    // smaller than the computed one. A gap of 2.0 with spacing 0.3 gives Cnt =
                    // round(6.67) + 1 = 8 and SSlablDia2 = 0.25.
                    double SSlablDia2 = Math.Round((es - ee) / Cnt, 3);

                    // Only the Cnt - 1 inner points get stirrups (ee + 0.25 up to ee + 1.75 in the
                    // example), because ee and es already hold one.
                    for (i = 1; i <= Cnt - 1; i++)
                    {
                        ip_ins[0] = UCS[0] + ee + (i * SSlablDia2);
                        ip_ins[1] = UCS[1] + CoverMain + StirrupBarDia / 2;
                        ip_ins[2] = UCS[2];

                        AcadBlockReference blkRef = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(ip_ins, BlkName, 1, 1, 1, 0);
                    }

                    pnt1[0] = UCS[0] + ee;
                    pnt1[1] = UCS[1] + CoverMain + StirrupBarDia / 2;
                    pnt1[2] = UCS[2];

                    pnt2[0] = UCS[0] + es;
                    pnt2[1] = UCS[1] + CoverMain + StirrupBarDia / 2;
                    pnt2[2] = UCS[2];

                    pnt3[0] = UCS[0] + ee;
                    pnt3[1] = UCS[1] - drShearDesign.BeamMemberRow.BEAMRow.B * SF / 2;
                    pnt3[2] = UCS[2];
                    acadDimRotated = Program.objACAD.ActiveDocument.ModelSpace.AddDimRotated(pnt1, pnt2, pnt3, 0);

                    DimensionFormat(acadDimRotated, SF);
                    // The label reuses the first two pieces of the ESPrvd text, since SSPrvd_ARR
                    // was last set from it. They are followed by the used spacing and, in
                    // brackets, the computed one, both times 1000: with SF 1 and ESPrvd 2#10@150
                    // the label reads 2#10@250(300).
                    acadDimRotated.TextOverride = SSPrvd_ARR[0] + "#" + SSPrvd_ARR[1] + "@" + SSlablDia2 * 1000 + "(" + SSlablDia * 1000 + ")";
                    acadDimRotated.TextHeight = 0.025 * SF;
                    acadDimRotated.color = ACAD_COLOR.acWhite;
                }
                catch
                {
                    // Reached on any failure in the three sections, such as a missing or malformed
                    // SSPrvd or ESPrvd text. Stirrups and dimensions already added stay in the
                    // drawing, and one dimension over the whole beam carries the Shear Failed!
                    // label.
                    double[] ptn1 = new double[3];
                    double[] ptn2 = new double[3];
                    double[] ptn3 = new double[3];

                    ptn1[0] = UCS[0] + DivVal[0] / 1000 * SF;
                    ptn1[1] = UCS[1] + CoverMain + StirrupBarDia / 2;
                    ptn1[2] = UCS[2];

                    ptn2[0] = UCS[0] + DivVal[Convert.ToInt32(DivVal.Length) - 1] / 1000 * SF;
                    ptn2[1] = UCS[1] + CoverMain + StirrupBarDia / 2;
                    ptn2[2] = UCS[2];

                    ptn3[0] = UCS[0] + DivVal[0] / 1000 * SF;
                    ptn3[1] = UCS[1] - drShearDesign.BeamMemberRow.BEAMRow.B * SF / 2;
                    ptn3[2] = UCS[2];
                    acadDimRotated = Program.objACAD.ActiveDocument.ModelSpace.AddDimRotated(ptn1, ptn2, ptn3, 0);

                    DimensionFormat(acadDimRotated, SF);
                    acadDimRotated.TextOverride = "Shear Failed!";
                    acadDimRotated.TextHeight = 0.025 * SF;
                    acadDimRotated.color = ACAD_COLOR.acWhite;
                }
            }
            catch
            {
                // Reached when the shear row or its beam rows cannot be read, or when drawing the
                // Shear Failed! dimension throws. This dimension spans BeamLength from UCS, with
                // its line at UCS[1].
                double[] ptn1 = new double[3];
                double[] ptn2 = new double[3];
                double[] ptn3 = new double[3];

                ptn1[0] = UCS[0];
                ptn1[1] = UCS[1] + CoverMain + StirrupBarDia / 2;
                ptn1[2] = UCS[2];

                ptn2[0] = UCS[0] + BeamLength;
                ptn2[1] = UCS[1] + CoverMain + StirrupBarDia / 2;
                ptn2[2] = UCS[2];

                ptn3[0] = UCS[0];
                ptn3[1] = UCS[1];
                ptn3[2] = UCS[2];
                acadDimRotated = Program.objACAD.ActiveDocument.ModelSpace.AddDimRotated(ptn1, ptn2, ptn3, 0);

                DimensionFormat(acadDimRotated, SF);
                acadDimRotated.TextOverride = "Beam Failed!";
                acadDimRotated.TextHeight = 0.025 * SF;
                acadDimRotated.color = ACAD_COLOR.acWhite;
            }
        }
    }
}
