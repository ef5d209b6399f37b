/*
 * Places column-bar blocks along the edges of a footing outline in AutoCAD through its COM interop
 * API. Outline corners arrive as a flat x,y array, with corner k at indices 2k and 2k+1. Most
 * methods pick edges by comparing the length of edge 0→1 with its neighbour 1→2, then reach the
 * opposite edge by moving two corners on. Each chosen edge gets a temporary line in model space,
 * which is deleted after use. Blocks are inserted at even fractions k/(n+1) of an edge, at height
 * Ele, with rotations built from PI. Every method passes any exception on to its caller.
 */
using System;
using MelnoNix;
using System.Windows.Forms;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        /// <summary>
        /// Visits two corner triples and, for each, compares the two edges that meet at the middle
        /// corner. With Side false it takes the longer edge, extends it to meet MainBarPLLWPoly,
        /// and hands the segment between the first two crossings to DistributeBarsOnLine. With Side
        /// true it only adds and deletes a red line on the shorter edge. CoordsR1 must hold at
        /// least ten values, because the second pass reads up to index 9.
        /// </summary>
        public static void SetLineToDistributeBarsOnLines_Footings(bool Side, Autodesk.AutoCAD.Interop.Common.AcadLWPolyline MainBarPLLWPoly, ref double[] CoordsR1, int a, int b, string MainBarColBlkName, ref Autodesk.AutoCAD.Interop.AcadApplication objAcad, double Ele)
        {
            double lengtha, lengthb;
            // ii is the array offset of the first corner in the current triple; it advances by 4,
            // so the two passes start at corners 0 and 2.
            int ii = 0;
            double[] p0 = new double[3];
            double[] p1 = new double[3];

            // Gets replaced by whatever array IntersectWith returns, so its starting size does not
            // limit the number of crossings.
            double[] interpl = new double[3 * 2];

            try
            {
                Autodesk.AutoCAD.Interop.Common.AcadLine linedistLine;
                int i = 0;
                for (i = 0; i <= 1; i++)//Loop on the points
                {
                    // For ii=0, lengtha is edge 0→1 and lengthb is edge 1→2; for ii=4 they are
                    // edges 2→3 and 3→4.
                    lengtha = Math.Sqrt(Math.Pow(CoordsR1[ii] - CoordsR1[ii + 2], 2) + Math.Pow((CoordsR1[ii + 1] - CoordsR1[ii + 3]), 2));
                    lengthb = Math.Sqrt(Math.Pow(CoordsR1[ii + 2] - CoordsR1[ii + 4], 2) + Math.Pow((CoordsR1[ii + 3] - CoordsR1[ii + 5]), 2));
                    if (Side == true)
                    {
                        // Side true keeps the shorter edge; when both lengths are equal, the
                        // second edge (from the middle corner) is used.
                        if (lengtha < lengthb)
                        {
                            p0[0] = CoordsR1[ii];
                            p0[1] = CoordsR1[ii + 1];
                            p0[2] = 0;

                            p1[0] = CoordsR1[ii + 2];
                            p1[1] = CoordsR1[ii + 3];
                            p1[2] = 0;
                        }
                        else
                        {
                            p0[0] = CoordsR1[ii + 2];
                            p0[1] = CoordsR1[ii + 3];
                            p0[2] = 0;

                            p1[0] = CoordsR1[ii + 4];
                            p1[1] = CoordsR1[ii + 5];
                            p1[2] = 0;
                        }

                        // The line is added and deleted in the same pass, so this branch leaves
                        // nothing in the drawing.
                        linedistLine = (Autodesk.AutoCAD.Interop.Common.AcadLine)objAcad.ActiveDocument.ModelSpace.AddLine(p0, p1);
                        linedistLine.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed;

                        linedistLine.Delete();
                        ii += 4;
                    }
                    else
                    {
                        // Side false keeps the longer edge; when both lengths are equal, the
                        // second edge is used.
                        if (lengtha > lengthb)
                        {
                            p0[0] = CoordsR1[ii];
                            p0[1] = CoordsR1[ii + 1];
                            p0[2] = 0;

                            p1[0] = CoordsR1[ii + 2];
                            p1[1] = CoordsR1[ii + 3];
                            p1[2] = 0;
                        }
                        else
                        {
                            p0[0] = CoordsR1[ii + 2];
                            p0[1] = CoordsR1[ii + 3];
                            p0[2] = 0;

                            p1[0] = CoordsR1[ii + 4];
                            p1[1] = CoordsR1[ii + 5];
                            p1[2] = 0;
                        }

                        linedistLine = (Autodesk.AutoCAD.Interop.Common.AcadLine)objAcad.ActiveDocument.ModelSpace.AddLine(p0, p1);

                        // acExtendThisEntity lets the temporary line be extended to reach the
                        // polyline. The result holds one x,y,z triple per crossing, and the code
                        // reads the first two, so fewer than two crossings makes the reads below
                        // fail.
                        interpl = (double[])linedistLine.IntersectWith(MainBarPLLWPoly, Autodesk.AutoCAD.Interop.Common.AcExtendOption.acExtendThisEntity);
                        linedistLine.Delete();


                        // The first two crossings become the new ends, so bars span only the
                        // stretch of the edge line between those points on the polyline.
                        p0[0] = interpl[0];
                        p0[1] = interpl[1];
                        p0[2] = interpl[2];

                        p1[0] = interpl[3];
                        p1[1] = interpl[4];
                        p1[2] = interpl[5];

                        linedistLine = (Autodesk.AutoCAD.Interop.Common.AcadLine)objAcad.ActiveDocument.ModelSpace.AddLine(p0, p1);
                        linedistLine.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed;
                        // The segment must still exist while DistributeBarsOnLine runs, so it is
                        // deleted only after that call returns.
                        DistributeBarsOnLine(linedistLine , a, b, MainBarColBlkName);
                        linedistLine.Delete();
                        ii += 4;
                    }
                }
            }
            catch (Exception ex)
            {
                // Failures, including COM errors raised by AutoCAD, go back to the caller; a
                // temporary line added before the failure is not deleted.
                throw ex;
            }
        }

        /// <summary>
        /// Places Ballongs/2 blocks on each of two opposite edges. When edge 0→1 is longer, it uses
        /// edges 1→2 and 3→4; otherwise it uses 0→1 and 2→3. Either way, the first edge of the
        /// chosen pair is not the longer one. Every block gets scale 1, height Ele and lineweight
        /// lineWtMainBar.
        /// </summary>
        public static void SetLineToDistributeonShorterEdge_Footings(bool Side, Autodesk.AutoCAD.Interop.Common.AcadLWPolyline MainBarPLLWPoly, double[] CoordsR1, string MainBarColBlkName, int lineWtMainBar, ref Autodesk.AutoCAD.Interop.IAcadApplication objAcad, double Ele, int Ballongs, int count)
        {
            double lengtha, lengthb;
            int ii = 0;
            double[] p0 = new double[3];
            double[] p1 = new double[3];
            double[] interpl = new double[3 * 2];
            double Rot = 0.0;
            Autodesk.AutoCAD.Interop.Common.AcadLine linedistLine;
            int i = 0;
            int nooflines = 0;
            // Integer division: Ballongs 6 gives 3 blocks per edge, 7 also gives 3, and 0 or 1
            // gives none.
            nooflines = Ballongs / 2;
            double n = nooflines;
            double a = 0;
            // With a at 0, mulp is 1/(n+1). For n=3 it is 0.25, so blocks fall at 0.25, 0.5 and
            // 0.75 of the edge and never on its end corners.
            double mulp = (a + 1) / (n + 1);
            try
            {

                lengtha = Math.Sqrt(Math.Pow(CoordsR1[ii] - CoordsR1[ii + 2], 2) + Math.Pow((CoordsR1[ii + 1] - CoordsR1[ii + 3]), 2));
                lengthb = Math.Sqrt(Math.Pow(CoordsR1[ii + 2] - CoordsR1[ii + 4], 2) + Math.Pow((CoordsR1[ii + 3] - CoordsR1[ii + 5]), 2));

                // Runs exactly once; the loop only scopes its locals.
                for (int j = 0; j < 1; j++)
                {
                    if (lengtha > lengthb)
                    {

                        p0[0] = CoordsR1[ii + 2];
                        p0[1] = CoordsR1[ii + 3];
                        p0[2] = 0;

                        p1[0] = CoordsR1[ii + 4];
                        p1[1] = CoordsR1[ii + 5];
                        p1[2] = 0;
                        // Rot is not reset between the two edges. This branch gives -PI here and
                        // -2PI on the opposite edge, while the other gives -PI/2 and then -3PI/2,
                        // so the two rows always differ by PI.
                        Rot = Rot - PI;
                    }
                    else
                    {

                        p0[0] = CoordsR1[ii];
                        p0[1] = CoordsR1[ii + 1];
                        p0[2] = 0;

                        p1[0] = CoordsR1[ii + 2];
                        p1[1] = CoordsR1[ii + 3];
                        p1[2] = 0;
                        Rot = Rot - PI / 2;
                    }

                    // The red line only marks the edge while blocks go in and is deleted
                    // afterwards; block positions come from p0 and p1 directly.
                    linedistLine = (Autodesk.AutoCAD.Interop.Common.AcadLine)objAcad.ActiveDocument.ModelSpace.AddLine(p0, p1);
                    linedistLine.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed;

                    double[] Mp;
                    Autodesk.AutoCAD.Interop.Common.AcadBlockReference MainBlk;
                    int kj = 1;
                    int khjk = 0;
                    for (khjk = 0; khjk < nooflines; khjk++)
                    {
                        Mp = new double[3];
                        // Block kj sits at p0 + (p1 - p0)·kj/(n+1). With p0=(0,0), p1=(8,0) and
                        // n=3, that gives x = 2, 4 and 6.
                        Mp[0] = p0[0] + (p1[0] - p0[0]) * mulp * kj;
                        Mp[1] = p0[1] + (p1[1] - p0[1]) * mulp * kj;
                        Mp[2] = Ele;
                        MainBlk = (Autodesk.AutoCAD.Interop.Common.AcadBlockReference)objAcad.ActiveDocument.ModelSpace.InsertBlock(Mp, MainBarColBlkName, 1, 1, 1, Rot);
                        MainBlk.Lineweight = (Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT)lineWtMainBar;
                        kj++;
                        i++;
                    }
                    linedistLine.Delete();
                }
                // Moving ii by 2 makes the indices below address the edge opposite the one used
                // above: ii+4..ii+7 is corners 3→4 and ii+2..ii+5 is corners 2→3.
                ii += 2;
                for (int l = 0; l < 1; l++)
                {

                    if (lengtha > lengthb)
                    {
                        p0[0] = CoordsR1[ii + 4];
                        p0[1] = CoordsR1[ii + 5];
                        p0[2] = 0;

                        p1[0] = CoordsR1[ii + 6];
                        p1[1] = CoordsR1[ii + 7];
                        p1[2] = 0;
                        Rot = Rot - PI;
                    }
                    else
                    {
                        p0[0] = CoordsR1[ii + 2];
                        p0[1] = CoordsR1[ii + 3];
                        p0[2] = 0;

                        p1[0] = CoordsR1[ii + 4];
                        p1[1] = CoordsR1[ii + 5];
                        p1[2] = 0;
                        Rot = Rot - PI;
                    }
                    linedistLine = (Autodesk.AutoCAD.Interop.Common.AcadLine)objAcad.ActiveDocument.ModelSpace.AddLine(p0, p1);
                    linedistLine.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed;

                    double[] Mp;
                    Autodesk.AutoCAD.Interop.Common.AcadBlockReference MainBlk;
                    int kj = 1;
                    int khjk = 0;
                    for (khjk = 0; khjk < nooflines; khjk++)
                    {
                        Mp = new double[3];
                        Mp[0] = p0[0] + (p1[0] - p0[0]) * mulp * kj;
                        Mp[1] = p0[1] + (p1[1] - p0[1]) * mulp * kj;
                        Mp[2] = Ele;
                        MainBlk = (Autodesk.AutoCAD.Interop.Common.AcadBlockReference)objAcad.ActiveDocument.ModelSpace.InsertBlock(Mp, MainBarColBlkName, 1, 1, 1, Rot);
                        MainBlk.Lineweight = (Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT)lineWtMainBar;
                        kj++;
                        i++;
                    }
                    linedistLine.Delete();
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Same steps as the shorter-edge method with the choice reversed. When edge 0→1 is longer
        /// it fills 0→1 and then 2→3; otherwise it fills 1→2 and then 3→4. Each edge gets
        /// Ballongs/2 blocks at fractions 1/(n+1), and the second case reads CoordsR1 up to index
        /// 9.
        /// </summary>
        public static void SetLineToDistributeonLongererEdge_Footings(bool Side, Autodesk.AutoCAD.Interop.Common.AcadLWPolyline MainBarPLLWPoly, double[] CoordsR1, string MainBarColBlkName, int lineWtMainBar, ref Autodesk.AutoCAD.Interop.IAcadApplication objAcad, double Ele, int Ballongs)
        {
            double lengtha, lengthb;
            int ii = 0;
            double[] p0 = new double[3];
            double[] p1 = new double[3];
            double[] interpl = new double[3 * 2];
            double Rot = 0.0;
            Autodesk.AutoCAD.Interop.Common.AcadLine linedistLine;
            int i = 0;
            int nooflines = 0;
            // Integer division, so an odd Ballongs loses one block and a value below 2 places
            // none.
            nooflines = Ballongs / 2;
            double n = nooflines;
            double a = 0;
            double mulp = (a + 1) / (n + 1);

            try
            {

                lengtha = Math.Sqrt(Math.Pow(CoordsR1[ii] - CoordsR1[ii + 2], 2) + Math.Pow((CoordsR1[ii + 1] - CoordsR1[ii + 3]), 2));
                lengthb = Math.Sqrt(Math.Pow(CoordsR1[ii + 2] - CoordsR1[ii + 4], 2) + Math.Pow((CoordsR1[ii + 3] - CoordsR1[ii + 5]), 2));

                for (int j = 0; j < 1; j++)
                {
                    if (lengtha > lengthb)
                    {
                        p0[0] = CoordsR1[ii];
                        p0[1] = CoordsR1[ii + 1];
                        p0[2] = 0;

                        p1[0] = CoordsR1[ii + 2];
                        p1[1] = CoordsR1[ii + 3];
                        p1[2] = 0;
                        // Rot carries over to the second edge. This branch gives -PI/2 here and
                        // -3PI/2 on the opposite edge; the else branch gives -PI and then -2PI.
                        Rot = Rot - PI / 2;
                    }
                    else
                    {
                        p0[0] = CoordsR1[ii + 2];
                        p0[1] = CoordsR1[ii + 3];
                        p0[2] = 0;

                        p1[0] = CoordsR1[ii + 4];
                        p1[1] = CoordsR1[ii + 5];
                        p1[2] = 0;
                        Rot = Rot - PI;
                    }
                    linedistLine = (Autodesk.AutoCAD.Interop.Common.AcadLine)objAcad.ActiveDocument.ModelSpace.AddLine(p0, p1);
                    linedistLine.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed;


                    double[] Mp;
                    Autodesk.AutoCAD.Interop.Common.AcadBlockReference MainBlk;
                    int kj = 1;
                    int khjk = 0;
                    // Block kj lands at fraction kj·mulp. For Ballongs 4 (n=2, mulp 1/3), a 9-unit
                    // edge gets blocks 3 and 6 units from p0.
                    for (khjk = 0; khjk < nooflines; khjk++)
                    {
                        Mp = new double[3];
                        Mp[0] = p0[0] + (p1[0] - p0[0]) * mulp * kj;
                        Mp[1] = p0[1] + (p1[1] - p0[1]) * mulp * kj;
                        Mp[2] = Ele;
                        MainBlk = (Autodesk.AutoCAD.Interop.Common.AcadBlockReference)objAcad.ActiveDocument.ModelSpace.InsertBlock(Mp, MainBarColBlkName, 1, 1, 1, Rot);
                        MainBlk.Lineweight = (Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT)lineWtMainBar;
                        kj++;
                        i++;
                    }
                    linedistLine.Delete();

                }
                // The first branch then reads ii+2..ii+5, corners 2 to 3, the edge opposite corners
                // 0 to 1. The second reads ii+4..ii+7, corners 3 to 4, opposite corners 1 to 2.
                ii += 2;
                for (int l = 0; l < 1; l++)
                {
                    if (lengtha > lengthb)
                    {
                        p0[0] = CoordsR1[ii + 2];
                        p0[1] = CoordsR1[ii + 3];
                        p0[2] = 0;

                        p1[0] = CoordsR1[ii + 4];
                        p1[1] = CoordsR1[ii + 5];
                        p1[2] = 0;
                        Rot = Rot - PI;
                    }
                    else
                    {
                        p0[0] = CoordsR1[ii + 4];
                        p0[1] = CoordsR1[ii + 5];
                        p0[2] = 0;

                        p1[0] = CoordsR1[ii + 6];
                        p1[1] = CoordsR1[ii + 7];
                        p1[2] = 0;
                        Rot = Rot - PI;
                    }

                    // As on the first edge, the line is only drawn and removed; positions come
                    // from p0 and p1.
                    linedistLine = (Autodesk.AutoCAD.Interop.Common.AcadLine)objAcad.ActiveDocument.ModelSpace.AddLine(p0, p1);
                    linedistLine.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed;


                    double[] Mp;
                    Autodesk.AutoCAD.Interop.Common.AcadBlockReference MainBlk;
                    int kj = 1;
                    int khjk = 0;
                    for (khjk = 0; khjk < nooflines; khjk++)
                    {
                        Mp = new double[3];
                        Mp[0] = p0[0] + (p1[0] - p0[0]) * mulp * kj;
                        Mp[1] = p0[1] + (p1[1] - p0[1]) * mulp * kj;
                        Mp[2] = Ele;
                        MainBlk = (Autodesk.AutoCAD.Interop.Common.AcadBlockReference)objAcad.ActiveDocument.ModelSpace.InsertBlock(Mp, MainBarColBlkName, 1, 1, 1, Rot);
                        MainBlk.Lineweight = (Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT)lineWtMainBar;
                        kj++;
                        i++;
                    }
                    linedistLine.Delete();
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Inserts blocks along aLine at fractions mulp, 2·mulp and so on, each rotated -PI/2 and
        /// raised to Ele. The count comes from Fac, not from the line: the loop runs while i &lt;
        /// Fac, so Fac 4 gives 3 blocks and any Fac ≤ 1 gives none. With mulp 1/Fac, for example
        /// 0.25 and 4, blocks fall at 0.25, 0.5 and 0.75 of the line. A larger mulp puts later
        /// blocks past the end point.
        /// </summary>
        public static void DistributeBarsOnLine_Footings(Autodesk.AutoCAD.Interop.Common.AcadLine aLine, int nr, string MainBarColBlkName, int lineWtMainBar, double Fac, double mulp, ref Autodesk.AutoCAD.Interop.IAcadApplication objAcad, double Ele)
        {

            int i = 0;
            double[] p0 = new double[3];
            double[] p1 = new double[3];
            double[] Mp = new double[3];

            double Rot = 0.0;
            Rot = Rot - PI / 2;

            try
            {
                // The span is taken from the line's current start and end points.
                p0 = (double[])aLine.StartPoint;
                p1 = (double[])aLine.EndPoint;


                int j = 1;
                for (i = 1; i < Fac; i++)
                {
                    Mp[0] = p0[0] + (p1[0] - p0[0]) * mulp * j;
                    Mp[1] = p0[1] + (p1[1] - p0[1]) * mulp * j;
                    Mp[2] = Ele;
                    Autodesk.AutoCAD.Interop.Common.AcadBlockReference MainBlk = (Autodesk.AutoCAD.Interop.Common.AcadBlockReference)objAcad.ActiveDocument.ModelSpace.InsertBlock(Mp, MainBarColBlkName, 1, 1, 1, Rot);
                    MainBlk.Lineweight = (Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT)lineWtMainBar;


                    j = j + 1;
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }


        /// <summary>
        /// Spreads Ballongs blocks over all four edges in two passes: edges 0→1 and 2→3 first, then
        /// 1→2 and 3→4. Long edges each get ni/2 blocks at spacing mulp2, and short edges each get
        /// mi blocks at spacing mulp1. Each pass judges long and short by comparing one edge with
        /// its neighbour. CoordsR1 needs at least ten values, since the last edge reads indices 6
        /// to 9.
        /// </summary>
        public static void DistributeBarsTwoSides_Footings(bool Side, double[] CoordsR1, int a, int b, string MainBarColBlkName, int lineWtMainBar, int Ballongs, ref Autodesk.AutoCAD.Interop.IAcadApplication objAcad,double Ele)
        {
            try
            {

                double lengtha, lengthb;
                double nooflines = 0;
                double n = 0, m = 0, l = 0, e = 0;
                double[] p0 = new double[3];
                double[] p1 = new double[3];
                double[] Mp = new double[3];
                double Rot = 0.0;
                Autodesk.AutoCAD.Interop.Common.AcadBlockReference MainBlk;
                Autodesk.AutoCAD.Interop.Common.AcadLine aLine;
                double mulp1, mulp2;
                double noofl1 = 0;
                int jk;
                int s = 0;
                // Ballongs/4 is integer division before the result is stored as a double, so e is
                // a whole number; l is the remainder, 0 to 3.
                e = Ballongs / 4;
                l = Ballongs % 4;
                int mi = 0, ij = 0, ni = 0;
                // mi is the block count for each short edge. Ballongs 10 gives e 2, l 2, mi 2, ni
                // 6, so short edges get 2 each and long edges 3 each. Ballongs 8 gives l 0, so mi
                // is 0 and long edges get 4 each. Convert.ToInt32 rounds halves to even, so
                // Ballongs 5 (e 1, l 1) turns 0.5 into mi 0.
                mi = Convert.ToInt32(e * l / 2);
                // ni is the share for both long edges together, and ni/2 below is integer
                // division. When Ballongs is odd, ni is odd too and one block goes unplaced:
                // Ballongs 7 gives 1.5 rounded to mi 2, ni 3, and 1 block per long edge, 6 in all.
                ni = Ballongs - (mi * 2);
                // Spacing 1/(count+1) keeps blocks off the corners; mi 2 gives fractions 1/3 and
                // 2/3.
                mulp1 = 1.0 / (mi + 1);
                mulp2 = 1.0 / ((ni / 2) + 1);

                int j = 0;
                // Runs once; the loop only scopes the first pass.
                for (j = 0; j < 1; j++)
                {
                    lengtha = Math.Sqrt(Math.Pow(CoordsR1[ij] - CoordsR1[ij + 2], 2) + Math.Pow((CoordsR1[ij + 1] - CoordsR1[ij + 3]), 2));
                    lengthb = Math.Sqrt(Math.Pow(CoordsR1[ij + 2] - CoordsR1[ij + 4], 2) + Math.Pow((CoordsR1[ij + 3] - CoordsR1[ij + 5]), 2));
                    Rot = Rot - PI / 2;

                    // When edge 0→1 is longer, edges 0→1 and 2→3 are treated as the long pair;
                    // equal lengths send them to the short-edge branch.
                    if (lengtha > lengthb)
                    {
                        for (n = 0; n < 2; n++)
                        {
                            noofl1 = ((ni / 2) + 1);
                            p0[0] = CoordsR1[ij];
                            p0[1] = CoordsR1[ij + 1];
                            p0[2] = 0;

                            p1[0] = CoordsR1[ij + 2];
                            p1[1] = CoordsR1[ij + 3];
                            p1[2] = 0;
                            aLine = (Autodesk.AutoCAD.Interop.Common.AcadLine)objAcad.ActiveDocument.ModelSpace.AddLine(p0, p1);
                            aLine.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed;

                            // p0 and p1 now refer to the arrays read back from the line, so the
                            // next iteration writes corner values into those arrays.
                            p0 = (double[])aLine.StartPoint;
                            p1 = (double[])aLine.EndPoint;

                            int idj = 1;

                            // mml runs from 1 to noofl1-1, which places ni/2 blocks.
                            for (int mml = 1; mml < noofl1; mml++)
                            {
                                Mp[0] = p0[0] + (p1[0] - p0[0]) * mulp2 * idj;
                                Mp[1] = p0[1] + (p1[1] - p0[1]) * mulp2 * idj;
                                Mp[2] = Ele;
                                MainBlk = (Autodesk.AutoCAD.Interop.Common.AcadBlockReference)objAcad.ActiveDocument.ModelSpace.InsertBlock(Mp, MainBarColBlkName, 1, 1, 1, Rot);
                                MainBlk.Lineweight = (Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT)lineWtMainBar;
                                idj = idj + 1;
                                s = s + 1;
                            }
                            aLine.Delete();
                            // Adding 4 moves from corner 0 to corner 2, so the second iteration
                            // uses the opposite edge 2→3.
                            ij = ij + 4;
                            // In this branch edge 0→1 gets -PI/2 and edge 2→3 gets -3PI/2, leaving
                            // Rot at -5PI/2 for the second pass.
                            Rot = Rot - PI;
                        }
                    }
                    else
                    {
                        for (m = 0; m < 2; m++)
                        {
                            nooflines = mi;
                            p0[0] = CoordsR1[ij];
                            p0[1] = CoordsR1[ij + 1];
                            p0[2] = 0;

                            p1[0] = CoordsR1[ij + 2];
                            p1[1] = CoordsR1[ij + 3];
                            p1[2] = 0;
                            aLine = (Autodesk.AutoCAD.Interop.Common.AcadLine)objAcad.ActiveDocument.ModelSpace.AddLine(p0, p1);
                            aLine.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed;

                            p0 = (double[])aLine.StartPoint;
                            p1 = (double[])aLine.EndPoint;
                            // In the short-edge case Rot drops by PI/2 before each edge, giving
                            // -PI on 0→1 and -3PI/2 on 2→3.
                            Rot = Rot - PI / 2;

                            int kj = 1;

                            // jk runs from 1 to mi inclusive, so mi 0 draws and deletes the line
                            // but places nothing.
                            for (jk = 1; jk <= nooflines; jk++)
                            {
                                Mp[0] = p0[0] + (p1[0] - p0[0]) * mulp1 * kj;
                                Mp[1] = p0[1] + (p1[1] - p0[1]) * mulp1 * kj;
                                Mp[2] = Ele;
                                MainBlk = (Autodesk.AutoCAD.Interop.Common.AcadBlockReference)objAcad.ActiveDocument.ModelSpace.InsertBlock(Mp, MainBarColBlkName, 1, 1, 1, Rot);
                                MainBlk.Lineweight = (Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT)lineWtMainBar;
                                kj = kj + 1;
                                s = s + 1;
                            }
                            aLine.Delete();
                            ij = ij + 4;
                        }
                    }
                }
                // Starting at offset 2 makes lengtha edge 1→2 and lengthb edge 2→3. When opposite
                // edges are equal, as in a rectangle, this comparison agrees with the first pass
                // and gives these edges the other share.
                ij = 2;
                for (j = 0; j < 1; j++)
                {
                    lengtha = Math.Sqrt(Math.Pow(CoordsR1[ij] - CoordsR1[ij + 2], 2) + Math.Pow((CoordsR1[ij + 1] - CoordsR1[ij + 3]), 2));
                    lengthb = Math.Sqrt(Math.Pow(CoordsR1[ij + 2] - CoordsR1[ij + 4], 2) + Math.Pow((CoordsR1[ij + 3] - CoordsR1[ij + 5]), 2));

                    // Rot continues from the first pass: after the long-pair case it is -3PI here,
                    // after the short-pair case -2PI.
                    Rot = Rot - PI / 2;
                    if (lengtha < lengthb)
                    {
                        for (n = 0; n < 2; n++)
                        {

                            nooflines = mi;
                            p0[0] = CoordsR1[ij];
                            p0[1] = CoordsR1[ij + 1];
                            p0[2] = 0;

                            p1[0] = CoordsR1[ij + 2];
                            p1[1] = CoordsR1[ij + 3];
                            p1[2] = 0;
                            aLine = (Autodesk.AutoCAD.Interop.Common.AcadLine)objAcad.ActiveDocument.ModelSpace.AddLine(p0, p1);
                            aLine.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed;

                            p0 = (double[])aLine.StartPoint;
                            p1 = (double[])aLine.EndPoint;
                            int kj = 1;

                            for (jk = 1; jk <= nooflines; jk++)
                            {
                                Mp[0] = p0[0] + (p1[0] - p0[0]) * mulp1 * kj;
                                Mp[1] = p0[1] + (p1[1] - p0[1]) * mulp1 * kj;
                                Mp[2] = Ele;
                                MainBlk = (Autodesk.AutoCAD.Interop.Common.AcadBlockReference)objAcad.ActiveDocument.ModelSpace.InsertBlock(Mp, MainBarColBlkName, 1, 1, 1, Rot);
                                MainBlk.Lineweight = (Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT)lineWtMainBar;
                                kj = kj + 1;
                                s = s + 1;
                            }
                            aLine.Delete();
                            ij = ij + 4;
                            // After the first short edge Rot is set to 0, so blocks on edge 3→4
                            // get rotation 0.
                            Rot = 0;
                        }
                    }
                    else
                    {
                        for (m = 0; m < 2; m++)
                        {
                            noofl1 = ((ni / 2) + 1);
                            p0[0] = CoordsR1[ij];
                            p0[1] = CoordsR1[ij + 1];
                            p0[2] = 0;

                            p1[0] = CoordsR1[ij + 2];
                            p1[1] = CoordsR1[ij + 3];
                            p1[2] = 0;
                            aLine = (Autodesk.AutoCAD.Interop.Common.AcadLine)objAcad.ActiveDocument.ModelSpace.AddLine(p0, p1);
                            aLine.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed;

                            p0 = (double[])aLine.StartPoint;
                            p1 = (double[])aLine.EndPoint;

                            int idj = 1;


                            for (int mml = 1; mml < noofl1; mml++)
                            {
                                Mp[0] = p0[0] + (p1[0] - p0[0]) * mulp2 * idj;
                                Mp[1] = p0[1] + (p1[1] - p0[1]) * mulp2 * idj;
                                Mp[2] = Ele;
                                // Long edges in this pass use a rotation of 0 regardless of Rot.
                                MainBlk = (Autodesk.AutoCAD.Interop.Common.AcadBlockReference)objAcad.ActiveDocument.ModelSpace.InsertBlock(Mp, MainBarColBlkName, 1, 1, 1, 0);
                                MainBlk.Lineweight = (Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT)lineWtMainBar;
                                idj = idj + 1;
                                s = s + 1;
                            }

                            aLine.Delete();
                            ij = ij + 4;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // As in the other methods, the exception returns to the caller with any blocks
                // already inserted left in model space.
                throw ex;
            }
        }
    }
}
