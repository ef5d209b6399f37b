/*
 * Builds a 3D roof solid in AutoCAD for one roof valley row from its outline and the ridge and
 * slope lines stored for that outline, and writes the total face area and solid volume back to the
 * row. ThreeDRoof draws ridge lines at their heights and slope lines at eave level, then snaps
 * each slope's end onto a ridge point. It explodes the outline into eave segments, builds red
 * regions for the roof faces, extrudes each one along a vertical line and unions the solids,
 * deleting its helper geometry at the end or on failure. EnableLayers and Disable3D switch the
 * same name-matched layers on, then call SW_View, or off, then call Top_View.
 */
namespace MelnoNix
{
    using Autodesk.AutoCAD.Interop;
    using Autodesk.AutoCAD.Interop.Common;
    using static MelnoNix.BuildingDBase;
    using System;
    using System.Collections;
    using System.Data;
    using System.Runtime.CompilerServices;

    public partial class AutoCADUtil
    {
        /// <summary>
        /// Reads drValley.PLINERow and the LINE rows whose SID equals that outline's ID. LF is the
        /// eave elevation, LT is passed to the outline conversion, and T is the length of the
        /// extrusion path. A and V are set only on success. The ridge lines drawn first are never
        /// deleted, and neither are the solids.
        /// </summary>
        public static void ThreeDRoof(ref IAcadApplication objACAD, RoofVallyRow drValley)
        {
            AcadEntity acadEntity = null;
            double[] entity1 = new double[] { 0.0, 0.0, 0.0 };
            double[] entity2 = new double[] { 0.0, 0.0, 0.0 };
            object[] objArray = null;
            object objValue = null;
            AcadLWPolyline pline = null;
            ArrayList list = new ArrayList();
            // Every point comparison below rounds to this many decimals, so near-equal points
            // count as the same point. With 2 decimals, 10.004 and 9.996 both become 10.00 and
            // match.
            int num = (int) ProESTMDI.ME.dsDefaults.Options[0].Decimals;
            double[] numArray3 = null;
            double[] nPoint = null;
            double[] numArray5 = null;
            double[] startPoint = null;
            double[] endPoint = null;
            double[] numArray8 = null;
            ArrayList list2 = new ArrayList();
            ArrayList list3 = new ArrayList();
            double[] array = new double[] { 0.0, 0.0, 0.0 };
            ArrayList list4 = new ArrayList();
            // Holds the largest D4 among the ridge rows. It is used later to place the extrusion
            // path above the whole roof.
            double num3 = 0.0;
            DataRow[] rowArray5 = ProESTMDI.ME.dsbuildingDBase.LINE.Select("Cat='Ridge' and SID='" + drValley.PLINERow.ID + "'", "");
            DataRow[] rowArray = rowArray5;
            for (int rowIndex = 0; rowIndex < rowArray.Length; rowIndex++)
            {
                DataRow row = rowArray[rowIndex];
                entity1[0] = Convert.ToDouble(row["SX"]);
                entity1[1] = Convert.ToDouble(row["SY"]);
                // A ridge sits D4 above the eave. For example, LF 3.0 and D4 2.5 put the ridge at
                // Z 5.5.
                entity1[2] = drValley.LF + Convert.ToDouble(row["D4"]);
                if (num3 < Convert.ToDouble(row["D4"]))
                {
                    num3 = Convert.ToDouble(row["D4"]);
                }
                entity2[0] = Convert.ToDouble(row["EX"]);
                entity2[1] = Convert.ToDouble(row["EY"]);
                entity2[2] = drValley.LF + Convert.ToDouble(row["D4"]);
                list.Add(objACAD.ActiveDocument.ModelSpace.AddLine(entity1, entity2));
            }
            // Slope lines are drawn flat at the eave elevation first. The loop below lifts their
            // ends onto the ridges.
            rowArray5 = ProESTMDI.ME.dsbuildingDBase.LINE.Select("Cat='Slope' and SID='" + drValley.PLINERow.ID + "'", "");
            list4.Clear();
            rowArray = rowArray5;
            for (int rowIndex = 0; rowIndex < rowArray.Length; rowIndex++)
            {
                DataRow row = rowArray[rowIndex];
                entity1[0] = Convert.ToDouble(row["SX"]);
                entity1[1] = Convert.ToDouble(row["SY"]);
                entity1[2] = drValley.LF;
                entity2[0] = Convert.ToDouble(row["EX"]);
                entity2[1] = Convert.ToDouble(row["EY"]);
                entity2[2] = drValley.LF;
                list4.Add(objACAD.ActiveDocument.ModelSpace.AddLine(entity1, entity2));
            }
            // Snaps each slope line's end onto a ridge end whose X and Y match after rounding,
            // taking that ridge point's Z. A slope with no matching ridge point keeps its end at
            // LF and stays flat.
            foreach (AcadLine current in list4)
            {
                numArray3 = new double[] { 0.0, 0.0, 0.0 };
                nPoint = new double[] { 0.0, 0.0, 0.0 };
                numArray3 = (double[]) current.StartPoint;
                nPoint = (double[]) current.EndPoint;
                numArray3[2] = drValley.LF;
                foreach (AcadLine line3 in list)
                {
                    endPoint = (double[]) line3.StartPoint;
                    numArray8 = (double[]) line3.EndPoint;
                    // A ridge's end point is checked before its start point. The first ridge that
                    // matches either one wins, and the search stops there.
                    if ((Math.Round(numArray8[0], num) == Math.Round(nPoint[0], num)) && (Math.Round(numArray8[1], num) == Math.Round(nPoint[1], num)))
                    {
                        nPoint[0] = numArray8[0];
                        nPoint[1] = numArray8[1];
                        nPoint[2] = numArray8[2];
                        break;
                    }
                    if ((Math.Round(endPoint[0], num) == Math.Round(nPoint[0], num)) && (Math.Round(endPoint[1], num) == Math.Round(nPoint[1], num)))
                    {
                        nPoint[0] = endPoint[0];
                        nPoint[1] = endPoint[1];
                        nPoint[2] = endPoint[2];
                        break;
                    }
                }
                // The edited point arrays only take effect once they are assigned back to the
                // line.
                current.StartPoint = numArray3;
                current.EndPoint = nPoint;
            }
            PLINERow plineRow = drValley.PLINERow;
            GetAcadStatus(ref objACAD);
            // The outline is drawn at LF so that its exploded segments share the eave Z used by
            // the slope starts. The XYZ matching below depends on that.
            pline = ConvertPLineRowToAcadLWPolyline(ref objACAD, ref plineRow, drValley.LF, drValley.LT);
            pline.Elevation = drValley.LF;
            // Each exploded segment is cast to AcadLine. A segment of any other type throws, and
            // the outer catch then removes what was made and passes the failure on.
            objValue = pline.Explode();
            objArray = (object[]) objValue;
            // Collects every region built for the roof faces. The extrusion loop consumes it, and
            // the catch block deletes it on failure.
            ArrayList list7 = new ArrayList();
            // Only the work from here on is covered by the cleanup in the catch block.
            try
            {
                ArrayList list5 = new ArrayList();
                ArrayList list6 = new ArrayList();
                // A three-slot boundary array that is reused for every AddRegion call. Each face
                // is built from exactly three lines.
                AcadLine[] lines = new AcadLine[] { null, null, null };
                object obj3 = null;
                object[] objArray3 = null;
                foreach (object obj4 in objArray)
                {
                    int num5;
                    int num6;
                    list5 = new ArrayList();
                    list6 = new ArrayList();
                    AcadLine line6 = (AcadLine) obj4;
                    // The segment's ends are rounded and written back so that later comparisons
                    // and the region boundaries use the same rounded coordinates as the slope
                    // lines.
                    getEndPtsLine(line6, out numArray3, out nPoint);
                    numArray3[0] = Math.Round(numArray3[0], num);
                    nPoint[0] = Math.Round(nPoint[0], num);
                    numArray3[1] = Math.Round(numArray3[1], num);
                    nPoint[1] = Math.Round(nPoint[1], num);
                    numArray3[2] = Math.Round(numArray3[2], num);
                    nPoint[2] = Math.Round(nPoint[2], num);
                    line6.StartPoint = numArray3;
                    line6.EndPoint = nPoint;
                    // list5 always starts with the eave segment at index 0. Slope lines added
                    // after it become indexes 1 and 2.
                    list5.Add(line6);
                    // Every slope line is rounded and written back on each pass. Any slope whose
                    // start matches either end of the segment in X, Y and Z is collected in list6.
                    foreach (AcadLine c in list4)
                    {
                        getEndPtsLine(c, out numArray5, out startPoint);
                        numArray5[0] = Math.Round(numArray5[0], num);
                        startPoint[0] = Math.Round(startPoint[0], num);
                        numArray5[1] = Math.Round(numArray5[1], num);
                        startPoint[1] = Math.Round(startPoint[1], num);
                        numArray5[2] = Math.Round(numArray5[2], num);
                        startPoint[2] = Math.Round(startPoint[2], num);
                        c.StartPoint = numArray5;
                        c.EndPoint = startPoint;
                        if (((Math.Round(numArray3[0], num) == Math.Round(numArray5[0], num)) && (Math.Round(numArray3[1], num) == Math.Round(numArray5[1], num)) && (Math.Round(numArray3[2], num) == Math.Round(numArray5[2], num))) || ((Math.Round(nPoint[0], num) == Math.Round(numArray5[0], num)) && (Math.Round(nPoint[1], num) == Math.Round(numArray5[1], num)) && (Math.Round(nPoint[2], num) == Math.Round(numArray5[2], num))))
                        {
                            list6.Add(c);
                        }
                    }
                    // Exactly two slopes touching the segment's ends form the usual face: segment,
                    // slope, slope.
                    if (list6.Count == 2)
                    {
                        list5.AddRange(list6);
                    }
                    else if (list6.Count > 2)
                    {
                        // With more than two candidates, the loop looks for pairs that start at
                        // different points in XY but end at the same Z. Both lines of each such
                        // pair are appended to list5.
                        for (num5 = 0; num5 < (list6.Count - 1); num5++)
                        {
                            AcadLine line7 = null;
                            AcadLine line8 = null;
                            line7 = (AcadLine) list6[num5];
                            numArray3 = (double[]) line7.StartPoint;
                            nPoint = (double[]) line7.EndPoint;
                            for (num6 = num5 + 1; num6 < list6.Count; num6++)
                            {
                                line8 = (AcadLine) list6[num6];
                                endPoint = (double[]) line8.StartPoint;
                                numArray8 = (double[]) line8.EndPoint;
                                if (!((Math.Round(endPoint[0], num) == Math.Round(numArray3[0], num)) && (Math.Round(endPoint[1], num) == Math.Round(numArray3[1], num))) && (Math.Round(nPoint[2], num) == Math.Round(numArray8[2], num)))
                                {
                                    // When list5 already holds a segment and a pair, the old pair
                                    // is removed first. A later matching pair therefore replaces
                                    // the earlier one.
                                    if (list5.Count == 3)
                                    {
                                        list5.RemoveAt(1);
                                        list5.RemoveAt(1);
                                    }
                                    list5.Add(line7);
                                    list5.Add(line8);
                                }
                            }
                        }
                        // No pair passed the test, so the candidates are split by which segment
                        // end they start from. On each side, the slope reaching highest is kept
                        // along with a runner-up.
                        if (list5.Count < 2)
                        {
                            ArrayList list10 = new ArrayList();
                            ArrayList list11 = new ArrayList();
                            AcadLine line9 = null;
                            AcadLine line10 = null;
                            AcadLine line11 = null;
                            AcadLine line12 = null;
                            foreach (AcadLine line13 in list6)
                            {
                                numArray5 = (double[]) line6.StartPoint;
                                startPoint = (double[]) line6.EndPoint;
                                endPoint = (double[]) line13.StartPoint;
                                numArray8 = (double[]) line13.EndPoint;
                                if ((Math.Round(numArray5[0], num) == Math.Round(endPoint[0], num)) && (Math.Round(numArray5[1], num) == Math.Round(endPoint[1], num)))
                                {
                                    if (line9 != null)
                                    {
                                        // array holds the end of the current highest line on the
                                        // start side. For example, ends at Z 4, then 6, then 5
                                        // leave line9 at Z 6 and line10 at Z 5.
                                        if (Math.Round(array[2], num) < Math.Round(numArray8[2], num))
                                        {
                                            line10 = line9;
                                            line9 = line13;
                                            array = (double[]) line13.EndPoint;
                                        }
                                        else if ((line10 == null) || (Math.Round(((double[]) line10.EndPoint)[2], num) < Math.Round(numArray8[2], num)))
                                        {
                                            line10 = line13;
                                        }
                                    }
                                    else
                                    {
                                        line9 = line13;
                                        array = (double[]) line13.EndPoint;
                                    }
                                    list10.Add(line13);
                                }
                                else if ((Math.Round(startPoint[0], num) == Math.Round(endPoint[0], num)) && (Math.Round(startPoint[1], num) == Math.Round(endPoint[1], num)))
                                {
                                    if (line11 != null)
                                    {
                                        // entity2 is reused here to hold the end of the current
                                        // highest line on the end side. It was set when line11 was
                                        // first assigned.
                                        if (Math.Round(entity2[2], num) < Math.Round(numArray8[2], num))
                                        {
                                            line12 = line11;
                                            line11 = line13;
                                            entity2 = (double[]) line13.EndPoint;
                                        }
                                        else if ((line12 == null) || (Math.Round(((double[]) line12.EndPoint)[2], num) < Math.Round(numArray8[2], num)))
                                        {
                                            line12 = line13;
                                        }
                                    }
                                    else
                                    {
                                        line11 = line13;
                                        entity2 = (double[]) line13.EndPoint;
                                    }
                                    list11.Add(line13);
                                }
                            }
                            // The highest slope from each end becomes the pair for the face test
                            // below.
                            if ((list10.Count >= 1) && (list11.Count >= 1))
                            {
                                list5.Add(line9);
                                list5.Add(line11);
                            }
                            try
                            {
                                // Two or more slopes from the same end make an extra triangle: the
                                // segment and the two highest slopes from that end. A failure just
                                // skips this region.
                                if (list10.Count > 1)
                                {
                                    lines[0] = line6;
                                    lines[1] = line9;
                                    lines[2] = line10;
                                    GetAcadStatus(ref objACAD);
                                    obj3 = objACAD.ActiveDocument.ModelSpace.AddRegion(lines);
                                    objArray3 = (object[]) obj3;
                                    acadEntity = (AcadEntity) objArray3[0];
                                    acadEntity.color = ACAD_COLOR.acRed;
                                    list7.Add(acadEntity);
                                }
                            }
                            catch
                            {
                            }
                            try
                            {
                                if (list11.Count > 1)
                                {
                                    lines[0] = line6;
                                    lines[1] = line11;
                                    lines[2] = line12;
                                    GetAcadStatus(ref objACAD);
                                    obj3 = objACAD.ActiveDocument.ModelSpace.AddRegion(lines);
                                    objArray3 = (object[]) obj3;
                                    acadEntity = (AcadEntity) objArray3[0];
                                    acadEntity.color = ACAD_COLOR.acRed;
                                    list7.Add(acadEntity);
                                }
                            }
                            catch
                            {
                            }
                        }
                    }
                    // Builds the face from list5. If list5 holds fewer than three lines, the index
                    // access throws, and the empty catch skips this segment.
                    try
                    {
                        double[] numArray9;
                        double[] numArray10;
                        double[] numArray11;
                        double[] numArray12;
                        getEndPtsLine((AcadLine) list5[1], out numArray9, out numArray10);
                        getEndPtsLine((AcadLine) list5[2], out numArray11, out numArray12);
                        // Both slopes meet at one ridge point, so the segment and the two slopes
                        // already close a triangle. One region is made, and the next segment is
                        // processed.
                        if ((Math.Round(numArray10[0], num) == Math.Round(numArray12[0], num)) && (Math.Round(numArray10[1], num) == Math.Round(numArray12[1], num)) && (Math.Round(numArray10[2], num) == Math.Round(numArray12[2], num)))
                        {
                            try
                            {
                                lines[0] = (AcadLine) list5[0];
                                lines[1] = (AcadLine) list5[1];
                                lines[2] = (AcadLine) list5[2];
                                GetAcadStatus(ref objACAD);
                                obj3 = objACAD.ActiveDocument.ModelSpace.AddRegion(lines);
                                objArray3 = (object[]) obj3;
                                acadEntity = (AcadEntity) objArray3[0];
                                acadEntity.color = ACAD_COLOR.acRed;
                                list7.Add(acadEntity);
                            }
                            catch
                            {
                            }
                            continue;
                        }
                        // The slopes end at different ridge points, so the face is a four-sided
                        // shape. It is split along a diagonal into two triangles. Here list5[1]
                        // starts at the point in numArray3, which is the segment's rounded start
                        // unless the pairing loop replaced it, so the diagonal runs from that
                        // point to the end of list5[2].
                        if ((Math.Round(numArray3[0], num) == Math.Round(numArray9[0], num)) && (Math.Round(numArray3[1], num) == Math.Round(numArray9[1], num)) && (Math.Round(numArray3[2], num) == Math.Round(numArray9[2], num)))
                        {
                            lines[0] = (AcadLine) list5[0];
                            lines[1] = (AcadLine) list5[2];
                            GetAcadStatus(ref objACAD);
                            lines[2] = objACAD.ActiveDocument.ModelSpace.AddLine(numArray3, numArray12);
                            GetAcadStatus(ref objACAD);
                            obj3 = objACAD.ActiveDocument.ModelSpace.AddRegion(lines);
                            objArray3 = (object[]) obj3;
                            acadEntity = (AcadEntity) objArray3[0];
                            acadEntity.color = ACAD_COLOR.acRed;
                            list7.Add(acadEntity);
                            GetAcadStatus(ref objACAD);
                            // The second triangle reuses the diagonal still in lines[2]. It is
                            // closed by a new line between the two slope tops and by list5[1].
                            lines[0] = objACAD.ActiveDocument.ModelSpace.AddLine(numArray10, numArray12);
                            lines[1] = (AcadLine) list5[1];
                            GetAcadStatus(ref objACAD);
                            obj3 = objACAD.ActiveDocument.ModelSpace.AddRegion(lines);
                            objArray3 = (object[]) obj3;
                            acadEntity = (AcadEntity) objArray3[0];
                            acadEntity.color = ACAD_COLOR.acRed;
                            list7.Add(acadEntity);
                            // Only the two helper lines made for this face are deleted. The
                            // segment and slopes are deleted at the end, and the regions are kept
                            // for extrusion.
                            lines[0].Delete();
                            lines[2].Delete();
                            continue;
                        }
                        // Mirror case: list5[1] does not start at that point, so the diagonal runs
                        // to the end of list5[1] instead. The second triangle is then made with
                        // list5[2].
                        lines[0] = (AcadLine) list5[0];
                        lines[1] = (AcadLine) list5[1];
                        GetAcadStatus(ref objACAD);
                        lines[2] = objACAD.ActiveDocument.ModelSpace.AddLine(numArray3, numArray10);
                        GetAcadStatus(ref objACAD);
                        obj3 = objACAD.ActiveDocument.ModelSpace.AddRegion(lines);
                        objArray3 = (object[]) obj3;
                        acadEntity = (AcadEntity) objArray3[0];
                        acadEntity.color = ACAD_COLOR.acRed;
                        list7.Add(acadEntity);
                        GetAcadStatus(ref objACAD);
                        lines[0] = objACAD.ActiveDocument.ModelSpace.AddLine(numArray10, numArray12);
                        lines[1] = (AcadLine) list5[2];
                        GetAcadStatus(ref objACAD);
                        obj3 = objACAD.ActiveDocument.ModelSpace.AddRegion(lines);
                        objArray3 = (object[]) obj3;
                        acadEntity = (AcadEntity) objArray3[0];
                        acadEntity.color = ACAD_COLOR.acRed;
                        list7.Add(acadEntity);
                        lines[0].Delete();
                        lines[2].Delete();
                    }
                    catch
                    {
                    }
                }
                double num7 = 0.0;
                double num8 = 0.0;
                AcadLine line14 = null;
                Acad3DSolid solid = null;
                Acad3DSolid solid2 = null;
                // The path's base takes the X and Y in numArray3 from the last segment processed.
                // Its Z is lifted by the highest ridge rise plus 5, and the path runs straight up
                // by T. For example, Z 3 with num3 2.5 starts at 10.5 and ends at 10.5 + T.
                numArray3[2] = (numArray3[2] + num3) + 5.0;
                nPoint[0] = numArray3[0];
                nPoint[1] = numArray3[1];
                nPoint[2] = numArray3[2] + drValley.T;
                GetAcadStatus(ref objACAD);
                line14 = objACAD.ActiveDocument.ModelSpace.AddLine(numArray3, nPoint);
                // Each region's area is added before its extrusion is attempted, so A still counts
                // a region whose solid fails.
                foreach (AcadRegion region in list7)
                {
                    GC.Collect();
                    try
                    {
                        num7 += region.Area;
                        GetAcadStatus(ref objACAD);
                        solid = objACAD.ActiveDocument.ModelSpace.AddExtrudedSolidAlongPath(region, line14);
                        solid.color = ACAD_COLOR.acRed;
                        num8 += solid.Volume;
                        // The first solid becomes the union base, and each later solid is merged
                        // into it. If a union fails, the base is dropped and the next solid starts
                        // a new one. V still sums every solid's own volume.
                        if (solid2 != null)
                        {
                            try
                            {
                                GetAcadStatus(ref objACAD);
                                solid2.Boolean(AcBooleanType.acUnion, solid);
                            }
                            catch
                            {
                                solid2 = null;
                            }
                        }
                        else
                        {
                            solid2 = solid;
                        }
                    }
                    catch
                    {
                    }
                    // The region is deleted whether or not its extrusion succeeded.
                    region.Delete();
                }
                // V is the sum of the separate solid volumes, and A is the sum of the region
                // areas. Both are set only after every region has been handled.
                drValley.V = num8;
                drValley.A = num7;
                line14.Delete();
                foreach (AcadLine line15 in list2)
                {
                    line15.Delete();
                }
                // Removes the slope lines, the exploded outline segments and the outline itself.
                // The ridge lines and the solids stay in the drawing.
                foreach (AcadLine line16 in list4)
                {
                    line16.Delete();
                }
                foreach (AcadLine line17 in objArray)
                {
                    line17.Delete();
                }
                pline.Delete();
            }
            catch (Exception)
            {
                // The faces, slope lines, outline pieces and outline made so far are removed, A
                // and V are left as they were, and the failure goes on to the caller.
                foreach (AcadEntity region in list7)
                {
                    region.Delete();
                }
                foreach (AcadLine line16 in list4)
                {
                    line16.Delete();
                }
                foreach (AcadEntity segment in objArray)
                {
                    segment.Delete();
                }
                pline.Delete();
                throw;
            }
        }

        /// <summary>
        /// Switches on every layer whose name contains any of the three tags, then changes the view
        /// with SW_View. Failures go to the caller.
        /// </summary>
        public static void EnableLayers(ref IAcadApplication objACAD)
        {
            string[] strArray = new string[] { "AEC_Plinth", "AEC_3D", "AEC_G" };
            try
            {
                // With a null application nothing happens, including the view change.
                if (objACAD != null)
                {
                    GetAcadStatus(ref objACAD);
                    foreach (AcadLayer current in objACAD.ActiveDocument.Layers)
                    {
                        foreach (string str in strArray)
                        {
                            // Matching is a case-sensitive substring test, so any layer name
                            // containing a tag counts. Each matching layer is switched on.
                            if (current.Name.Contains(str))
                            {
                                current.LayerOn = true;
                            }
                        }
                    }
                    SW_View(ref objACAD);
                }
            }
            catch (Exception exception)
            {
                throw exception;
            }
        }

        /// <summary>
        /// Reverses EnableLayers: switches off the same tagged layers, then calls Top_View. Any
        /// failure, including a null application, is swallowed, so the caller cannot tell whether
        /// anything changed.
        /// </summary>
        public static void Disable3D(ref IAcadApplication objACAD)
        {
            string[] strArray = new string[] { "AEC_Plinth", "AEC_3D", "AEC_G" };
            try
            {
                GetAcadStatus(ref objACAD);
                foreach (AcadLayer current in objACAD.ActiveDocument.Layers)
                {
                    foreach (string str in strArray)
                    {
                        if (current.Name.Contains(str))
                        {
                            current.LayerOn = false;
                        }
                    }
                }
                // Runs only if every layer was processed without an exception.
                Top_View(ref objACAD);
            }
            catch
            {
            }
        }
    }
}
