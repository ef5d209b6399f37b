/*
 * Builds 2D column reinforcement details in AutoCAD model space through COM interop. The public
 * DrawRebarColumn2DPolygon reads scale, cover and hook settings from the first rows of the rebar
 * option tables. It passes them with a column row to a private overload, which parses the bar
 * count and diameters from the column's design-forces text. That overload then either calls the
 * polygon drawing routine or writes text labels for circular or unparsable columns.
 * DrawTiesToPolygonalColumns2D returns the flat x,y list of a rectangular tie with bends and hook
 * tails at both ends, and RedrawLWPolylineFromMaxPtCounterClockWise2D replaces a polyline with a
 * copy that starts at its vertex of greatest x+y.
 */
using System;
using System.Collections.Generic;

using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;

using Microsoft.VisualBasic;

using MelnoNix;
using static GARDENIA.UnitSystems;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        /// <summary>
        /// Returns a flat x,y array for one tie in a width by height section with its lower-left
        /// corner at the origin. It builds the closed corner list, rounds the corners with
        /// RoundVertices, and adds a bend of radius 4.5 tie diameters plus a straight tail of
        /// AnchorL at each end. Any exception is discarded and whatever pts holds at that moment is
        /// returned, so the result can be empty. For example, a zero SegAngl makes 90/0 infinite,
        /// Convert.ToInt32 throws, and an empty array comes back.
        /// </summary>
        public static double[] DrawTiesToPolygonalColumns2D(double width, double height, double covver, double stirrupBarDia,
                                                             double AnchorL, double hookAngle)
        {
            // pts is reused: first to pad the offset outline, then as the growing tie path that is
            // returned.
            List<double> pts = new List<double>();
            try
            {
                DBOptions.GeneralRow drGen = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];
                double[] pts2 = null;
                AcadLWPolyline TiePoly = null;
                List<double> pts_round = new List<double>();
                double[] TiePtsMax = new double[2];
                double[] TiePtsMin = new double[2];
                double[] TiePtsMaxMin = new double[2];
                double leg = 0;
                double verstep = 0;
                double radAngl = 0;

                // Every bend is split into chords of this many degrees.
                double angLstep = drGen.SegAngl; // degrees
                double val1 = 0;
                int ii2 = 0;
                int nrloop = 0;
                int i;

                double rndOffSetVal = 4; //mm

                // The section corners run counter-clockwise from the origin as (0,0), (w,0),
                // (w,h), (0,h).
                double[] onePts = new double[2 * 4];
                onePts[0] = 0;
                onePts[1] = 0;
                onePts[2] = width;
                onePts[3] = 0;
                onePts[4] = width;
                onePts[5] = height;
                onePts[6] = 0;
                onePts[7] = height;

                // The offset distance is cover plus half the tie diameter, which is the distance
                // from the column face to the tie's centreline.
                double[] onePts_offsetStirupBarDia = TerrainLib.MathFunctions.Offset2DPolyline(onePts,
                    -(covver + stirrupBarDia / 2));
                double[] onePts_Round = TerrainLib.MathFunctions.Offset2DPolyline(onePts_offsetStirupBarDia,
                    -(rndOffSetVal + 0.5) * stirrupBarDia);
                // The outline is padded into P3,P0,P1,P2,P3,P0,P1: the two corners after P3 are
                // appended and P3 is prepended. This gives each corner, and the lapped P0–P1 leg,
                // a neighbour on both sides, so all of them can be rounded.
                pts.AddRange(onePts_offsetStirupBarDia);
                pts.Add(onePts_offsetStirupBarDia[0]);
                pts.Add(onePts_offsetStirupBarDia[1]);
                pts.Add(onePts_offsetStirupBarDia[2]);
                pts.Add(onePts_offsetStirupBarDia[3]);
                pts.Insert(0, onePts_offsetStirupBarDia[onePts_offsetStirupBarDia.Length - 1]);
                pts.Insert(0, onePts_offsetStirupBarDia[onePts_offsetStirupBarDia.Length - 2]);
                onePts_offsetStirupBarDia = pts.ToArray();
                pts = new List<double>();

                //calculate round value:
                val1 = (rndOffSetVal + 0.5) * stirrupBarDia;
                //GET THE RND LOOP

                nrloop = System.Convert.ToInt32(90 / angLstep);
                // The padded outline goes to RoundVertices together with the tie diameter
                // multiplied by 1000.
                pts.AddRange(RoundVertices(onePts_offsetStirupBarDia, stirrupBarDia * 1000));

                // Two RemoveAt calls drop one x,y pair. The outer padding points are removed from
                // both ends, so the path starts and ends on the lapped leg where the hooks attach.
                pts.RemoveAt(0);//delete the start point
                pts.RemoveAt(pts.Count - 1);//delete the end point

                pts.RemoveAt(0);//delete the start point
                pts.RemoveAt(pts.Count - 1);//delete the end point

                // Convert.ToInt32 rounds to the nearest whole step. For example, with a 15° step a
                // 135° hook gives 3 steps (45° of extra bend) and a 180° hook gives 6 steps; a 90°
                // hook gives 0.
                nrloop = System.Convert.ToInt32((hookAngle - 90) / angLstep);
                radAngl = angLstep/ 180 * PI;

                // The last vertex of the rounded path is the end the first hook grows from.
                TiePtsMax[0] = (double)pts[pts.Count - 2]; //add max pt
                TiePtsMax[1] = (double)pts[pts.Count - 1]; //add max pt

                // These points lie on an arc of radius val1 centred val1 above the end point,
                // starting along +x and turning toward +y. For example, with a 15° step, at i=3
                // the point is (sin45, 1−cos45)·val1 ≈ (0.707, 0.293)·val1 from the end.
                for (i = 1; i <= nrloop; i++)
                {
                    leg = val1 * Math.Sin(i * radAngl);
                    verstep = val1 - val1 * Math.Cos(i * radAngl);
                    pts.Add(TiePtsMax[0] + leg);
                    pts.Add(TiePtsMax[1] + verstep);
                }

                // With a 90° hook no arc points were added, so the tail runs straight along +x for
                // AnchorL.
                if (hookAngle == 90)
                {
                    pts.Add(TiePtsMax[0] + AnchorL);
                    pts.Add(TiePtsMax[1]);
                }
                else
                {
                    // After the loop i is nrloop+1, so (i−1)·radAngl is the full bend angle. The
                    // tail continues along the arc's end tangent, e.g. at 45° for a 135° hook and
                    // straight up for 180°.
                    pts.Add(TiePtsMax[0] + leg + AnchorL * Math.Cos((i - 1) * radAngl));                    
                    pts.Add(TiePtsMax[1] + verstep + AnchorL * Math.Sin((i - 1) * radAngl));
                }

                // The first vertex of the rounded path is where the second hook starts.
                TiePtsMin[0] = (double)pts[0];//add min pt
                TiePtsMin[1] = (double)pts[1];//add min pt

                // This arc is centred val1 to the right of the start point. It leaves along +y and
                // turns toward +x, and each point is inserted at the front so that the path stays
                // in order. y is inserted before x so that x ends up first in each pair.
                for (i = 1; i <= nrloop; i++)
                {
                    leg = val1 - val1 * Math.Cos(i * radAngl);
                    verstep = val1 * Math.Sin(i * radAngl);
                    pts.Insert(0, TiePtsMin[1] + verstep);
                    pts.Insert(0, TiePtsMin[0] + leg);
                }

                // For 135° the tail follows the arc's end tangent at the bend angle (45° with
                // these steps).
                if (hookAngle == 135)
                {
                    pts.Insert(0, TiePtsMin[1] + verstep + AnchorL * Math.Sin((i - 1) * radAngl));
                    pts.Insert(0, TiePtsMin[0] + leg + AnchorL * Math.Cos((i - 1) * radAngl));
                }
                else if(hookAngle == 180)
                {
                    // For 180° the arc has turned 90°. Subtracting π/2 gives a tail direction of
                    // 0, along +x, which matches the arc's end tangent.
                    pts.Insert(0, TiePtsMin[1] + verstep + AnchorL * Math.Sin((i - 1) * radAngl-Math.PI/2));
                    pts.Insert(0, TiePtsMin[0] + leg + AnchorL * Math.Cos((i - 1) * radAngl - Math.PI / 2));
                
                }
                else
                {
                    // All other angles, including 90°, give a tail straight up from the first
                    // vertex, with no bend.
                    pts.Insert(0, TiePtsMin[1] + AnchorL);
                    pts.Insert(0, TiePtsMin[0]);
                }
            }
            catch { }

            // The array is the tie path from the tail tip of the second hook to the tail tip of
            // the first.
            return pts.ToArray();
        }

        /// <summary>
        /// Replaces InObjPoly with a closed lightweight polyline whose vertex list is rotated to
        /// start at the vertex with the largest x+y, keeping the original order of the vertices. On
        /// ties the first vertex reaching the maximum wins, because the comparison is strict. The
        /// input is deleted before the new polyline is added, so callers must use OutObjPoly
        /// afterwards. If anything throws, the exception is discarded and OutObjPoly is left as
        /// passed in.
        /// </summary>
        public static void RedrawLWPolylineFromMaxPtCounterClockWise2D(AcadLWPolyline InObjPoly, ref AcadLWPolyline OutObjPoly)
        {
            try
            {
                double[] InObjCoordinates, InObjCoordinatesRedrawMax;
                int ii = 0, ii2 = 0, ii3 = 0;
                InObjCoordinates = (double[])InObjPoly.Coordinates;
                double mmax;
                // Only element 0 of this array is used. It holds the index of the start vertex and
                // defaults to 0 when vertex 0 is already the maximum.
                int[] mmaxptIndex = new int[((InObjCoordinates.GetUpperBound(0) - 1) / 2 - 1) + 1];
                InObjCoordinatesRedrawMax = new double[InObjCoordinates.GetUpperBound(0) + 1];

                mmax = System.Convert.ToDouble(InObjCoordinates[0] + InObjCoordinates[1]);

                for (ii = 2; ii <= InObjCoordinates.GetUpperBound(0); ii += 2) //search for the pt with max x+y
                {
                    if (mmax < InObjCoordinates[ii] + InObjCoordinates[ii + 1])
                    {
                        mmax = System.Convert.ToDouble(InObjCoordinates[ii] + InObjCoordinates[ii + 1]);
                        mmaxptIndex[0] = ii / 2;
                    }
                }


                // ii3 walks forward from the start vertex. Once the next pair would begin past the
                // end of the array, it wraps to vertex 0. For example, with 4 vertices starting at
                // vertex 2 the new order is 2,3,0,1.
                for (ii = 0; ii <= InObjCoordinates.GetUpperBound(0); ii += 2) //repositio of lwplyine point
                {
                    InObjCoordinatesRedrawMax[ii2] = InObjCoordinates[mmaxptIndex[0] * 2 + ii3];
                    InObjCoordinatesRedrawMax[ii2 + 1] = InObjCoordinates[mmaxptIndex[0] * 2 + ii3 + 1];
                    ii2 += 2;
                    ii3 += 2;
                    if (mmaxptIndex[0] * 2d + ii3 - 1 == InObjCoordinates.GetUpperBound(0))
                    {
                        mmaxptIndex[0] = 0;
                        ii3 = 0;
                    }
                }
                //Redrawing
                InObjPoly.Delete();
                OutObjPoly = (AcadLWPolyline)Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(InObjCoordinatesRedrawMax);
                OutObjPoly.Closed = true;
            }
            catch { }
        }

        /// <summary>
        /// Reads the drawing scale, text height and cover from the option tables, looks up the hook
        /// type named by the column specification, and draws one column at the UCS point. Any
        /// exception, including a hook ID with no matching TieHookType row, is discarded here, so
        /// nothing is drawn for that column.
        /// </summary>
        public static void DrawRebarColumn2DPolygon(AutoCADUtil.ReportMode reportmode,BuildingDBase.COLRow drCol, double[] UCS)
        {
            try
            {
                DBOptions.GeneralRow drGen = ProESTMDI.ME.dsReBarOptions.General[0];
                DBOptions.ColumnSpecRow drColSpec = ProESTMDI.ME.dsReBarOptions.ColumnSpec[0];
                DBOptions.Col2DScalingRow drCol2DScal = ProESTMDI.ME.dsReBarOptions.Col2DScaling[0];
                DBOptions.UnitSysGeneralSpecsRow drUni = ProESTMDI.ME.dsReBarOptions.UnitSysGeneralSpecs[0];
               

                double MainBarDia = 0;
                double StirrupBarDia = 0;
                double hookAngle = 0;
                double MinSpacing = 0;
                int AnchorL = 0;
                string AnchorShape = null;
                double Breadth = 0;
                double depth = 0;
                double sf = drCol2DScal.SF;
                // The text height is scaled with the drawing so that labels keep their size
                // relative to the section.
                double th = drCol2DScal.TH * sf;
                int nrOfLs = 0;
                double[] TxtInsPt = new double[3];

                AcadText acText = null;
                double[] TxtInsPt2 = new double[3];
                // The cover option is stored in millimetres; the section is drawn in metres times SF.
                double CoverMain = ConvertLength(drGen.CoCover, LengthUnits.mm, LengthUnits.m).value * sf; //minimum cover with no temp recol
                BuildingDBase.TieHookTypeRow drTieHook = (BuildingDBase.TieHookTypeRow)ProESTMDI.ME.dsbuildingDBase.TieHookType.Select("CTID='" + drColSpec.MpPhook + "'")[0];
                // HookValAngle fills AnchorL and hookAngle from the hook type and the general
                // options.
                HookValAngle(drTieHook.CTID, drGen, out AnchorL, out hookAngle);
                DrawRebarColumn2DPolygon(reportmode, ref MainBarDia, ref StirrupBarDia, hookAngle, MinSpacing, AnchorL,
                                         AnchorShape, ref Breadth, ref depth, sf, th, ref nrOfLs, UCS, ref acText, ref TxtInsPt2,CoverMain,drCol);
            }
            catch { }
        }

        /// <summary>
        /// Scales the column's L and B into Breadth and Depth and reads the first design-forces
        /// row. It parses the main reinforcement text split on '#' and '@', then either draws a
        /// polygonal section or writes labels. The public overload catches exceptions thrown from
        /// here.
        /// </summary>
        private static void DrawRebarColumn2DPolygon(AutoCADUtil.ReportMode reportmode,ref double MainBarDia, ref double StirrupBarDia, double hookAngle, double MinSpacing,
                                                       int AnchorL, string AnchorShape, ref double Breadth,
                                                       ref double Depth, double SF, double TH, ref int NrOfLs,
                                                       double[] UCS, ref AcadText acText,ref double[] TxtInsPt, double CoverMain, BuildingDBase.COLRow drColRow)
        {
            Breadth = drColRow.L * SF;
            Depth = drColRow.B * SF;
            
            BuildingDBase.COLDesignForcesRow drColP = drColRow.GetCOLDesignForcesRows()[0];
            
            string strMainRfTop = drColP.MainRf;
            string[] strSplitter;
            strSplitter = strMainRfTop.Split(new char[]{
				Convert.ToChar("#"),
				Convert.ToChar("@")
			}, StringSplitOptions.RemoveEmptyEntries);

            //LOAD MAIN BAR REIFRCEMENT
            if (strSplitter.Length > 1)
            {
                NrOfLs = System.Convert.ToInt32(strSplitter[0]);
                // For example, "8#16" splits into ["8","16"], giving 8 bars of 16/1000·SF drawing
                // units.
                MainBarDia = System.Convert.ToDouble(strSplitter[1]) / 1000 * SF;

                //LOAD STIRRUP REINFORCEMENT
                if (strSplitter.Length > 1)
                {
                    string strTieRfTop = drColP.TieRf;

                    strSplitter = strTieRfTop.Split(new char[]{
                        Convert.ToChar("#"),
                        Convert.ToChar("@")
				    }, StringSplitOptions.RemoveEmptyEntries);

                    // Only the first token of the tie text is used as the tie diameter. For
                    // example, "10@200" gives 10/1000·SF.
                    StirrupBarDia = System.Convert.ToDouble(strSplitter[0]) / 1000 * SF;
                    // hookAngle is treated as radians here and converted to degrees before the
                    // polygon routine is called.
                    double angle = hookAngle * 180 / PI;
                
                // The shape test ignores case, so "Circle" also takes the label branch.
                if (drColRow.Shape.ToLower()!="circle")
                {
                    DrawRebarColumn2DPolygon(UCS, CoverMain, NrOfLs, MainBarDia, StirrupBarDia, angle, MinSpacing, AnchorL, AnchorShape,
                                                  Breadth, Depth, SF, drColP, reportmode);
                }

                else
              { 
                    TxtInsPt = new double[] { UCS[0], UCS[1], 0 };
                    // Circular columns are not drawn. Instead, a yellow "Circular" note at three
                    // times the text height is written at the UCS point whatever the report mode,
                    // and the column name and ID are written below it in red.
                    acText = Program.objACAD.ActiveDocument.ModelSpace.AddText("Circular", TxtInsPt, 3 * TH);
                    try
                    {
                        // Setting the style can fail, for example if the drawing lacks that text
                        // style. The failure is ignored and the text keeps its current style.
                        acText.StyleName = "Tahoma";
                    }
                    catch
                    {
                    }
                    acText.color = ACAD_COLOR.acYellow;
               
                    // The second line is placed six text heights below the first.
                    TxtInsPt = new double[] { UCS[0], UCS[1] - 6 * TH, 0 };
                    acText = Program.objACAD.ActiveDocument.ModelSpace.AddText ("Column: " + drColP.CN +" (" + drColP.ColumnMemberRow.CMID + ")", TxtInsPt, TH);
                    try
                    {
                        acText.StyleName = "Tahoma";
                    }
                    catch
                    {
                    }
                    acText.color = ACAD_COLOR.acRed;
                }
                }
                else
                {
                    if (reportmode == ReportMode.CAD2D)
                    {
                        //error
                        TxtInsPt = new double[] { UCS[0], UCS[1], 0 };
                        acText = Program.objACAD.ActiveDocument.ModelSpace.AddText("Failed!", TxtInsPt, 3 * TH);
                        try
                        {
                            acText.StyleName = "Tahoma";
                        }
                        catch
                        {
                        }
                        acText.color = ACAD_COLOR.acYellow;

                        TxtInsPt = new double[] { UCS[0], UCS[1] - 6 * TH, 0 };
                        acText = Program.objACAD.ActiveDocument.ModelSpace.AddText("Column: " + drColP.CN + " (" + drColP.ColumnMemberRow.CMID + ")", TxtInsPt, TH);
                        try
                        {
                            acText.StyleName = "Tahoma";
                        }
                        catch
                        {
                        }
                        acText.color = ACAD_COLOR.acRed;
                    }

                }
            }
                
            
            else
            {
                // If the main reinforcement text gives fewer than two tokens, nothing is drawn.
                // Only in CAD2D mode is a "Failed!" note written, with the column name and ID
                // under it.
                if (reportmode == ReportMode.CAD2D)
                {
                    //error
                    TxtInsPt = new double[] { UCS[0], UCS[1], 0 };
                    acText = Program.objACAD.ActiveDocument.ModelSpace.AddText("Failed!", TxtInsPt, 3 * TH);
                    try
                    {
                        acText.StyleName = "Tahoma";
                    }
                    catch
                    {
                    }
                    acText.color = ACAD_COLOR.acYellow;

                    TxtInsPt = new double[] { UCS[0], UCS[1] - 6 * TH, 0 };
                    acText = Program.objACAD.ActiveDocument.ModelSpace.AddText("Column: " + drColP.CN + " (" + drColP.ColumnMemberRow.CMID + ")", TxtInsPt, TH);
                    try
                    {
                        acText.StyleName = "Tahoma";
                    }
                    catch
                    {
                    }
                    acText.color = ACAD_COLOR.acRed;
                }
            }
        }
    }
}
