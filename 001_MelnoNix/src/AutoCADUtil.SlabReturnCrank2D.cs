using System;
using System.Reflection;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using static GARDENIA.UnitSystems;
using System.Windows;


namespace MelnoNix
{
    public partial class AutoCADUtil
    {
    public static void RebarSalb2D_ReturnCrank(double[] UCS, double  Dg, double dc,  double Lx,double LxP, double sWl, double sWr,double sWlP,double  XbarDia, 
                 double YbarDia, double Y_Spacing,double[]  DbarSp,double[] DbarEp)
        {
            // Four x,y vertex pairs in the order: start of the top run, end of the top run, foot
            // of the crank, far end of the bottom run.
            double[] Pnts=new double[8];
            AcadLWPolyline plRebar=null;
            double dCrankLength=0;
            double D=0;
            double dRemainingD=0;

            // Bar centreline offset from either slab face: cover plus half the bar. For example,
            // dc=20 and XbarDia=10 give D=25, so with Dg=150 the top run sits at UCS[1]+125 and
            // the bottom run at UCS[1]+25.
            D = dc + XbarDia / 2;       //plus/minus d/2 for BarDia
            dCrankLength = ((Dg - dc) );
            dRemainingD = Dg - 2 * dc - XbarDia;
            double dLmp=0;
            double LxP1=0;
            // Centre-to-centre length of this span: half of each support plus the clear span.
            dLmp = (sWl / 2 + Lx + sWr / 2);

            // A non-zero previous span means the top run starts back inside that span, at 0.3 of
            // its centre-to-centre length past the left support face.
            if (LxP != 0)       //IntSlab
            {
                LxP1=sWlP/2+LxP+sWl/2;  
                Pnts[0] = UCS[0] - LxP1 * 0.3 - sWl / 2;
                Pnts[1] = UCS[1] + (Dg) - D;
                // Cos(Atan(1)) is cos 45°, about 0.7071, so with Dg=150 and dc=20 the crank starts
                // about 91.9 left of the quarter-span point.
                Pnts[2] = UCS[0] + (0.25) * dLmp - System.Math.Cos(System.Math.Atan(1)) * dCrankLength;
                Pnts[3] = UCS[1] + (Dg) - D;       
                Pnts[4] = UCS[0] + (0.25)* dLmp;
                Pnts[5] = UCS[1] + D;
                Pnts[6] = UCS[0] + dLmp;
                Pnts[7] = UCS[1] + D;

                // DbarSp and DbarEp are caller-supplied arrays of at least two elements; they
                // receive a line one XbarDia below the top run.
                DbarSp[0] = Pnts[0];
                DbarSp[1] = Pnts[1] - XbarDia;
                DbarEp[0] = UCS[0];
                DbarEp[1] = Pnts[3] - XbarDia;

            }
            else if (LxP == 0)   //Endslab has +ve BM for the entire span
            {
                LxP1=0;
                // The bar starts cover distance inside the outer face of the left support.
                Pnts[0] = UCS[0] - sWl / 2 + dc;
                Pnts[1] = UCS[1] + (Dg) - D;
                // The top run ends 0.1 of the span beyond the support face, and the crank lands at
                // 0.15 of the span.
                Pnts[2] = UCS[0] + sWl / 2 + 0.1*dLmp;
                Pnts[3] = UCS[1] + (Dg) - D;       //"Dg- D" For Bar Dia, -Dbar/2-Ybar-dc
                Pnts[4] = UCS[0] + (0.15) * dLmp;
                Pnts[5] = UCS[1] + D;
                Pnts[6] = UCS[0] + dLmp;
                Pnts[7] = UCS[1] + D;

                DbarSp[0] = Pnts[0];
                DbarSp[1] = Pnts[1] - XbarDia;
                DbarEp[0] = Pnts[2];
                DbarEp[1] = Pnts[3] - XbarDia;

            }

            plRebar = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(Pnts);
            
        }

    /// <summary>
    /// Inserts Nr copies of blkName at unit scale and zero rotation, evenly spaced from sp to ep
    /// with both ends included, at z = 0.
    /// </summary>
    public static void DistributeBarsBtwnPoints(double[] sp, double[] ep,int Nr,string blkName)
        {

            int Yctr=0;
            double[] pt1=new double[3];
            AcadBlockReference blk=null;
            // The unbraced for loop is the whole if-body. When Nr is 0 or negative, the loop runs
            // zero times and nothing is inserted.
            if(Nr !=1)
            for(Yctr=0;Yctr<=Nr-1;Yctr++)
            {
                double x;
                x = (double)Yctr;

                // The fraction Yctr/(Nr-1) runs from 0 to 1. For Nr=3 the fractions are 0, 0.5 and
                // 1.
                pt1[0]=sp[0]- ((sp[0] - ep[0])*(x / (Nr - 1)));
                pt1[1] = sp[1] - ((sp[1] - ep[1]) * (x / (Nr - 1)));
                pt1[2] = 0;

                blk = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(pt1,
                 blkName,
                 1, 1,
                 1, 0, Missing.Value);

                                    
            }
            else //single bar
            {
                // A single bar goes at the midpoint, which keeps the Nr-1 divisor from being zero.
                pt1[0] = sp[0]-((sp[0] - ep[0])*0.5);
                pt1[1] = sp[1] - ((sp[1] - ep[1]) * 0.5);
                pt1[2] = 0;

                blk = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(pt1,
                 blkName,
                 1, 1,
                 1, 0, Missing.Value);


            }
        }


    public static void getSlabPanelPL(double[] UCS, double Span, double th, double sWl, double sWr, double sDl, double sDr,bool IsFirst,bool IsLast)
        {
            double[] Pnts = new double[4];
            AcadLWPolyline alPL=null;
            AcadLWPolyline alPR = null;

            // Slab top line, drawn from the right support centreline back to the left one. For
            // example, sWl=sWr=300, Span=3000 and th=150 draw it from x=3300 to x=0 at y=150.
            Pnts[0] =UCS[0]+ sWl / 2 + Span + sWr / 2;
            Pnts[1] = UCS[1] + th;
            Pnts[2] = UCS[0];
            Pnts[3] = UCS[1]+ th;


            alPL = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(Pnts);

            Pnts = new double[12];
            // Soffit outline: from the left support centreline at depth sDl, to the support face,
            // up to the slab underside, across the span, then down and out to the right support
            // centreline at depth sDr.
            Pnts[0] = UCS[0];
            Pnts[1] = UCS[1] - sDl;
            Pnts[2] = UCS[0]+sWl / 2;
            Pnts[3] = UCS[1] - sDl;
            Pnts[4] = UCS[0] + sWl / 2;
            Pnts[5] = UCS[1];
            Pnts[6] = UCS[0]+ sWl / 2 + Span;
            Pnts[7] = UCS[1];
            Pnts[8] = UCS[0] + sWl / 2 + Span;
            Pnts[9] = UCS[1] - sDr;
            Pnts[10] = UCS[0] + sWl / 2 + Span + sWr / 2;
            Pnts[11] = UCS[1] - sDr;

            alPR = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(Pnts);

            // The panel covers only the inner half of each support, so the outer halves are added
            // only at the first and last panels. A single-span call can set both flags.
            if(IsFirst==true)
            {
                Pnts = new double[8];
                Pnts[0] =UCS[0];
                Pnts[1] =UCS[1]+ th;
                Pnts[2] =UCS[0]-sWl/2;
                Pnts[3] = UCS[1]+th;
                Pnts[4] =UCS[0]-sWl/2;
                Pnts[5] = UCS[1] - sDl;
                Pnts[6] =UCS[0];
                Pnts[7] = UCS[1] - sDl;
            
                alPL = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(Pnts);
            
            }

            if (IsLast == true)
            {
                Pnts = new double[8];
                Pnts[0] =UCS[0]+ sWl / 2 + Span + sWr / 2;
                Pnts[1] =UCS[1]+ th;
                Pnts[2] =UCS[0]+ sWl / 2 + Span +sWr;
                Pnts[3] = UCS[1]+th;
                Pnts[4] =UCS[0]+ sWl / 2 + Span + sWr;
                Pnts[5] = UCS[1] - sDr;
                Pnts[6] =UCS[0]+ sWl / 2 + Span + sWr / 2;
                Pnts[7] = UCS[1] - sDr;

                alPL = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(Pnts);

            }
        }

    
    }
}
