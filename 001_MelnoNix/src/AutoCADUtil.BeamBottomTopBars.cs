/*
 * Places a beam's longitudinal main bars in model space as AutoCAD block references, laid out in
 * the beam's cross-section. Each DistributeBeamBottomAndTopBars overload reads rebar options from
 * the first row of the option tables and works out how many bars fit across one layer. It then
 * defines a bar block named after the beam and fills layers from the bottom or top face inward
 * until the requested count is placed. DistributeBarsBetweenTwoPoints spreads each layer's bars
 * evenly between two points, and the returned entities are copied into the caller's MainBars array
 * in layer order.
 */
using System;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        #region Distribute Bars Methods

        /// <summary>
        /// Inserts nr copies of the named block at evenly spaced points from P1 to P2, both ends
        /// included. Each copy gets the given rotation and lineweight, and the new references are
        /// returned through retMainBars in insertion order.
        /// </summary>
        public static void DistributeBarsBetweenTwoPoints(double[] P1,double[] P2,int nr,string BlockNameMainBar,int lineWtMainBar,ref AcadEntity[] retMainBars,double RotationAngle)
        {
            int pIndex = 0;
            double[] Pt=new double[3];
            AcadBlockReference MainBar = default(AcadBlockReference);
            // The output array is sized up front, so nr = 0 returns an empty array and a negative
            // nr throws here.
            retMainBars=new AcadEntity[nr];
            if(nr!=1)
            {
            for(pIndex=0;pIndex<nr;pIndex++)
            {
                // Linear interpolation with factor pIndex/(nr-1): for P1.x = 0, P2.x = 0.2 and nr
                // = 5, the x values are 0, 0.05, 0.1, 0.15 and 0.2. Z is forced to 0 whatever P1
                // and P2 hold.
                Pt[0]=P1[0]-(P1[0]-P2[0])*((double)pIndex/(nr-1));Pt[1]=P1[1]-(P1[1]-P2[1])*((double)pIndex/(nr-1));Pt[2]=0;
                // Unit scale on all three axes; the named block must already be defined in the
                // active document, which the callers arrange through CreateBlockForMainRebar
                // before distributing.
                MainBar = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(Pt, BlockNameMainBar, 1, 1, 1, RotationAngle);
                // The integer is cast straight to ACAD_LWEIGHT, so the caller must pass a value of
                // that enumeration.
                MainBar.Lineweight=(ACAD_LWEIGHT)lineWtMainBar;
                retMainBars[pIndex]=MainBar;
            }
            }
            else
            {
                // With a single bar the factor is 0, so the bar sits at P1; this branch avoids
                // dividing by nr-1 = 0.
                Pt[0]=P1[0]-(P1[0]-P2[0])*0;Pt[1]=P1[1]-(P1[1]-P2[1])*0;Pt[2]=0;
                MainBar = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(Pt, BlockNameMainBar, 1, 1, 1, RotationAngle);
                MainBar.Lineweight=(ACAD_LWEIGHT)lineWtMainBar;
                // pIndex is still 0 here, so the only bar fills slot 0.
                retMainBars[pIndex]=MainBar;
            }
        }

        /// <summary>
        /// Lays out bottom or top main bars using a BeamBarsRow and the beam centre line. Support
        /// widths and vertical layer spacing come from stored values scaled by 1/1000, and the bar
        /// count comes from BBTNrLt for bottom bars or BTTNr for top bars.
        /// </summary>
        public static void DistributeBeamBottomAndTopBars(AcadLWPolyline BeamCS_PL, bool isBottom,double Width,double Height,double Level,ref AcadEntity[] MainBars, AcadLWPolyline PL_Strrups, double CoverMain,double MainBarDia,double StirrupBarDia,AcadLine BeamCenterLine, BuildingDBase.BeamBarsRow drBar)
        {
            double[] Pt=new double[3];
            int nr = 0,nc=0;
            double LengthMainBar=0;
            double[] Line1Start=new double[3],Line1End = new double[3];
            AcadBlock objblock=null;
            string BlockNameMainBar;
            double[] coordsBlockMainBar = null;
            double StirrupLeftSW =0,StirrupRightSW=0;
            double DMax,MaxSizeAgg;
            int i = 0;
            AcadEntity[] retBars = null;
            int temp1;
            int jIndex = 0;

           
            // nr is still 0 here, so the caller's array is already an empty array if reading the
            // options throws.
            MainBars = new AcadEntity[nr];

            // Every exception inside is swallowed, so on failure MainBars keeps whatever entries
            // were filled before the error and may contain nulls.
            try
            {

                DBOptions.BeamSpecRow drBeamSpec;
                // Only the first row of the options table is read; an empty table raises an index
                // exception that the catch below absorbs.
                drBeamSpec = (DBOptions.BeamSpecRow)ProESTMDI.ME.dsReBarOptions.BeamSpec.Rows[0];

                DBOptions.GeneralRow drGeneral;

                drGeneral = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];

                // The aggregate size option is scaled by 1/1000 to match the bar dimensions used
                // below.
                DMax = drGeneral.MxAgg / 1000;
                // MaxSizeAgg becomes the larger of the bar diameter and the aggregate size, and
                // serves as the clear gap between neighbouring bars in a layer.
                if(MainBarDia>DMax)
                {
                    MaxSizeAgg=MainBarDia;
                }
                else
                {
                    MaxSizeAgg=DMax;
                }
                if (isBottom == true)
                {
                    // The name is built from the beam ID, the diameter times 1000, the rounded
                    // LT-LF span and the rounded centre line length, with a _B or _T suffix.
                    // LengthMainBar is still 0 here, so the segment reads _LD0.
                    BlockNameMainBar = "Bm_BID_" + drBar.BEAMRow.ID + "_" + MainBarDia * 1000 + "D@" + Math.Round((drBar.LT - drBar.LF), 2) + "@" + Math.Round(BeamCenterLine.Length, 3) + "_LD" + Math.Round(LengthMainBar, 2) + "_B";
                }
                else
                {
                    BlockNameMainBar = "Bm_BID_" + drBar.BEAMRow.ID + "_" + MainBarDia * 1000 + "D@" + Math.Round((drBar.LT - drBar.LF), 2) + "@" + Math.Round(BeamCenterLine.Length, 3) + "_LD" + Math.Round(LengthMainBar, 2) + "_T";
                }
                // The left and right widths are lowered by 100 and scaled by 1/1000 before they
                // are passed to the bar shape.
                StirrupLeftSW=(drBar.SWLft - 100) / 1000;
                StirrupRightSW=(drBar.SWRt - 100) / 1000;
                // The minimum vertical spacing is read raw here and scaled by 1/1000 wherever a
                // layer offset is computed.
                double vspacing=(Double)drBeamSpec.SpVMin;
                // Bars per layer is the clear width between stirrups divided by (diameter + gap),
                // truncated, plus one. For example, Width 0.3, cover 0.025, stirrup 0.01, bar 0.02
                // and gap 0.025 give (0.3-0.07)/0.045 = 5.11, so 5 + 1 = 6 bars.
                nc = (int)((Width - 2 * (CoverMain + StirrupBarDia)) / (MainBarDia +MaxSizeAgg)) + 1;
                if (isBottom == true)
                {
                nr = Convert.ToInt32(drBar.BBTNrLt);
                }
                else
                {
                    nr = Convert.ToInt32(drBar.BTTNr);
                }
                // The array is resized to the real count; layers fill it contiguously, so every
                // slot 0..nr-1 is written once when no error occurs.
                MainBars = new AcadEntity[nr];

                // Each pass places one layer and lowers nr by the bars placed; jIndex counts
                // layers outward from the face.
                while (nr > 0)
                {
                    // When the remaining bars fit in one layer they form the last, partial layer;
                    // otherwise a full layer of nc bars is placed.
                    if (nr <= nc)
                    {
                        temp1 = nr;                        
                        // Bars start half a diameter inside the stirrup: with Width 0.3, cover
                        // 0.025, stirrup 0.01 and bar 0.02, x runs from -0.105 to 0.105.
                        Line1Start[0] = -Width / 2 + CoverMain + StirrupBarDia + MainBarDia / 2;

                        if (isBottom)
                        {
                            // Bottom layers climb up from -Height/2 and top layers drop down from
                            // Height/2, each further layer moving one vspacing (scaled by 1/1000)
                            // away from the face.
                            Line1Start[1] = -Height / 2 + (CoverMain + StirrupBarDia + MainBarDia / 2+vspacing/1000*jIndex);
                        }
                        else
                        {
                            Line1Start[1] = Height / 2 - (CoverMain + StirrupBarDia + MainBarDia / 2+vspacing/1000*jIndex);
                        }
                        Line1Start[2] = 0;

                        Line1End[0] = Width / 2 - CoverMain - StirrupBarDia - MainBarDia / 2;

                        if (isBottom)
                        {
                            Line1End[1] = -Height / 2 + (CoverMain + StirrupBarDia + MainBarDia / 2+vspacing/1000*(jIndex));
                        }
                        else
                        {
                            Line1End[1] = Height / 2 - (CoverMain + StirrupBarDia + MainBarDia / 2+vspacing/1000*(jIndex));
                        }
                        Line1End[2] = 0;
                        if (isBottom)
                        {
                            // The shape of the bar along the beam is computed from the centre line
                            // and the current support widths, then defined as a block under
                            // BlockNameMainBar.
                            coordsBlockMainBar = GetBlockCoords_MainBeamBars(BeamCenterLine, true,StirrupLeftSW,StirrupRightSW, MainBarDia,drBar);
                            // Pt is never changed after creation, so the block origin is (0,0,0).
                            CreateBlockForMainRebar(ref objblock, Pt, BlockNameMainBar, coordsBlockMainBar, MainBarDia);
                        }
                        else
                        {
                            coordsBlockMainBar = GetBlockCoords_MainBeamBars(BeamCenterLine, false,StirrupLeftSW,StirrupRightSW, MainBarDia,drBar);

                            CreateBlockForMainRebar(ref objblock, Pt, BlockNameMainBar, coordsBlockMainBar, MainBarDia);
                        }

                        // The layer's bars are spread between Line1Start and Line1End and returned
                        // through retBars.
                        DistributeBarsBetweenTwoPoints(Line1Start, Line1End, temp1,BlockNameMainBar,ref retBars);
                        for (i = 0; i < temp1; i++)
                        {
                            // Layer jIndex fills slots from nc*jIndex: with nr = 8 and nc = 6, the
                            // first layer fills 0..5 and the second fills 6 and 7.
                            MainBars[nc * jIndex + i] = retBars[i]; 
                        }

                    }
                    else
                    {
                        // A full layer takes nc bars and leaves the rest for the next pass.
                        temp1 = nc;
                        Line1Start[0] = -Width / 2 + CoverMain + StirrupBarDia + MainBarDia/2;

                        if (isBottom)
                        {
                            Line1Start[1] = -Height / 2 + (CoverMain + StirrupBarDia + MainBarDia/2+vspacing/1000*jIndex);
                        }
                        else
                        {
                            Line1Start[1] = Height / 2 - (CoverMain + StirrupBarDia + MainBarDia/2+vspacing/1000*jIndex);
                        }
                        Line1Start[2] = 0;


                        Line1End[0] = Width / 2 - CoverMain - StirrupBarDia -MainBarDia / 2;

                        if (isBottom)
                        {
                            Line1End[1] = -Height / 2 + (CoverMain + StirrupBarDia + MainBarDia/2+vspacing/1000*jIndex);
                        }
                        else
                        {
                            Line1End[1] = Height / 2 - (CoverMain + StirrupBarDia + MainBarDia / 2+vspacing/1000*jIndex);
                        }
                        Line1End[2] = 0;

                        if (isBottom)
                        {
                            coordsBlockMainBar = GetBlockCoords_MainBeamBars(BeamCenterLine,true,StirrupLeftSW,StirrupRightSW, MainBarDia,drBar);

                            CreateBlockForMainRebar(ref objblock, Pt, BlockNameMainBar, coordsBlockMainBar, MainBarDia);
                        }
                        else
                        {
                            coordsBlockMainBar = GetBlockCoords_MainBeamBars(BeamCenterLine, false, StirrupLeftSW, StirrupRightSW, MainBarDia, drBar);

                            CreateBlockForMainRebar(ref objblock, Pt, BlockNameMainBar, coordsBlockMainBar, MainBarDia);
                        }
                        // The widths shrink by one bar diameter after each full layer, so the next
                        // layer's block shape is computed with narrower supports.
                        StirrupLeftSW -= MainBarDia;
                        StirrupRightSW -= MainBarDia;

                        DistributeBarsBetweenTwoPoints(Line1Start, Line1End, temp1, BlockNameMainBar, ref retBars);
                        for (i = 0; i < temp1; i++)
                        {
                            MainBars[nc * jIndex + i] = retBars[i]; 
                        }
                    }
                    // Lowering nr by temp1 ends the loop once every bar is placed, and jIndex
                    // moves the next layer one spacing further inward.
                    nr = nr- temp1;
                    jIndex = jIndex + 1;
                }


            }
            catch
            {

            }

        }
        /// <summary>
        /// Lays out bottom or top main bars from explicit values: the beam length, a bar count and
        /// a BEAMRow with support data. Option values are converted to metres through the unit
        /// system, and the bar colour comes from the beam spec.
        /// </summary>
        public static void DistributeBeamBottomAndTopBars(AcadLWPolyline BeamCS_PL, bool isBottom, double Width, double Height, double Level, ref AcadEntity[] MainBars, AcadLWPolyline PL_Strrups, double CoverMain, double MainBarDia, double StirrupBarDia, double BeamLength, double LeftSW, double RightSW, BuildingDBase.BEAMRow drBeamRow, int NoOfBars, double De, double Le,AcadArc acArc,double LSD,double RSD)
        {
            double[] Pt = new double[3];
            int nr = 0, nc = 0;
            double LengthMainBar = 0;
            double[] Line1Start = new double[3], Line1End = new double[3];
            AcadBlock objblock = null;
            string BlockNameMainBar;
            double[] coordsBlockMainBar = null;
            double StirrupLeftSW = 0, StirrupRightSW = 0;
            // nr is 0 here, so the caller's array is empty if the option rows cannot be read.
            MainBars = new AcadEntity[nr];
            int i = 0;
            double DMax, MaxSizeAgg;
            AcadEntity[] retBars = null;
            int temp1;
            int jIndex = 0;
            try
            {

                DBOptions.BeamSpecRow drBeamSpec;

                // Only the first row of each option table is used; a missing row throws and is
                // swallowed by the catch below.
                drBeamSpec = ProESTMDI.ME.dsReBarOptions.BeamSpec[0];

                DBOptions.GeneralRow drGeneral;
                drGeneral = ProESTMDI.ME.dsReBarOptions.General[0];
                
                DBOptions.UnitSysGeneralSpecsRow drUnitSysGeneral;
                drUnitSysGeneral = ProESTMDI.ME.dsReBarOptions.UnitSysGeneralSpecs[0];
                DBOptions.UnitSystemBeamSpecRow drUnitSysBeamSpec;
                drUnitSysBeamSpec = ProESTMDI.ME.dsReBarOptions.UnitSystemBeamSpec[0];
                // The aggregate size is converted from its stored unit to metres so it can be
                // compared directly with MainBarDia.
                DMax = GARDENIA.UnitSystems.ConvertLength(drGeneral.MxAgg, (GARDENIA.UnitSystems.LengthUnits)drUnitSysGeneral.MaxSizeAgg, GARDENIA.UnitSystems.LengthUnits.m).value;
                if (MainBarDia > DMax)
                {
                    MaxSizeAgg = MainBarDia;
                }
                else
                {
                    MaxSizeAgg = DMax;
                }
                if (isBottom == true)
                {
                    // The name is built from the beam ID, the diameter times 1000, the rounded
                    // LT-LF span and the rounded BeamLength, with a _B or _T suffix; LengthMainBar
                    // is 0, so the segment reads _LD0.
                    BlockNameMainBar = "Bm_BID_" + drBeamRow.ID + "_" + MainBarDia * 1000 + "D@" + Math.Round((drBeamRow.LT - drBeamRow.LF), 2) + "@" + Math.Round(BeamLength, 3) + "_LD" + Math.Round(LengthMainBar, 2) + "_B";
                }
                else
                {
                    BlockNameMainBar = "Bm_BID_" + drBeamRow.ID + "_" + MainBarDia * 1000 + "D@" + Math.Round((drBeamRow.LT - drBeamRow.LF), 2) + "@" + Math.Round(BeamLength, 3) + "_LD" + Math.Round(LengthMainBar, 2) + "_T";
                }
                StirrupLeftSW = LeftSW;
                StirrupRightSW = RightSW;

                // The vertical spacing is converted to metres here, so layer offsets below use it
                // without further scaling.
                double vspacing = GARDENIA.UnitSystems.ConvertLength(
                    (Double)drBeamSpec.SpVMin,
                    (GARDENIA.UnitSystems.LengthUnits)drUnitSysBeamSpec.L_MinSpacingV,
                    GARDENIA.UnitSystems.LengthUnits.m).value;
                // Bars per layer uses the same rule as the other overload: (clear width)/(diameter
                // + gap), truncated, plus one.
                nc = (int)((Width - 2 * (CoverMain + StirrupBarDia)) / (MainBarDia+MaxSizeAgg)) + 1;
                // The bar count comes from the caller rather than from the bar row.
                nr = NoOfBars;
                MainBars = new AcadEntity[nr];
                
                // A beam end counts as supported when either its support row or its column row is
                // present; both flags go to the bar shape calculation.
                bool bStart=drBeamRow.StartingSupport!=null || drBeamRow.StartColumn!=null;
                bool bEnd=drBeamRow.EndingSupport!=null || drBeamRow.EndColumn!=null;

                while (nr > 0)
                {
                    if (nr <= nc)
                    {
                        temp1 = nr;
                        Line1Start[0] = -Width / 2 + CoverMain + StirrupBarDia +MainBarDia / 2;

                        if (isBottom)
                        {
                            // The layer offset from the face is cover + stirrup + half the bar
                            // diameter + vspacing × jIndex, upward for bottom bars and downward
                            // for top bars.
                            Line1Start[1] = -Height / 2 + (CoverMain + StirrupBarDia + MainBarDia/2+vspacing*jIndex);
                        }
                        else
                        {
                            Line1Start[1] = Height / 2 - (CoverMain + StirrupBarDia + MainBarDia / 2+vspacing*jIndex);
                        }
                        Line1Start[2] = 0;

                        Line1End[0] = Width / 2 - CoverMain - StirrupBarDia - MainBarDia / 2;

                        if (isBottom)
                        {
                            Line1End[1] = -Height / 2 + (CoverMain + StirrupBarDia + MainBarDia/2+vspacing*(jIndex));
                        }
                        else
                        {
                            Line1End[1] = Height / 2 - (CoverMain + StirrupBarDia + MainBarDia / 2+vspacing*(jIndex));
                        }
                        Line1End[2] = 0;
                        if (isBottom)
                        {
                            // The bar shape is computed from the beam length and support widths,
                            // the PBC and NBC values, the end flags, the lower-cased Tbl text, the
                            // arc, level, width, depth and LSD/RSD.
                            coordsBlockMainBar = GetBlockCoords_MainBeamBars(BeamLength,true, drBeamRow.StaringSupprotWidth, drBeamRow.EndingSupprotWidth, MainBarDia, drBeamRow.PBC, drBeamRow.NBC, bStart,bEnd,drBeamRow.Tbl.ToLower(),acArc,Level,Width,drBeamRow.D,LSD,RSD);
                            // The block is created at origin Pt (0,0,0) and coloured from the
                            // MainBarClr option.
                            CreateBlockForMainRebar(ref objblock, Pt, BlockNameMainBar, coordsBlockMainBar, MainBarDia,GetColorByRGB( drBeamSpec.MainBarClr));
                        }
                        else
                        {
                            coordsBlockMainBar = GetBlockCoords_MainBeamBars(BeamLength, false, drBeamRow.StaringSupprotWidth, drBeamRow.EndingSupprotWidth, MainBarDia, drBeamRow.PBC, drBeamRow.NBC, bStart,bEnd,drBeamRow.Tbl.ToLower(),acArc,Level,Width,drBeamRow.D,LSD,RSD);
                            CreateBlockForMainRebar(ref objblock, Pt, BlockNameMainBar, coordsBlockMainBar, MainBarDia, GetColorByRGB(drBeamSpec.MainBarClr));
                        }
                        // The layer's bars are placed between the two end points and returned
                        // through retBars.
                        DistributeBarsBetweenTwoPoints(Line1Start, Line1End, temp1, BlockNameMainBar, ref retBars);
                        for (i = 0; i < temp1; i++)
                        {
                            // Layer jIndex fills slots from nc*jIndex onward, so full layers and
                            // the final partial layer fill the array without gaps.
                            MainBars[nc * jIndex + i] = retBars[i]; 
                        }

                    }
                    else
                    {
                        // More bars remain than fit in one layer, so this pass places a full layer
                        // of nc bars.
                        temp1 = nc;
                        Line1Start[0] = -Width / 2 + CoverMain + StirrupBarDia +MainBarDia/ 2;

                        if (isBottom)
                        {
                            Line1Start[1] = -Height / 2 + (CoverMain + StirrupBarDia + MainBarDia/2+vspacing*jIndex);
                        }
                        else
                        {
                            Line1Start[1] = Height / 2 - (CoverMain + StirrupBarDia+ MainBarDia / 2+vspacing*jIndex);
                        }
                        Line1Start[2] = 0;


                        Line1End[0] = Width / 2 - CoverMain - StirrupBarDia - MainBarDia / 2;

                        if (isBottom)
                        {
                            Line1End[1] = -Height / 2 + (CoverMain + StirrupBarDia + MainBarDia/2+vspacing*jIndex);
                        }
                        else
                        {
                            Line1End[1] = Height / 2 - (CoverMain + StirrupBarDia + MainBarDia / 2+vspacing*jIndex);
                        }
                        Line1End[2] = 0;

                        if (isBottom)
                        {
                            coordsBlockMainBar = GetBlockCoords_MainBeamBars(BeamLength, true,drBeamRow.StaringSupprotWidth,drBeamRow.EndingSupprotWidth, MainBarDia,drBeamRow.PBC,drBeamRow.NBC, bStart,bEnd,drBeamRow.Tbl.ToLower(),acArc,Level,Width,drBeamRow.D,LSD,RSD);

                            CreateBlockForMainRebar(ref objblock, Pt, BlockNameMainBar, coordsBlockMainBar, MainBarDia, GetColorByRGB(drBeamSpec.MainBarClr));
                        }
                        else
                        {
                            coordsBlockMainBar = GetBlockCoords_MainBeamBars(BeamLength,false, drBeamRow.StaringSupprotWidth, drBeamRow.EndingSupprotWidth, MainBarDia, drBeamRow.PBC, drBeamRow.NBC, bStart,bEnd, drBeamRow.Tbl.ToLower(),acArc,Level, Width,drBeamRow.D,LSD,RSD);
                            CreateBlockForMainRebar(ref objblock, Pt, BlockNameMainBar, coordsBlockMainBar, MainBarDia, GetColorByRGB(drBeamSpec.MainBarClr));
                        }
                        StirrupLeftSW -= MainBarDia;
                        StirrupRightSW -= MainBarDia;

                        DistributeBarsBetweenTwoPoints(Line1Start, Line1End, temp1, BlockNameMainBar, ref retBars);
                        for (i = 0; i < temp1; i++)
                        {
                            MainBars[nc *jIndex + i] = retBars[i]; 
                        }
                    }
                    // Lowering nr by temp1 ends the loop once every bar is placed, and jIndex
                    // moves the next layer one spacing further from the face.
                    nr = nr - temp1;
                    jIndex = jIndex+1;
                }

            }
            catch
            {

            }

        }
        #endregion
    }
}
