/*
 * Draws evenly spaced circles of diameter |dBar| along the straight line between two 3D points,
 * adding them to the model space of the active AutoCAD document held in Program.objACAD. Both
 * overloads split the segment into Nr points and shift each point's height by dBar, up or down.
 * Whether the end point gets a circle depends on IsLastBar. ReverseCoords swaps neighbouring pairs
 * of values in a coordinate array.
 */
using System;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {

        /// <summary>
        /// Draws each circle in the XY plane and then turns it so that its face lies across the X
        /// axis.
        /// </summary>
        public static void DistributeBarsTwoPointsStairCase(double[] Sp1, double[] ep1, int Nr, double dBar,bool IsTop,bool IsLastBar)
        {
            // Any exception ends the loop silently, and circles already added stay in the drawing.
            try
            {
                int i = 0;
                AcadCircle Cir = null;
                double[] CPoint = new double[3];
                double[] p2 = new double[3];
                // With Nr of 1 the step i/(Nr-1) would be 0/0, which gives NaN, so at least the
                // two end points are always used.
                if (Nr < 2)
                {
                        Nr = 2;
                }

                for (i = 0; i <= Nr - 1; i++)
                {
                    // The points are spaced linearly from Sp1 to ep1. For example, with Nr=3, Sp1
                    // x=0 and ep1 x=10, i gives x values of 0, 5 and 10.
                    CPoint[0] = Sp1[0] - (Sp1[0] - ep1[0]) * ((double)i / ((double)Nr - 1));
                    CPoint[1] = Sp1[1] - (Sp1[1] - ep1[1]) * ((double)i / ((double)Nr - 1));
                    // The height is moved by dBar, downward for bottom bars and upward for top
                    // bars. The radius uses Math.Abs, so a negative dBar still draws a circle.
                    if (!(IsTop))
                    {
                        CPoint[2] = Sp1[2] - (Sp1[2] - ep1[2]) * ((double)i / ((double)Nr - 1)) - dBar;
                    }
                    else
                    {
                        CPoint[2] = Sp1[2] - (Sp1[2] - ep1[2]) * ((double)i / ((double)Nr - 1)) + dBar;
                    }
                    // The end point gets a circle only when IsLastBar is true. Otherwise it is
                    // skipped.
                    if (i != Nr - 1)
                    {
                        Cir = Program.objACAD.ActiveDocument.ModelSpace.AddCircle(CPoint, Math.Abs(dBar) / 2);
                        p2[0] = CPoint[0];
                        p2[1]= CPoint[1]+1;
                        p2[2]= CPoint[2];

                        // 2*atan(1) is pi/2, so the circle turns 90 degrees about a line through
                        // its centre parallel to Y.
                        Cir.Rotate3D(CPoint, p2, 2 * Math.Atan(1));
                    }
                    else
                    {
                        if (IsLastBar)
                        {
                            Cir = Program.objACAD.ActiveDocument.ModelSpace.AddCircle(CPoint, Math.Abs(dBar) / 2); p2[0] = CPoint[0]; p2[1] = CPoint[1] + 1;
                            p2[1]= CPoint[1]+1;
                            p2[2]= CPoint[2];

                            Cir.Rotate3D(CPoint, p2, 2 * Math.Atan(1));
                        }
                    }

                }
            }
            catch
            {

            }

        }

        public static void DistributeBarsTwoPointsStairCase(double[] Sp1, double[] ep1, int Nr, double dBar,bool IsTop,bool IsLastBar,AcadBlock blk)
        {
            try
            {
                AutoCADUtil Util = new AutoCADUtil();
                int i = 0;
                AcadCircle Cir = null;
                double[] CPoint = new double[3];
                double[] p2 = new double[3];
                double[] centerpoint;
                double[] cc;
                if (Nr < 2)
                {
                    Nr = 2;
                }

                for (i = 0; i <= Nr - 1; i++)
                {
                    // The axes are permuted here: input X becomes Z, input Y becomes X, and input
                    // Z plus or minus dBar becomes Y. Circles stay in their default plane without
                    // any rotation.
                    CPoint[2] = Sp1[0] - (Sp1[0] - ep1[0]) * ((double)i / ((double)Nr - 1));
                    CPoint[0] = Sp1[1] - (Sp1[1] - ep1[1]) * ((double)i / ((double)Nr - 1));
                    if (!(IsTop))
                    {
                        CPoint[1] = Sp1[2] - (Sp1[2] - ep1[2]) * ((double)i / ((double)Nr - 1)) - dBar;
                    }
                    else
                    {
                        CPoint[1] = Sp1[2] - (Sp1[2] - ep1[2]) * ((double)i / ((double)Nr - 1)) + dBar;
                    }
                    if (i != Nr - 1)
                    {
                        centerpoint = new double[CPoint.Length];
                        Util.StaircaseGeometryRightView(CPoint, ref centerpoint);

                        Cir = Program.objACAD.ActiveDocument.ModelSpace.AddCircle(CPoint, Math.Abs(dBar) / 2);
                        // Each circle in this overload is set to white with a 0.25 mm lineweight.
                        Cir.color = ACAD_COLOR.acWhite;
                        Cir.Lineweight = ACAD_LWEIGHT.acLnWt025;
                        p2[0] = CPoint[0];
                        p2[1] = CPoint[1] + 1;
                        p2[2] = CPoint[2];
                        cc = new double[p2.Length];
                        Util.StaircaseGeometryRightView(p2, ref cc);
                    }
                    else
                    {
                        if (IsLastBar)
                        {
                            Cir = Program.objACAD.ActiveDocument.ModelSpace.AddCircle(CPoint, Math.Abs(dBar) / 2);
                            Cir.color = ACAD_COLOR.acWhite;
                            Cir.Lineweight = ACAD_LWEIGHT.acLnWt025;
                        }
                    }

                }
            }
            catch
            {

            }

        }


        /// <summary>
        /// Swaps each even/odd pair of values, so {1,2,3,4} becomes {2,1,4,3}. NewCoords must be at
        /// least as long as Coords.
        /// </summary>
        public static void ReverseCoords(double[] Coords, ref double[] NewCoords)
        {
            try
            {
                int i = 0;
                for (i = 0; i < Coords.Length; i++)
                {
                    if (i % 2 == 0)
                        NewCoords[i] = Coords[i + 1];
                    else
                        NewCoords[i] = Coords[i - 1];
                }
            }
            catch
            {

            }
            
        }



    }
}
