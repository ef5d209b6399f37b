/*
 * Draws reinforcement detailing into the active AutoCAD document through COM interop. The
 * detailing is a tie outline with bent hooks around a polygonal section and, for a beam elevation,
 * rows of stirrup block references with labelled rotated dimensions. The beam routine first draws
 * the section tie. Only when the chainage is zero does it then lay stirrups in a start zone and an
 * end zone at the spacing parsed from the detailing row's stirrup text, and fill the span between
 * them at a spacing from the effective-depth rule. The two tie routines share the same geometry
 * and differ in when polylines are deleted and how errors are handled.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        /// <summary>
        /// Stirrups are laid along x from UCS, each at y = UCS[1] + CoverMain + StirrupBarDia/2.
        /// Every dimension line sits below them at UCS[1] minus half the beam width B scaled by SF.
        /// The section polyline is passed by value, so the tie routine's reassignment of it through
        /// ref stays inside that call.
        /// </summary>
        public static void DrawStirrupsToPolygonalBeams2D(double[] UCS, double BeamLength, AcadLWPolyline BeamCS_PL, double Height, double MainBarDia, double StirrupBarDia, double CoverMain, double AnchorL, double hookAngle, AcadEntity[] retStirrups, double SF, BuildingDBase.BeamFinalDetailingRow drFinal, double Chainage = 0)
        {
            DBOptions.BeamSpecRow drBeamSpec = (DBOptions.BeamSpecRow)ProESTMDI.ME.dsReBarOptions.BeamSpec.Rows[0];

            // val holds the section's flat x,y vertex list and is used here only to build the
            // block name.
            double[] val = (double[])((IAcadLWPolyline)BeamCS_PL).Coordinates;
            // The section tie is drawn on every call; the elevation below is drawn only when
            // Chainage is zero.
            DrawTiesToPolygonalColumns3DMade2D(BeamCS_PL, StirrupBarDia, AnchorL, hookAngle);

            if (Chainage == 0)
            {
                AcadLine oAcadLine;
                double[] insertionPt = new double[3], tempPt = new double[3], UCSMax = new double[3];

                // The block name is built from every section vertex and the stirrup height the
                // block holds, so sections with the same coordinates and stirrup height to three
                // decimals share one block definition.
                string BlockName = "BS2D";
                foreach (double temp in val)
                    BlockName += temp.ToString("#0.000");
                BlockName += (Height - 2 * CoverMain - StirrupBarDia).ToString("#0.000");

                // Blocks.Item throws when no block has that name, so the catch branch is where the
                // block is created; an existing block is reused unchanged.
                try
                {
                    object obj = Program.objACAD.ActiveDocument.Blocks.Item(BlockName);
                }
                catch
                {
                    try
                    {
                        Program.objACAD.ActiveDocument.Blocks.Item(BlockName).Delete();
                    }
                    catch { }

                    // The block is one vertical line from its base point up to the clear stirrup
                    // height, Height less both covers and one stirrup diameter. Each insertion
                    // below puts that base at the bottom stirrup level.
                    insertionPt[0] = 0; insertionPt[1] = 0; insertionPt[2] = 0;
                    UCSMax[0] = 0; UCSMax[1] = Height - 2 * CoverMain - StirrupBarDia; UCSMax[2] = 0;

                    AcadBlock BlockStir = Program.objACAD.ActiveDocument.Blocks.Add(insertionPt, BlockName);
                    oAcadLine = BlockStir.AddLine(insertionPt, UCSMax);
                }

                // rr ends as the x of the last start-zone stirrup and Dim31 as the x of the
                // innermost end-zone stirrup; the middle zone is filled between those two.
                double rr = 0, StirrupSep = 0, Dim31 = 0, Dim21 = 0, Dim2 = 0; int j = 0, i = 3;
                AcadDimRotated oAcadDimRotated = null;
                try
                {
                    List<double> BeamStirrRange = new List<double>();
                    // Zone bounds are in millimetres: start zone 0 to the shear design's
                    // SResultAt, end zone its EResultAt to the beam length converted from metres.
                    // Each is divided by 1000 and scaled by SF before use.
                    BuildingDBase.BeamShearDesignResultsRow drShear = drFinal.BeamMemberRow.GetBeamShearDesignResultsRows()[0];
                    BeamStirrRange.Add(0); BeamStirrRange.Add(drShear.SResultAt); BeamStirrRange.Add(drShear.EResultAt); BeamStirrRange.Add(drFinal.BeamMemberRow.BEAMRow.L * 1000);
                    try
                    {
                        string[] strSplit = null;
                        Dim21 = BeamStirrRange[0] / 1000.0 * SF;
                        Dim2 = BeamStirrRange[1] / 1000.0 * SF;
                        // Splitting on "#" and "@" with empty parts dropped turns a text like
                        // "2#10@150" into "2", "10", "150"; the third part is the spacing in
                        // millimetres.
                        strSplit = drFinal.SR.Split(new string[] { "#", "@" }, StringSplitOptions.RemoveEmptyEntries);
                        StirrupSep = Convert.ToDouble(strSplit[2]) / 1000.0 * SF;
                        // The count is the rounded number of spacings plus one stirrup at the zone
                        // start. Example: zone 0 to 1000 mm, spacing 150 mm, SF 1 gives
                        // round(6.67) + 1 = 8 stirrups at 0, 0.15 … 1.05, so rr ends at 1.05.
                        i = (int)Math.Round((Dim2 - Dim21) / StirrupSep, 0) + 1;

                        for (j = 0; j < i; j++)
                        {
                            rr = Dim21 + j * StirrupSep;

                            tempPt[1] = UCS[1] + CoverMain + StirrupBarDia / 2;
                            tempPt[0] = UCS[0] + rr;
                            tempPt[2] = UCS[2];
                            AcadBlockReference oAcadBlockReference = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(tempPt, BlockName, 1, 1, 1, 0);
                        }


                        // This dimension runs from the zone start to the last drawn stirrup rr,
                        // not to the zone end, and shows the stirrup text unchanged.
                        double[] p1 = { UCS[0] + Dim21, UCS[1] + CoverMain + StirrupBarDia / 2, UCS[2] };
                        double[] p2 = { UCS[0] + rr, UCS[1] + CoverMain + StirrupBarDia / 2, UCS[2] };
                        double[] p3 = { UCS[0] + Dim21, UCS[1] - drFinal.BeamMemberRow.BEAMRow.B * SF / 2, UCS[2] };
                        oAcadDimRotated = Program.objACAD.ActiveDocument.ModelSpace.AddDimRotated(p1, p2, p3, 0);
                        DimensionFormat(oAcadDimRotated, SF);
                        oAcadDimRotated.TextOverride = drFinal.SR;
                        oAcadDimRotated.TextHeight = 0.025 * SF;
                        oAcadDimRotated.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acWhite;

                        // The end zone reuses the same text and spacing, measured from the shear
                        // design's EResultAt to the beam end.
                        Dim21 = BeamStirrRange[BeamStirrRange.Count - 2] / 1000.0 * SF;
                        Dim2 = BeamStirrRange[BeamStirrRange.Count - 1] / 1000.0 * SF;
                        strSplit = drFinal.SR.Split(new string[] { "#", "@" }, StringSplitOptions.RemoveEmptyEntries);
                        StirrupSep = Convert.ToDouble(strSplit[2]) / 1000.0 * SF;
                        i = (int)Math.Round((Dim2 - Dim21) / StirrupSep, 0) + 1;

                        // Stirrups are laid from the beam end inward: j = i-1 gives the beam end
                        // and j = 0 gives the end less (i-1) spacings, which is the value Dim31
                        // keeps after the loop.
                        for (j = i - 1; j >= 0; j--)
                        {
                            Dim31 = BeamStirrRange[BeamStirrRange.Count - 1] / 1000.0 * SF - (i - 1 - j) * StirrupSep;

                            tempPt[1] = UCS[1] + CoverMain + StirrupBarDia / 2;
                            tempPt[0] = UCS[0] + Dim31;
                            tempPt[2] = UCS[2];
                            AcadBlockReference oAcadBlockReference = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(tempPt, BlockName, 1, 1, 1, 0);
                        }

                        // Unlike the start zone, this dimension spans the zone bounds Dim21 to
                        // Dim2 rather than the drawn stirrups.
                        double[] p41 = { UCS[0] + Dim21, UCS[1] + CoverMain + StirrupBarDia / 2, UCS[2] };
                        double[] p42 = { UCS[0] + Dim2, UCS[1] + CoverMain + StirrupBarDia / 2, UCS[2] };
                        double[] p43 = { UCS[0] + Dim21, UCS[1] - drFinal.BeamMemberRow.BEAMRow.B * SF / 2, UCS[2] };

                        oAcadDimRotated = Program.objACAD.ActiveDocument.ModelSpace.AddDimRotated(p41, p42, p43, 0);
                        DimensionFormat(oAcadDimRotated, SF);
                        oAcadDimRotated.TextOverride = drFinal.SR;
                        oAcadDimRotated.TextHeight = 0.025 * SF;
                        oAcadDimRotated.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acWhite;

                        // The effective depth is turned into millimetres for the spacing rule, and
                        // the rule's millimetre result is scaled back to drawing units.
                        StirrupSep = MinimumStirrupDiaAndSpacing((Height - CoverMain - 0.5 * MainBarDia) / SF * 1000) / 1000 * SF;
                        // The gap from rr to Dim31 is cut into i equal parts of Dim1, and only the
                        // i-1 interior points get stirrups because both ends already have one.
                        // Example: gap 1.0 and rule spacing 0.225 give i = round(4.44) + 1 = 5 and
                        // Dim1 = 0.2, so stirrups go at rr+0.2 … rr+0.8.
                        i = (int)Math.Round((Dim31 - rr) / StirrupSep, 0) + 1;
                        double Dim1 = Math.Round((Dim31 - rr) / i, 3);

                        for (j = 1; j < i; j++)
                        {
                            tempPt[0] = UCS[0] + rr + j * Dim1;
                            tempPt[1] = UCS[1] + CoverMain + StirrupBarDia / 2;
                            tempPt[2] = UCS[2];

                            AcadBlockReference oAcadBlockReference = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(tempPt, BlockName, 1, 1, 1, 0);
                        }

                        double[] p51 = { UCS[0] + rr, UCS[1] + CoverMain + StirrupBarDia / 2, UCS[2] };
                        double[] p52 = { UCS[0] + Dim31, UCS[1] + CoverMain + StirrupBarDia / 2, UCS[2] };
                        double[] p53 = { UCS[0] + rr, UCS[1] - drFinal.BeamMemberRow.BEAMRow.B * SF / 2, UCS[2] };

                        oAcadDimRotated = Program.objACAD.ActiveDocument.ModelSpace.AddDimRotated(p51, p52, p53, 0);
                        DimensionFormat(oAcadDimRotated, SF);
                        // The label shows the drawn spacing followed by the computed one in
                        // brackets, both in millimetres, for example "2#10@250(300)".
                        oAcadDimRotated.TextOverride = strSplit[0] + "#" + strSplit[1] + "@" + (Dim1 / SF * 1000).ToString() + "(" + (StirrupSep / SF * 1000).ToString() + ")";
                        oAcadDimRotated.TextHeight = 0.025 * SF;
                        oAcadDimRotated.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acWhite;
                    }
                    catch
                    {
                        // Any failure in the zone drawing ends here, such as stirrup text with
                        // fewer than three parts or a spacing that is not a number. The result is
                        // one dimension over the stored beam length labelled "Shear Failed!";
                        // stirrups already inserted stay in the drawing.
                        double[] p1 = { UCS[0] + BeamStirrRange[0] / 1000.0 * SF, UCS[1] + CoverMain + StirrupBarDia / 2, UCS[2] };
                        double[] p2 = { UCS[0] + BeamStirrRange[BeamStirrRange.Count - 1] / 1000.0 * SF, UCS[1] + CoverMain + StirrupBarDia / 2, UCS[2] };
                        double[] p3 = { UCS[0] + BeamStirrRange[0] / 1000.0 * SF, UCS[1] - drFinal.BeamMemberRow.BEAMRow.B * SF / 2, UCS[2] };
                        oAcadDimRotated = Program.objACAD.ActiveDocument.ModelSpace.AddDimRotated(p1, p2, p3, 0);
                        DimensionFormat(oAcadDimRotated, SF);
                        oAcadDimRotated.TextOverride = "Shear Failed!";
                        oAcadDimRotated.TextHeight = 0.025 * SF;
                        oAcadDimRotated.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acWhite;
                    }
                }
                catch
                {
                    // Reached when the shear results cannot be read, for example when there is no
                    // shear design row, or when the inner failure path itself throws. This
                    // dimension uses the BeamLength argument instead of the stored length.
                    double[] p1 = { UCS[0] + 0, UCS[1] + CoverMain + StirrupBarDia / 2, UCS[2] };
                    double[] p2 = { UCS[0] + BeamLength, UCS[1] + CoverMain + StirrupBarDia / 2, UCS[2] };
                    double[] p3 = { UCS[0] + 0, UCS[1] - drFinal.BeamMemberRow.BEAMRow.B * SF / 2, UCS[2] };
                    oAcadDimRotated = Program.objACAD.ActiveDocument.ModelSpace.AddDimRotated(p1, p2, p3, 0);
                    DimensionFormat(oAcadDimRotated, SF);
                    oAcadDimRotated.TextOverride = "Beam Failed!";
                    oAcadDimRotated.TextHeight = 0.025 * SF;
                    oAcadDimRotated.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acWhite;
                }
            }
        }

        /// <summary>
        /// Returns 0.75 of the effective depth, both in millimetres, but no more than 300. For
        /// example, an effective depth of 300 gives 225, and one of 500 gives 300.
        /// </summary>
        public static double MinimumStirrupDiaAndSpacing(double effDepth)
        {
            double Dim1 = 0.75 * effDepth, RetVal = 0;

            if (Dim1 > 300)
            {
                Dim1 = 300;
            }

            RetVal = Dim1;

            return RetVal;
        }

        /// <summary>
        /// Builds a tie from the first four vertices of the section. It offsets the outline by
        /// (Cover + 0.5) bar diameters and rounds each of those four offset corners with a quarter
        /// arc of that same radius. It then repeats the first corner's arc so the loop overlaps,
        /// and bends a hook with an anchor leg of AnchorL bar diameters at each end. Any exception
        /// is swallowed, leaving whatever entities were already added.
        /// </summary>
        public static void DrawTiesToPolygonalColumns3DMade2D(AcadLWPolyline PL, double BarDia, double AnchorL, double hookAngle)
        {
            try
            {
                // SegAngl is the arc step in degrees and sets how many straight segments
                // approximate each bend.
                DBOptions.GeneralRow drGeneral = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];

                double[] InsertPoint = null;
                AcadLWPolyline[] oAcadLWPolyline = null;
                List<double> valList = new List<double>();
                double[] NewPoint = new double[2]; double[] P = new double[2]; double[] P1 = new double[2];

                double Offsetdist = 0, offsetX = 0, offsetY = 0, ab = 0, theta1888 = drGeneral.SegAngl;
                int noSeg = 0, segNos = 0, i = 0;
                // Cover is counted in bar diameters, so the offset and every arc radius are 4.5 ×
                // BarDia.
                double Cover = 4;

                // PL is replaced through ref before offsetting, so which vertices count as the
                // first four, and where the arcs start, follow that reordering.
                RedrawLWPolylineFromMaxPtCounterClockWise2D(PL, ref PL);

                // Only the first curve returned by Offset is used; its vertices become the arc
                // centres.
                object[] obj = (object[])PL.Offset(-(Cover + 0.5) * BarDia);
                AcadLWPolyline oAcadLWPolyline1 = (AcadLWPolyline)obj[0];
                double[] val11 = (double[])oAcadLWPolyline1.Coordinates;

                List<double> al = new List<double>();

                Offsetdist = (Cover + 0.5) * BarDia;
                // Example: SegAngl 15 gives 6 steps, so each corner gets 7 points across its 90°
                // sweep.
                int tempSegNos = Convert.ToInt32(90 / theta1888);

                // Corner i sweeps from i·90° to i·90° + 90°, so the four arcs turn a full circle
                // in order. An offset curve with fewer than four vertices throws on the index
                // here, and the catch ends the method.
                for (i = 0; i <= 3; i++)
                {
                    for (int j = 0; j <= tempSegNos; j++)
                    {
                        ab = (j * theta1888 + i * 90) / 180 * Math.PI;

                        offsetX = Offsetdist * Math.Cos(ab);
                        offsetY = Offsetdist * Math.Sin(ab);
                        al.Add(Math.Round(val11[2 * i] + offsetX, 6));
                        al.Add(Math.Round(val11[2 * i + 1] + offsetY, 6));
                    }

                    if (i == 0)
                    {
                        // noSeg records how many points the first corner's arc has, so exactly
                        // that arc can be repeated at the end.
                        noSeg = al.Count / 2;
                    }
                }

                AcadLWPolyline newPL = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(al.ToArray());

                double[] val1 = (double[])newPL.Coordinates;
                int newPLNoSeg = val1.Length / 2, j1 = 0;

                // newPLNoSeg stays at the original count, so index newPLNoSeg + j1/2 appends each
                // repeated point in order after the last vertex.
                for (j1 = 0; j1 <= (noSeg - 1) * 2; j1 = j1 + 2)
                {
                    NewPoint[0] = val1[j1];
                    NewPoint[1] = val1[j1 + 1];
                    newPL.AddVertex(newPLNoSeg + j1 / 2, NewPoint);
                }

                //Creating hook
                segNos = Convert.ToInt32((hookAngle - 90) / theta1888);
                // segNos is the number of arc steps past 90°. With SegAngl 15, a 135° hook gives
                // 3, a 180° hook gives 6, and a 90° hook gives 0 with no extra bend.
                double theta1 = theta1888 / 180 * Math.PI;

                // val1 is re-read after the repeat, so its last point is the repeated first arc's
                // 90° point and its first point is that arc's 0° point; the two hooks start from
                // these.
                val1 = (double[])newPL.Coordinates;
                P[0] = val1[val1.Length - 2];
                P[1] = val1[val1.Length - 1];
                 
                // Each point continues the circle of radius Offsetdist about P less (0,
                // Offsetdist), moving from 90° on to 90° + i·SegAngl.
                for (i = 1; i <= segNos; i++)
                {
                    offsetX = Offsetdist * Math.Sin(i * theta1);
                    offsetY = Offsetdist - Offsetdist * Math.Cos(i * theta1);

                    NewPoint[0] = P[0] - offsetX;
                    NewPoint[1] = P[1] - offsetY;

                    int vertexIndex = ((double[])newPL.Coordinates).Length / 2;

                    newPL.AddVertex(vertexIndex, NewPoint);
                    newPL.Update();
                }

                // The anchor leg, of length BarDia·AnchorL, leaves the last hook point along the
                // arc's tangent; for a 90° hook that is straight in −x.
                if (hookAngle == 90)
                {
                    NewPoint[0] = P[0] - BarDia * AnchorL;
                    NewPoint[1] = P[1];
                    newPL.AddVertex(((double[])newPL.Coordinates).Length / 2, NewPoint);
                }
                else
                {
                    // After the loop i is segNos + 1, so (i−1)·theta1 is the bend past 90°, and
                    // the leg runs along −(cos, sin) of that angle, tangent to the arc end.
                    NewPoint[0] = P[0] - (offsetX + BarDia * AnchorL * Math.Cos((i - 1) * theta1));
                    NewPoint[1] = P[1] - (offsetY + BarDia * AnchorL * Math.Sin((i - 1) * theta1));
                    newPL.AddVertex(((double[])newPL.Coordinates).Length / 2, NewPoint);
                }

                // The start hook bends the other way, clockwise below 0° about the same centre.
                // Each point is inserted at index 0, so the polyline reads from the hook tip.
                P[0] = val1[0];
                P[1] = val1[1];

                for (i = 1; i <= segNos; i++)
                {
                    offsetX = Offsetdist - Offsetdist * Math.Cos(i * theta1);
                    offsetY = Offsetdist * Math.Sin(i * theta1);

                    NewPoint[0] = P[0] - offsetX;
                    NewPoint[1] = P[1] - offsetY;
                    newPL.AddVertex(0, NewPoint);
                }

                // When SegAngl divides the bend exactly, a 135° hook's leg runs along −(cos 45°,
                // sin 45°) and a 180° hook's along −x. Any other hook runs straight down from P,
                // and each direction matches the clockwise tangent at the arc end.
                if (hookAngle == 135)
                {
                    NewPoint[0] = P[0] - (offsetX + BarDia * AnchorL * Math.Cos((i - 1) * theta1));
                    NewPoint[1] = P[1] - (offsetY + BarDia * AnchorL * Math.Sin((i - 1) * theta1));
                    newPL.Update();
                }
                else if (hookAngle == 180)
                {
                    NewPoint[0] = P[0] - (offsetX + BarDia * AnchorL * Math.Cos((i - 1) * theta1 - Math.PI / 2));
                    NewPoint[1] = P[1] - (offsetY + BarDia * AnchorL * Math.Sin((i - 1) * theta1 - Math.PI / 2));
                }
                else
                {
                    NewPoint[0] = P[0];
                    NewPoint[1] = P[1] - BarDia * AnchorL;
                }

                newPL.AddVertex(0, NewPoint);

                // A constant width equal to the bar diameter draws the polyline as a bar of true
                // thickness.
                newPL.ConstantWidth = BarDia;

                // The offset helper is removed only here, after the tie is complete; the section
                // polyline itself is kept.
                oAcadLWPolyline1.Delete();
            }
            catch { }
        }

        /// <summary>
        /// Uses the same tie geometry as the overload above, with three differences. The offset
        /// helper is deleted as soon as its vertices are read, and the polyline held in PL after
        /// reordering is deleted at the end. An exception is also logged through
        /// ErrorSystem.TraceService instead of being silently swallowed.
        /// </summary>
        public static void DrawTiesToPolygonalColumns3DMade2D(AcadLWPolyline PL, double BarDia, double AnchorL, double hookAngle, ReportMode reportmode)
        {
            try
            {
                DBOptions.GeneralRow drGeneral = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];

                double[] InsertPoint = null;
                AcadLWPolyline[] oAcadLWPolyline = null;
                List<double> valList = new List<double>();
                double[] NewPoint = new double[2]; double[] P = new double[2]; double[] P1 = new double[2];

                double Offsetdist = 0, offsetX = 0, offsetY = 0, ab = 0, theta1888 = drGeneral.SegAngl;
                int noSeg = 0, segNos = 0, i = 0;
                double Cover = 4;

                RedrawLWPolylineFromMaxPtCounterClockWise2D(PL, ref PL);

                object[] obj = (object[])PL.Offset(-(Cover + 0.5) * BarDia);
                AcadLWPolyline oAcadLWPolyline1 = (AcadLWPolyline)obj[0];
                double[] val11 = (double[])oAcadLWPolyline1.Coordinates;

                List<double> al = new List<double>();

                Offsetdist = (Cover + 0.5) * BarDia;
                int tempSegNos = Convert.ToInt32(90 / theta1888);

                // Deleting this early works because only the coordinate array val11 read from it
                // is used afterwards.
                oAcadLWPolyline1.Delete();

                for (i = 0; i <= 3; i++)
                {
                    for (int j = 0; j <= tempSegNos; j++)
                    {
                        ab = (j * theta1888 + i * 90) / 180 * Math.PI;

                        offsetX = Offsetdist * Math.Cos(ab);
                        offsetY = Offsetdist * Math.Sin(ab);
                        al.Add(Math.Round(val11[2 * i] + offsetX, 6));
                        al.Add(Math.Round(val11[2 * i + 1] + offsetY, 6));
                    }

                    if (i == 0)
                    {
                        noSeg = al.Count / 2;
                    }
                }

                AcadLWPolyline newPL = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(al.ToArray());

                double[] val1 = (double[])newPL.Coordinates;
                int newPLNoSeg = val1.Length / 2, j1 = 0;

                for (j1 = 0; j1 <= (noSeg - 1) * 2; j1 = j1 + 2)
                {
                    NewPoint[0] = val1[j1];
                    NewPoint[1] = val1[j1 + 1];
                    newPL.AddVertex(newPLNoSeg + j1 / 2, NewPoint);
                }

                //Creating hook
                segNos = Convert.ToInt32((hookAngle - 90) / theta1888);
                double theta1 = theta1888 / 180 * Math.PI;

                val1 = (double[])newPL.Coordinates;
                P[0] = val1[val1.Length - 2];
                P[1] = val1[val1.Length - 1];

                for (i = 1; i <= segNos; i++)
                {
                    offsetX = Offsetdist * Math.Sin(i * theta1);
                    offsetY = Offsetdist - Offsetdist * Math.Cos(i * theta1);

                    NewPoint[0] = P[0] - offsetX;
                    NewPoint[1] = P[1] - offsetY;

                    int vertexIndex = ((double[])newPL.Coordinates).Length / 2;

                    newPL.AddVertex(vertexIndex, NewPoint);
                    newPL.Update();
                }

                if (hookAngle == 90)
                {
                    NewPoint[0] = P[0] - BarDia * AnchorL;
                    NewPoint[1] = P[1];
                    newPL.AddVertex(((double[])newPL.Coordinates).Length / 2, NewPoint);
                }
                else
                {
                    NewPoint[0] = P[0] - (offsetX + BarDia * AnchorL * Math.Cos((i - 1) * theta1));
                    NewPoint[1] = P[1] - (offsetY + BarDia * AnchorL * Math.Sin((i - 1) * theta1));
                    newPL.AddVertex(((double[])newPL.Coordinates).Length / 2, NewPoint);
                }

                P[0] = val1[0];
                P[1] = val1[1];

                for (i = 1; i <= segNos; i++)
                {
                    offsetX = Offsetdist - Offsetdist * Math.Cos(i * theta1);
                    offsetY = Offsetdist * Math.Sin(i * theta1);

                    NewPoint[0] = P[0] - offsetX;
                    NewPoint[1] = P[1] - offsetY;
                    newPL.AddVertex(0, NewPoint);
                }

                if (hookAngle == 135)
                {
                    NewPoint[0] = P[0] - (offsetX + BarDia * AnchorL * Math.Cos((i - 1) * theta1));
                    NewPoint[1] = P[1] - (offsetY + BarDia * AnchorL * Math.Sin((i - 1) * theta1));
                    newPL.Update();
                }
                else if (hookAngle == 180)
                {
                    NewPoint[0] = P[0] - (offsetX + BarDia * AnchorL * Math.Cos((i - 1) * theta1 - Math.PI / 2));
                    NewPoint[1] = P[1] - (offsetY + BarDia * AnchorL * Math.Sin((i - 1) * theta1 - Math.PI / 2));
                }
                else
                {
                    NewPoint[0] = P[0];
                    NewPoint[1] = P[1] - BarDia * AnchorL;
                }

                newPL.AddVertex(0, NewPoint);

                newPL.ConstantWidth = BarDia;

                // This removes whatever polyline PL refers to after the reorder call, so the
                // section outline is consumed by drawing its tie.
                PL.Delete();
            }
            catch (Exception ex)
            {
                // The log line records the exception message, the method name found by reflection
                // and the current time; the exception is not rethrown.
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now + "");
            }
        }
    }
}
