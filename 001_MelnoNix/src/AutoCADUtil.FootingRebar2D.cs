using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Reflection;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using static MelnoNix.DBOptions;
using static ProESTPlus.ReportSchema;
using TerrainLib;
using static GARDENIA.UnitSystems;
using static MelnoNix.BuildingDBase;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        public static void RebarFootings2D(BuildingDBase.FootingDetailingRow drFDetailed, ReportMode reportMode, double[] UCS,  AutoCADUtil.FootingView ftView)
        {
            try
            {
                DBOptions.GeneralRow drGeneral = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];
                DBOptions.ColumnSpecRow drColumnSpec = (DBOptions.ColumnSpecRow)ProESTMDI.ME.dsReBarOptions.ColumnSpec.Rows[0];
                DBOptions.FootingSpecRow drFootingSpec = (DBOptions.FootingSpecRow)ProESTMDI.ME.dsReBarOptions.FootingSpec.Rows[0];
                DBOptions.SlabSpecRow drSlabSpec = (DBOptions.SlabSpecRow)ProESTMDI.ME.dsReBarOptions.SlabSpec.Rows[0];
                DBOptions.FootingDefaultsRow drFootingDefaults = (DBOptions.FootingDefaultsRow)ProESTMDI.ME.dsReBarOptions.FootingDefaults.Rows[0];
                double dir = 0;
                double dBarLx = 0;
                double dBarLy = 0;
                double spacingLx = 0;
                double spacingLy = 0;
                double ElevationTopMainBars = 0;
                double SlabThickness = 0;

                AcadLWPolyline plFooting_Touching_Steel = null;
                AcadLWPolyline plFootingOutline = null;
                AcadLWPolyline plFooting = null;
                AcadLine edge1 = null;
                AcadLine edge2 = null;
                object[] ExplodedLines = null;
               
                double[] coords = new double[12];
                double[] UCSnew = new double[3];
                double cover = 0.05;
                AcadBlock BlockNameMainBarBlk = null;
                Autodesk.AutoCAD.Interop.Common.AcadLine dirLine = null;
                Autodesk.AutoCAD.Interop.Common.AcadLine NOTdirLine = null;
                Autodesk.AutoCAD.Interop.Common.AcadEntity[] retBars = new Autodesk.AutoCAD.Interop.Common.AcadEntity[0];
                double[] retLoD1x = new double[4 * 3];
                List<double> lstretLoD1x = null;
                List<double> lstretLoD1y = null;
                string strHandle = "";
                double Lx = 0;
                double Ly = 0;
                int nrLong = 0; int nr = 0;
                int nr1 = 0;
                int nr2 = 0;

                BuildingDBase.PLINERow drPline = drFDetailed.FootingMemberRow.COLRow.PLINERow;

                // FBAG is LT minus LF, so the Elevation below works out to LF + (LT - LF) = LT.
                double FBAG = drFDetailed.FootingsRow.LT - drFDetailed.FootingsRow.LF;
                
                // Cover is stored in mm and converted to metres here, like the other spec values.
                double MinCover = drFootingSpec.MinCover / 1000;
                
                double Elevation = drFDetailed.FootingsRow.LF + FBAG;
                ElevationTopMainBars = FBAG;

                Lx = drFDetailed.Lx / 1000;
                Ly = drFDetailed.Ly / 1000;

                try
                {
                    // Splits the rebar text on '#', '-' and '@' and drops empty pieces. The first
                    // piece is taken as the bar diameter in mm and the second as the spacing in
                    // mm, and both are divided by 1000 to get metres. If the text does not parse,
                    // the catch leaves the bar size and spacing at 0 and drawing carries on.
                    string[] sLx = drFDetailed.LxR.Split(new string[4] { "#", "-", "@", "-" }, StringSplitOptions.RemoveEmptyEntries);
                    dBarLx = System.Convert.ToDouble(sLx[0]) / 1000;
                    spacingLx = System.Convert.ToDouble(sLx[1]) / 1000;
                    string[] sLy = drFDetailed.LyR.Split(new string[4] { "#", "-", "@", "-" }, StringSplitOptions.RemoveEmptyEntries);
                    dBarLy = System.Convert.ToDouble(sLy[0]) / 1000;
                    spacingLy = System.Convert.ToDouble(sLy[1]) / 1000;
 
                }
                catch { }
                // Height of the first bar layer above the base: minimum cover plus half a bar. For
                // example, 50 mm cover and a 16 mm bar give 0.05 + 0.008 = 0.058 m.
                SlabThickness = MinCover + (dBarLy / 2);

                if (reportMode == ReportMode.CAD2D)
                {
                    plFootingOutline = ConvertPLineRowToAcadLWPolyline(ref Program.objACAD, ref drPline);
                    // Offsets the outline by a fixed 0.8 drawing units. Only the first resulting
                    // entity is used.
                    object[] obOutline = (object[])plFootingOutline.Offset(0.8);
                    plFooting = (AcadLWPolyline)obOutline[0];
                    try
                    {
                        coords = (double[])plFooting.Coordinates;
                        // In cross-section view, only the first four vertices (eight coordinates)
                        // are shifted by the UCS x and y. This relies on the footing outline being
                        // a four-sided polygon.
                        if (ftView == AutoCADUtil.FootingView.CrossSection)
                        {
                            coords[0] = UCS[0] + coords[0];
                            coords[1] = UCS[1] + coords[1];
                            coords[2] = UCS[0] + coords[2];
                            coords[3] = UCS[1] + coords[3];
                            coords[4] = UCS[0] + coords[4];
                            coords[5] = UCS[1] + coords[5];
                            coords[6] = UCS[0] + coords[6];
                            coords[7] = UCS[1] + coords[7];
                        }
                        plFooting = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(coords);
                        plFooting.Closed = true;
                        plFooting.color = ACAD_COLOR.acCyan;
                    }
                    catch { }

                    // *************************************************WRITE SHEET TEXT*************************************************
                    if (ftView == AutoCADUtil.FootingView.CrossSection)
                    {
                        // Labels sit to the left of the first vertex, 8 × cover = 0.4 units away.
                        // The text height is cover / 2 = 0.025, and each line is stepped down by
                        // cover.
                        AcadText textObj = Program.objACAD.ActiveDocument.ModelSpace.AddText(drFDetailed.FootingsRow.CN, new double[3] { coords[0] - 8 * cover, coords[1] - cover / 4, 0 }, cover / 2);
                        textObj.color = ACAD_COLOR.acWhite;
                        textObj.Lineweight = ACAD_LWEIGHT.acLnWt040;
                        AcadText textObj1 = Program.objACAD.ActiveDocument.ModelSpace.AddText("Bars along XX Direction: " + drFDetailed.LxR, new double[3] { coords[0] - 8 * cover, coords[1] - cover, 0 }, cover / 2);
                        textObj1.color = ACAD_COLOR.acMagenta;
                        textObj1.Lineweight = ACAD_LWEIGHT.acLnWt040;
                        AcadText textObj2 = Program.objACAD.ActiveDocument.ModelSpace.AddText("Bars along YY Direction: " + drFDetailed.LyR, new double[3] { coords[0] - 8 * cover, coords[1] - 2 * cover, 0 }, cover / 2);
                        textObj2.color = ACAD_COLOR.acGreen;
                        textObj2.Lineweight = ACAD_LWEIGHT.acLnWt040;
                    }
                    
                        // Make polygon, reverse ranoite if not go countercockwise
                        GetPLtoCounterClockwise(ref plFooting);

                        // Bars and strips are measured from this outline, so it must sit at the
                        // footing top elevation before it is offset and exploded.
                        plFooting.Elevation = Elevation;
                        
                        object[] ob = null;
                        // The polyline is put in a known winding first so that this negative
                        // offset always goes to the same side. EndCover is given in mm.
                        ob = (object[])plFooting.Offset(-drSlabSpec.EndCover / 1000);
                        plFooting_Touching_Steel = (AcadLWPolyline)ob[0];
                        object objExplodedLines = plFooting_Touching_Steel.Explode();
                        ExplodedLines = (object[])objExplodedLines;
                        // After exploding, the first two segments are adjacent sides of the
                        // rectangle. The shorter one becomes dirLine, the edge the short-span bars
                        // run along. The other side becomes NOTdirLine.
                        edge1 = (AcadLine)ExplodedLines[0];
                        edge2 = (AcadLine)ExplodedLines[1];
                        //find the small dimension to determine the bar direction
                        if (edge1.Length < edge2.Length)
                        {
                            dirLine = edge1;
                            NOTdirLine = edge2;
                            ElevationTopMainBars = FBAG;

                        }
                        else
                        {
                            dirLine = edge2;
                            NOTdirLine = edge1;
                            ElevationTopMainBars = FBAG;
                        }
                        
                        double[] plCoords = (double[])plFooting.Coordinates;
                        double[] edgept1 = new double[2] { plCoords[0], plCoords[1] };
                        double[] edgept2 = new double[2] { plCoords[2], plCoords[3] };
                        double[] edgept3 = new double[2] { plCoords[4], plCoords[5] };
                        // The sign of dir is taken from the first two side lengths of the outline.
                        // It decides which way Bar3DCoords draws the bar shape.
                        if (TerrainLib.MathFunctions.GetDistTwoPts2D(edgept1, edgept2) < TerrainLib.MathFunctions.GetDistTwoPts2D(edgept2, edgept3))
                        {
                            dir = -1;

                        }
                        else
                        {
                            dir = 1;
                        }

                        // This time-based text names the bar block and its bar mark. The
                        // short-span and long-span bars use different prefixes, so they do not
                        // share a name.
                        strHandle = "FootingShortSpanBar" + DateTime.Now.Minute + DateTime.Now.Second + DateTime.Now.Millisecond;
                    }

                    ProESTPlus.ReportSchema.BarMarkRow drBarMarkRow; 

                    // Shape code 23 is used for every footing bar in every mode.
                    DBOptions.RebarShapesRow drRebarShape = ProESTMDI.ME.dsReBarOptions.RebarShapes.FindByCode(23);

                    if ((reportMode == ReportMode.CAD2D) && (ftView == AutoCADUtil.FootingView.Plan))// Plan Footings
                    {
                        // Plan view: the bar length is the signed length of the short edge. Its
                        // hooks rise from the main-bar level up to that level plus SlabThickness.
                        lstretLoD1x = Bar3DCoords(ElevationTopMainBars, dir * dirLine.Length, ElevationTopMainBars + SlabThickness, drRebarShape);
                        retLoD1x = lstretLoD1x.ToArray();
                        drBarMarkRow = ProESTMDI.dtMark.AddBarMarkRow("MN_" + strHandle, "T" + dBarLy * 1000, 0, "23", drFDetailed.FootingsRow.CN);
                        CreateBlockForMainRebar2D(ref BlockNameMainBarBlk, UCSnew, strHandle, retLoD1x, dBarLy, drBarMarkRow, drFDetailed.FootingsRow.CN); // This works for bars in both directions
                    }
                    else if (reportMode == ReportMode.BBS)
                    {
                        // The schedule works from the stored Lx and Ly rather than the drawn
                        // edges. dir is negative when Lx is the shorter side.
                        if (Lx < Ly)
                        {
                            dir = -1;
                        }
                        else
                        {
                            dir = 1;
                        }
                        lstretLoD1x = Bar3DCoords(ElevationTopMainBars, dir * Lx, ElevationTopMainBars + SlabThickness, drRebarShape);
                        retLoD1x = lstretLoD1x.ToArray();
                        double[] Coords = new double[retLoD1x.Length];
                        // Swaps y and z so the bent shape shows as a front elevation before it is
                        // flattened to 2D for the schedule.
                        RotateCoordsToFrontView(retLoD1x, Coords);
                        Coords = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(Coords);
                        // The count is span over spacing, rounded, plus one. For example, Ly = 2.0
                        // m at 0.2 m gives 10 + 1 = 11 bars. Convert.ToInt32 rounds halves to
                        // even.
                        nr1 = Convert.ToInt32(Ly * 1 / spacingLx) + 1; // Number of bars in the short direction with long span bars
                        BarBendingScheduleOutputs.BBSFootingBars(drFDetailed.FootingMemberRow.COLRow.CN, "Lx" ,dBarLx* 1000, drFDetailed.LxR, nr1, Coords, 1);

                    }
                    else if ((reportMode == ReportMode.CAD2D) && (ftView == AutoCADUtil.FootingView.CrossSection)) // section footings
                    {
                        lstretLoD1x = Bar3DCoords(ElevationTopMainBars, dir * dirLine.Length, ElevationTopMainBars + SlabThickness, drRebarShape);
                        retLoD1x = lstretLoD1x.ToArray();
                         
                        double[] retLoD1xFront = new double[retLoD1x.Length];
                        RotateCoordsToFrontView(retLoD1x, retLoD1xFront);

                        drBarMarkRow = ProESTMDI.dtMark.AddBarMarkRow("MN_" + strHandle, "T" + dBarLy * 1000, 0, "23", drFDetailed.FootingsRow.CN);
                        CreateBlockForMainRebar2D(ref BlockNameMainBarBlk, UCSnew, strHandle, retLoD1xFront, dBarLy, drBarMarkRow, drFDetailed.FootingsRow.CN);
                    }

                    // Three strips are placed along the long edge. The first spans fractions 0 to
                    // 1 and leaves both end points empty. The next two have zero length, so each
                    // places a single bar, at fraction 0 and at fraction 1, which fills the two
                    // ends.
                    if ((reportMode == ReportMode.CAD2D) && (ftView == AutoCADUtil.FootingView.Plan))// Plan Footings
                    {
                        double dc = 0;
                        double d = 1;
                        SetBarsOnStrip2D(dir, spacingLy, ref nr, dirLine, NOTdirLine, SlabThickness, dc, d, strHandle, BlockNameMainBarBlk, ref retBars, Elevation); // 1st bar strip one edge
                        nr1 = nr;
                        dc = 0;
                        d = 0;
                        SetBarsOnStrip2D(dir, spacingLx, ref nr, dirLine, NOTdirLine, SlabThickness, dc, d, strHandle, BlockNameMainBarBlk, ref retBars, Elevation); // 2nd bar strip middle
                        nr1 = nr1 + nr;

                        dc = 1;
                        d = 1;
                        SetBarsOnStrip2D(dir, spacingLx, ref nr, dirLine, NOTdirLine, SlabThickness, dc, d, strHandle, BlockNameMainBarBlk, ref retBars, Elevation); // 2nd bar strip other edge
                        nr1 = nr1 + nr;
                    }
                    else if ((reportMode == ReportMode.CAD2D) && (ftView == AutoCADUtil.FootingView.CrossSection))
                    {
                        double dc = 0;
                        double d = 1;

                        SetBarsOnStripCrossSection2D(dir, spacingLy, ref nr, dirLine, NOTdirLine, SlabThickness, dc, d, strHandle, BlockNameMainBarBlk, ref retBars, Elevation); // 1st bar strip one edge
                    }

                    // dir is always ±1 here, so flipping it turns the second layer of bars the
                    // other way.
                    if (dir.ToString() == "1")
                    {
                        dir = -1;
                    }
                    else
                    {
                        dir = 1;
                    }
                    strHandle = "FootingLongSpanBar" + DateTime.Now.Minute + DateTime.Now.Second + DateTime.Now.Millisecond;

                    // The long-span layer sits on top of the short-span bars, so the hook height
                    // grows by one short-bar diameter.
                    SlabThickness = SlabThickness + dBarLy;
                    if ((reportMode == ReportMode.CAD2D) && (ftView == AutoCADUtil.FootingView.Plan))// Plan Footings
                    {

                        lstretLoD1y = Bar3DCoords(ElevationTopMainBars, dir * NOTdirLine.Length, ElevationTopMainBars + SlabThickness, drRebarShape);
                        retLoD1x = lstretLoD1y.ToArray();
                        drBarMarkRow = ProESTMDI.dtMark.AddBarMarkRow("MN_" + strHandle, "T" + dBarLx * 1000, 0, "23", drFDetailed.FootingsRow.CN);
                        CreateBlockForMainRebar2D(ref BlockNameMainBarBlk, UCSnew, strHandle, retLoD1x, dBarLx, drBarMarkRow, drFDetailed.FootingsRow.CN); // For regular bars

                    }
                    else if ((reportMode == ReportMode.CAD2D) && (ftView == AutoCADUtil.FootingView.CrossSection))
                    {
                        lstretLoD1y = Bar3DCoords(ElevationTopMainBars, dir * NOTdirLine.Length, ElevationTopMainBars + SlabThickness, drRebarShape);
                        retLoD1x = lstretLoD1y.ToArray();
                        // Cross-section strips always use a positive direction, whatever the flip
                        // above produced.
                        dir = 1;

                        double dc = 0;
                        double d = 1;
                        SetBarsOnStripCrossSectionFootings2D(dir, dBarLy, spacingLy, ref nrLong, NOTdirLine, dirLine, SlabThickness, dc, d, strHandle, BlockNameMainBarBlk, ref retBars, Elevation); // 2st bar strip one edge
                        dc = 0;
                        d = 0;
                        SetBarsOnStripCrossSectionFootings2D(dir, dBarLy, spacingLx, ref nrLong, NOTdirLine, dirLine, SlabThickness, dc, d, strHandle, BlockNameMainBarBlk, ref retBars, Elevation); // 2nd bar strip middle

                        dc = 1;
                        d = 1;
                        SetBarsOnStripCrossSectionFootings2D(dir, dBarLy, spacingLx, ref nrLong, NOTdirLine, dirLine, SlabThickness, dc, d, strHandle, BlockNameMainBarBlk, ref retBars, Elevation); // 2nd bar strip other edge

                    }
                    else if (reportMode == ReportMode.BBS)
                    {
                        // The schedule shape for Ly is always drawn in the positive direction.
                        if (dir.ToString() == "-1")
                        {
                            dir = 1;
                        }
                        lstretLoD1y = Bar3DCoords(ElevationTopMainBars, dir * Ly, ElevationTopMainBars + SlabThickness, drRebarShape);
                        retLoD1x = lstretLoD1y.ToArray();
                        double[] Coords = new double[retLoD1x.Length];
                        RotateCoordsToFrontView(retLoD1x, Coords);
                        Coords = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(Coords);
                        // Same count rule as for Lx. For example, Lx = 1.5 m at 0.15 m gives 10 +
                        // 1 = 11 bars.
                        nr2 = Convert.ToInt32(Lx * 1 / spacingLy) + 1; // Number of bars in the short direction with long span bars
                        BarBendingScheduleOutputs.BBSFootingBars("", "Ly", dBarLy * 1000, drFDetailed.LyR, nr2, Coords, 1);
                    }

                    if ((reportMode == ReportMode.CAD2D) && (ftView == AutoCADUtil.FootingView.Plan))// Plan Footings
                    {
                        double dc = 0;
                        double d = 1;
                         
                        // Same three-strip layout as the first layer, with the edges swapped: bars
                        // are spread along the short edge and aligned with the long one.
                        SetBarsOnStrip2D(dir, spacingLy, ref nrLong, NOTdirLine, dirLine, SlabThickness, dc, d, strHandle, BlockNameMainBarBlk, ref retBars, Elevation);
                        nr2 = nrLong;
                        dc = 0;
                        d = 0;
                        SetBarsOnStrip2D(dir, spacingLx, ref nrLong, NOTdirLine, dirLine, SlabThickness, dc, d, strHandle, BlockNameMainBarBlk, ref retBars, Elevation);
                        nr2 = nr1 + nrLong;

                        dc = 1;
                        d = 1;
                        SetBarsOnStrip2D(dir, spacingLx, ref nrLong, NOTdirLine, dirLine, SlabThickness, dc, d, strHandle, BlockNameMainBarBlk, ref retBars, Elevation);

                       nr2 = nr1 + nrLong;

                        // The exploded edge lines were only needed as guides for placing bars, so
                        // they are removed from model space. This happens only in plan view.
                        foreach (object explodedLine in ExplodedLines)
                        {
                            ((AcadLine)explodedLine).Delete();
                        }
                    }
            }
            catch { }
        }

/// <summary>
/// Vtx and Blg are semicolon-separated lists that end with a separator. That is why the last, empty
/// piece is skipped; for example, "0;0;2;0;" gives four numbers. Bulge values that fail to apply
/// are ignored, and the polyline is still closed and returned.
/// </summary>
private static AcadLWPolyline ConvertPLineRowToAcadLWPolyline(ref IAcadApplication objACAD, ref BuildingDBase.PLINERow drPoly)
        {
            string[] sVertex = null;
            string[] sBulge = null;
            double[] dVertex = null;
            AcadLWPolyline curPoly = null;
            double[] insertionPt = new double[3] { 0, 0, 0 };

            sVertex = drPoly.Vtx.Split(Convert.ToChar(";"));
            dVertex = new double[sVertex.Length - 1];

            for (int I = 0; I < dVertex.Length; I++)
                dVertex[I] = Convert.ToDouble(sVertex[I]);

            sBulge = drPoly.Blg.Split(Convert.ToChar(";"));

            curPoly = (AcadLWPolyline)objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(dVertex);

            try
            {
                for (int J = 0; J < sBulge.Length - 1; J++)
                    ((AcadLWPolyline)curPoly).SetBulge(J, Convert.ToDouble(sBulge[J]));
            }
            catch
            {
            }

            curPoly.Closed = true;
            curPoly.color = ACAD_COLOR.acYellow;
            return curPoly;
        }

        /// <summary>
        /// The vertex text is read the same way as in the lightweight version. Bulges are split but
        /// not applied, because a 3D polyline has only straight segments.
        /// </summary>
        private static Autodesk.AutoCAD.Interop.Common.Acad3DPolyline ConvertPLineRowToAcad3dPolyline(ref BuildingDBase.PLINERow drPoly)
        {
            string[] sVertex = null;
            string[] sBulge = null;
            double[] dVertex = null;
            Autodesk.AutoCAD.Interop.Common.Acad3DPolyline curPoly = null;
            double[] insertionPt = new double[3] { 0, 0, 0 };
            double[] offsetPt = new double[3] { 1, 0, 0 };

            sVertex = drPoly.Vtx.Split(Convert.ToChar(";"));
            dVertex = new double[sVertex.Length - 1];

            for (int I = 0; I <= dVertex.Length - 1; I++)
                dVertex[I] = Convert.ToDouble(sVertex[I]);

            sBulge = drPoly.Blg.Split(Convert.ToChar(";"));

            curPoly = (Autodesk.AutoCAD.Interop.Common.Acad3DPolyline)Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(dVertex);

            curPoly.Closed = true;
            curPoly.color = ACAD_COLOR.acYellow;
            return curPoly;
        }

        /// <summary>
        /// Swaps y and z in each xyz triple, so a shape drawn in the xz plane shows up in xy.
        /// NewCoords must be at least as long as Coords.
        /// </summary>
        private static void RotateCoordsToFrontView(double[] Coords, double[] NewCoords)
        {
            try
            {
                for (int i = 0; i < Coords.Length - 2; i = i + 3)
                {
                    NewCoords[i] = Coords[i];
                    NewCoords[i + 1] = Coords[i + 2];
                    NewCoords[i + 2] = Coords[i + 1];
                }
            }
            catch { }
        }

        /// <summary>
        /// Swaps x and z in each xyz triple.
        /// </summary>
        private static void RotateCoordsToRightView(double[] Coords, double[] NewCoords)
        {
            try
            {
                for (int i = 0; i < Coords.Length - 2; i = i + 3)
                {
                    NewCoords[i] = Coords[i + 2];
                    NewCoords[i + 1] = Coords[i + 1];
                    NewCoords[i + 2] = Coords[i];
                }
            }
            catch { }
        }

        /// <summary>
        /// Works on xy pairs: the old y becomes x, and y is set to 0.
        /// </summary>
        private static void Rotate2DTopViewCoordstoRight(double[] Coords, double[] NewCoords)
        {
            try
            {
                for (int i = 0; i < Coords.Length - 2; i = i + 2)
                {
                    NewCoords[i] = Coords[i + 1];
                    NewCoords[i + 1] = 0;
                }
            }
            catch { }
        }

        /// <summary>
        /// Spreads Nr points from Sp1 to ep1, both ends included, at fractions i / (Nr - 1). Nr is
        /// raised to at least 2 so the division never uses zero. Each circle is lifted or lowered
        /// by dBar depending on IsTop. The end point gets a circle only when IsLastBar is set.
        /// </summary>
        public static void DistributeBarsTwoPointsFootings(double[] Sp1, double[] ep1, int Nr, double dBar, bool IsTop, bool IsLastBar, double Angle)
        {
            
            try
            {
                int i = 0;
                AcadCircle circle = null;
                double[] insertionPt = new double[3];
                double[] CentrePt = new double[3];

                if (Nr < 2)
                    Nr = 2;

                for (i = 0; i <= Nr - 1; i++)
                {
                    // n divisions will have n-1 cirlces assuming there are no bars at the two ends
                    insertionPt[0] = Sp1[0] - (Sp1[0] - ep1[0]) * (Convert.ToDouble(i) / Convert.ToDouble(Nr - 1));
                    insertionPt[1] = Sp1[1] - (Sp1[1] - ep1[1]) * (Convert.ToDouble(i) / Convert.ToDouble(Nr - 1));
                    if (!IsTop)
                        insertionPt[2] = Sp1[2] - (Sp1[2] - ep1[2]) * (Convert.ToDouble(i) / Convert.ToDouble(Nr - 1)) - dBar;
                    else
                        insertionPt[2] = Sp1[2] - (Sp1[2] - ep1[2]) * (Convert.ToDouble(i) / Convert.ToDouble(Nr - 1)) + dBar;
                    if (i != Nr - 1)
                    {
                        circle = ((AcadCircle)(Program.objACAD.ActiveDocument.ModelSpace.AddCircle(insertionPt, System.Math.Abs(dBar) / 2)));
                        CentrePt[0] = insertionPt[0];
                        // This axis is parallel to y through the centre, so Angle turns the circle
                        // about that line.
                        CentrePt[1] = insertionPt[1] + 1;
                        CentrePt[2] = insertionPt[2];
                        ((AcadCircle)(circle)).Rotate3D(insertionPt, CentrePt, Angle);
                    }
                    else if (IsLastBar)
                    {
                        circle = ((AcadCircle)(Program.objACAD.ActiveDocument.ModelSpace.AddCircle(insertionPt, System.Math.Abs(dBar) / 2)));
                        CentrePt[0] = insertionPt[0];
                        CentrePt[1] = insertionPt[1] + 1;
                        CentrePt[2] = insertionPt[2];
                        ((AcadCircle)(circle)).Rotate3D(insertionPt, CentrePt, Angle);
                    }
                }
            }
            catch 
            {
            }
        }

        /// <summary>
        /// Used to distribute bar blocks equally between two points. The end points will not be covered at all.
        /// </summary>
        /// <param name="p1">Line segment starting point</param>
        /// <param name="p2">Line segment ending point</param>
        /// <param name="nr">Number of divisions between the two points</param>
        /// <param name="BlockNameMainBar">Name of block from which bars will be created</param>
        /// <param name="retMainBars">Inserted block references</param>
        /// <param name="RotationAngle">Angle to be used in rotating the bar</param>
        /// <param name="Elevation">Elevation of the inserted bars</param>
        public static void DistributeBarsBetweenTwoPoints_NoneAtEnds2D(double[] p1, double[] p2, int nr, string BlockNameMainBar, ref Autodesk.AutoCAD.Interop.Common.AcadEntity[] retMainBars, double RotationAngle,double Elevation)
        {
            try
            {
                int i = 0;
                double[] insertPoint = new double[3];
                Autodesk.AutoCAD.Interop.Common.AcadBlockReference objBlockRef = null;

                // When nr > 1, bars go at i / nr for i = 1 to nr - 1, giving nr - 1 bars and none
                // at either end. For example, nr = 5 places bars at 0.2, 0.4, 0.6 and 0.8 of the
                // segment. The last array slot stays null.
                retMainBars = new Autodesk.AutoCAD.Interop.Common.AcadEntity[nr];

                if (nr != 1)// Special case for 1 bar 
                {
                    for (i = 1; i < nr; i++)
                    {
                        double nVal = i;
                        double zVal = nr;

                        insertPoint[0] = p1[0] - (p1[0] - p2[0])  * (nVal / (zVal));
                        insertPoint[1] = p1[1] - (p1[1] - p2[1])  * (nVal / (zVal));
                        insertPoint[2] = Elevation;

                        objBlockRef = ((AcadBlockReference)(Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(insertPoint, (BlockNameMainBar), 1, 1, 1, Math.Round(RotationAngle, 4), System.Reflection.Missing.Value)));
                        retMainBars[i - 1] = (Autodesk.AutoCAD.Interop.Common.AcadEntity)objBlockRef;
                    }
                }
                else
                {
                    // With a single division, the one bar is placed at p2.
                    insertPoint[0] = p1[0] - (p1[0] - p2[0]);
                    insertPoint[1] = p1[1] - (p1[1] - p2[1]);
                    insertPoint[2] = Elevation;
                    objBlockRef = ((AcadBlockReference)(Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(insertPoint, (BlockNameMainBar), 1, 1, 1, RotationAngle, System.Reflection.Missing.Value)));
                    retMainBars[i] = (Autodesk.AutoCAD.Interop.Common.AcadEntity)objBlockRef;
                }
            }
            catch (System.Exception ex)
            {
                throw ex;
            }
        }

        public static void SetBarsOnStrip2D(double dir, double spacing, ref int nr, AcadLine lx, AcadLine ly, double effcover, double EdgeStripStFraction, double EdgeStripEdFraction, string BlockNameMainBarStr, AcadBlock BlockNameMainBarBlk, ref AcadEntity[] retBars, double Elevation)
        {
            try
            {

                double edgelength = 0;
                double[] sp;
                double[] ep;
                double[] sp1 = new double[3];
                double[] ep1 = new double[3];
                double[] p1;
                double[] p2;
                double Angle = 0;
                nr = 0;
                // The strip length is the gap between the two fractions of the edge; equal
                // fractions give zero.
                edgelength = EdgeStripEdFraction - EdgeStripStFraction;

                // EdgeStripStFraction and EdgeStripEdFraction are fractions (0.0,0.25,0.5,0.75, 1.0)
                nr = Math.Max(1, Convert.ToInt32(ly.Length * edgelength / spacing));
                //For Plan Views

                sp = ly.StartPoint;
                sp1[0] = sp[0];
                sp1[1] = sp[1];
                sp1[2] = sp[2];
                ep = ly.EndPoint;
                ep1[0] = ep[0];
                ep1[1] = ep[1];
                ep1[2] = ep[2];

                // Finding the points at which the bar lies- This depends on the bar Stip (divisible by .25 interval)
                p1 = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(sp1, ep1, EdgeStripStFraction);
                p2 = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(sp1, ep1, EdgeStripEdFraction);


                // Bars are rotated to the angle of the other edge, so they lie across the strip
                // they are spread along.
                Angle = lx.Angle;
                DistributeBarsBetweenTwoPoints_NoneAtEnds2D(p1, p2, nr, BlockNameMainBarStr, ref retBars, Angle, Elevation);

            }
            catch
            {
            }        
        
        }
    }
}
