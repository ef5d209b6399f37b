/*
 * Turns the reference lines and column polylines inside a picked window of the active AutoCAD
 * drawing into named grid lines, column records and beams. The main method selects lines on
 * AEC_RefLines and lightweight polylines on AEC_Column. It names each line as a row or a column
 * and writes the name into XData, a text label and an RfLines row. It then tags columns with the
 * names of the lines crossing them. Finally it sweeps a band as wide as the largest column along
 * each line to find the columns that the line joins. AcadPLLengthBreadth and GetColumnDimensions
 * supply column sizes, and AddBlockToBeam places a block on each BEAM row of the shared dataset.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Data;
using System.Management;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using static MelnoNix.BuildingDBase;
using TerrainLib;
using System.Security.AccessControl;

namespace MelnoNix
{
    /// <summary>
    /// Common definition and methods to AutoCAD
    /// </summary>
    public partial class AutoCADUtil
    {
        #region Floor Plan Level Methods

        #region detect and Draw 3dpoly line,Blocks For Structure

        /// <summary>
        /// Picks the up_ reference lines_ AN d_ draw beams_ columns_ walls.
        /// </summary>
        /// <param name="objACAD">The obj ACAD.</param>
        /// <param name="CurrentFloor">The current floor.</param>
        /// <param name="TopLeftPoint">The top left point.</param>
        /// <param name="BottomRightPoint">The bottom right point.</param>
        public static void PickUp_ReferenceLines_and_DrawBeams_Walls(ref IAcadApplication objACAD, string CurrentFloor, object TopLeftPoint, object BottomRightPoint)
        {
            // Any failure is rethrown to the caller, and work done before it (layers, XData,
            // dataset rows, text) stays in place because nothing is rolled back.
            try
            {
                object offsetObject = null;
                object offsetObject1 = null;
                int ckunter = 0;
                int ukunter = 0;
                double[] newStartPt = new double[3];
                double[] newEndPt = new double[3];
                double[] orgStartPt = new double[3];
                double[] orgEndPt = new double[3];
                // Ends up holding the largest column dimension found by the loop below and serves
                // as the half-width of the band swept along each reference line; it stays 0 when
                // no column is selected.
                double MinOffset = 0.0;
                double colOffset = 0;
                Int16[] xdataType = new Int16[2];
                object[] xDataValue = new object[2];
                string rName = "";

                AcadSelectionSet acadselset = null;
                AcadSelectionSet acadselset1 = null;
                AcadSelectionSet acadRefSelSet = null;
                AcadSelectionSet acadSelSet = null;
                object[] obj = null;
                object[] obj1 = null;
                AcadLine acadselobj1 = null;
                AcadLine acadselobj2 = null;

                //create new layer
                GetAcadStatus(ref objACAD);
                ManagerLayer(ref objACAD, "IntWallCL", AcColor.acWhite, TopLeftPoint, BottomRightPoint);
                GetAcadStatus(ref objACAD);
                ManagerLayer(ref objACAD, "ExtWallCL", AcColor.acWhite, TopLeftPoint, BottomRightPoint);

                // Filter group code 8 matches the layer name and code 0 the entity type, so this
                // pair selects LINE entities on AEC_RefLines that cross the window.
                xdataType[0] = 8; xDataValue[0] = "AEC_RefLines";
                xdataType[1] = 0; xDataValue[1] = "LINE";


                GetAcadStatus(ref objACAD);
                SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref acadselset, "SELSET1", xdataType, xDataValue, TopLeftPoint, BottomRightPoint, AcSelect.acSelectionSetCrossing);

                // The same two filter codes are reused for lightweight polylines on AEC_Column;
                // this set is the column list for every later pass.
                xdataType[0] = 8; xDataValue[0] = "AEC_Column";
                xdataType[1] = 0; xDataValue[1] = "LWPolyline";

                GetAcadStatus(ref objACAD);
                SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref acadselset1, "SELSET2", xdataType, xDataValue, TopLeftPoint, BottomRightPoint, AcSelect.acSelectionSetCrossing);

                //Deleting Beam Groups Related To Given Area
                DeleteGroups(ref objACAD, TopLeftPoint, BottomRightPoint);

                // Keeps the largest bounding-box side over all columns, e.g. columns of 0.4 by 0.6
                // and 0.5 by 0.5 leave MinOffset at 0.6.
                foreach (AcadLWPolyline acadColObj in acadselset1)
                {
                    GetColumnDimensions(ref objACAD, (AcadEntity)acadColObj, out colOffset);
                    if (MinOffset < colOffset)
                    {
                        MinOffset = colOffset;
                    }
                }
                //act new layer create
                GetAcadStatus(ref objACAD);
                ManagerLayer(ref objACAD, "BeamCL", AcColor.acBlue, TopLeftPoint, BottomRightPoint);
                // Makes the first layer of the document's layer collection active once the BeamCL
                // layer has been set up.
                objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item(0);

                GetAcadStatus(ref objACAD);
                // Fills the shared alRefLInes list from the selected lines; the order it leaves
                // decides which line becomes R01, R02 and so on. htRefLine is cleared so it holds
                // only the names assigned in this pass.
                SortColumnObjects(ref objACAD, ref acadselset, out alRefLInes);
                acadSelSet = null;
                htRefLine.Clear();
                ckunter = 0;
                ukunter = 0;

                // Only the first Options row is read; its TextSize scales the label height below.
                ProESTPlus.PEDefaults.OptionsRow op = (ProESTPlus.PEDefaults.OptionsRow)((DataTable)ProESTMDI.ME.dsDefaults.Options).Rows[0];


                // XData layout written on each reference line: 1001 registers the application name
                // "Ref", 1070 holds the line's number as a 16-bit integer, and the two 1000
                // strings hold its name and its kind, Row or Col. The column pass reads indexes 2
                // and 3 back.
                Int16[] xtype = new Int16[4];
                object[] xValue = new object[4];
                string rRName = "";
                xtype[0] = 1001; xValue[0] = "Ref";
                xtype[2] = 1000; xtype[3] = 1000;
                xtype[1] = 1070;


                //create filter type
                object xstype = xtype;
                //create filter value
                object xsValue = xValue;
                double newAngle = 0;

                //Creating a Dummy RFLINE record
                ProESTMDI.ME.dsbuildingDBase.RfLines.AddRfLinesRow("ALL", "ALL", 0d, "", 0d, 0d, 0d, 0d);

                foreach (AcadLine acadRefLine in alRefLInes)
                {
                    #region Creation of Field and CG line
                    // An angle at or above 2π is brought back by one full turn so the degree tests
                    // below work on the 0–360° range.
                    if (acadRefLine.Angle >= Math.PI * 2)
                    {
                        newAngle = acadRefLine.Angle - Math.PI * 2;
                    }
                    else
                    {
                        newAngle = acadRefLine.Angle;
                    }
                    #region Calculating Angle of Reference Lines for Naming for Beams
                    // A line counts as a row when its angle (0–45° or 315–405°), or its angle less
                    // π (-45–45°), falls within 45° of the X axis, so both directions of a near-horizontal
                    // line count as rows. Every other line is a column. For example, 170° less π
                    // gives -10°, which falls within 45° of the X axis, so that line
                    // is a row.
                    if ((newAngle * 180 / PI >= 0 && newAngle * 180 / PI < 45) || (newAngle * 180 / PI >= 315 && newAngle * 180 / PI < 405) ||
                       ((newAngle - PI) * 180 / PI >= 0 && (newAngle - PI) * 180 / PI < 45) || ((newAngle - PI) * 180 / PI >= -45 && (newAngle - PI) * 180 / PI < 0))
                    {
                        // Rows and columns are counted separately, so the first row and the first
                        // column both get number 1. The custom format prints the letter and then
                        // at least two digits: 3 becomes "R03" and 12 becomes "R12".
                        ckunter++;
                        xValue[1] = (Int16)ckunter;
                        xValue[2] = ckunter.ToString("R#00");
                        rRName = ckunter.ToString("R#00");
                        xValue[3] = "Row";

                        xstype = xtype;
                        xsValue = xValue;

                        acadRefLine.SetXData(xtype, xValue);
                        htRefLine.Add(acadRefLine.Handle, ckunter.ToString("R#00"));
                    }
                    else
                    {
                        // Non-row lines get "C" names, e.g. the fifth one becomes "C05".
                        ukunter++;
                        xValue[1] = (Int16)ukunter;
                        xValue[2] = ukunter.ToString("C#00");
                        rRName = ukunter.ToString("C#00");
                        xValue[3] = "Col";
                        xstype = xtype;
                        xsValue = xValue;

                        acadRefLine.SetXData(xtype, xValue);
                        htRefLine.Add(acadRefLine.Handle, ukunter.ToString("C#00"));
                    }
                    #endregion
                    orgStartPt = (double[])acadRefLine.StartPoint;
                    orgEndPt = (double[])acadRefLine.EndPoint;
                    #region Inserting Reference Line Name
                    AcadText aTextObj1 = null;
                    // The label goes at the end with the larger x + y sum, and the start wins
                    // ties. A line from (0,0) to (10,0) is labelled at (10,0) with its own angle.
                    // The reversed line is labelled at its start, rotated by angle − π, which is π
                    // − π = 0, so both read the same way.
                    if (orgStartPt[0] + orgStartPt[1] >= orgEndPt[0] + orgEndPt[1])
                    {
                        aTextObj1 = (AcadText)objACAD.ActiveDocument.ModelSpace.AddText(
                           rRName, acadRefLine.StartPoint, (10 * op.TextSize));
                        aTextObj1.Rotation = acadRefLine.Angle - Math.PI;
                    }
                    else
                    {
                        aTextObj1 = (AcadText)objACAD.ActiveDocument.ModelSpace.AddText(
                           rRName, acadRefLine.EndPoint, (10 * op.TextSize));
                        aTextObj1.Rotation = acadRefLine.Angle;
                    }
                    #endregion
                    // One RfLines row per named line, holding its name and the plan coordinates of
                    // its start and end.
                    ProESTMDI.ME.dsbuildingDBase.RfLines.AddRfLinesRow(rRName, rRName, 1d, "", ((double[])acadRefLine.StartPoint)[0], ((double[])acadRefLine.StartPoint)[1], ((double[])acadRefLine.EndPoint)[0], ((double[])acadRefLine.EndPoint)[1]);
                    // Layer and colour are set after the text is created, so the label is first
                    // added on whatever layer is active.
                    aTextObj1.Layer = "AEC_RefLines";
                    aTextObj1.color = ACAD_COLOR.acGreen;
                    #endregion
                }

                string colNoString = "";
                double colLength = 0;
                double colBreadth = 0;
                string Coords = "";
                string Bulg = "";

                object[] xDataValue1 = new object[2];
                xDataValue1[0] = "Col";
                object xtype1 = xtype;
                object xsValue1 = xDataValue1;

                Int16[] xdataType1 = new Int16[2];
                object[] xHandles1 = new object[2];

                xdataType1[0] = 1001;
                xHandles1[0] = "Line";

                object x1 = xdataType1;
                object y1 = xHandles1;
                // Second pass over the columns: each one is named after the reference lines that
                // cross its outline.
                foreach (AcadLWPolyline acadColObj in acadselset1)
                {
                    xDataValue = new object[2];
                    // The filter arrays are rebuilt for each column because the inner loop
                    // overwrites xDataValue with a line's Ref XData.
                    xdataType[0] = 8; xDataValue[0] = "AEC_RefLines";
                    xdataType[1] = 0; xDataValue[1] = "LINE";
                    xtype[1] = 1070;
                    xtype1 = xtype;
                    xsValue1 = xDataValue1;

                    GetAcadStatus(ref objACAD);

                    SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref acadRefSelSet, "SELSETRefName", (AcadEntity)acadColObj, xdataType, xDataValue, AcSelect.acSelectionSetCrossing);
                    rName = "";
                    bool f = false;
                    bool l = false;
                    string rNamerows = "";
                    string rNamecols = "";
                    // Keeps the first Row name and the first Col name it meets, so selection order
                    // decides when several rows or columns cross. The both-found test runs at the
                    // top of an iteration, so the loop stops one line after the second name is
                    // found.
                    foreach (AcadLine acadRefLine in acadRefSelSet)
                    {
                        acadRefLine.GetXData("Ref", out xtype1, out xsValue1);
                        xtype = (Int16[])(xtype1);
                        xDataValue = (object[])(xsValue1);
                        if (l != false && f != false)
                        {
                            break;
                        }
                        else if (xDataValue[3].ToString() == "Row" && f != true)
                        {
                            rNamerows = xDataValue[2].ToString();
                            f = true;
                        }
                        else if (xDataValue[3].ToString() == "Col" && l != true)
                        {
                            rNamecols = xDataValue[2].ToString();
                            l = true;
                        }
                    }
                    // E.g. row R02 and column C03 give "R02C03"; with no crossing column line the
                    // name is just "R02", and it stays empty when no line crosses.
                    rName = rNamerows + rNamecols;

                    // Measures the outline through exploded copies, which that method deletes
                    // again.
                    AcadPLLengthBreadth(acadColObj, out colNoString, out colLength, out colBreadth, out Coords, out Bulg);
                    // A failure while adding this column's dataset row or XData is swallowed, and
                    // the loop moves on to the next column.
                    try
                    {
                        BuildingDBase.PLINERow colRow = ProESTMDI.ME.dsbuildingDBase.PLINE.AddPLINERow("Column",
                            Coords, Bulg, acadColObj.Handle, acadColObj.Area, acadColObj.Length, colLength, colBreadth,
                            "", colNoString, "", 0, "", 0d, 0d, 0d, 0d, 0d, false, false, "G1", rName, true);

                        // Column XData under "Col" holds its grid name, its own handle and the new
                        // PLINE row ID as a 16-bit integer, which links the drawing entity back to
                        // its dataset row.
                        xdataType1 = new Int16[4];
                        xHandles1 = new object[4];

                        xdataType1[0] = 1001;
                        xHandles1[0] = "Col";
                        xdataType1[1] = 1000;
                        xHandles1[1] = rName;
                        xdataType1[2] = 1000;
                        xHandles1[2] = acadColObj.Handle;
                        xdataType1[3] = 1070;
                        xHandles1[3] = (Int16)colRow.ID;


                        acadColObj.SetXData(xdataType1, xHandles1);
                    }
                    catch { }
                }

                foreach (AcadLine acadRefLine in alRefLInes)
                {
                    // Third pass: copies offset by +MinOffset and −MinOffset bound a band around
                    // the line. Only the first object each Offset call returns is used, and both
                    // copies are erased once DynamicPolygon has built the band outline.
                    offsetObject = acadRefLine.Offset(MinOffset);
                    offsetObject1 = acadRefLine.Offset(-MinOffset);
                    obj = (object[])offsetObject;
                    obj1 = (object[])offsetObject1;
                    acadselobj1 = (AcadLine)obj[0];
                    acadselobj2 = (AcadLine)obj1[0];

                    GetAcadStatus(ref objACAD);
                    AcadLWPolyline acadGapPoly1 = DynamicPolygon(ref objACAD, acadselobj1, acadselobj2);

                    acadselobj1.Delete();
                    acadselobj2.Delete();

                    GetAcadStatus(ref objACAD);

                    xdataType[0] = 8;
                    xdataType[1] = 0;

                    // The Ref XData read above took the place of the filter values.
                    xDataValue = new object[2];
                    xDataValue[0] = "AEC_Column";
                    xDataValue[1] = "LWPolyline";

                    GetAcadStatus(ref objACAD);
                    // Window-polygon selection picks only columns lying wholly inside the band.
                    SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref acadSelSet, "SelSetBAND", (AcadEntity)acadGapPoly1, xdataType, xDataValue, AcSelect.acSelectionSetWindowPolygon);

                    // Two or more columns in the band mean the line spans between columns, so
                    // beams are drawn along it. One column leaves the line without beams, and no
                    // column deletes the reference line itself. The band polygon is removed in
                    // every case.
                    if (acadSelSet.Count > 1)
                    {
                        IdentifyColumnIntersectionPts_AndDrawGap3Dpolies_Beams(ref objACAD, acadRefLine, ref acadSelSet, htRefLine);
                        acadGapPoly1.Delete(); // Deleting the Gap Polyline
                    }
                    else if (acadSelSet.Count == 1)
                    {
                        acadGapPoly1.Delete();// Deleting the Gap Polyline
                    }
                    else
                    {
                        acadRefLine.Delete();
                        acadGapPoly1.Delete();// Deleting the Gap Polyline
                    }

                }

                // Groups are built from the window corners stored on Program, not from this
                // method's parameters.
                CreateGroup(ref objACAD, Program.TopLeftPoint, Program.BottomRightPoint);
            }
            catch (Exception err)
            {
                throw err;
            }
        }

        /* to calculate length and breadth for the polyline for annotation assigning */
        public static void AcadPLLengthBreadth(AcadLWPolyline Col, out string strShape, out double Len, out double Bredth, out string Coords, out string Bulg)
        {
            // LWPolyline coordinates are flat x,y pairs, so a four-vertex outline gives 8 values.
            double[] crds = (double[])Col.Coordinates;
            // Explode returns new entities and leaves the outline in place; each piece is deleted
            // after it is measured so nothing extra stays in the drawing.
            object[] Expl_Col = (object[])Col.Explode();
            strShape = "";
            Len = 0;
            Bredth = 0;

            foreach (object explObj in Expl_Col)
            {
                AcadEntity ent = (AcadEntity)explObj;
                if (ent.ObjectName == "AcDbLine")
                {
                    AcadLine acadline = (AcadLine)ent;
                    // Quadrant tests on the segment angle use bounds rounded to 5 decimals. Angles
                    // below π/4, from 7π/4 upward, or between 3π/4 and 5π/4 count as running along
                    // X and feed Len; the other two quarters feed Bredth. Each keeps its longest
                    // segment, so a 600 by 300 axis-aligned rectangle gives Len 600 and Bredth
                    // 300. Exploded pieces other than lines are not measured.
                    if (((acadline.Angle < Math.Round(((Math.PI / 2) - (Math.PI / 4)), 5)) || (acadline.Angle >= Math.Round(((Math.PI * 2) - (Math.PI / 4)), 5))))
                    {
                        if (acadline.Length > Len)
                        {
                            Len = acadline.Length;
                        }

                    }
                    else if (acadline.Angle >= Math.Round(((Math.PI / 2) - (Math.PI / 4)), 5) && acadline.Angle < Math.Round(((Math.PI / 2) + (Math.PI / 4)), 5))
                    {
                        if (acadline.Length > Bredth)
                        {
                            Bredth = acadline.Length;
                        }
                    }
                    else if (acadline.Angle >= Math.Round(((Math.PI / 2) + (Math.PI / 4)), 5) && acadline.Angle < Math.Round(((Math.PI) + (Math.PI / 4)), 5))
                    {
                        if (acadline.Length > Len)
                        {
                            Len = acadline.Length;
                        }
                    }
                    else if (acadline.Angle >= Math.Round(((Math.PI) + (Math.PI / 4)), 5) && acadline.Angle < Math.Round(((Math.PI * 2) - (Math.PI / 4)), 5))
                    {
                        if (acadline.Length > Bredth)
                        {
                            Bredth = acadline.Length;
                        }
                    }

                }
                ent.Delete();
            }

            //to verify whether the shape is triangle and rectangle based on no.of co-ordinates
            switch (crds.Length)
            {
                case 6: //to assume the shape is triangle if it has 06 as no.of co-ordinates
                    strShape = "Triangle";
                    break;
                case 8: //to assume the shape is Rectangle if it has 08 as no.of co-ordinates
                    strShape = "Rectangle";
                    break;
                default:
                    strShape = "Unspecified";
                    break;
            }

            Coords = "";
            Bulg = "";
            int num = 0;
            double bulge = 0;
            bool isCircle = true;
            
            // Coords receives every value followed by ";". Each even index, the start of a vertex,
            // reads that vertex's bulge. For a rectangle with corners (0,0), (600,0), (600,300)
            // and (0,300), Coords is "0;0;600;0;600;300;0;300;" and Bulg is "0;0;0;0;".
            for(int counter1=0; counter1 < crds.Length; counter1++)
                {
               
                Coords = Coords + crds[counter1] + ";";
                if (counter1 % 2 == 0)
                {
                    bulge = Col.GetBulge(num);
                    Bulg = Bulg + bulge + ";";

                    // A bulge of 1 or −1 is a half-circle arc, so the outline counts as a circle
                    // only when no vertex has a bulge strictly between −1 and 1, e.g. two vertices
                    // each with bulge 1. This result overrides the shape taken from the vertex
                    // count.
                    if (bulge > -1 && bulge < 1)
                    {
                        isCircle = false;
                    }
                    num = num + 1;
                }
            }

            if (isCircle)
            {
                strShape = "Circle";
            }
        }



     
        /// <summary>
        /// Adding the block symbols to each Beam.
        /// </summary>
        /// <param name="objACAD"> IAcadApplication interface variable</param>
        public static void AddBlockToBeam(ref IAcadApplication objACAD)
        {
            // Any exception ends the method silently, and blocks already defined or placed stay in
            // the drawing.
            try
            {
                List<AEC_String> arrayStr = new List<AEC_String>();
                Dictionary<double, int> uniqueBeams = new Dictionary<double, int>();
                // Beams are keyed by L + B rounded to 4 places, and the first beam ID per key is
                // kept, so beams with the same sum share one block definition.
                foreach (BuildingDBase.BEAMRow beam in ProESTMDI.ME.dsbuildingDBase.BEAM.Rows)
                {
                    double length = Math.Round((beam.L + beam.B), 4);
                    if (!uniqueBeams.ContainsKey(length))
                        uniqueBeams.Add(length, beam.ID);
                }
                AcadLine acadlineObj = null;
                AcadBlock acadblockObj = null;
                double[] position = new double[3];
                AcadRegion acadReg = null;
                double[] beamInsert = new double[3];
                double[] startPoint = new double[3];
                double[] endPoint = new double[3];
                double[] startPt = null;
                double[] endPt = null;
                double[] lAngPt = new double[3];
                double[] lFacPt = new double[3];
                double depth = 0d;
                double length1 = 0d;
                foreach (KeyValuePair<double, int> kvp in uniqueBeams)
                {
                    // The colour object's ProgID ends with the part of the application version
                    // before its first dot; every block is given RGB 200,100,100.
                    AcadAcCmColor objcolor = (AcadAcCmColor)objACAD.GetInterfaceObject("AutoCAD.AcCmColor." + objACAD.Version.ToString().Substring(0, objACAD.Version.ToString().IndexOf(".")));
                    objcolor.SetRGB(200, 100, 100);
                    // Block names are "Beam" plus the key's text; the loop below builds the name
                    // from the same rounding, so each beam finds its block.
                    MakeBlock(ref objACAD, "Beam" + kvp.Key.ToString(), objcolor);

                }
                double beamAngle = 0d;
                foreach (BuildingDBase.BEAMRow beam in ProESTMDI.ME.dsbuildingDBase.BEAM.Rows)
                {
                    // The beam's reference line is looked up by RID, and its start point becomes
                    // the insertion point.
                    BuildingDBase.LINERow refline = ProESTMDI.ME.dsbuildingDBase.LINE.FindByID(beam.RID);
                    length1 = Math.Round((beam.L + beam.B), 4);
                    // E.g. LF 3.0 and LT 3.6 give a depth of 0.6, and the second point then sits
                    // at z 3.3, mid-depth above the line start.
                    depth = Math.Round((beam.LT - beam.LF), 3);
                    startPoint[0] = refline.SX;
                    startPoint[1] = refline.SY;
                    startPoint[2] = refline.SZ;
                    // The slope from GetSlopeOfLine2D is treated as degrees and converted to
                    // radians; it is passed as both angle arguments.
                    beamAngle = TerrainLib.MathFunctions.GetSlopeOfLine2D(new double[] { refline.SX, refline.SY, refline.SZ }, new double[] { refline.EX, refline.EY, refline.EZ }) * Math.PI / 180;

                    lAngPt[0] = refline.SX;
                    lAngPt[1] = refline.SY;
                    lAngPt[2] = beam.LF + depth / 2;

                    AddBlocktoBeams(ref objACAD, startPoint, lAngPt, "Beam" + length1.ToString(), refline.L, beam.B, depth, beamAngle, "", beamAngle);
                }

            }
            catch { }

        }

        #endregion

        #region Getting Dimensions for columns
        /// <summary>
        /// GetColumnDimensions is to get the maxDimension of the column, this attribute is used while preparing 
        /// the reference lines for the columns
        /// </summary>
        /// <param name="objACAD">IAcadApplication interface variable</param>
        /// <param name="objEntity">AcadEntity variable as parameter which is to be delt</param>
        /// <param name="maxDim">double variable used to return the max dimention</param>
        public static void GetColumnDimensions(ref IAcadApplication objACAD, AcadEntity objEntity, out double maxDim)
        {
            double[] lowerLimit = null;
            double[] upperLimit = null;
            object lowerLtObj = null;
            object upperLtObj = null;

            GetAcadStatus(ref objACAD);
            // Uses the axis-aligned bounding box, so a rotated column reports its box extent
            // rather than its side length. A box from (0,0) to (0.4,0.6) gives 0.6, and equal
            // extents return the Y extent.
            objEntity.GetBoundingBox(out lowerLtObj, out upperLtObj);
            lowerLimit = (double[])lowerLtObj;
            upperLimit = (double[])upperLtObj;

            double maxLenth = 0;
            double maxWidth = 0;
            maxLenth = (upperLimit[0] - lowerLimit[0]);
            maxWidth = (upperLimit[1] - lowerLimit[1]);

            if (maxLenth > maxWidth)
            {
                maxDim = maxLenth;
            }
            else
            {
                maxDim = maxWidth;
            }


        }
        #endregion
        #endregion

    } //Class END
}
