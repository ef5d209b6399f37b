/*
 * Draws slab reinforcement through the AutoCAD COM interface. It reads bar marks and option rows
 * from the shared datasets on ProESTMDI.ME and draws into Program.objACAD.ActiveDocument. One path
 * builds a two-bar crank detail for one slab panel: in CAD2D mode as entities in a named block,
 * and in BBS mode as rows handed to BarBendingScheduleOutputs.BBSSlabPanels. The other path walks
 * the panels of one slab, advances an insertion point by each support-to-support span, and hands
 * that point to RebarSlab_2D_CrossSection. That method draws a forward crank before the
 * distribution bars that use the start and end points the crank writes, so the call order there
 * must hold.
 */
using System;
using System.Data;
using System.Runtime;

using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;

using System.Collections.Generic;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {

        /// <summary>
        /// Builds two cranked bar profiles, each a four-vertex polyline with a 45° leg of length
        /// Thickness: the first runs from Le back past the left support, the second from 0 past the
        /// right support. Each bar's mark and count come from the FinalDetailing row for PitID,
        /// using L/R when IsLeftRight and F/B otherwise. CAD2D draws both bars plus section marks
        /// and labels into block BN, and BBS sends each profile and count to the schedule; the
        /// other modes compute values but draw nothing.
        /// </summary>
        public static void DrawSalbCrankBar2D(double SpacLen, double Thickness, double Lx, double Wl, double Wr, double WrN, double WrP, double Le, double LeN, double LeP, AcadBlockReference blr, string BN, bool IsLeftContinuity, bool IsRightContinuity, bool IsLeftRight, AutoCADUtil.ReportMode reportMode, string Member, int PitID, string Slab, string Floor, double MaxLength)
        {
            double[] xy8 = new double[8];
            AcadLWPolyline[] objLpw = new AcadLWPolyline[4];
            double[] pt = new double[3];
            AcadCircle oAcadcircle = null;
            AcadLine oAcadline = null;
            double[] ltspt = new double[3];
            double[] ltept = new double[3];
            double[] Posxy = new double[3];
            double[] dpoint = new double[3];
            double[] dPoint = new double[3];
            List<AcadEntity> objEntitylist = new List<AcadEntity>();
            double[] CopyositionPoint = new double[3];
            AcadBlock blkLast = null;
            AcadLine COAcadline;
            BuildingDBase.FinalDetailingLRow FinalDetailingLRow = null;
            BuildingDBase.FinalDetailingRRow FinalDetailingRRow = null;
            BuildingDBase.FinalDetailingFRow FinalDetailingFRow = null;
            BuildingDBase.FinalDetailingBRow FinalDetailingBRow = null;
            BuildingDBase.BarMarkRow BarMarkRow = null;
            string Left_BarMark= "";
            int no_of_bars_Left = 0;
            int no_of_bars_Right = 0;
            string Right_BarMark;

            // SlabDefaults is read at row index 1, the second row, while General and SlabSpec use
            // row 0; a SlabDefaults table with fewer than two rows makes this line throw.
            DBOptions.SlabDefaultsRow drSlabDefaults = (DBOptions.SlabDefaultsRow)ProESTMDI.ME.dsReBarOptions.SlabDefaults.Rows[1];
            DBOptions.GeneralRow drGeneral = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];
            DBOptions.SlabSpecRow drSlabSpec = (DBOptions.SlabSpecRow)ProESTMDI.ME.dsReBarOptions.SlabSpec.Rows[0];
            // splitterwid is the share left on each side once a middle strip of fractional width
            // MSWidth is centred. For MSWidth 0.5 it is 0.25, so the later new_y - new_x comes
            // back to 0.5, equal to MSWidth.
            double splitterwid = (1 - drSlabSpec.MSWidth) / 2;
            if (reportMode == ReportMode.CAD2D)
            {
                // The block exists only in CAD2D mode and blkLast stays null otherwise, which is
                // why every block call below sits behind the same mode check.
                blkLast = Program.objACAD.ActiveDocument.Blocks.Add(CopyositionPoint, BN);
            }
            double LD = drGeneral.LdDia;
            double LB = drGeneral.LdBarStr;
            double LN = drGeneral.LdBondStr;

            //********************anchorage code for slab********************START*******
            double ld = Math.Round(1.0 * (((LD) * 0.87 * LB) / 4 / (1.6 * LN)), 0);
            // Worked example: LdDia 12, LdBarStr 415 and LdBondStr 1.2 give 12*0.87*415 = 4332.6,
            // then /4 = 1083.15, then /1.92 = 564.14, rounded to 564; ld1 is then 564/1000/3 =
            // 0.188.
            double ld1 =  ld/ 1000/3;
            //********************anchorage code for slab********************END******

            xy8[0] = Le;
            // The left bar lies at y -0.125 and the right bar at -0.1, so the two profiles do not
            // draw over each other; the section circles later sit at the same two heights.
            xy8[1] = -0.125;

             if (IsLeftContinuity)
            {
                 if (IsLeftRight)
                {
                    // Select returns every FinalDetailingL row with this SPID and [0] takes the
                    // first. If no row matches, the index throws; if no BarMark has that BMID,
                    // FindByID gives null and reading Display throws.
                    FinalDetailingLRow = (BuildingDBase.FinalDetailingLRow)ProESTMDI.ME.dsbuildingDBase.FinalDetailingL.Select("SPID=" + PitID)[0];
                    BarMarkRow = ProESTMDI.ME.dsbuildingDBase.BarMark.FindByID(FinalDetailingLRow.BMID);
                    Left_BarMark = BarMarkRow.Display;
                }
                else
                {
                    FinalDetailingFRow = (BuildingDBase.FinalDetailingFRow)ProESTMDI.ME.dsbuildingDBase.FinalDetailingF.Select("SPID=" + PitID)[0];
                    BarMarkRow = ProESTMDI.ME.dsbuildingDBase.BarMark.FindByID(FinalDetailingFRow.BMID);
                    Left_BarMark = BarMarkRow.Display;
                }
                // Continuous left edge: the straight run ends CSL percent short of Le, so Le 4
                // with CSL 25 gives 3. The bend then steps back and up by cos45*Thickness, which
                // is 0.106 for Thickness 0.15. The last leg runs left past -Wl/2 by MAASL percent
                // of LeP, less Thickness.
                xy8[2] = Le - ((Le) * (drSlabDefaults.CSL / 100));
                xy8[3] = -0.125;
                xy8[4] = xy8[2] - (Math.Cos(System.Math.PI / 4) * Thickness);
                xy8[5] = Math.Sin(System.Math.PI / 4) * Thickness - 0.125;
                xy8[6] = 0 - (Wl / 2) - ((LeP) * (drSlabDefaults.MAASL / 100)) + Thickness;
                xy8[7] = Math.Sin(System.Math.PI / 4) * Thickness - 0.125;
            }
            else
            {
                 if (IsLeftRight)
                {
                    FinalDetailingLRow = (BuildingDBase.FinalDetailingLRow)ProESTMDI.ME.dsbuildingDBase.FinalDetailingL.Select("SPID=" + PitID)[0];
                    BarMarkRow = ProESTMDI.ME.dsbuildingDBase.BarMark.FindByID(FinalDetailingLRow.BMID);
                    Left_BarMark = BarMarkRow.Display;
                }
                else
                {
                    FinalDetailingFRow = (BuildingDBase.FinalDetailingFRow)ProESTMDI.ME.dsbuildingDBase.FinalDetailingF.Select("SPID=" + PitID)[0];
                    BarMarkRow = ProESTMDI.ME.dsbuildingDBase.BarMark.FindByID(FinalDetailingFRow.BMID);
                    Left_BarMark = BarMarkRow.Display;
                }
                // Discontinuous left edge: MCSL sets the straight run instead of CSL. The last leg
                // then passes -Wl/2 by the smaller of ld1 and WrP instead of a percentage; ld1
                // 0.188 with WrP 0.15 gives 0.15.
                xy8[2] = Le - ((Le) * (drSlabDefaults.MCSL / 100));
                xy8[3] = -0.125;
                xy8[4] = xy8[2] - (Math.Cos(System.Math.PI / 4) * Thickness);
                xy8[5] = Math.Sin(System.Math.PI / 4) * Thickness - 0.125;
               
                //*******ANCHORAGE CODE FOR SLAB WITH SPLIT BAR*******************START*****
                xy8[6] = 0 - (Wl / 2) - ((ld1 > WrP) ? WrP : ld1) + Thickness;
                //**********************************************************END*********

                xy8[7] = Math.Sin(System.Math.PI / 4) * Thickness - 0.125;
            }

            // new_x and new_y are the strip bounds as fractions of Lx; they are set again to the
            // same values for the right bar.
            double new_x = splitterwid;
            double new_y = 1 - splitterwid;
            // Bar count = Lx*(middle fraction)/(spacing in m) + 1, using the bar mark chosen just
            // above: the bars run along SpacLen and are spread across the other span Lx. For
            // example, Lx 3, fraction 0.5 and spacing 150 mm give 10 + 1 = 11. Convert.ToInt32
            // rounds halves to even.
            int rebar_spacing=Convert.ToInt32(Lx*(new_y - new_x)/ (BarMarkRow.Spacing / 1000)) + 1;
            // The left count is kept in its own variable because BarMarkRow and rebar_spacing are
            // overwritten for the right bar, and the CAD2D labels print both counts at the end.
            no_of_bars_Left =rebar_spacing;
            int BarN = no_of_bars_Left;

            if (reportMode == ReportMode.CAD2D)
            {
                // AddLightWeightPolyline reads xy8 as four x,y pairs; the colour is ByBlock, so
                // each insert of BN decides the colour shown.
                objLpw[0] = blkLast.AddLightWeightPolyline(xy8);
                objLpw[0].Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt050;
                objLpw[0].color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acByBlock;
                objLpw[0].Thickness = 0;
                objEntitylist.Add(objLpw[0]);
            }
            if (reportMode == ReportMode.BBS)
            {
                // The schedule row gets this xy8 profile and the left count, tagged Left Crank or
                // Front Crank by IsLeftRight; xy8 is rewritten for the right bar right after.
                BarBendingScheduleOutputs.BBSSlabPanels(Slab, Floor, "SP_" + Member, (IsLeftRight)? "Left Crank": "Front Crank", BarMarkRow.Dia, BarN, xy8,MaxLength);
                
            }

            xy8[0] = 0;
            xy8[1] = -0.1;

             // The right bar mirrors the left: it starts at x 0, and its straight run ends at CSL
             // (or MCSL) percent of Le measured from 0. Le 4 with CSL 25 puts the bend start at 1,
             // rising to the right.
             if (IsRightContinuity)
            {
                 if (IsLeftRight)
                {
                    FinalDetailingRRow = (BuildingDBase.FinalDetailingRRow)ProESTMDI.ME.dsbuildingDBase.FinalDetailingR.Select("SPID=" + PitID)[0];
                    BarMarkRow = ProESTMDI.ME.dsbuildingDBase.BarMark.FindByID(FinalDetailingRRow.BMID);
                    Right_BarMark = BarMarkRow.Display;
                }
                else
                {
                    // DataTable.Select accepts the spaced "SPID = " filter the same as "SPID=", so
                    // both forms find the same rows.
                    FinalDetailingBRow = (BuildingDBase.FinalDetailingBRow)ProESTMDI.ME.dsbuildingDBase.FinalDetailingB.Select("SPID = " + PitID)[0];
                    BarMarkRow = ProESTMDI.ME.dsbuildingDBase.BarMark.FindByID(FinalDetailingBRow.BMID);
                    Right_BarMark = BarMarkRow.Display;
                }
                // With continuity, the last leg reaches Le + Wr/2 plus MAASL percent of LeN, less
                // Thickness.
                xy8[2] = Le * (drSlabDefaults.CSL / 100);
                xy8[3] = -0.1;
                xy8[4] = xy8[2] + (Math.Cos(System.Math.PI / 4) * Thickness);
                xy8[5] = Math.Sin(System.Math.PI / 4) * Thickness - 0.1;
                xy8[6] = Le + Wr / 2 + (LeN) * (drSlabDefaults.MAASL / 100) - Thickness;
                xy8[7] = Math.Sin(System.Math.PI / 4) * Thickness - 0.1;
            }
            else
            {
                 if (IsLeftRight)
                {
                    FinalDetailingRRow = (BuildingDBase.FinalDetailingRRow)ProESTMDI.ME.dsbuildingDBase.FinalDetailingR.Select("SPID=" + PitID)[0];
                    BarMarkRow = ProESTMDI.ME.dsbuildingDBase.BarMark.FindByID(FinalDetailingRRow.BMID);
                    Right_BarMark = BarMarkRow.Display;
                }
                else
                {
                    FinalDetailingBRow = (BuildingDBase.FinalDetailingBRow)ProESTMDI.ME.dsbuildingDBase.FinalDetailingB.Select("SPID = " + PitID)[0];
                    BarMarkRow = ProESTMDI.ME.dsbuildingDBase.BarMark.FindByID(FinalDetailingBRow.BMID);
                    Right_BarMark = BarMarkRow.Display;
                }
                // Discontinuous right edge: MCSL sets the straight run, and below, the last leg
                // passes Le + Wr/2 by the smaller of ld1 and WrN, less Thickness.
                xy8[2] = Le * (drSlabDefaults.MCSL / 100);
                xy8[3] = -0.1;
                xy8[4] = xy8[2] + (Math.Cos(System.Math.PI / 4) * Thickness);
                xy8[5] = Math.Sin(System.Math.PI / 4) * Thickness - 0.1;

                //*******ANCHORAGE CODE FOR SLAB WITH SPLIT BAR*******************START*****

                xy8[6] = Le + Wr / 2 + ((ld1 > WrN) ? WrN : ld1) - Thickness;

                //**********************************************************END*********

                xy8[7] = Math.Sin(System.Math.PI / 4) * Thickness - 0.1;
            }

            new_x = splitterwid;
            new_y = 1 - splitterwid;
            // Same count formula as the left bar, now using the Spacing of the right bar's mark.
            rebar_spacing = Convert.ToInt32(Lx * (new_y - new_x) / (BarMarkRow.Spacing / 1000)) + 1;
            no_of_bars_Right = rebar_spacing;
            BarN = no_of_bars_Right;

            if (reportMode == ReportMode.CAD2D)
            {
                objLpw[0] = blkLast.AddLightWeightPolyline(xy8);
                objLpw[0].Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt050;
                objLpw[0].color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acByBlock;
                objLpw[0].Thickness = 0;
                objEntitylist.Add(objLpw[0]);
            }
            if (reportMode == ReportMode.BBS)
            {
                BarBendingScheduleOutputs.BBSSlabPanels(Slab, Floor, "SP_" + Member, (IsLeftRight)?"Right Crank": "Back Crank", BarMarkRow.Dia, BarN, xy8,MaxLength);
                
            }


            // The section marks and labels are annotation only, so only the CAD2D run, which creates the block, draws them.
            if (reportMode == ReportMode.CAD2D)
            {
                // ltspt is mid-span of Le. Every annotation is placed from it, and at the end all
                // collected entities move by the vector from ltspt to the origin, which is left by
                // 0.5*Le.
                ltspt[0] = (0.5 * Le);
                ltspt[1] = 0;
                ltspt[2] = 0;
                Posxy[0] = ltspt[0] - 0.2;
                Posxy[1] = ltspt[1] - 0.1;
                // Circles of radius 0.05 sit 0.2 left of mid-span at y -0.1 and -0.125, the two
                // bar heights.
                oAcadcircle = blkLast.AddCircle(Posxy, 0.05);
                oAcadcircle.color = ACAD_COLOR.acByBlock;
                objEntitylist.Add(oAcadcircle);
                Posxy[0] = ltspt[0] - 0.2;
                Posxy[1] = ltspt[1] - 0.125;
                oAcadcircle = blkLast.AddCircle(Posxy, 0.05);
                oAcadcircle.color = ACAD_COLOR.acByBlock;
                objEntitylist.Add(oAcadcircle);
                Posxy[0] = ltspt[0] - 0.2;
                Posxy[1] = Lx / 2;
                Posxy[2] = 0;
                ltept[0] = ltspt[0] - 0.2;
                ltept[1] = -Lx / 2;
                ltept[2] = 0;
                // The dashed section line runs vertically from y Lx/2 to -Lx/2 through the
                // circles' x.
                oAcadline = blkLast.AddLine(Posxy, ltept);
                oAcadline.color = ACAD_COLOR.acByBlock;

                try
                {
                    // Load throws when the linetype cannot be loaded or already exists in the
                    // drawing; the empty catch lets the run go on so the Linetype assignment below
                    // can use it.
                    Program.objACAD.ActiveDocument.Linetypes.Load("ACAD_ISO02W100", "acad.lin");
                }
                catch
                { }
                finally { }
                oAcadline.Linetype = "ACAD_ISO02W100";
                oAcadline.LinetypeScale = 0.02D;
                objEntitylist.Add(oAcadline);
                Posxy[0] = ltspt[0] - 0.2;
                Posxy[1] = (Lx / 2);
                Posxy[2] = 0;
                ltept[0] = ltspt[0] - 0.2;
                ltept[1] = (Lx /2);
                ltept[2] = 0;
                oAcadline = blkLast.AddLine(Posxy, ltept);
                oAcadline.color = ACAD_COLOR.acByBlock;
                objEntitylist.Add(oAcadline);

                dpoint[0] = ltspt[0] - 0.2;
                dpoint[1] = (Lx / 2);
                dpoint[2] = 0;
                COAcadline = (AcadLine)oAcadline.Copy();
                oAcadline.Rotate(dpoint, System.Math.PI / 4);
                COAcadline.Rotate(dpoint, System.Math.PI / 2);
                objEntitylist.Add(COAcadline);

                Posxy[0] = ltspt[0] - 0.2;
                Posxy[1] = -Lx / 2 + 0.1;
                Posxy[2] = 0;
                ltept[0] = ltspt[0] - 0.2;
                ltept[1] = -Lx / 2 - 0.1;
                ltept[2] = 0;
                // A 0.2-long vertical stroke is centred on the section line's lower end. Both
                // rotations pivot on that end: the original turns 45° into a slash and the copy
                // turns 90° into a horizontal stroke.
                oAcadline = blkLast.AddLine(Posxy, ltept);
                oAcadline.color = ACAD_COLOR.acByBlock;
                objEntitylist.Add(oAcadline);

                dpoint[0] = ltspt[0] - 0.2;
                dpoint[1] = -Lx / 2;
                dpoint[2] = 0;
                COAcadline = (AcadLine)oAcadline.Copy();
                oAcadline.Rotate(dpoint, System.Math.PI / 4);
                COAcadline.Rotate(dpoint, System.Math.PI / 2);
                objEntitylist.Add(COAcadline);

                // xy8 now holds the right bar, the profile written last, so the title sits 0.2
                // right of that bar's bend start.
                dpoint[0] = xy8[2] + 0.2;
                dpoint[1] = xy8[3];
                dpoint[2] = 0;

                AcadText textO = null;
                // A block name containing "LyBar" switches the title and its place to the Ly
                // direction. Any other name gets the Lx title.
                if (BN.Contains("LyBar"))
                {
                    textO = blkLast.AddText("B-Ly-Crank", dpoint, 0.05);
                }
                else
                {
                    textO = blkLast.AddText("B-Lx-Crank", dpoint, 0.05);
                }
                textO.color = ACAD_COLOR.acWhite;
                textO.StyleName = "Tahoma";
                objEntitylist.Add(textO);
                // The label anchor moves left by 0.9 of SpacLen, then up by 0.1*Lx for LyBar
                // blocks or down by 0.06*Lx otherwise.
                if (BN.Contains("LyBar"))
                {
                    dpoint[0] = dpoint[0] - (SpacLen * 0.9);
                    dpoint[1] = dpoint[1] + (Lx * 0.1);
                    dpoint[2] = 0;
                }
                else
                {
                    dpoint[0] = dpoint[0] - (SpacLen * 0.9);
                    dpoint[1] = dpoint[1] - (Lx * 0.06);
                    dpoint[2] = 0;
                }

                AcadText texto=null;
                // The two label lines are stacked 0.08 apart below the title position. They name
                // the bars drawn here (left/right or front/back), as their marks and counts do.
                dpoint[1] = dpoint[1] - 0.08;
                // Cyan is used for left/right pairs and magenta for front/back pairs; each mark
                // text is the BarMark Display chosen for that bar above.
                if (IsLeftRight)
                {
                    texto = blkLast.AddText("  Left Crank : " + Left_BarMark + " mm c/c, No. of Bars : " + no_of_bars_Left, dpoint, 0.04);
                    texto.color = ACAD_COLOR.acCyan;

                }
                else
                {
                    texto = blkLast.AddText("Front Crank : " + Left_BarMark + " mm c/c, No. of Bars : " + no_of_bars_Left, dpoint, 0.04);
                    texto.color = ACAD_COLOR.acMagenta;
                }
                texto.StyleName = "Tahoma";
                objEntitylist.Add(texto);

                texto = null;
                dpoint[1] = dpoint[1] - 0.08;
                if (IsLeftRight)
                {
                    texto = blkLast.AddText("Right Crank : " + Right_BarMark + " mm c/c, No. of Bars : " + no_of_bars_Right, dpoint, 0.04);
                    texto.color = ACAD_COLOR.acCyan;
                }
                else
                {
                    texto = blkLast.AddText(" Back Crank : " + Right_BarMark + " mm c/c, No. of Bars : " + no_of_bars_Right, dpoint, 0.04);
                    texto.color = ACAD_COLOR.acMagenta;
                }
                texto.StyleName = "Tahoma";
                objEntitylist.Add(texto);

                // CopyositionPoint was zero-filled when created and stays the origin here.
                CopyositionPoint[0] = 0;
                CopyositionPoint[2] = 0;
                CopyositionPoint[2] = 0;
               
                // Move shifts each entity by CopyositionPoint minus ltspt, so Le 4 moves
                // everything 2 to the left; only entities collected in objEntitylist move, and
                // null entries are skipped.
                foreach (AcadEntity items in objEntitylist)
                {
                    if (items != null)
                    {
                        items.Move(ltspt, CopyositionPoint);
                    }
                        
                }
                                
            }
            
        }

        /// <summary>
        /// Draws the cross-section of the given slab of the current floor. Each panel that has a
        /// right neighbour advances the insertion point by one support-to-support span and draws
        /// bars there.
        /// </summary>
        public static void SlabCrossSection(ReportMode _reportmode, BuildingDBase.SLABRow drSlabRow)
        {
            // FindByID returns null when the current floor has no FD row, and GetSLABRows below
            // would then throw.
            BuildingDBase.FDRow drFD = ProESTMDI.ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
            DBOptions.Slab2DScalingRow drSlabScalingRow = (DBOptions.Slab2DScalingRow)ProESTMDI.ME.dsReBarOptions.Slab2DScaling.Rows[0];
            double Grnd = 0;

            double dbrl = 0, dbrr = 0;

            // The single SF factor scales both axes; it also sizes the margin and the fixed bar
            // sizes set per panel.
            double xscale = drSlabScalingRow.SF;
            double yscale = drSlabScalingRow.SF;

            double slabth = drSlabScalingRow.TH * xscale;

            double marg = (double)0.025 * xscale;
            AcadBlock blkLast = null;
            List<AcadEntity> objEntitylist = new List<AcadEntity>();

            double PL = 0, SuppL, SuppR, LX = 0, PR = 0, SuppLP, SuppRN;
            double LxP=0, LxN=0;
            bool IsFirst = false, IsLast = false;
            double LeftPitLength = 0, RightPitLength = 0, PitLength = 0;
            double CPitLength = 0, CPitLengthL = 0, CPitLengthR = 0;

            double UsePt = 0;

            double[] pt = new double[3];
            double[] UCS, UCSaLbl, SecPlotPt = new double[3];
            double[] ltspt = new double[3];
            double[] ltept = new double[3];

            double[] Posxy = new double[3];
            Autodesk.AutoCAD.Interop.Common.AcadBlockReference acadblock = null;
            pt[0] = 0;
            pt[1] = 0;
            pt[2] = 0;

            UCS = new double[3];
            UCS[0] = 0;
            UCS[1] = 0;
            UCS[2] = 0;
            string layername = "Slab Scheduling";

            //*****************************PitMarks Beam Schedule Variable ***************************
            BuildingDBase.BEAMRow SavedBeamL = null, SavedBeam = null, SavedBeamR = null;
            double CLWidth = 0;
            double LftCLWidth = 0;
            double RgtCLWidth = 0;
            //*******************PitMarks Beam Schedule Variable *********************END*******************************

            switch (_reportmode)
            { 
                case ReportMode.CAD2D:
                    // Only CAD2D asks the user for a point; in the other modes UCS stays at the
                    // origin. GetPoint returns the point as an object that holds a three-element
                    // double array.
                    PEWizard.iMsgBox("Pick draw position on your drawing"); 
                    object pit_spt =((AcadUtility)Program.objACAD.ActiveDocument.Utility).GetPoint(Type.Missing, "Pick draw position on your drawing"); 
                    UCS = (double[])pit_spt;
                    break;
                case ReportMode.CAD3D:
                    break;
                case ReportMode.DXF2D:
                    break;
                case ReportMode.BBS:
                    break;
            }

            pt = new double[3];
            // pt is the picked point times the scale factors; UCSaLbl holds it as the start point
            // for the slab pass.
            pt[0] = UCS[0] * xscale;
            pt[1] = UCS[1] * yscale;
            pt[2] = UCS[2] * xscale;

            UCSaLbl = pt;
            SecPlotPt[0] = UCS[0];
            Grnd = UCS[0];
            dbrl = Grnd;
            dbrr = Grnd;
            SecPlotPt[1] = UCS[1];
            SecPlotPt[2] = UCS[2];

            for (int i = 0; i < drFD.GetSLABRows().Length; i++)
            {
                // Of the floor's slabs only the given one is drawn, once.
                if (drFD.GetSLABRows()[i] != drSlabRow)
                    continue;
                UCS[0] = UCSaLbl[0];
                // The pass moves down by four times the beam width found in a previous drawn
                // pass; the one slab drawn has none before it, so it stays at the picked point.
                UCS[1] = UCSaLbl[1] - (4 * CLWidth);

                for (int j = 0; j < drSlabRow.GetSlabPitsRows().Length; j++)
                {
                    BuildingDBase.SlabPitsRow drSlabPit = drSlabRow.GetSlabPitsRows()[j];
                    double[] MaxLeft = drSlabPit.MaxLengthOfLeft, MaxRight = drSlabPit.MaxLengthOfRight;
                    double Lx = drSlabPit.Lx;
                    double MaxLeftL = MaxLeft[1], MaxLeftLP = MaxLeft[0], Diff1R = MaxRight[1], Diff1RN = MaxRight[0];

                    // IsFirst is set only for a panel with no left neighbour and at least one
                    // right one, and IsLast is the mirror case; a panel with no neighbours is
                    // neither.
                    if (
                        (drSlabPit.LeftSlabPits.Length == 0) &&
                        (drSlabPit.RightSlabPits.Length > 0)
                        )
                    {
                        IsFirst = true;
                    }
                    else
                    {
                        IsFirst = false;
                    }

                    if (
                        (drSlabPit.RightSlabPits.Length == 0) &&
                        (drSlabPit.LeftSlabPits.Length > 0)
                        )
                    {
                        IsLast = true;
                    }
                    else
                    {
                        IsLast = false;
                    }

                    // PitLength is (LT - LF) times SF, so LF 0, LT 0.15 and SF 10 give 1.5; it
                    // reaches the section drawing as its depth Dg.
                    LeftPitLength = drSlabPit.LF * xscale;
                    RightPitLength = drSlabPit.LT * xscale;
                    PitLength = RightPitLength - LeftPitLength;
                    // These fixed sizes scale with SF; with SF 10 they are 0.12, 0.1 and 1.5.
                    LxP = (double)0.012 * xscale;
                    LxN = (double)0.01 * xscale;
                    CPitLength = (double)0.15 * xscale;
                  
                    SuppL = drSlabPit.LeftSupportWidth;
                    SuppR = drSlabPit.RightSupportWidth;
                    //**************************************PitMarks Beam Schedule*********CODE**(START)
                    try
                    {
                        SavedBeamL = null;
                        // Beams are found by RID: V2 sets CLWidth, V1 sets LftCLWidth, and the
                        // first right neighbour's V1 sets RgtCLWidth, each as (LT - LF) times SF.
                        // A failed Select throws at [0] and the empty catch skips the rest, so
                        // widths not reached keep the previous panel's values, or 0 on the first
                        // panel.
                        SavedBeam = (BuildingDBase.BEAMRow)ProESTMDI.ME.dsbuildingDBase.BEAM.Select("RID=" +
                         drSlabPit.V2.ToString())[0];
                        SavedBeamR = (BuildingDBase.BEAMRow)ProESTMDI.ME.dsbuildingDBase.BEAM.Select("RID=" +
                          drSlabPit.V1.ToString())[0];

                        if (drSlabPit.RightSlabPits.Length > 0)
                        {
                            SavedBeamL = (BuildingDBase.BEAMRow)ProESTMDI.ME.dsbuildingDBase.BEAM.Select("RID=" +
                            drSlabPit.RightSlabPits[0].V1.ToString())[0];
                        }

                        if (SavedBeam != null)
                        {
                          CLWidth = (SavedBeam.LT - SavedBeam.LF) * (xscale);
                        }
                        if (SavedBeamR != null)
                        {
                          LftCLWidth = (SavedBeamR.LT - SavedBeamR.LF) * (xscale);
                        }
                        if (SavedBeamL != null)
                        {
                          RgtCLWidth = (SavedBeamL.LT - SavedBeamL.LF) * (xscale);
                        }
                    }
                    catch
                    {

                    }
                    //**************************************PitMarks Beam Schedule*********CODE**(END)

                    if (drSlabPit.RightSlabPits.Length > 0)
                    {
                        // UCS moves before drawing: SuppL 0.23, Lx 3 and SuppR 0.23 move it 3.23,
                        // so the first drawn panel starts one span right of the picked point. UCS
                        // is an array shared with the callee and keeps accumulating. The break
                        // ends the whole pit loop, so the panel with no right neighbour and any
                        // pits after it in row order are not drawn.
                        UCS[0] = (UCS[0] + SuppL / 2 + Lx + SuppR / 2);
                    }
                    else
                    {
                        break;
                    }

                    // Arguments bind by position: PitLength goes to Dg, MaxLeftL and Diff1R to LxP
                    // and LxN, and MaxLeftLP and Diff1RN to sWlP and sWrN. PL and PR, which stay 0
                    // here, go to eSpan and eSpanN, and the three beam widths to sDl, sDr and
                    // sDrN. LxP and LxN arrive as XbarDia and YbarDia, marg as dc, and CPitLength
                    // as Y_Spacing.
                    RebarSlab_2D_CrossSection(UCS, PitLength, Lx, MaxLeftL, Diff1R, SuppL, SuppR, MaxLeftLP,
                        Diff1RN, PL, PR, CLWidth, LftCLWidth, RgtCLWidth, IsFirst, IsLast, LxP, LxN, marg, CPitLength);

                 

                }

            }
        }

        /// <summary>
        /// Draws one panel's section at UCS: the outline, the forward and return cranks each
        /// followed by a row of distribution bars, then a top row along the full span. DBStart and
        /// DBEnd are scratch arrays passed from call to call.
        /// </summary>
        public static void RebarSlab_2D_CrossSection(double[] UCS, double Dg, double Lx, double LxP,
        double LxN, double sWl, double sWr, double sWlP, double sWrN,
        double eSpan, double eSpanN, double sDl, double sDr, double sDrN, bool IsFirst, bool IsLast,
            double XbarDia, double YbarDia, double dc, double Y_Spacing)
        {
            AcadLWPolyline objLPW = null;
            double[] DBStart = new double[2];
            double[] DBEnd = new double[2];

            getSlabPanelPL(UCS, Lx, Dg, sWl, sWr, sDl, sDr, IsFirst, IsLast);
        
            // The forward crank writes DBStart and DBEnd, so it must run before the distribution
            // call that reads them.
            RebarSalb2D_ForwardCrank(UCS, Dg, dc, Lx, LxN, sWl, sWr, sWrN, XbarDia, YbarDia, Y_Spacing, DBStart, DBEnd);                                  
            Salb2D_DistributionBars(DBStart, DBEnd, Dg, dc, XbarDia, Y_Spacing, false);

            RebarSalb2D_ReturnCrank(UCS, Dg, dc, Lx, LxP, sWl, sWr, sWlP, XbarDia, YbarDia, Y_Spacing, DBStart, DBEnd);            
            Salb2D_DistributionBars(DBStart, DBEnd, Dg, dc, XbarDia, Y_Spacing, false);
            

            // The eSpan argument is replaced by the span between support centres, for example
            // 0.23/2 + 3 + 0.23/2 = 3.23. The top row runs that length at height dc + XbarDia
            // above UCS.
            eSpan = sWl / 2 + Lx + sWr / 2;
            DBStart[0] = UCS[0];
            DBStart[1] = UCS[1] + dc + XbarDia;
            DBEnd[0] = UCS[0] + eSpan;
            DBEnd[1] = UCS[1] + dc + XbarDia;
            Salb2D_DistributionBars(DBStart, DBEnd, Dg, dc, XbarDia, Y_Spacing, true);
        }

        public static void Salb2D_DistributionBars(double[] sp, double[] ep, double Dg, double dc, double XbarDia, double Y_Spacing,
            bool IsTop)
        {

            string blockname = null;
            double[] ptins = new double[3];
            AcadBlock blk;
            AcadCircle objCircle;

            blockname = "Y_bars";
            ptins[0] = 0;
            ptins[1] = 0;
            ptins[2] = 0;

            // The block "Y_bars" gets a circle of diameter XbarDia at its origin, and
            // DistributeBarsBtwnPoints receives the block by that name.
            blk = Program.objACAD.ActiveDocument.Blocks.Add(ptins, blockname);
            objCircle = blk.AddCircle(ptins, XbarDia / 2);

            double cal = 0;
            int number = 0;
            // Only the x distance counts: number is round(cal/spacing) + 1, with a floor of 2. For
            // example 3.23/0.15 = 21.53 rounds to 22, giving 23 bars. Any x length under 1.5
            // spacings, or a reversed pair of points, gives 2; Math.Round takes halves to even.
            cal = ep[0] - sp[0];
            number =(System.Math.Round(cal / Y_Spacing) + 1 > 2) ? System.Convert.ToInt32(System.Math.Round(cal / Y_Spacing) + 1) : 2;
            DistributeBarsBtwnPoints(sp, ep, number, blockname);
       
        }

        /// <summary>
        /// Draws one forward crank as a four-vertex polyline. It returns in DbarSp and DbarEp the
        /// segment, one XbarDia below the crank's top leg, where distribution bars go; both arrays
        /// need at least two elements.
        /// </summary>
        public static void RebarSalb2D_ForwardCrank(double[] UCS, double Dg, double dc, double Lx, double LxN,
            double sWl, double sWr, double sWrN,
            double XbarDia, double YbarDia, double Y_Spacing, double[] DbarSp, double[] DbarEp)
        {
            double[] xy8 = new double[8];
            AcadLWPolyline objLPW = null;
            double DY = 0, lenCrank = 0, lenNL = 0;

            // lenCrank, Dg less cover, sets the length of the 45° leg.
            DY = dc + (XbarDia / 2); //Depth of the Bar
            lenCrank = Dg - dc;
            lenNL = Dg - (2 * dc) - XbarDia;


            double Diff1 = 0, lenNr = 0;

            Diff1 = sWl / 2 + Lx + sWr / 2;
            xy8[0] = UCS[0];
            xy8[1] = UCS[1] + DY;

            // The bend starts at 75% of the support-centre span Diff1, so 3.23 puts it 2.4225
            // right of UCS.
            xy8[2] = UCS[0] + ((Diff1) * (0.75));
            xy8[3] = UCS[1] + DY;

            // cos(atan(1)) is cos 45°, about 0.7071, so the leg advances and rises by the same
            // amount. Dg 1.5 with dc 0.25 gives lenCrank 1.25 and a step of 0.884.
            xy8[4] = UCS[0] + ((Diff1) * (0.75)) + (Math.Cos(Math.Atan(1)) * lenCrank);
            xy8[5] = UCS[1] + DY + (Math.Cos(Math.Atan(1)) * lenCrank);

            // With a nonzero LxN, the top leg passes the far face of the right support (Diff1 +
            // sWr/2) by 30% of the neighbour span lenNr. The distribution bars cover from that
            // face to the bar end.
            if (LxN != 0)
            {
                lenNr = sWr / 2 + LxN + sWrN / 2;

                xy8[6] = UCS[0] + Diff1 + ((sWr / 2)) + (lenNr * (0.3));
                xy8[7] = xy8[5];

                DbarSp[0] = UCS[0] + Diff1 + (sWr / 2);
                DbarSp[1] = UCS[1] + DY + (Math.Cos(Math.Atan(1)) * lenCrank) - XbarDia;

                DbarEp[0] = xy8[6];
                DbarEp[1] = UCS[1] + DY + (Math.Cos(Math.Atan(1)) * lenCrank) - XbarDia;
            }
            else
            {
                // With LxN zero, the top leg stops dc short of the right support's far face, and
                // the distribution bars cover from the bend top to the bar end.
                xy8[6] = UCS[0] + Diff1 + ((sWr / 2)) - dc;
                xy8[7] = xy8[5];

                DbarSp[0] = xy8[4];
                DbarSp[1] = xy8[5] - XbarDia;

                DbarEp[0] = xy8[6];
                DbarEp[1] = xy8[7] - XbarDia;
            }

            // The crank goes straight into ModelSpace at absolute coordinates derived from UCS,
            // not into a block.
            objLPW = (AcadLWPolyline)Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(xy8);
        }
    }
}
