/*
 * Places reinforcement bars across a strip of a 2D slab or footing cross-section in AutoCAD. Both
 * placement methods clip line ly to the span between a start and an end fraction. They derive a
 * bar count from that span's length and the spacing, then pass the two span end points to a
 * distribution helper. The footing variant uses zero for the start point's z and orients bars by
 * lx's angle, while the slab variant keeps z and uses a zero angle. Any exception inside a method
 * is caught and discarded, so ref outputs keep whatever was assigned before the failure.
 */
using System;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using TerrainLib;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        #region StripCrosssection2D
        public static void SetBarsOnStripCrossSection2D(double dir,double spacing, ref int nr, AcadLine lx, AcadLine ly, double effcover, double EdgeStripStFraction, double EdgeStripEdFraction, string BlockNameMainBarStr, AcadBlock BlockNameMainBarBlk, ref AcadEntity[] retBars, double Elevation)
        {
            try
            {
                double MainSpacing = 0;
                double[] xIns = null;
                double[] retXyzStart = new double[3];
                double[] retXyzEnd = new double[3];
                double[] ptStart = null;
                double[] ptEnd = null;
                double AngleRad = 0;

                nr = 0;
                // Worked example: fractions 0.2 and 0.8 give 0.6; with ly length 10 and spacing 2,
                // 10*0.6/2 = 3, so nr is 3, and a zero-length ly still yields 1.
                MainSpacing = EdgeStripEdFraction - EdgeStripStFraction;
                // The strip's share of ly's length over the spacing gives the divisions; bars go between them.
                nr = Math.Max(1, Convert.ToInt32(ly.Length * MainSpacing / spacing));
                xIns = (double[])ly.StartPoint;
                retXyzStart[0] = xIns[0];
                retXyzStart[1] = xIns[1];
                retXyzStart[2] = xIns[2];
                xIns = (double[])ly.EndPoint;
                retXyzEnd[0] = xIns[0];
                retXyzEnd[1] = xIns[1];
                retXyzEnd[2] = xIns[2];
                // The two helper calls give the strip's end points on ly; these, not ly's ends,
                // bound the bars.
                ptStart = MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(retXyzStart, retXyzEnd, EdgeStripStFraction);
                ptEnd = MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(retXyzStart, retXyzEnd, EdgeStripEdFraction);
                DistributeBarsBetweenTwoPoints_NoneAtEnds2D(ptStart, ptEnd, nr, BlockNameMainBarStr, ref retBars, AngleRad, Elevation);
            }
            catch { }
        }
        #endregion

        #region StripCrosssectionFootings
        public static void SetBarsOnStripCrossSectionFootings2D(double dir,double dia,double spacing, ref int nr, AcadLine lx, AcadLine ly, double effcover, double EdgeStripStFraction, double EdgeStripEdFraction, string BlockNameMainBarStr, AcadBlock BlockNameMainBarBlk, ref AcadEntity[] retBars, double Elevation)
        {
            try
            {
                double MainSpacing = 0;
                double[] xIns = null;
                double[] retXyzStart = new double[3];
                double[] retXyzEnd = new double[3];
                double[] ptStart = null;
                double[] ptEnd = null;
                double AngleRad = 0;

                nr = 0;
                MainSpacing = EdgeStripEdFraction - EdgeStripStFraction;
                // Unlike the slab count, this adds one and has no floor. The same example gives
                // 3+1 = 4, and Convert.ToInt32 rounds to nearest even on .5 ties.
                nr = Convert.ToInt32((ly.Length * MainSpacing / spacing)) + 1;
                xIns = (double[])ly.StartPoint;
                retXyzStart[0] = xIns[0];
                retXyzStart[1] = xIns[1];
                retXyzStart[2] = 0;
                xIns = (double[])ly.EndPoint;
                retXyzEnd[0] = xIns[0];
                retXyzEnd[1] = xIns[1];
                xIns[2] = 0;
                ptStart = MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(retXyzStart, retXyzEnd, EdgeStripStFraction);
                ptEnd = MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(retXyzStart, retXyzEnd, EdgeStripEdFraction);
                // lx's angle, not ly's, is passed, so footing bars take the direction of the other
                // line.
                AngleRad = lx.Angle;
                DistributeBarsTwoPointsFootings(ptStart, ptEnd, nr, dia, true, false, AngleRad);
            }
            catch { }
        }
        #endregion

        /// <summary>
        /// Adds a block named BlkName at InsPnt to the active document and draws Coords in it. If
        /// Add fails, ReturnBlock stays as passed in.
        /// </summary>
        public static void CreateBlockForMainRebar2D(ref AcadBlock ReturnBlock, double[] InsPnt, string BlkName, double[] Coords, double Dia,ProESTPlus.ReportSchema.BarMarkRow BarMarkRow, string Member)
        {
            try
            {
                Acad3DPolyline DrawnLine = null;
                ReturnBlock = Program.objACAD.ActiveDocument.Blocks.Add(InsPnt, BlkName);

                // Coords is a flat x,y,z sequence, three values per vertex, as Add3DPoly expects.
                DrawnLine = ReturnBlock.Add3DPoly(Coords);
                DrawnLine.color = ACAD_COLOR.acWhite;
            }
            catch { }
        }
    }
}
