/*
 * Builds report output and design inputs for the structural model. For a slab panel, one method
 * decides from the panel outline which way it is drawn. It turns the neighbouring-panel lists into
 * four continuity flags and gets the corners-held-down moment coefficients back through ref
 * arguments. When writing, it sketches the panel and the coefficients on an HTML canvas, while
 * another method echoes the panel's stored loads into the report. Two helpers scan a flat x,y
 * coordinate array for its largest or smallest ordinate, and the beam method fills an RCDesigner
 * input object from the member, spec and general rows plus the member's worst-case force and
 * deflection rows, then runs the design.
 */
using System;
using System.Windows.Forms;
using LengthUnits = GARDENIA.UnitSystems.LengthUnits;
using ForceUnits = GARDENIA.UnitSystems.ForceUnits;
using NumberUnits = GARDENIA.UnitSystems.NumberUnits;
using System.Diagnostics;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        #region USER Defines Methods

        /// <summary>
        /// Coefficients come back through the ref arguments whether or not IsWrite is set. When
        /// IsWrite is false nothing is written, DSF and Coords are left untouched and only CN is
        /// assigned. Coords must hold at least eight values, since it is overwritten with two
        /// four-corner outlines.
        /// </summary>
        public static void WriteSlabCoeficientsHTML(BuildingDBase.SlabPitsRow drSlabPitRow, ref double aY, ref double aY1, ref double aY2, ref double aX, ref double aX1, ref double aX2,
            double DSF, double Lx, double Ly, double Dg, double[] Coords,out string CN, bool IsWrite)
        {
            bool IsX=false;
            double[] __coords=drSlabPitRow.Coordinates;
            bool Is2F, Is2B, Is2L, Is2R;
            // Compares the drop in the first ordinate from point 0 to point 1 with the drop in the
            // second ordinate from point 0 to the last point. For [0,0, 5,0, 5,3, 0,3] that is -5
            // against -3, so IsX is false.
            if (((__coords[0] - __coords[2]) > (__coords[1] - __coords[__coords.Length - 1]))) IsX = true;
            else IsX = false;

            // With IsX the plan is drawn turned, so the left and right neighbour lists feed the
            // front and back flags, and the front and back lists feed the right and left flags.
            if (IsX)
            {
                Is2F = (drSlabPitRow.LeftSlabPits.Length > 0);
                Is2B = (drSlabPitRow.RightSlabPits.Length > 0);
                Is2R = (drSlabPitRow.FrontSlabPits.Length > 0);
                Is2L = (drSlabPitRow.BackSlabPits.Length > 0);
            }
            else
            {

                Is2F = (drSlabPitRow.FrontSlabPits.Length > 0);
                Is2B = (drSlabPitRow.BackSlabPits.Length > 0);
                Is2R = (drSlabPitRow.RightSlabPits.Length > 0);
                Is2L = (drSlabPitRow.LeftSlabPits.Length > 0);
            }

           
            if(IsWrite==true)
            HTMLUtil.WriteHTMLHeaderBoldRow("Moment Coeficients For Corners Held Down", "blue");
            
            // Fills aY, aY1, aY2, aX, aX1 and aX2 from IsX, Lx, Ly and the four flags. The call
            // runs even when IsWrite is false, so callers that only need the values still get
            // them.
            HTMLUtil.SlabBendingMomentCoeficientsForCornersHeldDown(IsX, Lx, Ly, Is2F, Is2B, Is2L, Is2R, ref aY, ref aY1, ref aY2, ref aX, ref aX1, ref aX2,IsWrite);                       

            // CN names the canvas that every drawing call below targets, and it is handed back
            // through the out argument.
            CN = "Slab Plan";

            if (IsWrite == true)
            {
                // The passed DSF is replaced by a scale that makes the drawn length 90 units along
                // Lx when IsX, or 180 units along Ly otherwise. For Lx = 4 with IsX, DSF = 22.5
                // and Lx*DSF = 90; for Ly = 6 without IsX, DSF = 30 and Ly*DSF = 180.
                DSF = IsX ? (100.0 / Lx) * 0.9 : (200.0 / Ly)*0.9;
                // The canvas width leaves room for two copies of the panel side by side plus 60
                // units. The height is the panel's drawn height plus 30 in the unturned case or 10
                // in the turned case.
                HTMLUtil.HTMLConvas(CN, !IsX ? 2.0 * (Lx * DSF) + 60.0 : 2.0 * (Ly * DSF) + 60.0, !IsX ? Ly * DSF + 30.0 : (Lx * DSF) + 10.0, "", "", "", "Color Red Indicates Continuity");
                // The first outline is a rectangle from the origin whose horizontal side is Lx*DSF
                // when IsX is false and Ly*DSF when it is true. An IsX panel is therefore drawn
                // turned, with Ly across.
                Coords[0] = 0; Coords[1] = 0; Coords[2] = !IsX ? Lx * DSF : Ly * DSF;
                Coords[3] = 0; Coords[4] = !IsX ? Lx * DSF : Ly * DSF; Coords[5] = !IsX ? Ly * DSF : Lx * DSF;
                Coords[6] = 0; Coords[7] = !IsX ? Ly * DSF : Lx * DSF;

                HTMLUtil.HTMLPolyline2D(CN, Coords, true, 1, false, "blue");
                // Labels the horizontal side near the top and the vertical side near the left
                // edge, swapping the Lx and Ly names in the turned case.
                HTMLUtil.HTMLText(CN, !IsX ? Lx * DSF / 2 : Ly * DSF / 2, 12, !IsX ? "Lx" : "Ly", "", "#ff0000");
                HTMLUtil.HTMLText(CN, 3, !IsX ? Ly * DSF / 2 + 2 : ((Lx * DSF) / 2), !IsX ? "Ly" : "Lx", "", "blue");
                HTMLUtil.HTMLText(CN, !IsX ? (Lx * DSF) / 2 - 15 : Ly * DSF / 2 - 18, !IsX ? Ly * DSF / 2 : Lx * DSF / 2, "Geometry", "", "blue");
                
                HTMLUtil.HTMLText(CN, !IsX ? (Lx * DSF) / 2 - 15 : Ly * DSF / 2 - 18, !IsX ? Ly * DSF / 2 + 13 : (Lx * DSF / 2) + 13, "S1:" + drSlabPitRow.SPN, "", "blue");
                HTMLUtil.HTMLText(CN, !IsX ? (Lx * DSF) / 2 - 15 : Ly * DSF / 2 - 18, !IsX ? Ly * DSF / 2 + 26 : Lx * DSF / 2 + 26, "Th:" + Dg, "", "blue");

                // The second outline is the same size, shifted right by the panel width plus a
                // 10-unit gap. With a drawn width of 90 it spans x from 100 to 190, and the
                // coefficient labels are placed inside it.
                Coords[0] = !IsX ? (Lx * DSF) + 10 : (Ly * DSF) + 10;
                Coords[1] = 0;
                Coords[2] = !IsX ? 2 * (Lx * DSF) + 10 : 2 * (Ly * DSF) + 10;
                Coords[3] = 0;
                Coords[4] = !IsX ? 2 * (Lx * DSF) + 10 : 2 * (Ly * DSF) + 10;
                Coords[5] = !IsX ? Ly * DSF : Lx * DSF;
                Coords[6] = !IsX ? (Lx * DSF) + 10 : (Ly * DSF) + 10;
                Coords[7] = !IsX ? Ly * DSF : Lx * DSF;


                HTMLUtil.HTMLPolyline2D(CN, Coords, true, 1, false, "blue");
                HTMLUtil.HTMLPolyline2D(CN, Coords, true, 1, false, "blue");

                // Labels go at the centre (aX with aY just below), near the top at y = 10, near
                // the bottom and at both sides. The turned case puts aX1 top, aX2 bottom and
                // aY1/aY2 on the left/right sides. Otherwise it puts aY2 top, aY1 bottom and
                // aX1/aX2 on the sides.
                if (IsX)
                {
                    HTMLUtil.HTMLText(CN, (Coords[0] + Coords[2]) / 2 - 5, (Coords[1] + Coords[5]) / 2, "aX(" + aX + ")", "", "blue");
                    HTMLUtil.HTMLText(CN, (Coords[0] + Coords[2]) / 2 - 5, 10, "aX1(" + aX1 + ")", "", "blue");
                    HTMLUtil.HTMLText(CN, (Coords[0] + Coords[2]) / 2 - 5, (Coords[1] + Coords[5]) - 5, "aX2(" + aX2 + ")", "", "blue");
                    HTMLUtil.HTMLText(CN, (Coords[0] + Coords[2]) / 2 - 5, (Coords[1] + Coords[5]) / 2 + 15, "aY(" + aY + ")", "", "blue");
                    HTMLUtil.HTMLText(CN, (Coords[0]), Coords[5] / 2 - 5, "aY1(" + aY1 + ")", "", "blue");
                    HTMLUtil.HTMLText(CN, Coords[2] - 30, Coords[5] / 2 - 5, "aY2(" + aY2 + ")", "", "blue");
                }
                else
                {
                    HTMLUtil.HTMLText(CN, (Coords[0] + Coords[2]) / 2 - 5, (Coords[1] + Coords[5]) / 2, "aX(" + aX + ")", "", "blue");
                    HTMLUtil.HTMLText(CN, (Coords[0] + Coords[2]) / 2 - 5, 10, "aY2(" + aY2 + ")", "", "blue");
                    HTMLUtil.HTMLText(CN, (Coords[0] + Coords[2]) / 2 - 5, (Coords[1] + Coords[5]) - 5, "aY1(" + aY1 + ")", "", "blue");
                    HTMLUtil.HTMLText(CN, (Coords[0] + Coords[2]) / 2 - 5, (Coords[1] + Coords[5]) / 2 + 15, "aY(" + aY + ")", "", "blue");
                    HTMLUtil.HTMLText(CN, (Coords[0]) - 5, Coords[5] / 2 - 5, "aX1(" + aX1 + ")", "", "blue");
                    HTMLUtil.HTMLText(CN, Coords[2] - 15, Coords[5] / 2 - 5, "aX2(" + aX2 + ")", "", "blue");
                }

                // These flags are reassigned with the same neighbour mapping the IsX branch above
                // uses, whatever IsX is. This set is what DrawEndConditions receives.
                Is2F = (drSlabPitRow.LeftSlabPits.Length > 0);
                Is2B = (drSlabPitRow.RightSlabPits.Length > 0);
                Is2R = (drSlabPitRow.FrontSlabPits.Length > 0);
                Is2L = (drSlabPitRow.BackSlabPits.Length > 0);

                //drawing edge conditions
                DrawEndConditions(IsX, CN, DSF, Lx, Ly, Is2F, Is2B, Is2L, Is2R);


            }
        
        }



        /// <summary>
        /// Returns the panel's stored finishes, self weight and live load. Wc and Dg appear only in
        /// the self-weight formula text of the report; the returned Sw is read from the row. The WL
        /// total is written to the report but not returned.
        /// </summary>
        private static void WriteSlabLoadsHTML(BuildingDBase.SlabPitsRow drSlabPit, double Wc, double Dg, out double Sw, out double LL, out double FF, bool IsWrite)
        {
            FF = drSlabPit.Finishes;
            Sw = drSlabPit.SW;
            LL = drSlabPit.LiveLoad;
            if (IsWrite == true)
            {

                HTMLUtil.WriteHTMLHeaderBoldRow("Loads", "blue");
                HTMLUtil.WriteHTMLRow("Floor Finishes on Slab", "", "FF", FF.ToString(), "kN-m&sup2;", "User Defined");
                HTMLUtil.WriteHTMLRow("Self Weight of Slab", "=" + Dg + "/1000*" + Wc, "SW", Sw.ToString(), "kN-m&sup2;", "(Dg/1000)*wc");
                HTMLUtil.WriteHTMLRow("Live Load on Slab", "", "LL", LL.ToString(), "kN-m&sup2;", "From IS-875");
                // Example: Sw 3.75, LL 2 and FF 1 write the formula =3.75+2+1 and the value 6.75.
                HTMLUtil.WriteHTMLRow("WL Loads", "=" + Sw + "+" + LL + "+" + FF, "WL", (FF + Sw + LL).ToString(), "kN-m&sup2;", "FF + SW + LL");
            }
        }
        #endregion


        #region Sub Functions



        /// <summary>
        /// Coords is a flat array of x,y pairs. IsX selects the x values at even indexes; otherwise
        /// the y values at odd indexes are used. Starting from the first pair, the loop checks
        /// every later pair. For [0,0, 5,0, 5,3, 0,3] it returns 5 for x and 3 for y. A two-value
        /// array returns its own ordinate without looping, and an empty one throws
        /// IndexOutOfRangeException, which is rethrown.
        /// </summary>
        public static double MaxOrdinate(double[] Coords, bool IsX)
        {
            try
            {
                double maxOrd = 0;

                if (IsX == true)
                    maxOrd = Coords[0];
                else
                    maxOrd = Coords[1];

                for (int ssr = 0; ssr < Coords.Length - 2; ssr += 2)
                {
                    if (IsX == true)
                    {

                        if ((Coords[ssr + 2] > maxOrd))
                        {
                            maxOrd = Coords[ssr + 2];
                        }
                    }
                    else
                    {
                        if ((Coords[ssr + 3] > maxOrd))
                        {
                            maxOrd = Coords[ssr + 3];
                        }
                    }
                }

                return maxOrd;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Works like MaxOrdinate with the comparison reversed: for [0,0, 5,0, 5,3, 0,3] it returns
        /// 0 for both x and y. The same array layout and empty-array behaviour apply.
        /// </summary>
        public static double MinOrdinate(double[] Coords, bool IsX)
        {
            try
            {

                double minOrd = 0;

                if (IsX == true)
                    minOrd = Coords[0];
                else
                    minOrd = Coords[1];

                for (int ssr = 0; ssr < Coords.Length - 2; ssr += 2)
                {
                    if (IsX == true)
                    {

                        if ((Coords[ssr + 2] < minOrd))
                        {
                            minOrd = Coords[ssr + 2];
                        }
                    }
                    else
                    {
                        if ((Coords[ssr + 3] < minOrd))
                        {
                            minOrd = Coords[ssr + 3];
                        }
                    }
                }
                return minOrd;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        #endregion


        #region Design Methods




        /// <summary>
        /// Results reach the caller through objtbl and SteelTies, which are passed on to
        /// RCDesign.BeamDesign by ref. With IsWrite the design is also written as an HTML file, and
        /// the user is offered to open it. Any failure is rethrown with its stack trace intact.
        /// </summary>
        public static void BeamDesign(DBOptions.BeamSpecRow drBeamSpec, BuildingDBase.BeamMemberRow drBmMem, DBOptions.UnitSysGeneralSpecsRow drUnitGen, DBOptions.GeneralSpecsRow drGenSpecs, DBOptions.GeneralRow drGen, DBOptions.UnitSystemBeamSpecRow drUnitBm, bool IsWrite, ref RCDesigner.MyTables.tblSteelMainDataTable objtbl, ref RCDesigner.MyTables.tSteelTiesDataTable SteelTies, bool IsDectDet)
        {
            try
            {
                double b = drBmMem.Size1;
                double Dg = drBmMem.Size2;

                double depth = b < Dg ? Dg : b;

               
                

                // When no save folder is set, it is derived from SavePath by keeping everything up
                // to and including the last slash or backslash. For SavePath work\plan.dat the
                // folder becomes work\. If SavePath has no separator, LastIndexOfAny gives -1, the
                // substring is empty and the BBS path becomes the relative BBS Files\.
                if (ProESTMDI.ME.SaveFolderPath == "")
                {
                    ProESTMDI.ME.SaveFolderPath = ProESTMDI.ME.SavePath.Substring(0, ProESTMDI.ME.SavePath.LastIndexOfAny(new char[] { '\\', '/' }) + 1);
                    HTMLUtil.BBSFilesFolderPath = ProESTMDI.ME.SaveFolderPath + "BBS Files\\";

                }


                RCDesigner.RCDesignProperties inputs = new RCDesigner.RCDesignProperties();
                inputs.WriteToFile = IsWrite;
                // The member's CMID becomes the report file name and is also the key that selects
                // its force and deflection rows below.
                inputs.HtmlFileName = drBmMem.CMID.ToString();
                inputs.outputFilePath = HTMLUtil.BBSFilesFolderPath.ToString();


                inputs.inSys = GARDENIA.UnitSystems.DefineSystemSI();
                inputs.outSys = GARDENIA.UnitSystems.DefineSystemSI();


                // These conversions name mm on both sides, so the sizes, length, bar diameter and
                // C enter in the units they are stored in.
                inputs.b = GARDENIA.UnitSystems.ConvertLength(drBmMem.Size1, LengthUnits.mm, LengthUnits.mm);
                inputs.Dg = GARDENIA.UnitSystems.ConvertLength(drBmMem.Size2, LengthUnits.mm, LengthUnits.mm);
                inputs.L = GARDENIA.UnitSystems.ConvertLength(drBmMem.L, LengthUnits.mm, LengthUnits.mm);
                inputs.bDia = GARDENIA.UnitSystems.ConvertLength(drBeamSpec.MinDiaBar, LengthUnits.mm, LengthUnits.mm);
                inputs.dc = GARDENIA.UnitSystems.ConvertLength(drBmMem.C, LengthUnits.mm, LengthUnits.mm);

                // A frame member has both ends on nodes, so it is no cantilever: it is continuous
                // at an end where the storey's next or previous beam runs on from it.
                int ContinuousEnds = (drBmMem.BEAMRow.PreviousBeam != null ? 1 : 0) + (drBmMem.BEAMRow.NextBeam != null ? 1 : 0);
                inputs.BeamTy = ContinuousEnds == 2 ? RCDesigner.RCDesign.BeamType.ContinuousBothEnds :
                    ContinuousEnds == 1 ? RCDesigner.RCDesign.BeamType.ContinuousOneEnd : RCDesigner.RCDesign.BeamType.SimplySupported;

                inputs.gs = drGen.MSFS;
                inputs.gc = drGen.MSFC;
                inputs.gl = drGen.DeadLoad;
                inputs.IsItSlab = false;
                inputs.IsIt2Way = false;
                inputs.IsBarBentUp = false;

                inputs.fck = GARDENIA.UnitSystems.ConvertStress(Convert.ToDouble(drBmMem.MID.ToString().Replace("M", "")), 
                    ForceUnits.N, LengthUnits.mm, ForceUnits.N, LengthUnits.mm);

                inputs.fy = GARDENIA.UnitSystems.ConvertStress(Convert.ToDouble(drBmMem.GOSMain.ToString().Replace("Fe", "")), 
                    ForceUnits.N, LengthUnits.mm, ForceUnits.N, LengthUnits.mm); //Fe to N/mm2

                // The concrete modulus is the YMConcrete factor times the square root of fck, so
                // 5000 × √25 gives 25000.
                inputs.Ec = GARDENIA.UnitSystems.ConvertStress(Convert.ToDouble(drGen.YMConcrete) * Math.Sqrt(inputs.fck.value),
                    ForceUnits.N, LengthUnits.mm, ForceUnits.N, LengthUnits.mm);

                inputs.Es = GARDENIA.UnitSystems.ConvertStress(Convert.ToDouble(drGen.YM),
                    ForceUnits.N, LengthUnits.mm, ForceUnits.N, LengthUnits.mm);

                // The spacing limits are stored in whatever unit drUnitBm records for them and are
                // converted to mm here.
                inputs.minSp = GARDENIA.UnitSystems.ConvertLength(drBeamSpec.SpHMin, (GARDENIA.UnitSystems.LengthUnits)drUnitBm.L_MinSpacingH, LengthUnits.mm);
                inputs.maxSp = GARDENIA.UnitSystems.ConvertLength(drBeamSpec.SpHMax, (GARDENIA.UnitSystems.LengthUnits)drUnitBm.L_MaxSpacingH, LengthUnits.mm);
                inputs.ptMax = GARDENIA.UnitSystems.ConvertPercentage(drBeamSpec.MaxRF, NumberUnits.uni, NumberUnits.uni); //Convert to percentage 
                inputs.ptMin = GARDENIA.UnitSystems.ConvertPercentage(drBeamSpec.MinRF, NumberUnits.uni, NumberUnits.uni); //Convert to percentage
                inputs.elong = GARDENIA.UnitSystems.ConvertPercentage(15, NumberUnits.uni, NumberUnits.uni); //Convert to percentage
                inputs.wc = GARDENIA.UnitSystems.ConvertWeight(drGen.Density, ForceUnits.kN, LengthUnits.m, 
                    ForceUnits.kN, LengthUnits.m, inputs.inSys, inputs.outSys); //Convert to kN/m3
                inputs.ws = GARDENIA.UnitSystems.ConvertWeight(78.5, ForceUnits.kN, LengthUnits.m, 
                    ForceUnits.kN, LengthUnits.m, inputs.inSys, inputs.outSys);// Wt of steel kN/m3
                inputs.fys = GARDENIA.UnitSystems.ConvertStress(Convert.ToDouble(drBmMem.GOSSec.ToString().Replace("Fe", "")), 
                    ForceUnits.N, LengthUnits.mm, ForceUnits.N, LengthUnits.mm, inputs.inSys, inputs.outSys); //Fe to N/mm2


                inputs.s_bar = GARDENIA.UnitSystems.ConvertLength(drBeamSpec.MinStrirrupDia, (GARDENIA.UnitSystems.LengthUnits)drUnitBm.L_MinStirrupDia,
                    LengthUnits.mm, inputs.inSys, inputs.outSys); //dia of stirrup


                // Stirrup spacing is MaxSpacEffDepth times the overall depth less C and less half
                // the stirrup diameter. For Size2 450, C 25, stirrup 8 and factor 0.25, the result
                // is 0.25 × (450 − 25 − 4) = 105.25 mm.
                inputs.Sv = GARDENIA.UnitSystems.ConvertLength(drBeamSpec.MaxSpacEffDepth * (drBmMem.Size2 - inputs.dc.value - (inputs.s_bar.value / 2)),
                    LengthUnits.mm, LengthUnits.mm, inputs.inSys, inputs.outSys); // IS-13920 Cl-6.3.5
                inputs.minSv = GARDENIA.UnitSystems.ConvertLength(75, LengthUnits.mm, LengthUnits.mm, inputs.inSys, inputs.outSys); // IS-13920 Cl-6.3.5

                inputs.CreepCoeft = drGenSpecs.SC_CreepCoeff;
                inputs.Df = GARDENIA.UnitSystems.ConvertLength(125, LengthUnits.mm, LengthUnits.mm);
                // limitL is converted to m while WcrLimit is converted to mm, each from the unit
                // that drUnitGen records for it.
                inputs.limitL = GARDENIA.UnitSystems.ConvertLength(drGenSpecs.DC_SpanLmt, (GARDENIA.UnitSystems.LengthUnits)drUnitGen.SpanLimit,
                    LengthUnits.m);
                inputs.WcrLimit = GARDENIA.UnitSystems.ConvertLength(drGenSpecs.SC_normal, (GARDENIA.UnitSystems.LengthUnits)drUnitGen.Normal, 
                    LengthUnits.mm, inputs.inSys, inputs.outSys);
                // From here on, fixed values are set regardless of the member: ptt and ptc 0.12,
                // spans of 2.5 m and 3.0 m expressed in mm, and IsTEEEffect on.
                inputs.ptt = GARDENIA.UnitSystems.ConvertPercentage(0.12, NumberUnits.uni, NumberUnits.uni);
                inputs.ptc = GARDENIA.UnitSystems.ConvertPercentage(0.12, NumberUnits.uni, NumberUnits.uni);
                inputs.spanLEFT = GARDENIA.UnitSystems.ConvertLength(2.5, LengthUnits.m, LengthUnits.mm);
                inputs.spanRIGHT = GARDENIA.UnitSystems.ConvertLength(3.0, LengthUnits.m, LengthUnits.mm);
                inputs.IsTEEEffect = true;

                //
                // create a new dataTable
                //
                var actFoc = new RCDesigner.MyTables.BeamsDataTable();


                //
                // create variables for individual rows and column values.
                //
                RCDesigner.MyTables.BeamsRow rowactFoc = null;

                // Worst-case rows are filtered on MID equal to CMID; with no match the table stays
                // empty. Each copied row carries LD_FY as text, LD_MZ, Distance, FY and MZ. It
                // also carries a flag that is true when Type is max in any letter case, plus a
                // constant 2.
                var dataSeq = (BuildingDBase.BmWrostLoadCasesRow[])ProESTMDI.ME.dsbuildingDBase.BmWrostLoadCases.Select("MID='" + drBmMem.CMID + "'");
                for (int Substreamct = 0; Substreamct < dataSeq.Length; Substreamct++)
                {
                    rowactFoc = actFoc.AddBeamsRow(dataSeq[Substreamct].MID, dataSeq[Substreamct].LD_FY.ToString(),
                        dataSeq[Substreamct].LD_MZ, dataSeq[Substreamct].Distance, dataSeq[Substreamct].FY,
                        dataSeq[Substreamct].MZ, (dataSeq[Substreamct].Type.ToLower() == "max") ? true : false, 2);
                }
                //
                // commit accepts the changes to the row
                //
                actFoc.AcceptChanges();


                var BeamDeflection = new RCDesigner.MyTables.BeamDeflectionDataTable();


                //
                // create variables for individual rows and column values.
                //
                RCDesigner.MyTables.BeamDeflectionRow rowBeamDeflection = null;

                // Deflection rows for the same member are copied the same way, taking MID, Lable,
                // LC, Loc and DY.
                var DefLlen = (BuildingDBase.BeamDeflectionRow[])ProESTMDI.ME.dsbuildingDBase.BeamDeflection.Select("MID='" + drBmMem.CMID + "'");
                for (int Substreamct = 0; Substreamct < DefLlen.Length; Substreamct++)
                {
                    rowBeamDeflection = BeamDeflection.AddBeamDeflectionRow(DefLlen[Substreamct].MID, DefLlen[Substreamct].Lable, DefLlen[Substreamct].LC,
                        DefLlen[Substreamct].Loc, DefLlen[Substreamct].DY);
                }
                //
                // commit accepts the changes to the row
                //
                actFoc.AcceptChanges();


                // The code references and the usable bar sizes are fixed lists. UsableBarDias
                // carries the nine diameters from 6 to 32 listed below.
                var codeRef = new RCDesigner.MyTables.CodeRefsDataTable();

                codeRef.AddCodeRefsRow("fck", "Cl: 5.2 of IS 13920");
                codeRef.AddCodeRefsRow("fy", "Cl: 5.3 of IS 13920");
                codeRef.AddCodeRefsRow("DeflectionChecks", "Cl: 42 &23.2.1 of IS 456");

                var barDia = new RCDesigner.MyTables.UsableBarDiasDataTable();

                barDia.AddUsableBarDiasRow(6);
                barDia.AddUsableBarDiasRow(8);
                barDia.AddUsableBarDiasRow(10);

                barDia.AddUsableBarDiasRow(12);
                barDia.AddUsableBarDiasRow(16);
                barDia.AddUsableBarDiasRow(20);

                barDia.AddUsableBarDiasRow(25);
                barDia.AddUsableBarDiasRow(28);
                barDia.AddUsableBarDiasRow(32);

                inputs.SevereBeamForces = actFoc;
                inputs.MemberID = drBmMem.CMID;
                inputs.FoYmin = 60;
                inputs.BeamDeflection = BeamDeflection;

                inputs.CodeRefs = codeRef;
                inputs.Legs = 2;

                inputs.tblSteelMain = objtbl;
                inputs.tSteelTies = SteelTies;
                // NrOfFloors is the row count of the FD table in the building data set.
                inputs.NrOfFloors = ProESTMDI.ME.dsbuildingDBase.FD.Rows.Count;
                inputs.IsExtJoint = true;

                inputs.IsDeformedSteel = true;

                inputs.IsDuctileDesign = IsDectDet;


                inputs.UsableBarDias = barDia;
                // IsDectDet reaches the design twice, as inputs.IsDuctileDesign and as the last
                // argument.
                RCDesigner.RCDesign.BeamDesign(ref inputs, ref objtbl, ref SteelTies, IsDectDet);


                // The path opened is the BBS folder followed by BEAM, the CMID-based HtmlFileName
                // and DESIGN IS 456.html. It is opened only when the user answers Yes.
                if (inputs.WriteToFile == true)
                {
                    if (PEWizard.cMsgBox("Beam Design File Created!" + Environment.NewLine +
                         " Do you want to open?") == DialogResult.Yes)
                        System.Diagnostics.Process.Start(HTMLUtil.BBSFilesFolderPath + "BEAM " + inputs.HtmlFileName + " DESIGN IS 456.html");



                }


            }
            catch
            {
                throw;
            }

        }
        #endregion
    }
}
