/*
 * Draws 2D beam elevation drawings into the model space of the active AutoCAD document through COM
 * interop. It covers the beam outline with its end supports, horizontal dimensions, a beam label
 * and leader text for bars, and it builds the vertex array for a cranked bar. The beam-drawing,
 * leader and dimension methods read text height TH from row 0 of the Beam2DScaling options table,
 * so that row must exist. They also scale sizes by SF and pass each rotated dimension to
 * DimensionFormat for styling. Smaller helpers add rectangles, reorient entities or coordinate
 * arrays, drop Z values from 3D polylines and measure 3D distances.
 */
using System;
using System.Windows.Forms;
using Obje= System.Object;
using Interop = Autodesk.AutoCAD.Interop;

namespace MelnoNix
{
public partial class AutoCADUtil
{
    /// <summary>
    /// Draws a spline leader with an arrow and places Str at its far end. Example: UCS (0,0,0),
    /// D=600, CoverMain=40, MainBarDia=20, TH=2.5, SF=10 gives a start at (60,560,0) and an end and
    /// text point at (360,625,0).
    /// </summary>
    public static void TextInsertionLongBars(double CoverMain, double MainBarDia, double StirrupBarDia, double B, double LF, double L, double D, double SF, double[] UCS, string Str)
    {
        // Rows[0] is indexed directly, so an empty Beam2DScaling table throws here before anything
        // is drawn.
        DBOptions.Beam2DScalingRow DrB2D = (DBOptions.Beam2DScalingRow)ProESTMDI.ME.dsReBarOptions.Beam2DScaling.Rows[0];
        double TH = DrB2D.TH;
        Autodesk.AutoCAD.Interop.Common.AcadText AcadTextObj;
        Autodesk.AutoCAD.Interop.Common.AcadLeader LeaderObj;
        double[] TextInsPt = new double[3];
        double[] LeaderCoord = new double[6];
        // LeaderCoord holds two 3D points back to back. The first sits three bar diameters in from
        // the beam start, one cover below the beam top.
        LeaderCoord[0] = UCS[0] + MainBarDia * 3;
        LeaderCoord[1] = UCS[1] + D - CoverMain;
        LeaderCoord[2] = UCS[2];

        // The end point sits D/2 to the right and TH*SF above the beam top, so the text lands
        // clear of the outline.
        LeaderCoord[3] = LeaderCoord[0] + D / 2;
        LeaderCoord[4] = UCS[1] + D + (TH * SF);
        LeaderCoord[5] = UCS[2];

        TextInsPt[0] = LeaderCoord[3];
        TextInsPt[1] = LeaderCoord[4];
        TextInsPt[2] = LeaderCoord[5];
        // The annotation argument is null, so the text is a separate entity placed at the leader's
        // end point.
        LeaderObj = Program.objACAD.ActiveDocument.ModelSpace.AddLeader(LeaderCoord, null, Autodesk.AutoCAD.Interop.Common.AcLeaderType.acSplineWithArrow);
        // The arrowhead is sized the same as the text height.
        LeaderObj.ArrowheadSize = TH * SF;
        AcadTextObj = Program.objACAD.ActiveDocument.ModelSpace.AddText(Str, TextInsPt, TH * SF);
        AcadTextObj.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acWhite;
    }

    /// <summary>
    /// Builds a 14-vertex outline: a span L long and D deep, a start support AStSup wide on the
    /// left and an end support AEndSup wide on the right. Both supports run B below the beam bottom
    /// and B above its top. Then it adds the start-support and span dimensions and a white label of
    /// BN with the first member's CMID. It returns the outline polyline.
    /// </summary>
    public static Autodesk.AutoCAD.Interop.Common.AcadLWPolyline BeamElevation2DBothEdgesDiscontineous(double SF, double[] UCS, double L, double D, double B,BuildingDBase.BEAMRow drBeam)
    {
        DBOptions.Beam2DScalingRow DrB2D = (DBOptions.Beam2DScalingRow)ProESTMDI.ME.dsReBarOptions.Beam2DScaling.Rows[0];
        double AStSup,AEndSup;
        double TH = DrB2D.TH;
        Autodesk.AutoCAD.Interop.Common.AcadLWPolyline PL;
        Autodesk.AutoCAD.Interop.Common.AcadDimRotated Di;
        Autodesk.AutoCAD.Interop.Common.AcadText DiText;
        double[] DP1 = new double[3], DP2 = new double[3], TextPos = new double[3];
        // Only the support widths are multiplied by SF here, while L, D and B are used as passed,
        // so those must already be in drawing units for the outline to line up.
        AStSup = drBeam.StaringSupprotWidth * SF;
        AEndSup = drBeam.EndingSupprotWidth * SF;
        // The vertex order runs up the left support, along the beam bottom, around the right
        // support, back along the beam top and around the left support. The last vertex repeats
        // the first, so the shape closes without setting Closed.
        double[] Coords = new double[28];
        Coords[0] = UCS[0] - (AStSup);
        Coords[1] = UCS[1];

        Coords[2] = UCS[0] - (AStSup);
        Coords[3] = UCS[1] - (B);

        Coords[4] = UCS[0];
        Coords[5] = UCS[1] - (B);

        Coords[6] = UCS[0];
        Coords[7] = UCS[1];

        Coords[8] = UCS[0] + (L);
        Coords[9] = UCS[1];

        Coords[10] = UCS[0] + (L);
        Coords[11] = UCS[1] - (B);

        Coords[12] = UCS[0] + (L) + (AEndSup);
        Coords[13] = UCS[1] - (B);

        Coords[14] = UCS[0] + (L) + (AEndSup);
        Coords[15] = UCS[1] + (D) + (B);

        Coords[16] = UCS[0] + (L);
        Coords[17] = UCS[1] + (D) + (B);

        Coords[18] = UCS[0] + (L);
        Coords[19] = UCS[1] + D;

        Coords[20] = UCS[0];
        Coords[21] = UCS[1] + (D);


        Coords[22] = UCS[0];
        Coords[23] = UCS[1] + (D) + (B);

        Coords[24] = UCS[0] - (AStSup);
        Coords[25] = UCS[1] + (D) + (B);

        Coords[26] = UCS[0] - (AStSup);
        Coords[27] = UCS[1];
        PL = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(Coords);
        // The outline is coloured white here; TryBeamElevation2DBothEdges leaves its colour
        // unchanged.
        PL.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acWhite;
        // Adding Dimentions
        DP1[0] = Coords[2];
        // The first dimension measures the bottom edge of the start support, from Coords[2] to
        // Coords[4]. It is placed 2*TH*SF below that edge.
        DP1[1] = Coords[3] - (TH * 2) * SF;
        DP1[2] = 0;
        DP2[0] = Coords[4];
        DP2[1] = Coords[5] - (TH * 2) * SF;
        DP2[2] = 0;

        TextPos[0] = Coords[2];
        TextPos[1] = Coords[3] - TH * SF;
        TextPos[2] = 0;
        // Rotation 0 makes a horizontal dimension. DimensionFormat then replaces its text with the
        // rescaled measurement.
        Di = Program.objACAD.ActiveDocument.ModelSpace.AddDimRotated(DP1, DP2, TextPos, 0);
        DimensionFormat(Di, SF);
       
        // The second dimension spans the beam bottom from the start face to the end face, giving
        // the span L.
        DP1[0] = Coords[6];
        DP1[1] = Coords[7] - (2 * TH * SF);
        DP1[2] = 0;
        DP2[0] = Coords[8];
        DP2[1] = Coords[9] - (2 * TH * SF);
        DP2[2] = 0;

        TextPos[0] = Coords[6];
        // Its text sits B below the beam bottom plus one text height, level with the underside of
        // the supports.
        TextPos[1] = Coords[7] - B - (TH * SF);
        TextPos[2] = 0;
        Di = Program.objACAD.ActiveDocument.ModelSpace.AddDimRotated(DP1, DP2, TextPos, 0);
        DimensionFormat(Di, SF);

        TextPos[0] = Coords[6];
        TextPos[1] = Coords[7] - 1.6 * B - (TH * SF);
        TextPos[2] = 0;
        // GetBeamMemberRows()[0] needs at least one member row, otherwise indexing throws. The
        // label is placed 1.6*B below the beam bottom at full text height.
        DiText = Program.objACAD.ActiveDocument.ModelSpace.AddText(drBeam.BN+"("+ drBeam.GetBeamMemberRows()[0].CMID.ToString()+")", TextPos, (TH) * SF);
        DiText.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acWhite;
        return PL;
    }

    /// <summary>
    /// Draws the same outline and the same two dimensions as BeamElevation2DBothEdgesDiscontineous.
    /// It differs only in three ways: the outline keeps its default colour, the label sits 2*B
    /// below the beam bottom, and the label is half the text height.
    /// </summary>
    public static Autodesk.AutoCAD.Interop.Common.AcadLWPolyline TryBeamElevation2DBothEdges(double SF, double[] UCS, double L, double D, double B, BuildingDBase.BEAMRow drBeam)
    {
        DBOptions.Beam2DScalingRow DrB2D = (DBOptions.Beam2DScalingRow)ProESTMDI.ME.dsReBarOptions.Beam2DScaling.Rows[0];
        double S, E;
        double TH = DrB2D.TH;
        Autodesk.AutoCAD.Interop.Common.AcadLWPolyline PL;
        Autodesk.AutoCAD.Interop.Common.AcadDimRotated Di;
        Autodesk.AutoCAD.Interop.Common.AcadText DiText;
        double[] DP1 = new double[3], DP2 = new double[3], TextPos = new double[3];
        S = drBeam.StaringSupprotWidth * SF;
        E = drBeam.EndingSupprotWidth * SF;
        double[] Coords = new double[28];

        Coords[0] = UCS[0] - (S);
        Coords[1] = UCS[1];

        Coords[2] = UCS[0] - (S);
        Coords[3] = UCS[1] - (B);

        Coords[4] = UCS[0];
        Coords[5] = UCS[1] - (B);

        Coords[6] = UCS[0];
        Coords[7] = UCS[1];

        Coords[8] = UCS[0] + (L);
        Coords[9] = UCS[1];

        Coords[10] = UCS[0] + (L);
        Coords[11] = UCS[1] - (B);

        Coords[12] = UCS[0] + (L) + (E);
        Coords[13] = UCS[1] - (B);

        Coords[14] = UCS[0] + (L) + (E);
        Coords[15] = UCS[1] + (D) + (B);

        Coords[16] = UCS[0] + (L);
        Coords[17] = UCS[1] + (D) + (B);

        Coords[18] = UCS[0] + (L);
        Coords[19] = UCS[1] + D;

        Coords[20] = UCS[0];
        Coords[21] = UCS[1] + (D);


        Coords[22] = UCS[0];
        Coords[23] = UCS[1] + (D) + (B);

        Coords[24] = UCS[0] - (S);
        Coords[25] = UCS[1] + (D) + (B);

        Coords[26] = UCS[0] - (S);
        Coords[27] = UCS[1];
        PL = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(Coords);
        // Adding Dimentions
        DP1[0] = Coords[2];
        DP1[1] = Coords[3] - (TH * 2) * SF;
        DP1[2] = 0;
        DP2[0] = Coords[4];
        DP2[1] = Coords[5] - (TH * 2) * SF;
        DP2[2] = 0;

        TextPos[0] = Coords[2];
        TextPos[1] = Coords[3] - TH * SF;
        TextPos[2] = 0;
        Di = Program.objACAD.ActiveDocument.ModelSpace.AddDimRotated(DP1, DP2, TextPos, 0);
        DimensionFormat(Di, SF);

        DP1[0] = Coords[6];
        DP1[1] = Coords[7] - (2 * TH * SF);
        DP1[2] = 0;
        DP2[0] = Coords[8];
        DP2[1] = Coords[9] - (2 * TH * SF);
        DP2[2] = 0;

        TextPos[0] =Coords[6];
        TextPos[1] = Coords[7] - B - (TH * SF);
        TextPos[2] = 0;
        Di = Program.objACAD.ActiveDocument.ModelSpace.AddDimRotated(DP1, DP2, TextPos, 0);
        DimensionFormat(Di, SF);

        TextPos[0] = Coords[6];
        TextPos[1] = Coords[7] - 2 * B - (TH * SF);
        TextPos[2] = 0;
        // The label height is 0.5*TH*SF, half the size used in the other elevation method.
        DiText = Program.objACAD.ActiveDocument.ModelSpace.AddText(drBeam.BN + "(" + drBeam.GetBeamMemberRows()[0].CMID.ToString() + ")", TextPos, (0.5 * TH) * SF);
        DiText.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acWhite;

        return PL;
    }

    /// <summary>
    /// Computes the vertices of a top or bottom bar and replaces CrankBarCoords with them. It works
    /// out how far each bar end extends past the beam ends (Top1/Top2), then picks one of seven
    /// layouts. Each layout places the twelve values RC[0..11] (six 2D points) in the middle, so RC
    /// must hold at least twelve entries. Coordinates are relative to the beam start at level 0.
    /// </summary>
    public static void CrankedBarLD(bool flgBottom, ref double[] CrankBarCoords, double BeamLength, BuildingDBase.BEAMRow drBeam, double SF, double Cover, double MainBar, double[] RC)
    {
        DBOptions.Beam2DScalingRow DrB2D = (DBOptions.Beam2DScalingRow)ProESTMDI.ME.dsReBarOptions.Beam2DScaling.Rows[0];
        DBOptions.GeneralRow DrGen = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];
        double Top1, Bottom1, Top2, Bottom2, Left1, Right1;
        double MBar = MainBar;
        double BarFy = DrGen.LdBarStr;
        double Bond = DrGen.LdBondStr;
        bool flgAct1 = false;
        bool flgAct2 = false;
        double AStSup, AEndSup;

        // Support widths are converted to drawing units and reduced by the cover, so a bar stops
        // one cover short of the support's far face.
        AStSup = drBeam.StaringSupprotWidth * SF - Cover;
        AEndSup = drBeam.EndingSupprotWidth * SF - Cover;
        BuildingDBase.BEAMRow drPBeam;
        BuildingDBase.BEAMRow drNBeam;
        double StLD;
        if (flgBottom==false)
        {
            // Top Bars
            drPBeam = (drBeam.PBC ? drBeam.PreviousBeam : null);
            // Top bars: an end extends by the development length φ·0.87·fy/(4·1.6·τbd) when it
            // meets a column or an adjacent beam with ACT set. It extends by the support width
            // minus cover when there is only a support. Otherwise it is -Cover, so the bar stops
            // one cover inside the beam end. Example: φ=16, fy=415, τbd=1.2 gives 1444.2/1.92 ≈
            // 752.188.
            if (drPBeam == null)
            {
                if (drBeam.StartColumn != null)
                    Top1 = Math.Round(MBar * 0.87 * BarFy / 4 / (1.6 * Bond), 3);
                else if (drBeam.StartingSupport != null)
                    Top1 = AStSup;
                else
                    Top1 =  0 - Cover;
            }
            else
            {
                if (drPBeam.ACT == true)
                {
                    // flgAct1 selects the layouts that start straight at -Top1 with no end leg.
                    flgAct1 = true;
                    Top1 = Math.Round(MBar * 0.87 * BarFy / 4 / (1.6 * Bond), 3);
                    StLD = drPBeam.L * 0.25;
                }
                else
                {
                    if (drBeam.StartColumn != null)
                        Top1 = Math.Round(MBar * 0.87 * BarFy / 4 / (1.6 * Bond), 3);
                    else if (drBeam.StartingSupport != null)
                        Top1 = AStSup;
                    else
                        Top1 =  0-Cover;
                }
            }

            drNBeam = (drBeam.NBC ? drBeam.NextBeam : null);
            if (drNBeam == null)
            {
                if (drBeam.EndColumn != null)
                    Top2 = Math.Round(MBar * 0.87 * BarFy / 4 / (1.6 * Bond), 3);
                else if (drBeam.EndingSupport != null)
                    Top2 = AEndSup;
                else
                    Top2 =  0-Cover;
            }
            else
            {
                if (drNBeam.ACT == true)
                {
                    flgAct2 = true;
                    Top2 = Math.Round(MBar * 0.87 * BarFy / 4 / (1.6 * Bond), 3);
                    StLD = drNBeam.L * 0.25;
                }
                else
                {
                    if (drBeam.EndColumn != null)
                        Top2 = Math.Round(MBar * 0.87 * BarFy / 4 / (1.6 * Bond), 3);
                    else if (drBeam.EndingSupport != null)
                        Top2 = AEndSup;
                    else
                        Top2 =  0-Cover;
                }
            }

            // With Left1 = AStSup, the start leg's y value is AStSup - Top1. The part of the
            // extension that does not fit across the support is bent down. Example: Top1=752.188
            // and AStSup=260 give a horizontal run of 260 and a leg down to -492.188.
            Bottom1 = -Top1;
            Bottom2 = -Top2;

            Left1 = AStSup;
            Right1 = AEndSup;
        }
        else
        {
            // Bottom Bars
            drPBeam = (drBeam.PBC ? drBeam.PreviousBeam : null);
            if (drPBeam == null)
            {
                // Bottom bars use the reduced support width whenever any support, column or
                // neighbour exists. Otherwise they use -Cover. Development length is not used
                // here.
                if (drBeam.StartColumn != null)
                    Bottom1 = AStSup;
                else if (drBeam.StartingSupport != null)
                    Bottom1 = AStSup;
                else
                    Bottom1 =  0-Cover;
            }
            else
            {
                Bottom1 = AStSup;
            }

            drNBeam = (drBeam.NBC ? drBeam.NextBeam : null);
            if (drNBeam == null)
            {
                if (drBeam.EndColumn != null)
                    Bottom2 = AEndSup;
                else if (drBeam.EndingSupport != null)
                    Bottom2 = AEndSup;
                else
                    Bottom2 =  0-Cover;
            }
            else
            {
                Bottom2 = AEndSup;
            }
            // ADJUST SUPPORT LENGTH FOR BOTTOM BARS
            AStSup = AStSup - MBar / 2;
            // Supports are shortened by half a bar diameter after Bottom1/Bottom2 were taken. As a
            // result, Top1 copied from Bottom1 exceeds the reduced AStSup whenever a support
            // exists and MBar > 0. The end legs then rise to Bottom + Left = MBar/2; for example,
            // a 16 bar gives legs 8 high.
            AEndSup = AEndSup - MBar / 2;

            Top1 = Bottom1;
            Top2 = Bottom2;

            Left1 = -AStSup;
            Right1 = -AEndSup;
        }

        // Bothends cranked
        if ((Top1 > AStSup && Top2 > AEndSup && flgAct1 == false && flgAct2 == false))
        {
            // Both ends are hooked: ten points, made of the start leg, the start at level 0, the
            // six RC points, the end at level 0 and the end leg. The comparisons are strict, so a
            // Top value exactly equal to its support width falls through to the final else.
            double[] _V0 = new double[20];
            if (CrankBarCoords != null)
                Array.Copy(CrankBarCoords, _V0, Math.Min(CrankBarCoords.Length, _V0.Length));
            CrankBarCoords = _V0;
            CrankBarCoords[0] = -AStSup;
            CrankBarCoords[1] = Bottom1 + Left1;
            CrankBarCoords[2] = -AStSup;
            CrankBarCoords[3] = 0;
            CrankBarCoords[4] = RC[0];
            CrankBarCoords[5] = RC[1];
            CrankBarCoords[6] = RC[2];
            CrankBarCoords[7] = RC[3];
            CrankBarCoords[8] = RC[4];
            CrankBarCoords[9] = RC[5];
            CrankBarCoords[10] = RC[6];
            CrankBarCoords[11] = RC[7];
            CrankBarCoords[12] = RC[8];
            CrankBarCoords[13] = RC[9];
            CrankBarCoords[14] = RC[10];
            CrankBarCoords[15] = RC[11];
            CrankBarCoords[16] = BeamLength + AEndSup;
            CrankBarCoords[17] = 0;
            CrankBarCoords[18] = BeamLength + AEndSup;
            CrankBarCoords[19] = Bottom2 + Right1;

        }

        else if ((Top1 > AStSup && Top2 > AEndSup && flgAct1 == false && flgAct2 == true))
        {
            // Hooked start, with the end continuing into an ACT neighbour. The bar runs straight
            // to BeamLength + Top2 at level 0 with no end leg, giving nine points.
            double[] _V0 = new double[18];
            if (CrankBarCoords != null)
                Array.Copy(CrankBarCoords, _V0, Math.Min(CrankBarCoords.Length, _V0.Length));
            CrankBarCoords = _V0;
            CrankBarCoords[0] = -AStSup;
            CrankBarCoords[1] = Bottom1 + Left1;
            CrankBarCoords[2] = -AStSup;
            CrankBarCoords[3] = 0;
            CrankBarCoords[4] = RC[0];
            CrankBarCoords[5] = RC[1];
            CrankBarCoords[6] = RC[2];
            CrankBarCoords[7] = RC[3];
            CrankBarCoords[8] = RC[4];
            CrankBarCoords[9] = RC[5];
            CrankBarCoords[10] = RC[6];
            CrankBarCoords[11] = RC[7];
            CrankBarCoords[12] = RC[8];
            CrankBarCoords[13] = RC[9];
            CrankBarCoords[14] = RC[10];
            CrankBarCoords[15] = RC[11];
            CrankBarCoords[16] = BeamLength + Top2;
            CrankBarCoords[17] = 0;

        }
        else if ((Top1 > AStSup && Top2 > AEndSup && flgAct1 == true && flgAct2 == true))
        {
            // Both ends flagged ACT: the bar starts straight at -Top1 but ends with the same
            // support-width end leg as the both-hooked layout, giving nine points.
            double[] _V0 = new double[18];
            if (CrankBarCoords != null)
                Array.Copy(CrankBarCoords, _V0, Math.Min(CrankBarCoords.Length, _V0.Length));
            CrankBarCoords = _V0;
            CrankBarCoords[0] = -Top1;
            CrankBarCoords[1] = 0;
            CrankBarCoords[2] = RC[0];
            CrankBarCoords[3] = RC[1];
            CrankBarCoords[4] = RC[2];
            CrankBarCoords[5] = RC[3];
            CrankBarCoords[6] = RC[4];
            CrankBarCoords[7] = RC[5];
            CrankBarCoords[8] = RC[6];
            CrankBarCoords[9] = RC[7];
            CrankBarCoords[10] = RC[8];
            CrankBarCoords[11] = RC[9];
            CrankBarCoords[12] = RC[10];
            CrankBarCoords[13] = RC[11];
            CrankBarCoords[14] = BeamLength + AEndSup;
            CrankBarCoords[15] = 0;
            CrankBarCoords[16] = BeamLength + AEndSup;
            CrankBarCoords[17] = Bottom2 + Right1;

        }
        else if ((Top1 > AStSup && Top2 > AEndSup && flgAct1 == true && flgAct2 == false))
        {
            // Start flagged ACT and end not: seven points starting straight at -Top1 and finishing
            // at the last RC point.
            double[] _V0 = new double[14];
            if (CrankBarCoords != null)
                Array.Copy(CrankBarCoords, _V0, Math.Min(CrankBarCoords.Length, _V0.Length));
            CrankBarCoords = _V0;
            CrankBarCoords[0] = -Top1;
            CrankBarCoords[1] = 0;
            CrankBarCoords[2] = RC[0];
            CrankBarCoords[3] = RC[1];
            CrankBarCoords[4] = RC[2];
            CrankBarCoords[5] = RC[3];
            CrankBarCoords[6] = RC[4];
            CrankBarCoords[7] = RC[5];
            CrankBarCoords[8] = RC[6];
            CrankBarCoords[9] = RC[7];
            CrankBarCoords[10] = RC[8];
            CrankBarCoords[11] = RC[9];
            CrankBarCoords[12] = RC[10];
            CrankBarCoords[13] = RC[11];
        }
        else if ((Top1 < AStSup && Top2 > AEndSup && flgAct1 == false && flgAct2 == true))
        {
            // Start extension within its support and end flagged ACT: a straight start at -Top1
            // and a hooked end leg at BeamLength + AEndSup.
            double[] _V0 = new double[18];
            if (CrankBarCoords != null)
                Array.Copy(CrankBarCoords, _V0, Math.Min(CrankBarCoords.Length, _V0.Length));
            CrankBarCoords = _V0;
            CrankBarCoords[0] = -Top1;
            CrankBarCoords[1] = 0;
            CrankBarCoords[2] = RC[0];
            CrankBarCoords[3] = RC[1];
            CrankBarCoords[4] = RC[2];
            CrankBarCoords[5] = RC[3];
            CrankBarCoords[6] = RC[4];
            CrankBarCoords[7] = RC[5];
            CrankBarCoords[8] = RC[6];
            CrankBarCoords[9] = RC[7];
            CrankBarCoords[10] = RC[8];
            CrankBarCoords[11] = RC[9];
            CrankBarCoords[12] = RC[10];
            CrankBarCoords[13] = RC[11];
            CrankBarCoords[14] = BeamLength + AEndSup;
            CrankBarCoords[15] = 0;
            CrankBarCoords[16] = BeamLength + AEndSup;
            CrankBarCoords[17] = Bottom2 + Right1;
        }
        else if ((Top1 > AStSup && Top2 < AEndSup && flgAct1 == false && flgAct2 == false))
        {
            // Hooked start and an end extension within its support: the bar ends straight at
            // BeamLength + AEndSup at level 0.
            double[] _V0 = new double[18];
            if (CrankBarCoords != null)
                Array.Copy(CrankBarCoords, _V0, Math.Min(CrankBarCoords.Length, _V0.Length));
            CrankBarCoords = _V0;
            CrankBarCoords[0] = -AStSup;
            CrankBarCoords[1] = Bottom1 + Left1;
            CrankBarCoords[2] = -AStSup;
            CrankBarCoords[3] = 0;
            CrankBarCoords[4] = RC[0];
            CrankBarCoords[5] = RC[1];
            CrankBarCoords[6] = RC[2];
            CrankBarCoords[7] = RC[3];
            CrankBarCoords[8] = RC[4];
            CrankBarCoords[9] = RC[5];
            CrankBarCoords[10] = RC[6];
            CrankBarCoords[11] = RC[7];
            CrankBarCoords[12] = RC[8];
            CrankBarCoords[13] = RC[9];
            CrankBarCoords[14] = RC[10];
            CrankBarCoords[15] = RC[11];
            CrankBarCoords[16] = BeamLength + AEndSup;
            CrankBarCoords[17] = 0;
        }
        else
        {
            // Every other combination, including equal values and a negative -Cover start: seven
            // points from -Top1 through the six RC points.
            double[] _V0 = new double[14];
            if (CrankBarCoords != null)
                Array.Copy(CrankBarCoords, _V0, Math.Min(CrankBarCoords.Length, _V0.Length));
            CrankBarCoords = _V0;
            CrankBarCoords[0] = -Top1;
            CrankBarCoords[1] = 0;
            CrankBarCoords[2] = RC[0];
            CrankBarCoords[3] = RC[1];
            CrankBarCoords[4] = RC[2];
            CrankBarCoords[5] = RC[3];
            CrankBarCoords[6] = RC[4];
            CrankBarCoords[7] = RC[5];
            CrankBarCoords[8] = RC[6];
            CrankBarCoords[9] = RC[7];
            CrankBarCoords[10] = RC[8];
            CrankBarCoords[11] = RC[9];
            CrankBarCoords[12] = RC[10];
            CrankBarCoords[13] = RC[11];
        }
    }

    /// <summary>
    /// Styles a dimension from a quarter of TH. Text is 0.75·TH·SF high, the extension offset is
    /// 0.5·TH·SF, the extension is TH·SF, the arrows are 0.375·TH·SF and the gap is 0.25·TH·SF. Any
    /// COM error is swallowed, which can leave the dimension partly styled.
    /// </summary>
    public static void DimensionFormat(Autodesk.AutoCAD.Interop.Common.AcadDimRotated Di, double SF)
    {
        try
        {
            DBOptions.Beam2DScalingRow DrB2D = (DBOptions.Beam2DScalingRow)ProESTMDI.ME.dsReBarOptions.Beam2DScaling.Rows[0];
            double TH = DrB2D.TH / 4;
            Di.TextHeight = (TH * 3) * SF;
            Di.ExtensionLineOffset = (TH * 2) * SF;
            Di.ExtensionLineExtend = (TH * 4) * SF;
            Di.DecimalSeparator = ".";
            Di.ArrowheadSize = (TH * 1.5) * SF;
            Di.PrimaryUnitsPrecision = Autodesk.AutoCAD.Interop.Common.AcDimPrecision.acDimPrecisionZero;
            Di.TextOutsideAlign = true;
            // The shown value is the measured length divided by SF, times 1000, rounded to a whole
            // number. Example: 45 drawing units at SF=10 shows 4500.
            Di.TextOverride = Math.Round(Di.Measurement / SF * 1000, 0).ToString();
            Di.TextGap = (TH) * SF;
        }
        catch
        {
        }
    }

    /// <summary>
    /// Adds a closed rectangle centred on Origin, with corners in counter-clockwise order from
    /// top-right. The polyline is returned through PL. If adding it throws, the error is swallowed
    /// and PL keeps its earlier value.
    /// </summary>
    public static void AddRectangleAtOrigin2D(double[] Origin, double Width, double Height, ref Autodesk.AutoCAD.Interop.Common.AcadLWPolyline PL)
    {
        try
        {
            double[] Coord = new double[8];
            Coord[0] = Origin[0] + (Width / 2);
            Coord[1] = Origin[1] + (Height / 2);
            Coord[2] = Origin[0] - (Width / 2);
            Coord[3] = Origin[1] + (Height / 2);
            Coord[4] = Origin[0] - (Width / 2);
            Coord[5] = Origin[1] - (Height / 2);
            Coord[6] = Origin[0] + (Width / 2);
            Coord[7] = Origin[1] - (Height / 2);
            PL = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(Coord);
            PL.Closed = true;
        }
        catch
        {
        }
    }

    /// <summary>
    /// Assumes the entity was drawn about the world origin and moves it to the beam path's start.
    /// It then rotates +90° about the X axis through that point, then about the vertical axis by
    /// the path angle plus 90°, and finally -90° about the X axis again. The steps run in sequence,
    /// so reordering them changes the result.
    /// </summary>
    public static void RotateObjAbtXYZAxes2D(ref Autodesk.AutoCAD.Interop.Common.AcadEntity RotatingObject, AECLine BeamPath)
    {
        double[] ZeroPT = new double[3];
        double[] BasePT1 = new double[3];
        double[] BasePT2 = new double[3];
        double[] StPT = BeamPath.StartPoint;

        RotatingObject.Move(ZeroPT, StPT);

        BasePT1[0] = StPT[0] + 1;
        BasePT1[1] = StPT[1];
        BasePT1[2] = StPT[2];
        RotatingObject.Rotate3D(StPT, BasePT1, 90 * (Math.PI / 180.0));

        BasePT2[0] = StPT[0];
        BasePT2[1] = StPT[1];
        BasePT2[2] = StPT[2] + 1;
        RotatingObject.Rotate3D(StPT, BasePT2, (BeamPath.AngleinRadians + (90 * (Math.PI / 180.0))));

        BasePT1[0] = StPT[0] + 1;
        BasePT1[1] = StPT[1];
        BasePT1[2] = StPT[2];
        RotatingObject.Rotate3D(StPT, BasePT1, -(90 * (Math.PI / 180.0)));


        RotatingObject.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acWhite;
    }

    /// <summary>
    /// Turns each (x, y, z) triple into (z, y, -x), a +90° rotation about the Y axis, in place.
    /// Example: (1,2,3) becomes (3,2,-1). Trailing values that do not form a full triple are left
    /// untouched.
    /// </summary>
    public static void RotateObjAbtXYZAxes2D(ref double[] RotatingObjectCoords, bool is3D)
    {
        double TempValue = 0;
        for (int i = 0; i <= RotatingObjectCoords.Length - 3; i += 3)
        {
            TempValue = RotatingObjectCoords[i];
            RotatingObjectCoords[i] = RotatingObjectCoords[i + 2];
            RotatingObjectCoords[i + 2] = -TempValue;
        }
    }

    /// <summary>
    /// Drops the Z value of every vertex of a 3D polyline. The result replaces Coords2D with a new
    /// array of two values per vertex; for example, 9 input values give 6.
    /// </summary>
    public static void Convert3DPolyTo2DPoly(Autodesk.AutoCAD.Interop.Common.Acad3DPolyline InPoly3D, ref double[] Coords2D)
    {
        double[] Coords = (double[])InPoly3D.Coordinates;
        int CoordsIndex;
        int Index2D = 0;
        // The length is the coordinate count times 2/3; the -1 and +1 cancel.
        double[] _V0 = new double[((Coords.GetUpperBound(0) + 1) * 2) / 3 - 1 + 1];
        if (Coords2D != null)
            Array.Copy(Coords2D, _V0, Math.Min(Coords2D.Length, _V0.Length));
        Coords2D = _V0;
        try
        {
            for (CoordsIndex = 0; CoordsIndex <= Coords.Length - 1; CoordsIndex += 3) // run through two of the point coordinates for each 3rd item:
            {
                Coords2D[Index2D] = Coords[CoordsIndex];
                Coords2D[Index2D + 1] = Coords[CoordsIndex + 1];
                Index2D += 2;
            }
        }
        catch
        {
        }
    }

    /// <summary>
    /// Returns the Euclidean distance between two 3D points. Example: (0,0,0) and (3,4,0) give 5.
    /// If either array is null or shorter than three values, the exception is swallowed and 0 is
    /// returned.
    /// </summary>
    public static double GetDistBet_p1_p2_3D(double[] p1, double[] p2)
    {
        double Dist = 0;
        try
        {
            Dist = Math.Sqrt(Math.Pow(p2[0] - p1[0], 2) + Math.Pow(p2[1] - p1[1], 2) + Math.Pow(p2[2] - p1[2], 2));
        }
        catch
        {
        }
        return Dist;
    }
}
}
