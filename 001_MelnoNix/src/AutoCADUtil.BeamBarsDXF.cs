/*
 * Draws a beam's main longitudinal bars, top or bottom, into a DXF as one reusable block that is
 * placed once per bar. DistributeBeamBTBars_DXF works out how many bars fit across the beam width
 * and places them in layers, each layer moved by a fixed spacing, through
 * DistributeBarsBetweenTwoPoints_DXF. The block's bar profile comes from
 * GetBlockCoords_MainBeamBars_DXF, but only in the call that first adds the block name to the
 * shared AECDXFWriter.DXFBlocks table. That call writes the profile after the layer loop, between
 * BeginBlock and EndBlock. Spacing, cover, aggregate and anchorage settings are read from row 0 of
 * the option tables in ProESTMDI.ME.dsReBarOptions.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualBasic;
using GARDENIA;
using ProESTPlus;

namespace MelnoNix 
{
	#region AutoCADUtil
	/// <summary>
	/// Rebar Drawing For Beam Bars in AutoCAD
	/// </summary>
	public partial class AutoCADUtil
	{
        /// <summary>
        /// Places NoOfBars bars of one beam face in layers along the beam's LINE record, and writes
        /// the shared block geometry only if this call registers the block name. Lengths are in
        /// metres apart from MinCover, which is read in millimetres. De, Le, LeftSW and RightSW do
        /// not affect what gets drawn.
        /// </summary>
        public static void DistributeBeamBTBars_DXF(bool isBottom, double Width, double Height, double Level, double CoverMain, double MainBarDia, double StirrupBarDia,
            double BeamLength, double LeftSW, double RightSW, BuildingDBase.BEAMRow drBeamRow, int NoOfBars, double De, double Le,
            double LSD, double RSD)
        {
            // Number of bars handed to DistributeBarsBetweenTwoPoints_DXF for the current layer.
            int m = 0;
            // First point of the current layer's distribution line. It is reused and overwritten
            // on every pass.
            double[] arrBlockCoords = new double[3] { 0, 0, 0 };
            int BarsToDistribute = 0;
            int originalBarsToDistribute = 0;
            // Last point of the current layer's distribution line, paired with arrBlockCoords.
            double[] ptS = new double[3] { 0.0, 0.0, 0.0 };
            double narTmpSpacing, newBarDia;
            string BlockName;
            // Stays null unless this call is the one that adds BlockName to DXFBlocks, so only
            // that call writes the block geometry.
            double[] arrBlockLength = null;
            double[] newsp = new double[3] { 0, 0, 0 };
            double[] newep = new double[3] { 0, 0, 0 };
            int BarsInThisRun = 0;
            double dLeftSW = 0, dRightSW = 0;
            // Any exception is swallowed by the empty catch and the method simply returns. This
            // covers an option table with no rows, a missing LINE row or a null Tbl string.
            // Anything already written stays as it is.
            try
            {
                // Rows[0] of each option table holds the settings used for every beam. An empty
                // table throws here.
                DBOptions.BeamSpecRow drBeamSpec = (DBOptions.BeamSpecRow)
                    ProESTMDI.ME.dsReBarOptions.BeamSpec.Rows[0];
                DBOptions.GeneralRow drGeneral = (DBOptions.GeneralRow)
                    ProESTMDI.ME.dsReBarOptions.General.Rows[0];
                DBOptions.UnitSysGeneralSpecsRow drUnitSysGeneralSpecs = (DBOptions.UnitSysGeneralSpecsRow)
                    ProESTMDI.ME.dsReBarOptions.UnitSysGeneralSpecs.Rows[0];
                DBOptions.UnitSystemBeamSpecRow drUnitSystemBeamSpec = (DBOptions.UnitSystemBeamSpecRow)
                    ProESTMDI.ME.dsReBarOptions.UnitSystemBeamSpec.Rows[0];

                double DefaultClearnessToAggregate;
                // Converts the maximum aggregate size from its stored unit into metres so it can
                // be compared with the bar diameter.
                DefaultClearnessToAggregate = (UnitSystems.ConvertLength(drGeneral.MxAgg,
                    (UnitSystems.LengthUnits)drUnitSysGeneralSpecs.MaxSizeAgg, UnitSystems.LengthUnits.m)).value;

                // The clear gap between bars is the larger of the bar diameter and the aggregate
                // size. Example: MainBarDia 0.016 and aggregate 0.020 give a gap of 0.020.
                if (MainBarDia > DefaultClearnessToAggregate)
                {
                    newBarDia = MainBarDia;
                }
                else
                {
                    newBarDia = DefaultClearnessToAggregate;
                }

                if (isBottom)
                {
                    // The block name is built from the beam's L value with its dots removed, so L
                    // = 3.5 gives "BlkBottom35". Every beam whose L gives the same text shares one
                    // block.
                    BlockName = "BlkBottom" + drBeamRow.L.ToString().Replace(".", "");
                }
                else
                {
                    BlockName = "BlkTop" + drBeamRow.L.ToString().Replace(".", "");
                }
                dLeftSW = LeftSW;
                dRightSW = RightSW;

                // Spacing that moves each later layer, converted into metres.
                narTmpSpacing = (UnitSystems.ConvertLength(
                    drBeamSpec.SpVMin, (UnitSystems.LengthUnits)
                    drUnitSystemBeamSpec.L_MinSpacingV, UnitSystems.LengthUnits.m)).value;

                // Bars per layer = whole number of pitches (bar diameter plus gap) that fit in the
                // width inside cover and stirrups, plus one. Example: Width 0.3, CoverMain 0.025,
                // StirrupBarDia 0.008 leave 0.234. With pitch 0.036 that is 6.5, which truncates
                // to 6, so 7 bars fit.
                originalBarsToDistribute = (int)((Width - 2 * (CoverMain + StirrupBarDia)) / (MainBarDia + newBarDia)) + 1;
                // Remaining bars to place. If it is zero or negative the loop never runs and
                // nothing is drawn.
                BarsToDistribute = NoOfBars;
                // An end counts as double-sided when it has a support row or, failing that, a
                // column row. These flags become SFL and SFR in GetBlockCoords_MainBeamBars_DXF,
                // where they choose between full and one-third anchorage length.
                int iStartingSupport = drBeamRow.StartingSupport != null ? 1 : 0;
                bool doubleSidedLeft = (iStartingSupport == 1 ? true : (drBeamRow.StartColumn != null ? true : false));
                int iEndingSupport = drBeamRow.EndingSupport != null ? 1 : 0;
                bool doubleSidedRight = (iEndingSupport == 1 ? true : (drBeamRow.EndColumn != null ? true : false));
                // The beam's plan geometry comes from the LINE row whose ID equals the beam's RID.
                // A missing row throws and ends the method through the catch.
                BuildingDBase.LINERow drMe = ProESTMDI.ME.dsbuildingDBase.LINE.FindByID(drBeamRow.RID);
                AECLine aecLine = new AECLine(drMe.StartPoint, drMe.EndPoint);
                // Both ends are set to one height. Bottom bars sit half the minimum cover
                // (millimetres divided by 1000) above LF, and top bars sit the same amount below
                // LT.
                aecLine.StartPoint[2] = aecLine.EndPoint[2] = isBottom ? drBeamRow.LF + (drBeamSpec.MinCover / 1000.0 / 2) : drBeamRow.LT - (drBeamSpec.MinCover / 1000.0 / 2);

                double[] StartPoint = aecLine.StartPoint;
                double[] EndPoint = aecLine.EndPoint;

                // Layer index, counted from zero. Each later layer's points are moved by
                // narTmpSpacing times this index.
                int availableGroups = 0;

                // Each pass places one layer: a full layer while more bars remain than fit, then
                // the remainder. Example: 10 bars with 7 per layer place 7 on the first pass (else
                // branch) and 3 on the second (if branch).
                while (BarsToDistribute > 0)
                {
                    if (BarsToDistribute <= originalBarsToDistribute)
                    {
                        BarsInThisRun = BarsToDistribute;
                        // Only an angle of exactly 0 counts as running along X, where the offset
                        // across the width is applied to Y. Every other angle applies it to X and
                        // subtracts two stirrup diameters instead of one.
                        if (aecLine.AngleinDegrees == 0)
                        {
                            arrBlockCoords[0] = StartPoint[0];
                            // The start point is moved to +(half width − cover − stirrup − half
                            // bar) from the line. Each earlier layer pulls it back by
                            // narTmpSpacing.
                            arrBlockCoords[1] = StartPoint[1] + (Width / 2) - CoverMain - StirrupBarDia - (MainBarDia / 2) - narTmpSpacing * availableGroups;
                            arrBlockCoords[2] = StartPoint[2];

                            ptS[0] = EndPoint[0];
                            // The end point is moved the same distance the other way, so the two
                            // points lie on opposite inner faces.
                            ptS[1] = EndPoint[1] - (Width / 2) + CoverMain + StirrupBarDia + (MainBarDia / 2) + narTmpSpacing * availableGroups;
                            ptS[2] = EndPoint[2];
                        }
                        else
                        {
                            arrBlockCoords[0] = StartPoint[0] + (Width / 2) - CoverMain - (2 * StirrupBarDia) - (MainBarDia / 2) - narTmpSpacing * availableGroups;
                            arrBlockCoords[1] = StartPoint[1];
                            arrBlockCoords[2] = StartPoint[2];

                            ptS[0] = EndPoint[0] - (Width / 2) + CoverMain + 2 * StirrupBarDia + (MainBarDia / 2) + narTmpSpacing * availableGroups;
                            ptS[1] = EndPoint[1];
                            ptS[2] = EndPoint[2];
                        }
                        // The block is registered only once per name, across all calls. Later
                        // calls just place references to the existing block.
                        if (!(AECDXFWriter.DXFBlocks.Contains(BlockName)))
                        {
                            AECDXFWriter.DXFBlocks.Add(BlockName, "BeamBars");
                            if (isBottom)
                            {
                                // For bottom bars the profile is built with isBottom true, which
                                // shortens the support widths by two bar diameters and uses the
                                // bottom anchorage formula.
                                arrBlockLength = GetBlockCoords_MainBeamBars_DXF(BeamLength, true, drBeamRow.StaringSupprotWidth, drBeamRow.EndingSupprotWidth, MainBarDia,
                                    drBeamRow.PBC, drBeamRow.NBC, doubleSidedLeft, doubleSidedRight, drBeamRow.Tbl.ToLower(), Level, Width, drBeamRow.D, LSD, RSD);

                                // Negates the y value of every x,y,z triple (indices 1, 4, 7,
                                // ...), so the bottom bar's hooks point the opposite way to the
                                // top bar's.
                                for (int u = 1; u < arrBlockLength.Length; u = u + 3)
                                {
                                    arrBlockLength[u] = -arrBlockLength[u];
                                }
                            }
                            else
                            {
                                // Top bars keep the profile's y values as returned.
                                arrBlockLength = GetBlockCoords_MainBeamBars_DXF(BeamLength, false, drBeamRow.StaringSupprotWidth, drBeamRow.EndingSupprotWidth, MainBarDia,
                                    drBeamRow.PBC, drBeamRow.NBC, doubleSidedLeft, doubleSidedRight, drBeamRow.Tbl.ToLower(), Level, Width, drBeamRow.D,
                                    LSD, RSD);
                            }
                        }
                        // The remainder layer holds all the bars still left, so BarsToDistribute
                        // reaches zero after this pass.
                        m = BarsInThisRun;
                    }
                    else
                    {
                        // More bars remain than fit across the width, so this layer is filled to
                        // the full per-layer count.
                        BarsInThisRun = originalBarsToDistribute;
                        if (aecLine.AngleinDegrees == 0)
                        {
                            arrBlockCoords[0] = StartPoint[0];
                            arrBlockCoords[1] = StartPoint[1] + (Width / 2) - CoverMain - StirrupBarDia - (MainBarDia / 2) - narTmpSpacing * availableGroups;
                            arrBlockCoords[2] = StartPoint[2];

                            ptS[0] = EndPoint[0];
                            ptS[1] = EndPoint[1] - (Width / 2) + CoverMain + StirrupBarDia + (MainBarDia / 2) + narTmpSpacing * availableGroups;
                            ptS[2] = EndPoint[2];
                        }
                        else
                        {
                            // Same placement as the full-width case above. The non-zero-angle
                            // branch again offsets X and subtracts two stirrup diameters.
                            arrBlockCoords[0] = StartPoint[0] + (Width / 2) - CoverMain - (2 * StirrupBarDia) - (MainBarDia / 2) - narTmpSpacing * availableGroups;
                            arrBlockCoords[1] = StartPoint[1];
                            arrBlockCoords[2] = StartPoint[2];

                            ptS[0] = EndPoint[0] - (Width / 2) + CoverMain + 2 * StirrupBarDia + (MainBarDia / 2) + narTmpSpacing * availableGroups;
                            ptS[1] = EndPoint[1];
                            ptS[2] = EndPoint[2];
                        }
                        // The block is registered here when the first layer is a full one. This
                        // branch repeats the profile logic of the remainder branch.
                        if (!(AECDXFWriter.DXFBlocks.Contains(BlockName)))
                        {
                            AECDXFWriter.DXFBlocks.Add(BlockName, "BeamBars");
                            if (isBottom)
                            {
                                arrBlockLength = GetBlockCoords_MainBeamBars_DXF(BeamLength, true, drBeamRow.StaringSupprotWidth, drBeamRow.EndingSupprotWidth, MainBarDia,
                                    drBeamRow.PBC, drBeamRow.NBC, doubleSidedLeft, doubleSidedRight, drBeamRow.Tbl.ToLower(), Level, Width, drBeamRow.D, LSD, RSD);

                                for (int u = 1; u < arrBlockLength.Length; u = u + 3)
                                {
                                    arrBlockLength[u] = -arrBlockLength[u];
                                }
                            }
                            else
                            {
                                arrBlockLength = GetBlockCoords_MainBeamBars_DXF(BeamLength, false, drBeamRow.StaringSupprotWidth, drBeamRow.EndingSupprotWidth, MainBarDia,
                                    drBeamRow.PBC, drBeamRow.NBC, doubleSidedLeft, doubleSidedRight, drBeamRow.Tbl.ToLower(), Level, Width, drBeamRow.D, LSD, RSD);
                            }
                        }
                        dLeftSW = dLeftSW - MainBarDia;
                        dRightSW = dRightSW - MainBarDia;
                        // A full layer passes originalBarsToDistribute bars to the distributor.
                        m = BarsInThisRun;
                    }
                    // Each layer's bars are spread from arrBlockCoords to ptS along aecLine using
                    // the shared block.
                    DistributeBarsBetweenTwoPoints_DXF(arrBlockCoords, ptS, m, BlockName, aecLine);
                    // Decreases by the layer's count. This only ends the loop if each layer places
                    // at least one bar.
                    BarsToDistribute = BarsToDistribute - BarsInThisRun;

                    // Moves the next layer inward by one more narTmpSpacing.
                    availableGroups++;
                }

                // Block geometry is written only by the call that registered the block, which is
                // the one that filled arrBlockLength.
                if (arrBlockLength != null)
                {
                    // At least two points (six values) are needed for a polyline.
                    // GetBlockCoords_MainBeamBars_DXF returns an empty array for types other than
                    // "line".
                    if (arrBlockLength.Length >= 6)
                    {
                        // BeginBlock must come before the polyline and EndBlock after it, so the
                        // bar profile is written inside this block's definition.
                        AECDXFWriter.BeginBlock(BlockName);
                        // The bar faces are built from the profile with the diameter given in
                        // millimetres.
                        List<double[]> lsBeam = CreateDXF_AllBarFaces(ref arrBlockLength, MainBarDia * 1000, false);
                        // The polyline goes to the Blocks section stream on the writer's current
                        // layer, flagged as a 3D polyline.
                        AECDXFWriter.WriteDXF_2DPolyline(AECDXFWriter.StreamWriterInit(AECDXFWriter.Section.Blocks),
                            AECDXFWriter.LayerName, lsBeam, AECDXFWriter.PolylineFlag.Poly3D);
                        AECDXFWriter.EndBlock();
                    }
                }


            }
            catch { }
        }

        /// <summary>
        /// Returns a flat array of x,y,z triples for one bar in beam-local coordinates. x runs from
        /// the left support face at 0 to BeamLenght, y is offset across from the straight run at 0,
        /// and z is always 0. The end shape, hook or straight extension, depends on the anchorage
        /// length compared with the reduced support width and on the SCL and SCR flags. Only Type
        /// "line" produces points.
        /// </summary>
        public static double[] GetBlockCoords_MainBeamBars_DXF(double BeamLenght, bool isBottom,
            double LtSupportWidth, double RtSupportWidth, double BarDia, bool SCL, bool SCR, bool SFL,
            bool SFR, string Type, double Level, double B, double D, double LSD, double RSD)
        {
            // Anchorage and hook factors come from row 0 of the General options table.
            DBOptions.GeneralRow drGeneral = (DBOptions.GeneralRow)
                                      ProESTMDI.ME.dsReBarOptions.General.Rows[0];

            double[] coords = new double[18];			//index - coords
            //Define Hook Dimensions
            double l1 = 0;
            double l2 = 0; //Default Values
            double x1 = 0, x2 = 0;
            double HookIL, HookIR;
            double[] p = new double[2];

            List<double> coordinatesArray = new System.Collections.Generic.List<double>();
            // The anchorage formula works in millimetres and is rounded to whole millimetres
            // before being converted back to metres.
            double d = BarDia * 1000;				//Diameter in mm
            double k1 = drGeneral.LdBarStr;			//k1: Modification Factor
            double k2 = drGeneral.LdBondStr;		//k2: Stress Factor
            double alpha = drGeneral.SegAngl;		//alpha1: degrees of circular arc
            // Hook bend radius in metres. Example: BarDia 0.016 with TorSteel_k 2 gives 0.016 ×
            // 2.5 = 0.04.
            double r = BarDia * (drGeneral.TorSteel_k + 0.5);//ri: 2.5Φ: radius of circular arc for hook
            // Angle offset added to every arc step. It is zero here, so arcs start exactly at 0°
            // and 90°.
            double fi = 0;			//Initial angle of segment
            // Top bars use d·0.87·k1/4/(1.6·k2) and bottom bars use a 2·k2 divisor. Each end takes
            // the full length when it is double-sided and one third of it otherwise.
            if (!isBottom)
            {
                if (SFL)
                {
                    // Example: d 16, k1 500, k2 2.5 give 1740 / 4 = 435 mm, so l1 = 0.435. A
                    // single-sided end gives 435 / 3 = 0.145.
                    l1 = System.Math.Round((d * 0.87 * k1 / 4 / (1.6 * k2)), 0) / 1000.0;
                }
                else
                {
                    l1 = System.Math.Round((d * 0.87 * k1 / 4 / (1.6 * k2)), 0) / 3 / 1000.0;
                }

                if (SFR)
                {
                    l2 = System.Math.Round((d * 0.87 * k1 / 4 / (1.6 * k2)), 0) / 1000.0;
                }
                else
                {
                    l2 = System.Math.Round((d * 0.87 * k1 / 4 / (1.6 * k2)), 0) / 3 / 1000.0;
                }

                // For top bars the support widths are reduced by one bar diameter before the
                // branch tests and point positions below use them.
                LtSupportWidth = LtSupportWidth - BarDia;
                RtSupportWidth = RtSupportWidth - BarDia;

                x1 = -l1;
                x2 = -l2;
                HookIL = LtSupportWidth;
                HookIR = RtSupportWidth;
            }
            else
            {
                if (SFL)
                {
                    // Same example with the bottom divisor: 1740 / 5 = 348 mm, so l1 = 0.348.
                    l1 = System.Math.Round((d * 0.87 * k1 / 4 / (2 * k2)), 0) / 1000.0;
                }
                else
                {
                    l1 = System.Math.Round((d * 0.87 * k1 / 4 / (2 * k2)), 0) / 3 / 1000.0;
                }

                if (SFR)
                {
                    l2 = System.Math.Round((d * 0.87 * k1 / 4 / (2 * k2)), 0) / 1000.0;
                }
                else
                {
                    l2 = System.Math.Round((d * 0.87 * k1 / 4 / (2 * k2)), 0) / 3 / 1000.0;
                }

                // For bottom bars the support widths are reduced by two bar diameters.
                LtSupportWidth = LtSupportWidth - (2 * BarDia);
                RtSupportWidth = RtSupportWidth - (2 * BarDia);

                x1 = l1;
                x2 = l2;
                HookIL = -LtSupportWidth;
                HookIR = -RtSupportWidth;
            }

            // Only "line" builds geometry. "arc" and any other value leave the list empty, and the
            // caller then writes no block profile.
            if (Type == "line")
            {
                // All comparisons are strict, so an anchorage length exactly equal to the reduced
                // support width falls through to the final else branch.
                if ((l1 > LtSupportWidth) && (l2 > RtSupportWidth)
                    && (!SCL) && (!SCR))
                {
                    /* For a bar like is drawn below
                     *  _ , __________________________, _/
                     * ==================================
                     * */
                    coordinatesArray.Add(-LtSupportWidth);
                    // The left tail starts at x = −support width and y = Lt − l1, hanging below
                    // the bar level when l1 is longer than the support.
                    coordinatesArray.Add(-l1 + LtSupportWidth);
                    coordinatesArray.Add(0);

                    // Centre of the left hook arc: one radius inside the support face and one
                    // radius below the bar level.
                    p[0] = -LtSupportWidth + r;
                    p[1] = -r;

                    // Steps from 0° to 90° in alpha increments. Example: alpha 15 gives seven
                    // points. The arc runs from (−Lt, −r) up to (−Lt + r, 0), where the straight
                    // run begins.
                    for (int j = 0; j <= (90 / alpha); j++)
                    {
                        // Converts the step angle from degrees to radians for Math.Cos and
                        // Math.Sin.
                        double tetas = (((double)j * alpha + fi) / 180) * PI;
                        double dx = -r * System.Math.Cos(tetas);
                        double dy = r * System.Math.Sin(tetas);
                        coordinatesArray.Add(p[0] + dx);
                        coordinatesArray.Add(p[1] + dy);
                        coordinatesArray.Add(0);
                    }
                    // Right hook centre, one radius inside the right support face at the same
                    // depth as the left centre.
                    p[0] = BeamLenght + RtSupportWidth - r;
                    // Sweeps 90° to 180°, from (BeamLenght + Rt − r, 0) on the straight run down
                    // to (BeamLenght + Rt, −r).
                    for (int j = 0; j <= (90 / alpha); j++)
                    {
                        double tetas = (((double)j * alpha + 90 + fi) / 180) * PI;
                        double dx = -r * System.Math.Cos(tetas);
                        double dy = r * System.Math.Sin(tetas);
                        coordinatesArray.Add(p[0] + dx);
                        coordinatesArray.Add(p[1] + dy);
                        coordinatesArray.Add(0);
                    }
                    // The right tail ends at the same depth as the left one, because its y is
                    // built from l1 and LtSupportWidth.
                    coordinatesArray.Add(BeamLenght + RtSupportWidth);
                    coordinatesArray.Add(-l1 + LtSupportWidth);
                    coordinatesArray.Add(0);
                }
                else if ((l1 > LtSupportWidth) && (l2 > RtSupportWidth)
                    && (!SCL) && (SCR))
                {
                    /* For a bar like is drawn below
                     *  _ , __________________________, _ ]
                     * ==================================
                     * */
                    if (isBottom && (LSD != D))
                    {
                        // Bottom bars whose left support depth differs from the beam depth get
                        // hooks at both ends, like the first branch.
                        coordinatesArray.Add(-LtSupportWidth);
                        coordinatesArray.Add(-l1 + LtSupportWidth);
                        coordinatesArray.Add(0);

                        p[0] = -LtSupportWidth + r;
                        p[1] = -r;

                        for (int j = 0; j <= (90 / alpha); j++)
                        {
                            double tetas = (((double)j * alpha + fi) / 180) * PI;
                            double dx = -r * System.Math.Cos(tetas);
                            double dy = r * System.Math.Sin(tetas);
                            coordinatesArray.Add(p[0] + dx);
                            coordinatesArray.Add(p[1] + dy);
                            coordinatesArray.Add(0);
                        }
                        p[0] = BeamLenght + RtSupportWidth - r;
                        for (int j = 0; j <= (90 / alpha); j++)
                        {
                            double tetas = (((double)j * alpha + 90 + fi) / 180) * PI;
                            double dx = -r * System.Math.Cos(tetas);
                            double dy = r * System.Math.Sin(tetas);
                            coordinatesArray.Add(p[0] + dx);
                            coordinatesArray.Add(p[1] + dy);
                            coordinatesArray.Add(0);
                        }
                        coordinatesArray.Add(BeamLenght + RtSupportWidth);
                        coordinatesArray.Add(-l1 + LtSupportWidth);
                        coordinatesArray.Add(0);

                    }
                    else
                    {
                        // Otherwise the left end is hooked and the right end runs straight past
                        // the beam end by l2 at bar level.
                        coordinatesArray.Add(-LtSupportWidth);
                        coordinatesArray.Add(-l1 + LtSupportWidth);
                        coordinatesArray.Add(0);

                        p[0] = -LtSupportWidth + r;
                        p[1] = -r;

                        for (int j = 0; j <= (90 / alpha); j++)
                        {
                            double tetas = (((double)j * alpha + fi) / 180) * PI;
                            double dx = -r * System.Math.Cos(tetas);
                            double dy = r * System.Math.Sin(tetas);
                            coordinatesArray.Add(p[0] + dx);
                            coordinatesArray.Add(p[1] + dy);
                            coordinatesArray.Add(0);
                        }
                        // The straight right extension: one point at x = BeamLenght + l2, y = 0.
                        coordinatesArray.Add(BeamLenght + l2);
                        coordinatesArray.Add(0);
                        coordinatesArray.Add(0);
                    }

                }
                else if ((l1 > LtSupportWidth) && (l2 > RtSupportWidth)
                    && (SCL) && (!SCR))
                {
                    /* For a bar like is drawn below
                     * [ _ , __________________________, _/
                     * ==================================
                     * */
                    if (isBottom && (RSD != D))
                    {
                        // Bottom bars whose right support depth differs from the beam depth get
                        // hooks at both ends.
                        coordinatesArray.Add(-LtSupportWidth);
                        coordinatesArray.Add(-l1 + LtSupportWidth);
                        coordinatesArray.Add(0);

                        p[0] = -LtSupportWidth + r;
                        p[1] = -r;

                        for (int j = 0; j <= (90 / alpha); j++)
                        {
                            double tetas = (((double)j * alpha + fi) / 180) * PI;
                            double dx = -r * System.Math.Cos(tetas);
                            double dy = r * System.Math.Sin(tetas);
                            coordinatesArray.Add(p[0] + dx);
                            coordinatesArray.Add(p[1] + dy);
                            coordinatesArray.Add(0);
                        }
                        p[0] = BeamLenght + RtSupportWidth - r;
                        for (int j = 0; j <= (90 / alpha); j++)
                        {
                            double tetas = (((double)j * alpha + 90 + fi) / 180) * PI;
                            double dx = -r * System.Math.Cos(tetas);
                            double dy = r * System.Math.Sin(tetas);
                            coordinatesArray.Add(p[0] + dx);
                            coordinatesArray.Add(p[1] + dy);
                            coordinatesArray.Add(0);
                        }
                        coordinatesArray.Add(BeamLenght + RtSupportWidth);
                        coordinatesArray.Add(-l1 + LtSupportWidth);
                        coordinatesArray.Add(0);

                    }
                    else
                    {
                        // Otherwise the left end runs straight back to x = −l1 at bar level, and
                        // only the right end is hooked.
                        coordinatesArray.Add(-l1);
                        coordinatesArray.Add(0);
                        coordinatesArray.Add(0);

                        p[0] = BeamLenght + RtSupportWidth - r;
                        p[1] = -r;

                        for (int j = 0; j <= (90 / alpha); j++)
                        {
                            double tetas = (((double)j * alpha + 90 + fi) / 180) * PI;
                            double dx = -r * System.Math.Cos(tetas);
                            double dy = r * System.Math.Sin(tetas);
                            coordinatesArray.Add(p[0] + dx);
                            coordinatesArray.Add(p[1] + dy);
                            coordinatesArray.Add(0);
                        }
                        coordinatesArray.Add(BeamLenght + RtSupportWidth);
                        // The right tail depth here uses RtSupportWidth rather than
                        // LtSupportWidth.
                        coordinatesArray.Add(-l1 + RtSupportWidth);
                        coordinatesArray.Add(0);
                    }
                }
                else if ((l1 > LtSupportWidth) && (l2 > RtSupportWidth)
                    && (SCL) && (SCR))
                {
                    /* For a bar like is drawn below
                     * [ _ , __________________________, _ ]
                     * ==================================
                     * */
                    if (isBottom && (LSD != D) && (RSD != D))
                    {
                        // Both ends are hooked only for bottom bars whose left and right support
                        // depths both differ from D. The first point sits on the bar level at the
                        // left face instead of at a tail depth.
                        coordinatesArray.Add(-LtSupportWidth);
                        coordinatesArray.Add(0);
                        coordinatesArray.Add(0);

                        p[0] = -LtSupportWidth + r;
                        p[1] = -r;

                        for (int j = 0; j <= (90 / alpha); j++)
                        {
                            double tetas = (((double)j * alpha + fi) / 180) * PI;
                            double dx = -r * System.Math.Cos(tetas);
                            double dy = r * System.Math.Sin(tetas);
                            coordinatesArray.Add(p[0] + dx);
                            coordinatesArray.Add(p[1] + dy);
                            coordinatesArray.Add(0);
                        }
                        p[0] = BeamLenght + RtSupportWidth - r;
                        for (int j = 0; j <= (90 / alpha); j++)
                        {
                            double tetas = (((double)j * alpha + 90 + fi) / 180) * PI;
                            double dx = -r * System.Math.Cos(tetas);
                            double dy = r * System.Math.Sin(tetas);
                            coordinatesArray.Add(p[0] + dx);
                            coordinatesArray.Add(p[1] + dy);
                            coordinatesArray.Add(0);
                        }
                        coordinatesArray.Add(BeamLenght + RtSupportWidth);
                        coordinatesArray.Add(-l1 + RtSupportWidth);
                        coordinatesArray.Add(0);
                    }
                    else
                    {
                        // Otherwise the bar is straight, from −l1 to BeamLenght + l2, all at y =
                        // 0.
                        coordinatesArray.Add(-l1);
                        coordinatesArray.Add(0);
                        coordinatesArray.Add(0);
                        p[0] = -LtSupportWidth + r;
                        p[1] = -r;

                        coordinatesArray.Add(BeamLenght + l2);
                        coordinatesArray.Add(0);
                        coordinatesArray.Add(0);
                    }
                }
                else if ((l1 < LtSupportWidth) && (l2 > RtSupportWidth)
                    && (!SCL) && (SCR))
                {
                    /* For a bar like is drawn below
                     *  _ , __________________________, _ ]
                     * ==================================
                     * */
                    coordinatesArray.Add(-LtSupportWidth);
                    coordinatesArray.Add(0);
                    coordinatesArray.Add(0);

                    p[0] = -LtSupportWidth + r;
                    p[1] = -r;

                    for (int j = 0; j <= (90 / alpha); j++)
                    {
                        double tetas = (((double)j * alpha + fi) / 180) * PI;
                        double dx = -r * System.Math.Cos(tetas);
                        double dy = r * System.Math.Sin(tetas);
                        coordinatesArray.Add(p[0] + dx);
                        coordinatesArray.Add(p[1] + dy);
                        coordinatesArray.Add(0);
                    }
                    p[0] = BeamLenght + RtSupportWidth - r;
                    for (int j = 0; j <= (90 / alpha); j++)
                    {
                        double tetas = (((double)j * alpha + 90 + fi) / 180) * PI;
                        double dx = -r * System.Math.Cos(tetas);
                        double dy = r * System.Math.Sin(tetas);
                        coordinatesArray.Add(p[0] + dx);
                        coordinatesArray.Add(p[1] + dy);
                        coordinatesArray.Add(0);
                    }
                    coordinatesArray.Add(BeamLenght + RtSupportWidth);
                    coordinatesArray.Add(-l1 + RtSupportWidth);
                    // The right tail depth is Rt − l1.
                    coordinatesArray.Add(0);
                }
                else if ((l1 > LtSupportWidth) && (l2 < RtSupportWidth)
                    && (!SCL) && (SCR))
                {
                    /* For a bar like is drawn below
                     *  _ , __________________________, _ ]
                     * ==================================
                     * */
                    coordinatesArray.Add(-LtSupportWidth);
                    coordinatesArray.Add(-l1 + LtSupportWidth);
                    coordinatesArray.Add(0);

                    p[0] = -LtSupportWidth + r;
                    p[1] = -r;

                    for (int j = 0; j <= (90 / alpha); j++)
                    {
                        double tetas = (((double)j * alpha + fi) / 180) * PI;
                        double dx = -r * System.Math.Cos(tetas);
                        double dy = r * System.Math.Sin(tetas);
                        coordinatesArray.Add(p[0] + dx);
                        coordinatesArray.Add(p[1] + dy);
                        coordinatesArray.Add(0);
                    }
                    p[0] = BeamLenght + RtSupportWidth - r;
                    for (int j = 0; j <= (90 / alpha); j++)
                    {
                        double tetas = (((double)j * alpha + 90 + fi) / 180) * PI;
                        double dx = -r * System.Math.Cos(tetas);
                        double dy = r * System.Math.Sin(tetas);
                        coordinatesArray.Add(p[0] + dx);
                        coordinatesArray.Add(p[1] + dy);
                        coordinatesArray.Add(0);
                    }
                    coordinatesArray.Add(BeamLenght + RtSupportWidth);
                    coordinatesArray.Add(0);
                    coordinatesArray.Add(0);
                }
                else
                {
                    // The fallback for all remaining cases is a straight bar extended l1 to the
                    // left and l2 to the right at y = 0, giving two points.
                    coordinatesArray.Add(-l1);
                    coordinatesArray.Add(0);
                    coordinatesArray.Add(0);

                    p[0] = -LtSupportWidth + r;
                    p[1] = -r;

                    coordinatesArray.Add(BeamLenght + l2);
                    coordinatesArray.Add(0);
                    coordinatesArray.Add(0);
                }
            }
            else if (Type == "arc")
            {
            }

            // The array length is always a multiple of three. The caller treats fewer than six
            // values as no geometry.
            return coordinatesArray.ToArray();
        }
    }
	#endregion
}
