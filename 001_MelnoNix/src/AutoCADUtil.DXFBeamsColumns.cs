/*
 * Turns active beam and column rows of the building database into rotated, scaled DXF block
 * references: a box block for straight beams, arc beam segments and rectangular columns, and a
 * cylinder block for circular columns. Each insertion sits at the member's bottom level LF and
 * uses LT minus LF as its height. The beam writer looks up its line or arc row by RID and stores
 * it in the caller's ref variable. The column writer reads its outline from the column's polyline
 * row.
 */
namespace MelnoNix
{
    using System;
    using GARDENIA;
    using Autodesk.AutoCAD.Interop;
    using Autodesk.AutoCAD.Interop.Common;
    using ProESTPlus;
    using System.Drawing;
    using ColorIndex;

    public partial class AutoCADUtil
    {
        #region BuildingDBase WriteDXF Function
        private static void WriteDXF_Beam(string BoxBlockName, AECDXFWriter gardeniaDXF, ref BuildingDBase.ARCRow drArc, ref BuildingDBase.LINERow drLine, string LayerNameBeam, BuildingDBase.BEAMRow drBeam)
        {
            bool bool_Draw3D = false;
            double[] p1=new double[3];
            double[] p2 = new double[3];
            double dAngle;
            double[] pCenter;
            DBOptions.OptionsRow drOp;
            double dEffect, dVersine, dA, dTemp;
            int iRow, i;
            double[] p3, p4;

            if (drBeam.ACT)  //Check Beam is Active member or not
            {
                try
                {
                    // Any exception from this check counts as not drawing, so beams that the check
                    // cannot handle are skipped without output.
                    bool_Draw3D = AutoCADUtil.Draw3DRebarBeams(drBeam, true);//refers to how to draw detail rebar.
                }
                catch
                {//if has error(for normal structure format), set default value of bool_Draw3D variable to false;
                    bool_Draw3D = false;
                }

                if (bool_Draw3D)
                {
                    //This Beam Line is Line
                    if (drBeam.Tbl == "Line")
                    {
                        drLine = ProESTMDI.ME.dsbuildingDBase.LINE.FindByID(drBeam.RID);
                       p1 = new double[3] { drLine.SX, drLine.SY, Convert.ToDouble(drBeam.LF) };
                        p2 = new double[3] { drLine.EX, drLine.EY, Convert.ToDouble(drBeam.LF) };
                        dAngle = TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(p1, p2);
                        // Moves the insertion point half the beam width B perpendicular to the
                        // line, to the right of the start-to-end direction, while the rotation
                        // still follows the line.
                        pCenter = new double[3] { p1[0] - (drBeam.B / 2) * Math.Cos(dAngle + PI/2), p1[1] - (drBeam.B / 2) * Math.Sin(dAngle + PI/2), Convert.ToDouble(drBeam.LF) };
                        // The angle stays in radians for the offset above and is converted to
                        // degrees only for the block rotation.
                        dAngle = dAngle * 180 / PI;
                        //Write DXF code into CAD plan;
                        AECDXFWriter.WriteDXF_BlockRefrence(BoxBlockName, pCenter, dAngle, drBeam.L, drBeam.B, drBeam.LT - drBeam.LF, LayerNameBeam);
                    }

                    //This Beam Line is Arc
                    if (drBeam.Tbl == "Arc")
                    {
                        drArc = ProESTMDI.ME.dsbuildingDBase.ARC.FindByID(drBeam.RID);
                        drOp = ProESTMDI.ME.dsReBarOptions.Options[0];
                        // Splits the arc into equal chords whose sagitta is at most a fifth of the
                        // option Versine, and dVersine is the cosine of half the chord angle for
                        // that sagitta. Example: Versine 0.5 and R 10 give dEffect 0.1, dVersine
                        // 0.99 and dA about 0.283 rad.
                        dEffect = drOp.Versine / 5;
                        dVersine = 1 - dEffect / Math.Abs(drArc.R);
                        dA = Math.Acos(dVersine);
                        dA = 2 * dA;
                        // For a quarter arc (TotA 1.571) that ratio is 5.55, which Convert.ToInt32
                        // rounds to 6, plus one gives 7 segments. Re-spacing to 1.571/7, about
                        // 0.224 rad, makes the pieces span the arc exactly.
                        iRow = Convert.ToInt32(Math.Abs(drArc.TotA) / dA) + 1;
                        dA = Math.Abs(drArc.TotA) / iRow;
                        for (i = 0; i < iRow; i++)
                        {
                            // Segments step forward from SA. Each box starts at chord start p3 and
                            // is rotated toward p4, and its length is the arc length R times dA
                            // rounded to three decimals rather than the chord length.
                            p3 = new double[3] { drArc.CX + drArc.R * Math.Cos(drArc.SA + i * dA), drArc.CY + drArc.R * Math.Sin(drArc.SA + i * dA), Convert.ToDouble(drBeam.LF) };
                            p4 = new double[3] { drArc.CX + drArc.R * Math.Cos(drArc.SA + (i + 1) * dA), drArc.CY + drArc.R * Math.Sin(drArc.SA + (i + 1) * dA), Convert.ToDouble(drBeam.LF) };
                            //Write DXF code into CAD plan;
                            AECDXFWriter.WriteDXF_BlockRefrence(BoxBlockName, p3, (TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(p3, p4) * 180 / PI), Math.Round((drArc.R * dA), 3), drBeam.B, (drBeam.LT - drBeam.LF), LayerNameBeam);
                        }
                    }
                }//end if (bool_Draw3D)
            }//end if drBeam.ACT
        }//end WriteDXF_Beam
        //Write Column;
        private static void WriteDXF_Column(string BoxBlockName, string CylinderBlockName, AECDXFWriter gardeniaDXF, string LayerNameCol, BuildingDBase.COLRow drCol)
        {
            double[] pts1, pCorner, pt1, pt2, pCenter;
            double dAngle, dLength, dWidth;
            double[] pts2;
            if (drCol.ACT)  //Check Column is Active member or not
            {
                // Only columns of type General are exported, and any other type writes nothing.
                if (drCol.Type == "General")
                {
                    if (drCol.Shape == "Rectangle")
                    {
                        pts1 = drCol.PLINERow.Coordinates;
                        pts2 = new double[8];
                        // After the outline is ordered counterclockwise, vertex 0 is the insertion
                        // corner, the edge to vertex 1 gives rotation and length, and the edge
                        // from vertex 1 to vertex 2 gives width, so pCenter holds a corner here.
                        TerrainLib.MathFunctions.PolyLineToCounterClockWise(ref pts1, ref pts2);
                        
                        pCorner = new double[3] { pts1[0], pts1[1], drCol.LF };

                        pt1 = new double[3] { pts1[0], pts1[1], drCol.LF };
                        pt2 = new double[3] { pts1[2], pts1[3], drCol.LF };
                        pCenter = new double[3] { pts1[4], pts1[5], drCol.LF};

                        dAngle = TerrainLib.MathFunctions.GetAngleinDegreesOfLine2D(pCorner, pt2);
                        dLength = TerrainLib.MathFunctions.GetDistTwoPts2D(pt1, pt2);
                        dWidth = TerrainLib.MathFunctions.GetDistTwoPts2D(pt2, pCenter);

                        //Write DXF code into CAD plan;
                        AECDXFWriter.WriteDXF_BlockRefrence(BoxBlockName, pCorner, dAngle, dLength, dWidth, drCol.LT - drCol.LF, LayerNameCol);
                    }

                    if (drCol.Shape == "Circle")
                    {
                        pts1 = drCol.PLINERow.Coordinates;
                        pCenter=TerrainLib.MathFunctions.Get3DCircleCenterPoint(pts1);
                        // Circular columns are placed at the computed centre with no rotation, and
                        // twice BX is passed as both length and width.
                        AECDXFWriter.WriteDXF_BlockRefrence(CylinderBlockName, new double[3] { pCenter[0], pCenter[1], drCol.LF }, 0, drCol.PLINERow.BX * 2, drCol.PLINERow.BX * 2, drCol.LT - drCol.LF, LayerNameCol);
                    }
                }
            }//end drCol.ACT
        }//end WriteDXF_Column
        #endregion
    }
}
