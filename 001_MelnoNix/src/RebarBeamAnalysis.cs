/*
 * Analyses one beam span on two end supports under a list of loads, and writes the results into an
 * HTML report with canvas drawings through HTMLUtil. Each BeamAnalysis overload works out the
 * section's second moment of area and then calls CalculateBMSFDeflections. That method splits the
 * span into stations, queues each load's shear on its station, and sweeps the queues into flat
 * (chainage, shear) pairs. It then integrates those pairs into moment pairs and deflection pairs.
 * The overload draws the loading, shear, moment and deflection diagrams from these lists and works
 * out fixed-end moments from the shear jumps, so the calculation must finish before any drawing.
 * Downward loads are positive, and support reactions come out negative.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data.SqlClient;
using GARDENIA;
using static MelnoNix.BuildingDBase;
using GardeniaBeam.ReBarV831;

namespace MelnoNix
{
    #region Beam Anaylsis Class
    /// <summary>
    /// Every member the analysis uses is static; working state moves between methods through
    /// parameters, ref arguments and the coordinate lists each call is given.
    /// </summary>
    public class RebarBeamAnalysis
    {

        /// <summary>
        /// Free sends the code down its cantilever paths, sets both fixed-end moments to zero and
        /// puts the whole load on the other reaction. Fixed keeps its full fixed-end moment and
        /// makes CalculateBMSFDeflections recompute the reactions. Partial keeps half of the
        /// fixed-end moment through AlphaA or AlphaB and matches no deflection case. Simple and
        /// Pinned are grouped together when the deflection formula is chosen, but SupportReactions
        /// tests them separately.
        /// </summary>
        public enum Support { Free, Simple, Pinned, Partial, Fixed }
        #region Beam Analysis for Parrallel Beam
        /// <summary>
        /// 1. Purpose: Determine support reactions of beam
        /// 2. Use Mander's Formula Sullivan & venzhold version
        /// 3. Reference: Pure Mathematics by Backhouse, pg90, 91
        /// 4. Notes: 
        ///  a) Equation Area Moments formula had divided by L.Value 
        ///  the initial steps,so that there is less excuting time when it is recurssion.
        ///  b) FEM is calculated using Conjugate meethod.
        ///  
        /// </summary>
        /// <param name="L"></param>
        /// <param name="memberBreadth"></param>
        /// <param name="memberDepth"></param>
        /// <param name="e"></param>
        /// <param name="lstLoadsAndForces"></param>
        /// <param name="S1"></param>
        /// <param name="S2"></param>
        /// <param name="R1"></param>
        /// <param name="R2"></param>
        public static void BeamAnalysis(double L, double memberBreadth, double memberDepth, double e, List<LoadorForce> lstLoadsAndForces, RebarBeamAnalysis.Support S1, RebarBeamAnalysis.Support S2, ref double R1, ref double R2)
        {
            try
            {
                // While loads are drawn, q, w and x hold each load's magnitude, start and spread.
                // The fixed-end moment loop later reuses w for a station and x for its distance to
                // the right support.
                double q = 0;
                double w = 0;
                double x = 0;
                // MaxBM1 and MaxBM2 collect the fixed-end moments at the left and right supports.
                // MaxBM3 is filled by DiagramBendingMoments with the peak of the combined moment
                // diagram.
                double MaxBM1 = 0;
                double MaxBM2 = 0;
                double MaxBM3 = 0;

                // Calculate M.O.I
                double Iz = memberBreadth * Math.Pow(memberDepth, 3) / 12;

                //Integration Interate;change the number could effect the result
                double interval = 0.1;

                // The 0.1 m interval above is the mesh spacing CalculateBMSFDeflections uses for
                // its grid stations and reaction strips. The report header and input rows are
                // written before any calculation runs.
                HTMLUtil.WriteHtmlHeader1RowBeamAnalysis("Bending Moments, Shear Forces and Deflections with Any Combination of Loads", "blue");

                HTMLUtil.WriteHTMLHeaderBoldRow("Inputs: Beam Specifications", "blue");

                // Each input row shows the raw value with its input unit and, in the last column,
                // a converted value. Span stays in metres, breadth and depth are divided by 1000
                // from mm to m, and E is multiplied by 1000 from N/mm² to kN/m².
                HTMLUtil.WriteHTMLRow("Length of Beam", "", "L", System.Convert.ToString(L), "m", L + " m");
                HTMLUtil.WriteHTMLRow("Section Breadth", "", "B", System.Convert.ToString(memberBreadth), "mm", (memberBreadth / 1000) + " m");
                HTMLUtil.WriteHTMLRow("Secton Depth", "", "D", System.Convert.ToString(memberDepth), "mm", (memberDepth / 1000) + " m");
                HTMLUtil.WriteHTMLRow("Modulus of Elasticity", "", "E", System.Convert.ToString(e), "N/mm^2", (e * 1000) + " kN/m^2");
                // Iz is breadth × depth³ / 12 in mm⁴. A 300 × 600 mm section gives 300 × 216e6 /
                // 12 = 5.4e9 mm⁴, shown as 0.0054 m⁴ after dividing by 1000⁴.
                HTMLUtil.WriteHTMLRow("Moment of Inertia", "", "Iz", System.Convert.ToString(Iz), "mm^4", (Iz / Math.Pow(1000, 4)) + " m^4");

                HTMLUtil.WriteHTMLHeaderBoldRow("Inputs Loads: ", "blue");

                //Set Parameters
                List<double> FinalShearCoords = new List<double>();
                // All three lists are filled as flat pairs: a chainage in metres at each even
                // index and its value at the odd index after it. Every diagram and search method
                // below reads them that way.
                List<double> BMCoords = new List<double>();
                List<double> DeflCoords = new List<double>();

                // The value LoadorForce.Max returns only sets the vertical scale of the loading
                // diagram. It plays no part in the analysis.
                double SpreadMax = LoadorForce.Max(lstLoadsAndForces);
                // A Partial support keeps AlphaA or AlphaB of the full fixed-end moment; 0.5 keeps
                // half.
                double AlphaA = 0.5;
                double AlphaB = 0.5;
       
                // Fills the three lists and sets R1 and R2. BMCoords is passed by ref because the
                // branch for a free right end replaces it with a new, reordered list. When one end
                // is Free only the reaction at the other end is written, so the reaction at the
                // free end keeps whatever the caller passed in.
                CalculateBMSFDeflections(lstLoadsAndForces, L, FinalShearCoords, ref BMCoords, DeflCoords, ref R1, ref R2, e, Iz, interval, S1, S2);

                // Drawing sizes are in pixels: a 400 × 250 canvas, 25 px reaction leaders and 7.5
                // px arrowheads.
                double canvaswidth = 400;
                double canvasheight = 250;
                double ArrowSize = canvasheight * 0.1;
                double ArrowHeadSize = canvasheight * 0.03;
                // Orgin holds the pixel position of the beam's left end. Each diagram method below
                // writes its own baseline into Orgin[1] for its own canvas.
                double[] Orgin = new double[2];
                double ordinates = 0;
                double ordinates2 = 0;
                // ArrowCoords is passed to every AddArrow call, which draws the polygon held in it
                // after HTMLUtil.HTMLArrow draws the head.
                double[] ArrowCoords = new double[5];

                #region Loads in Loading and Reactions Diagram
                // Orgin of the beam
                Orgin[0] = canvaswidth * 0.02;
                Orgin[1] = canvasheight * 0.15;
                // TempCoords is the moving drawing position. DiagramLoads leaves it at the last
                // arrow it drew, and the support code below resets it to each end of the beam.
                double[] TempCoords = new double[2];
                TempCoords[0] = Orgin[0];
                TempCoords[1] = Orgin[1];

                // The canvas name is also its title. HTMLPolyline2D finds the canvas by this name
                // with spaces turned into underscores.
                string CN = "Loading and Reactions Diagram";
                // Creating the Canvas
                HTMLUtil.HTMLConvas(CN, canvaswidth, canvasheight, "", "", "", "");

                // Sacle Factor for Canvas
                ordinates = canvaswidth * 0.8 / L;
                // The horizontal scale maps the span onto 80% of the width: a 5 m span gives 320 /
                // 5 = 64 px per metre. The vertical scale makes the value from LoadorForce.Max
                // fill 60% of the height, 150 px.
                ordinates2 = 0.6 * canvasheight / SpreadMax;
                // The baseline sits that 150 px plus a 10 px margin below the top of the canvas.
                // Load arrows are drawn upward from it, so they stay on the canvas.
                Orgin[1] = SpreadMax * ordinates2 + 10;

                // Center Line
                HTMLUtil.HTMLLineOrds(CN, Orgin[0], Orgin[1], Orgin[0] + ordinates * L, Orgin[1], 0.5, "blue", 2, "5 1");
                // Loads are numbered from 1 for DiagramLoads, which widens the arrow spacing as
                // the number grows, so each load draws with a different arrow density.
                for (int i = 0; i < lstLoadsAndForces.Count; i++)
                {
                    //Loading UDL
                    q = lstLoadsAndForces[i].Magnitude;
                    w = lstLoadsAndForces[i].Location;
                    x = lstLoadsAndForces[i].LengthOfSpread;
                    LoadorForce.Variation AbFx = lstLoadsAndForces[i].Rate;
                    double EqExponent = lstLoadsAndForces[i].Exponent;
                    //UDL Loads Pattern
                    int Pattern = (int)lstLoadsAndForces[i].Pattern;

                    DiagramLoads(q, w, x, AbFx, EqExponent, i + 1, CN, ordinates, ordinates2, Orgin, TempCoords, ArrowSize, ArrowHeadSize, ArrowCoords, Pattern);
                }
                
                // Supports of a beam
                TempCoords[0] = Orgin[0];
                TempCoords[1] = Orgin[1];
                // Only a Simple support gets an upward reaction arrow. Free and Fixed ends get the
                // symbol from HTMLFreeFixedSupport, with its flag false for Free and true for
                // Fixed. A Pinned end gets the pinned symbol, and a Partial end gets only its
                // reaction label.
                if (S1 == Support.Simple)
                {
                    AddArrow(TempCoords, CN, LoadorForce.LoadDirection.Up, ArrowCoords, ArrowSize, 0, ArrowHeadSize);
                }
                // Reactions are labelled rounded to two places, 10 px below the end of the leader.
                HTMLUtil.HTMLText(CN, TempCoords[0], TempCoords[1] + ArrowSize + 10, "R1: " + System.Math.Round(R1, 2) + " kN", "#0000FF", "");
                bool b = true;
                if (S1 == Support.Free)// Free end, at left
                {
                    b = false;
                    HTMLUtil.HTMLFreeFixedSupport(CN, ArrowHeadSize * 3, TempCoords, 0, b);
                }
                else if (S1 == Support.Fixed)
                {
                    b = true;
                    HTMLUtil.HTMLFreeFixedSupport(CN, ArrowHeadSize * 3, TempCoords, 0, b);
                }
                if (S1 == Support.Pinned)
                {
                    HTMLUtil.HTMLPinnedRollerSupport(CN, ArrowHeadSize * 3, TempCoords, 0, true, false);
                }

                // The right end sits at the origin plus the full scaled span, which is 80% of the
                // canvas width.
                TempCoords[0] = Orgin[0] + ordinates * L;
                TempCoords[1] = Orgin[1];
                if (S2 == Support.Simple)
                {
                    AddArrow(TempCoords, CN, LoadorForce.LoadDirection.Up, ArrowCoords, ArrowSize, 0, ArrowHeadSize);
                }
                // The right label is shifted 50 px to the left so it stays inside the canvas.
                HTMLUtil.HTMLText(CN, TempCoords[0] - 50, TempCoords[1] + ArrowSize + 10, "R2: " + System.Math.Round(R2, 2) + " kN", "#0000FF", "");
                if (S2 == Support.Fixed) // Fixed end, at right
                {
                    b = true;
                    HTMLUtil.HTMLFreeFixedSupport(CN, ArrowHeadSize * 3, TempCoords, 0, b);
                }
                else if (S2 == Support.Free)
                {
                    b = false;
                    HTMLUtil.HTMLFreeFixedSupport(CN, ArrowHeadSize * 3, TempCoords, 0, b);
                }
                if (S2 == Support.Pinned)
                {
                    HTMLUtil.HTMLPinnedRollerSupport(CN, ArrowHeadSize * 3, TempCoords, 0, true, false);
                }
                // Two horizontal arrows below the baseline mark a dimension from the left end to
                // w. At this point w still holds the Location of the last load read in the loop
                // above.
                TempCoords[0] = Orgin[0];
                TempCoords[1] = Orgin[1] + .1 * ordinates2;
                AddArrow(TempCoords, CN, LoadorForce.LoadDirection.Left, ArrowCoords, ArrowSize, -2 * Math.Atan(1), ArrowHeadSize / 2);
                TempCoords[0] = Orgin[0] + w * ordinates;
                TempCoords[1] = Orgin[1] + .1 * ordinates2;
                AddArrow(TempCoords, CN, LoadorForce.LoadDirection.Right, ArrowCoords, ArrowSize, 2 * Math.Atan(1), ArrowHeadSize / 2);
                AddArrow(TempCoords, CN, LoadorForce.LoadDirection.Down, ArrowCoords, MaxBM3 * 1.1 * ordinates2, 2 * Math.Atan(1), ArrowHeadSize / 2);

                #endregion

                #region Shear Force Diagram
               
                // DiagramShearForces computes its own scales and baseline from the shear pairs.
                // The ordinates values passed here are only starting values it replaces.
                CN = "Shear Force";
                DiagramShearForces(CN, L, Orgin, ordinates, ordinates2, FinalShearCoords, canvaswidth, canvasheight);
                
                // Calculating Fixed End Moments
                double q1 = 0;
                // Each pass takes one shear jump q1 (the change from one stored pair to the next)
                // at chainage w and adds its point-load fixed-end moments q1·w·x²/L² and
                // q1·w²·x/L². Example: a 10 kN jump at 1 m on a 4 m span adds 10·1·9/16 = 5.625 to
                // MaxBM1 and 10·1·3/16 = 1.875 to MaxBM2. Jumps at the supports add nothing
                // because w or x is zero there. The constant shift applied to the shears in
                // CalculateBMSFDeflections leaves every jump between stored pairs unchanged.
                for (int i = 0; i < FinalShearCoords.Count - 3; i += 2)
                {
                    q1 = (FinalShearCoords[i + 3] - FinalShearCoords[i + 1]);
                    w = FinalShearCoords[i + 2];
                    x = L - w;
                    // A Free end at either side means a cantilever, which has no pair of fixed-end
                    // moments, so both sums are reset to zero on every pass.
                    if (S1 != Support.Free && S2 != Support.Free)
                    {
                        MaxBM1 = MaxBM1 + q1 * w * Math.Pow(x, 2) / Math.Pow(L, 2);
                        MaxBM2 = MaxBM2 + q1 * Math.Pow(w, 2) * x / Math.Pow(L, 2);
                    }
                    else
                    {
                        MaxBM1 = 0;
                        MaxBM2 = 0;
                    }
                }
                // After summing, only a Fixed end keeps its full moment. A Partial end keeps
                // AlphaA or AlphaB of it, and a Simple, Pinned or Free end drops to zero.
                if (S1 != Support.Fixed )
                {
                    if (S1 == Support.Partial)
                    {
                        MaxBM1 = AlphaA * MaxBM1;
                    }
                    else { MaxBM1 = 0; }
                }
                if ( S2 != Support.Fixed)
                {
                   
                    if (S2 == Support.Partial)
                    {
                        MaxBM2 = AlphaB * MaxBM2;
                    }
                    else { MaxBM2 = 0; }
                }
                #endregion

                #region Bending Moments Diagram
                HTMLUtil.WriteHTMLHeaderRow("Results ", "blue");
                // Reactions are shown rounded to three places. Under the sign rule in
                // CalculateBMSFDeflections, both are negative for downward loads placed between
                // the supports.
                HTMLUtil.WriteHTMLRow("Support Reaction", "Iteration", "R1", System.Convert.ToString(Math.Round(R1, 3)), "kN", Math.Round(R1, 3) + " kN");
                HTMLUtil.WriteHTMLRow("Support Reaction", "Sum of All loads - R1", "R2", System.Convert.ToString(Math.Round(R2, 3)), "N", Math.Round(R2, 3) + " kN; R2 = P - R1");

                //Set the canvas
                string CN2 = "Bending Moment";
                // Draws the moment diagram with the fixed-end moment line added on, and returns
                // the peak of the combined diagram in MaxBM3. ordinates2 comes back holding the
                // moment scale.
                DiagramBendingMoments(L, Orgin, ordinates, ref ordinates2, ref BMCoords, CN2, canvaswidth, canvasheight, MaxBM1, MaxBM2, w, S1, S2, ref MaxBM3);

                #endregion

                #region Drawing Deflection Diagram
               
                CN = "Deflection Diagram";
                // The deflection canvas is drawn only 100 px high. DiagramDeflection works out its
                // own scales from the deflection list.
                canvasheight = 100;
                DiagramDeflection(L, Orgin, ordinates, ordinates2, DeflCoords, CN, canvaswidth, canvasheight, interval, S1, S2);

                #endregion

            }
            catch (Exception er)
            {
                throw er;
            }
        }

        /// <summary>
        /// 1. Purpose: Determine support reactions of beam
        /// 2. Use Mander's Formula Sullivan & venzhold version
        /// 3. Reference: Pure Mathematics by Backhouse, pg90, 91
        /// 4. Notes: 
        ///  a) Equation Area Moments formula had divided by L.Value 
        ///  the initial steps,so that there is less excuting time when it is recurssion.
        ///  b) FEM is calculated using Conjugate meethod.
        ///  
        /// </summary>
        /// <param name="L"></param>
        /// <param name="memberBreadth"></param>
        /// <param name="memberDepth"></param>
        /// <param name="e"></param>
        /// <param name="lstLoadsAndForces"></param>
        /// <param name="S1"></param>
        /// <param name="S2"></param>
        /// <param name="FinalShearCoords"></param>
        /// <param name="BMCoords"></param>
        /// <param name="DeflCoords"></param>
        /// <param name="inSys"></param>
        /// <param name="outSys"></param>
        public static void BeamAnalysis(GARDENIA.UnitSystems.Length L, GARDENIA.UnitSystems.Length memberBreadth, GARDENIA.UnitSystems.Length memberDepth, GARDENIA.UnitSystems.Length e, List<LoadorForce> lstLoadsAndForces,
            RebarBeamAnalysis.Support S1, RebarBeamAnalysis.Support S2, ref List<double> FinalShearCoords, ref List<double> BMCoords, ref List<double> DeflCoords,
            GARDENIA.UnitSystems.UnitSystem inSys, GARDENIA.UnitSystems.UnitSystem outSys)
        {
            try
            {
                // Same flow as the first overload, but the geometry arrives as unit-tagged
                // lengths. The shear, moment and deflection lists belong to the caller and are
                // only appended to, never cleared, so the caller sees the results after the call
                // returns.
                double q = 0;
                double w = 0;
                double x = 0;
                // R1 and R2 are locals here. The reactions are reported and drawn but not handed
                // back, and their values come only from CalculateBMSFDeflections.
                double R1 = 0;
                double R2 = 0;
                double MaxBM1 = 0;
                double MaxBM2 = 0;
                double MaxBM3 = 0;

                // Calculate M.O.I
                double Iz = memberBreadth.value * Math.Pow(memberDepth.value, 3) / 12;

                //Integration Interate;change the number could effect the result
                double interval = 0.1;

                HTMLUtil.WriteHtmlHeader1RowBeamAnalysis("Bending Moments, Shear Forces and Deflections with Any Combination of Loads", "blue");

                HTMLUtil.WriteHTMLHeaderBoldRow("Inputs: Beam Specifications", "blue");

                // Each row echoes its value with its own unit name. The span row leaves the
                // converted column empty.
                HTMLUtil.WriteHTMLRow("Length of Beam", "", "L", System.Convert.ToString(L.value), System.Convert.ToString(L.Unit), "");
                HTMLUtil.WriteHTMLRow("Section Breadth", "", "B", System.Convert.ToString(memberBreadth.value), System.Convert.ToString(memberBreadth.Unit), (memberBreadth.value / 1000) + System.Convert.ToString(memberBreadth.Unit));
                HTMLUtil.WriteHTMLRow("Secton Depth", "", "D", System.Convert.ToString(memberDepth.value), System.Convert.ToString(memberDepth.Unit), (memberDepth.value / 1000) + System.Convert.ToString(memberDepth.Unit));
                HTMLUtil.WriteHTMLRow("Modulus of Elasticity", "", "E", System.Convert.ToString(e.value), System.Convert.ToString(e.Unit), (e.value * 1000) + System.Convert.ToString(e.Unit));
                // Iz is built from the raw values of breadth and depth, in whatever units they
                // carry, while the row still labels it mm⁴.
                HTMLUtil.WriteHTMLRow("Moment of Inertia", "", "Iz", System.Convert.ToString(Iz), "mm^4", (Iz / Math.Pow(1000, 4)) + " m^4");

                HTMLUtil.WriteHTMLHeaderBoldRow("Inputs Loads: ", "blue");

                // As in the first overload, this value only sets the loading diagram's vertical
                // scale.
                double SpreadMax = LoadorForce.Max(lstLoadsAndForces);
                double AlphaA = 0.5;
                double AlphaB = .5;
                
                // This runs with the span in metres, the same unit that L is converted to further
                // down, for drawing.
                CalculateBMSFDeflections(lstLoadsAndForces, GARDENIA.UnitSystems.ConvertLength(L.value, L.Unit, GARDENIA.UnitSystems.LengthUnits.m).value, FinalShearCoords, ref BMCoords, DeflCoords, ref R1, ref R2, e.value, Iz, interval, S1, S2);

                double canvaswidth = 400;
                double canvasheight = 250;
                double ArrowSize = canvasheight * 0.1;
                double ArrowHeadSize = canvasheight * 0.03;
                double[] Orgin = new double[2];
                double ordinates = 0;
                double ordinates2 = 0;
                double[] ArrowCoords = new double[5];

                #region Loads in Loading and Reactions Diagram
                // Orgin of the beam
                Orgin[0] = canvaswidth * 0.02;
                Orgin[1] = canvasheight * 0.15;
                double[] TempCoords = new double[2];
                TempCoords[0] = Orgin[0];
                TempCoords[1] = Orgin[1];

                // Canvas names in this overload end in "for Support Beam", so their canvases have
                // different names from the first overload's.
                string CN = "Loading and Reactions Diagram for Support Beam";
                // Creating the Canvas
                HTMLUtil.HTMLConvas(CN, canvaswidth, canvasheight, "", "", "", "");

                // L is replaced by its value in metres here. From this point the scale, the
                // fixed-end moment loop and the diagrams all work in the same unit as the mesh.
                L = GARDENIA.UnitSystems.ConvertLength(L.value, L.Unit, GARDENIA.UnitSystems.LengthUnits.m);
                // Sacle Factor for Canvas
                ordinates = canvaswidth * 0.8 / L.value;
                ordinates2 = 0.6 * canvasheight / SpreadMax;
                Orgin[1] = SpreadMax * ordinates2 + 10;

                // Center Line
                HTMLUtil.HTMLLineOrds(CN, Orgin[0], Orgin[1], Orgin[0] + ordinates * L.value, Orgin[1], 0.5, "blue", 2, "5 1");
                for (int i = 0; i < lstLoadsAndForces.Count; i++)
                {
                    // Loading Magnitude
                    q = lstLoadsAndForces[i].Magnitude;
                    // Measurement 
                    w = lstLoadsAndForces[i].Location;
                    // Length of Spread of UDL Loading
                    x = lstLoadsAndForces[i].LengthOfSpread;
                    // Decreasing / Increasing of Equation Loading
                    LoadorForce.Variation AbFx = lstLoadsAndForces[i].Rate;
                    //Exponent for Equation Loading
                    double EqExponent = lstLoadsAndForces[i].Exponent;
                    //UDL Loads Pattern
                    int Pattern = (int)lstLoadsAndForces[i].Pattern;

                    DiagramLoads(q, w, x, AbFx, EqExponent, i + 1, CN, ordinates, ordinates2, Orgin, TempCoords, ArrowSize, ArrowHeadSize, ArrowCoords, Pattern);
                }
                // Supports of a beam
                TempCoords[0] = Orgin[0];
                TempCoords[1] = Orgin[1];
                if (S1 == Support.Simple)
                {
                    AddArrow(TempCoords, CN, LoadorForce.LoadDirection.Up, ArrowCoords, ArrowSize, 0, ArrowHeadSize);
                }
                HTMLUtil.HTMLText(CN, TempCoords[0], TempCoords[1] + ArrowSize + 10, "R1: " + System.Math.Round(R1, 2) + " kN", "#0000FF", "");
                bool b = true;
                if (S1 == Support.Free)// Free end
                {
                    b = false;
                    HTMLUtil.HTMLFreeFixedSupport(CN, ArrowHeadSize * 3, TempCoords, 0, b);
                }
                else if (S1 == Support.Fixed)
                {
                    b = true;
                    HTMLUtil.HTMLFreeFixedSupport(CN, ArrowHeadSize * 3, TempCoords, 0, b);
                }
                if (S1 == Support.Pinned)
                {
                    HTMLUtil.HTMLPinnedRollerSupport(CN, ArrowHeadSize * 3, TempCoords, 0, true, false);
                }

                // The right end is placed with the span already converted to metres.
                TempCoords[0] = Orgin[0] + ordinates * L.value;
                TempCoords[1] = Orgin[1];
                if (S2 == Support.Simple)
                {
                    AddArrow(TempCoords, CN, LoadorForce.LoadDirection.Up, ArrowCoords, ArrowSize, 0, ArrowHeadSize);
                }
                HTMLUtil.HTMLText(CN, TempCoords[0] - 50, TempCoords[1] + ArrowSize + 10, "R2: " + System.Math.Round(R2, 2) + " kN", "#0000FF", "");
                if (S2 == Support.Fixed) // Fixed end
                {
                    b = true;
                    HTMLUtil.HTMLFreeFixedSupport(CN, ArrowHeadSize * 3, TempCoords, 0, b);
                }
                else if (S2 == Support.Free)
                {
                    b = false;
                    HTMLUtil.HTMLFreeFixedSupport(CN, ArrowHeadSize * 3, TempCoords, 0, b);
                }
                if (S2 == Support.Pinned)
                {
                    HTMLUtil.HTMLPinnedRollerSupport(CN, ArrowHeadSize * 3, TempCoords, 0, true, false);
                }
                TempCoords[0] = Orgin[0];
                TempCoords[1] = Orgin[1] + .1 * ordinates2;
                AddArrow(TempCoords, CN, LoadorForce.LoadDirection.Left, ArrowCoords, ArrowSize, -2 * Math.Atan(1), ArrowHeadSize / 2);
                TempCoords[0] = Orgin[0] + w * ordinates;
                TempCoords[1] = Orgin[1] + .1 * ordinates2;
                AddArrow(TempCoords, CN, LoadorForce.LoadDirection.Right, ArrowCoords, ArrowSize, 2 * Math.Atan(1), ArrowHeadSize / 2);
                AddArrow(TempCoords, CN, LoadorForce.LoadDirection.Down, ArrowCoords, MaxBM3 * 1.1 * ordinates2, 2 * Math.Atan(1), ArrowHeadSize / 2);

                #endregion

                #region Shear Force Diagram
                CN = "Shear Force for Support Beam";
                // Shear is drawn against the span in metres, the unit the mesh was built in.
                DiagramShearForces(CN, L.value, Orgin, ordinates, ordinates2, FinalShearCoords, canvaswidth, canvasheight);

                // Calculating Fixed End Moments
                double q1 = 0;
                // Same fixed-end moment sums as in the first overload, with L now in metres.
                for (int i = 0; i < FinalShearCoords.Count - 3; i += 2)
                {
                    q1 = (FinalShearCoords[i + 3] - FinalShearCoords[i + 1]);
                    w = FinalShearCoords[i + 2];
                    x = L.value - w;
                    if (S1 != Support.Free && S2 != Support.Free)
                    {
                        MaxBM1 = MaxBM1 + q1 * w * Math.Pow(x, 2) / Math.Pow(L.value, 2);
                        MaxBM2 = MaxBM2 + q1 * Math.Pow(w, 2) * x / Math.Pow(L.value, 2);
                    }
                    else
                    {
                        MaxBM1 = 0;
                        MaxBM2 = 0;
                    }
                }
                if (S1 != Support.Fixed )
                {

                    if (S1 == Support.Partial)
                    {
                        MaxBM1 = AlphaA * MaxBM1;
                    }
                    else { MaxBM1 = 0; }
                }
                if ( S2 != Support.Fixed)
                {

                    if (S2 == Support.Partial)
                    {
                        MaxBM2 = AlphaB * MaxBM2;
                    }
                    else { MaxBM2 = 0; }
                }
                #endregion

                #region Bending Moments Diagram
                HTMLUtil.WriteHTMLHeaderRow("Results ", "blue");
                HTMLUtil.WriteHTMLRow("Support Reaction", "Iteration", "R1", System.Convert.ToString(Math.Round(R1, 3)), "kN", Math.Round(R1, 3) + " kN");
                HTMLUtil.WriteHTMLRow("Support Reaction", "Sum of All loads - R1", "R2", System.Convert.ToString(Math.Round(R2, 3)), "N", Math.Round(R2, 3) + " kN; R2 = P - R1");


                //-------------------------Section Bending Moments  
                string CN2 = "Bending Moment for Support Beam";
                // Returns the peak combined moment in MaxBM3 and leaves ordinates2 holding the
                // moment scale.
                DiagramBendingMoments(L.value, Orgin, ordinates, ref ordinates2, ref BMCoords, CN2, canvaswidth, canvasheight, MaxBM1, MaxBM2, w, S1, S2, ref MaxBM3);

                #endregion

                #region Drawing Deflection Diagram
              
                CN = "Deflection Diagram for Support Beam";

                canvasheight = 100;
                // Deflections are plotted over the span in metres on the shorter 100 px canvas.
                DiagramDeflection(L.value, Orgin, ordinates, ordinates2, DeflCoords, CN, canvaswidth, canvasheight, interval, S1, S2);


                #endregion

            }
            catch (Exception er)
            {
                throw er;
            }
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="L"></param>
        /// <param name="memberBreadth"></param>
        /// <param name="memberDepth"></param>
        /// <param name="e"></param>
        /// <param name="lstLoadsAndForces"></param>
        /// <param name="S1"></param>
        /// <param name="S2"></param>
        /// <param name="IsWrite"></param>
        /// <param name="drStair"></param>
        public static void BeamAnalysis(double L, double memberBreadth, double memberDepth, double e, List<LoadorForce> lstLoadsAndForces, RebarBeamAnalysis.Support S1, RebarBeamAnalysis.Support S2, bool IsWrite, StairCaseRow drStair)
        {
            try
            {
                // Same analysis as the first overload, for stair design. The report and drawings
                // are written only when IsWrite is true, but the peak moment is always stored on
                // drStair.
                double q = 0;
                double w = 0;
                double x = 0;
                double R1 = 0;
                double R2 = 0;
                double MaxBM1 = 0;
                double MaxBM2 = 0;
                double MaxBM3 = 0;

                // Calculate M.O.I
                double Iz = memberBreadth * Math.Pow(memberDepth, 3) / 12;

                //Integration Interate;change the number could effect the result
                double interval = 0.1;

                // Every report row and drawing below is gated on IsWrite, so with IsWrite false
                // the method only calculates.
                if (IsWrite == true)
                {
                    HTMLUtil.WriteHtmlHeader1RowBeamAnalysis("Bending Moments, Shear Forces and Deflections with Any Combination of Loads", "blue");
                    HTMLUtil.WriteHTMLHeaderBoldRow("Inputs: Beam Specifications", "blue");

                    HTMLUtil.WriteHTMLRow("Length of Beam", "", "L", System.Convert.ToString(L), "m", L + " m");
                    HTMLUtil.WriteHTMLRow("Section Breadth", "", "B", System.Convert.ToString(memberBreadth), "mm", (memberBreadth / 1000) + " m");
                    HTMLUtil.WriteHTMLRow("Secton Depth", "", "D", System.Convert.ToString(memberDepth), "mm", (memberDepth / 1000) + " m");
                    HTMLUtil.WriteHTMLRow("Modulus of Elasticity", "", "E", System.Convert.ToString(e), "N/mm^2", (e * 1000) + " kN/m^2");
                    HTMLUtil.WriteHTMLRow("Moment of Inertia", "", "Iz", System.Convert.ToString(Iz), "mm^4", (Iz / Math.Pow(1000, 4)) + " m^4");

                    HTMLUtil.WriteHTMLHeaderBoldRow("Inputs Loads: ", "blue");
                }

                //Set Parameters
                List<double> FinalShearCoords = new List<double>();
                List<double> BMCoords = new List<double>();
                List<double> DeflCoords = new List<double>();

                double SpreadMax = LoadorForce.Max(lstLoadsAndForces);
                double AlphaA = 0.5;
                double AlphaB = 0.5;

                // The calculation runs whether or not anything is written, because the fixed-end
                // moments and the stored peak moment depend on these lists.
                CalculateBMSFDeflections(lstLoadsAndForces, L, FinalShearCoords, ref BMCoords, DeflCoords, ref R1, ref R2, e, Iz, interval, S1, S2);

                double canvaswidth = 400;
                double canvasheight = 250;
                double ArrowSize = canvasheight * 0.1;
                double ArrowHeadSize = canvasheight * 0.03;
                double[] Orgin = new double[2];
                double ordinates = 0;
                double ordinates2 = 0;
                double[] ArrowCoords = new double[5];

                #region Loads in Loading and Reactions Diagram
                // Orgin of the beam
                Orgin[0] = canvaswidth * 0.02;
                Orgin[1] = canvasheight * 0.15;
                double[] TempCoords = new double[2];
                TempCoords[0] = Orgin[0];
                TempCoords[1] = Orgin[1];

                string CN = "Loading and Reactions Diagram";
                // ordinates and ordinates2 are only set inside this block. With IsWrite false they
                // stay 0 and Orgin keeps its default position, which affects only drawing.
                if (IsWrite == true)
                {
                    // Creating the Canvas
                    HTMLUtil.HTMLConvas(CN, canvaswidth, canvasheight, "", "", "", "");

                    // Sacle Factor for Canvas
                    ordinates = canvaswidth * 0.8 / L;
                    ordinates2 = 0.6 * canvasheight / SpreadMax;
                    Orgin[1] = SpreadMax * ordinates2 + 10;

                    // Center Line
                    HTMLUtil.HTMLLineOrds(CN, Orgin[0], Orgin[1], Orgin[0] + ordinates * L, Orgin[1], 0.5, "blue", 2, "5 1");
                    for (int i = 0; i < lstLoadsAndForces.Count; i++)
                    {
                        //Loading UDL
                        q = lstLoadsAndForces[i].Magnitude;
                        w = lstLoadsAndForces[i].Location;
                        x = lstLoadsAndForces[i].LengthOfSpread;
                        LoadorForce.Variation AbFx = lstLoadsAndForces[i].Rate;
                        double EqExponent = lstLoadsAndForces[i].Exponent;
                        //UDL Loads Pattern
                        int Pattern = (int)lstLoadsAndForces[i].Pattern;
                        // A load that fails to draw is skipped silently, and the other loads are
                        // still drawn.
                        try
                        {
                            DiagramLoads(q, w, x, AbFx, EqExponent, i + 1, CN, ordinates, ordinates2, Orgin, TempCoords, ArrowSize, ArrowHeadSize, ArrowCoords, Pattern);
                        }
                        catch { }
                    }
                }

                // Supports of a beam
                TempCoords[0] = Orgin[0];
                TempCoords[1] = Orgin[1];
                bool b = true;
                if (IsWrite == true)
                {
                    if (S1 == Support.Simple)
                    {
                        AddArrow(TempCoords, CN, LoadorForce.LoadDirection.Up, ArrowCoords, ArrowSize, 0, ArrowHeadSize);
                    }
                    HTMLUtil.HTMLText(CN, TempCoords[0], TempCoords[1] + ArrowSize + 10, "R1: " + System.Math.Round(R1, 2) + " kN", "#0000FF", "");
                    b = true;
                    if (S1 == Support.Free)// Free end, at left
                    {
                        b = false;
                        HTMLUtil.HTMLFreeFixedSupport(CN, ArrowHeadSize * 3, TempCoords, 0, b);
                    }
                    else if (S1 == Support.Fixed)
                    {
                        b = true;
                        HTMLUtil.HTMLFreeFixedSupport(CN, ArrowHeadSize * 3, TempCoords, 0, b);
                    }
                    if (S1 == Support.Pinned)
                    {
                        HTMLUtil.HTMLPinnedRollerSupport(CN, ArrowHeadSize * 3, TempCoords, 0, true, false);
                    }
                }

                // With IsWrite false, ordinates is still 0, so this position collapses onto the
                // origin. It is only used by the drawing calls in the block below.
                TempCoords[0] = Orgin[0] + ordinates * L;
                TempCoords[1] = Orgin[1];
                if (IsWrite == true)
                {
                    if (S2 == Support.Simple)
                    {
                        AddArrow(TempCoords, CN, LoadorForce.LoadDirection.Up, ArrowCoords, ArrowSize, 0, ArrowHeadSize);
                    }
                    HTMLUtil.HTMLText(CN, TempCoords[0] - 50, TempCoords[1] + ArrowSize + 10, "R2: " + System.Math.Round(R2, 2) + " kN", "#0000FF", "");
                    if (S2 == Support.Fixed) // Fixed end, at right
                    {
                        b = true;
                        HTMLUtil.HTMLFreeFixedSupport(CN, ArrowHeadSize * 3, TempCoords, 0, b);
                    }
                    else if (S2 == Support.Free)
                    {
                        b = false;
                        HTMLUtil.HTMLFreeFixedSupport(CN, ArrowHeadSize * 3, TempCoords, 0, b);
                    }
                    if (S2 == Support.Pinned)
                    {
                        HTMLUtil.HTMLPinnedRollerSupport(CN, ArrowHeadSize * 3, TempCoords, 0, true, false);
                    }
                    TempCoords[0] = Orgin[0];
                    TempCoords[1] = Orgin[1] + .1 * ordinates2;
                    AddArrow(TempCoords, CN, LoadorForce.LoadDirection.Left, ArrowCoords, ArrowSize, -2 * Math.Atan(1), ArrowHeadSize / 2);
                    TempCoords[0] = Orgin[0] + w * ordinates;
                    TempCoords[1] = Orgin[1] + .1 * ordinates2;
                    AddArrow(TempCoords, CN, LoadorForce.LoadDirection.Right, ArrowCoords, ArrowSize, 2 * Math.Atan(1), ArrowHeadSize / 2);
                    AddArrow(TempCoords, CN, LoadorForce.LoadDirection.Down, ArrowCoords, MaxBM3 * 1.1 * ordinates2, 2 * Math.Atan(1), ArrowHeadSize / 2);
                }
                #endregion

                #region Shear Force Diagram
                CN = "Shear Force";
                // The shear diagram is only drawn; skipping it does not change the shear pairs the
                // moment loop reads.
                if (IsWrite == true)
                {
                    DiagramShearForces(CN, L, Orgin, ordinates, ordinates2, FinalShearCoords, canvaswidth, canvasheight);
                }

                // Calculating Fixed End Moments
                double q1 = 0;
                // Same fixed-end moment sums as in the first overload. They run even when nothing
                // is written because the moment routine needs them.
                for (int i = 0; i < FinalShearCoords.Count - 3; i += 2)
                {
                    q1 = (FinalShearCoords[i + 3] - FinalShearCoords[i + 1]);
                    w = FinalShearCoords[i + 2];
                    x = L - w;
                    if (S1 != Support.Free && S2 != Support.Free)
                    {
                        MaxBM1 = MaxBM1 + q1 * w * Math.Pow(x, 2) / Math.Pow(L, 2);
                        MaxBM2 = MaxBM2 + q1 * Math.Pow(w, 2) * x / Math.Pow(L, 2);
                    }
                    else
                    {
                        MaxBM1 = 0;
                        MaxBM2 = 0;
                    }
                }
                if (S1 != Support.Fixed)
                {
                    if (S1 == Support.Partial)
                    {
                        MaxBM1 = AlphaA * MaxBM1;
                    }
                    else { MaxBM1 = 0; }
                }
                if (S2 != Support.Fixed)
                {
                    if (S2 == Support.Partial)
                    {
                        MaxBM2 = AlphaB * MaxBM2;
                    }
                    else { MaxBM2 = 0; }
                }
                // The reaction rows are the only part of the results table written in this method;
                // the moment rows come from the routine below, also only when writing.
                if (IsWrite == true)
                {
                    HTMLUtil.WriteHTMLHeaderRow("Results ", "blue");
                    HTMLUtil.WriteHTMLRow("Support Reaction", "Iteration", "R1", System.Convert.ToString(Math.Round(R1, 3)), "kN", Math.Round(R1, 3) + " kN");
                    HTMLUtil.WriteHTMLRow("Support Reaction", "Sum of All loads - R1", "R2", System.Convert.ToString(Math.Round(R2, 3)), "N", Math.Round(R2, 3) + " kN; R2 = P - R1");
                } 
                #endregion

                #region Bending Moments Diagram

                //Set the canvas
                string CN2 = "Bending Moment";
                // The trailing false stops the moment routine from writing rows or drawing. It
                // still works out the combined diagram and its peak in MaxBM3.
                DiagramBendingMoments(L, Orgin, ordinates, ref ordinates2, ref BMCoords, CN2, canvaswidth, canvasheight, MaxBM1, MaxBM2, w, S1, S2, ref MaxBM3, false);
                // The stored value is the peak of the combined diagram (simple-beam moments plus
                // the fixed-end line), in the same units as the shear list.
                drStair.MaxBM = MaxBM3;
                #endregion

                #region Drawing Deflection Diagram
                if (IsWrite == true)
                {
                    CN = "Deflection Diagram";

                    canvasheight = 100;
                    DiagramDeflection(L, Orgin, ordinates, ordinates2, DeflCoords, CN, canvaswidth, canvasheight, interval, S1, S2);
                }
                #endregion

            }
            catch (Exception er)
            {
                throw er;
            }
        }

        #endregion

        #region Calculation Of Support Reactions, Bending Moments, Shear Forces and Deflections

        /// <summary>
        /// Purpose: Calculation of Support Reactions, Bending Moments, Shear Forces and Deflections
        /// </summary>
        /// <param name="loads">Loading(UDL, Equation Based, Point Loads, and Trangular Loads)</param>
        /// <param name="L">Length of Span</param>
        /// <param name="SFCoords">
        /// Shear Force Coordinates for x-axis(Distance) and y-axis (Shear force).
        /// </param>
        /// <param name="BMcoords">
        /// Bending moment coordinates for x-axis(Distance) and y-axis (Bending Moment).
        /// </param>
        /// <param name="DeflCoords">Deflection coordinates</param>
        /// <param name="R1">Calculation of Support Reactions of Left End</param>
        /// <param name="R2">Calculation of Support Reactions of Right End</param>
        /// <param name="e">Youngs Modulus</param>
        /// <param name="Iz">Moment of Inertia</param>
        /// <param name="Interval">Intergration Interval</param>
        /// <param name="S1">Support on Left</param>
        /// <param name="S2">Support on Right</param>
        private static void CalculateBMSFDeflections(List<LoadorForce> loads, double L, List<double> SFCoords, ref List<double> BMcoords, List<double> DeflCoords, 
            ref double R1, ref double R2, double e, double Iz, double Interval, RebarBeamAnalysis.Support S1, RebarBeamAnalysis.Support S2)
        {
            try
            {
                // Increase Excution Speed by declaring outside the loops
                string CaseDescription = "";
                // TotalLoad sums each counted load's LoadVector, and loadCase sums LoadVector ×
                // CenterOfGravity. That first moment about the left end is what the reaction
                // formula below divides by L.
                double loadCase = 0;
                double TotalLoad = 0;
                double[,] LocSpans;
                double[,] MomentLocs;
                int SpanStep = 0;
                int LoadCount = loads.Count;
                int Counter = 0;
                int parArraySize = 0;

                //Calculate Total Load
                for (int i = 0; i < LoadCount; i++)
                {
                    // Loads with zero or negative Magnitude are left out of both totals, although
                    // they are still meshed and queued further down.
                    if (loads[i].Magnitude > 0)
                    {
                        // With a free end the moment sum is not needed, because the other end
                        // carries the whole load.
                        if (S1 == Support.Free || S2 == Support.Free)
                        {
                            TotalLoad = TotalLoad + loads[i].LoadVector;
                        }
                        else
                        {
                            TotalLoad = TotalLoad + loads[i].LoadVector;
                            loadCase = loadCase + loads[i].LoadVector * loads[i].CenterOfGravity;
                        }
                    }
                }
                // Both ends held: sin(6·atan 1) = −1, so R2 = −loadCase / L and R1 = −(TotalLoad −
                // loadCase / L). Example: 10 kN acting at 2 m on a 5 m span gives loadCase 20, R2
                // = −4 and R1 = −6.
                if (S1 != Support.Free && S2 != Support.Free)
                {
                    //Calculate Reaction
                    R2 = loadCase / L * Math.Sin(6 * Math.Atan(1));
                    R1 = (TotalLoad + R2) * Math.Sin(6 * Math.Atan(1));
                }
                else if ( S1 == Support.Free)
                {
                    // Left end free: the right end takes the whole load as a negative reaction. R1
                    // is not written and keeps the caller's value.
                    R2 = -TotalLoad;
                }
                else
                {
                    // Right end free: the left end takes the whole load, and R2 keeps the caller's
                    // value.
                    R1 = -TotalLoad;
                }

                // Each LocSpans row is one reaction: magnitude, chainage, angle and force type.
                // The angle π/2 has a sine of 1, so CalculateLocationShears queues the reaction
                // with its value unchanged.
                LocSpans = new double[2, 3 + 1];
                // Points of moment loads
                MomentLocs = new double[1, 3 + 1];

                LocSpans[0, 0] = R1;
                LocSpans[0, 1] = 0; //Left Support Location; 
                LocSpans[0, 2] = 2 * Math.Atan(1);
                LocSpans[0, 3] = Convert.ToDouble(LoadorForce.ForceType.Force);

                LocSpans[1, 0] = R2;
                LocSpans[1, 1] = L; //Right Support     
                LocSpans[1, 2] = 2 * Math.Atan(1);
                LocSpans[1, 3] = Convert.ToDouble(LoadorForce.ForceType.Force);

                // TempLocs collects the mesh stations in metres: the supports first, then each
                // load's start and, for distributed loads, its end. Every add is guarded by
                // Contains because the stations later become Hashtable keys, and Hashtable.Add
                // throws on a duplicate key.
                List<double> TempLocs = new List<double>();
                parArraySize = LocSpans.GetUpperBound(0);
                
                for (int i = 0; i <= parArraySize; i++)
                {
                    if (TempLocs.Contains(LocSpans[i, 1]) == false)
                        TempLocs.Add(LocSpans[i, 1]);
                }
                parArraySize = loads.Count;

                for (int i = 0; i < parArraySize; i++)
                {
                    // A point load needs one station. A distributed load needs both its ends, so
                    // that strips can stop exactly where it ends.
                    if (loads[i].Pattern == LoadorForce.LoadingPattern.PointLoad)
                    {
                        if (TempLocs.Contains(loads[i].Location) == false)
                            TempLocs.Add(loads[i].Location);
                    }
                    else
                    {
                        //Addd location of load to TempLocs
                        if (TempLocs.Contains(loads[i].Location) == false)
                            TempLocs.Add(loads[i].Location);
                        //Load's end
                        if (TempLocs.Contains(loads[i].Location + loads[i].LengthOfSpread) == false)
                            TempLocs.Add(loads[i].Location + loads[i].LengthOfSpread);
                    }
                }

                parArraySize = MomentLocs.GetUpperBound(0);

                //Add Points of Moment Load
                for (int i = 0; i < parArraySize; i++)
                {
                    if (TempLocs.Contains(MomentLocs[i, 1]) == false)
                        TempLocs.Add(MomentLocs[i, 1]);
                }

                // Sorting here puts the supports and load ends in order before the grid is merged
                // in.
                TempLocs.Sort();

                //Adding also locations between two adjcent mid spans
                SpanStep = Convert.ToInt32(TempLocs.Count + Math.Round(L / Interval));

                //Add Intergration Meshing for Shear Foces SFD
                try
                {
                    // SpanStep counts more grid indices than the span needs; the check below drops
                    // grid points past the span. With L = 5 and Interval 0.1 the points 0.00, 0.10
                    // … 5.00 are added. Each is rounded to two decimals so that a value such as
                    // 0.30000000000000004 matches an existing 0.3 station instead of becoming a
                    // near-duplicate.
                    for (int i = 0; i < SpanStep; i++)
                    {
                        if (TempLocs.Contains(Math.Round(i * Interval, 2)) == false)
                        {
                            if (Math.Round(L, 2) >= Math.Round(i * Interval, 2))
                            {
                                TempLocs.Add(Math.Round(i * Interval, (2)));
                            }
                        }
                    }
                    
                    // Makes sure a station exists at the span rounded to two decimals, so the
                    // right support has a station even when L is not a multiple of the interval.
                    if (TempLocs.Contains(Math.Round(L, 2)) == false)
                        TempLocs.Add(Math.Round(L, 2));

                }
                catch (Exception er)
                {
                    throw er;
                }
                
                // Sorted again because the grid points were appended after the load stations. The
                // strip search and CalculateLocationShears both need ascending order.
                TempLocs.Sort();

                // Locations maps each station to the list of Shears queued on it. A station with
                // no load keeps null, which the sweep treats as no change in shear.
                Hashtable Locations = new Hashtable();
                for (int i = 0; i < TempLocs.Count; i++)
                {
                    Locations.Add(Convert.ToDouble(TempLocs[i]), null);
                }

                // Support reactions
                parArraySize = LocSpans.GetUpperBound(0);
                // Queues the two reactions as point forces at chainage 0 and at L. Because SSF
                // starts at zero, R1 becomes the first shear value of the sweep.
                for (int i = 0; i <= parArraySize; i++)
                {
                    CalculateLocationShears(LocSpans[i, 1], LoadorForce.Nature.Force, LoadorForce.Rotation.CCW,LoadorForce.LoadingPattern.PointLoad, LoadorForce.Variation.None, LocSpans[i, 0],
                           2 * Math.Atan(1), 0, 0, Interval, Locations, TempLocs, LocSpans[i, 1]);

                }
                // Moment loads
                parArraySize = MomentLocs.GetUpperBound(0);
                for (int i = 0; i <= parArraySize; i++)
                {
                    CalculateLocationShears(MomentLocs[i, 1], LoadorForce.Nature.Moment, (LoadorForce.Rotation)Convert.ToInt32(MomentLocs[i, 2]), LoadorForce.LoadingPattern.PointLoad, LoadorForce.Variation.None, MomentLocs[i, 0],
                       0, 0, 0, Interval, Locations, TempLocs, MomentLocs[i, 1]);
                   
                }			  
                // ================UDL starting===================

                parArraySize = loads.Count ;
                                
                try {
                    // Every load is queued whatever its magnitude. Distributed loads are cut into
                    // strips, and point loads are queued once.
                    for (int i = 0; i < parArraySize; i++) { 
                         double chinage = 0;
                         chinage = loads[i].Location;

                         // A spread load is applied strip by strip across the mesh stations it
                         // covers.
                         if( loads[i].LengthOfSpread > 0)
                         {
                             //Find which segment of canvas the udls start in
                             int arrcount = TempLocs.Count;
                             int i1;
                             // Finds the segment whose left station is at or before the load
                             // start. If the start is at or past the last station, i1 ends equal
                             // to the station count, Counter points at the last station and the
                             // strip loop below does nothing.
                             for(i1 = 1; i1 < arrcount; i1 ++)
                             {
                                 if(TempLocs[i1 - 1] <= chinage && TempLocs[i1] > chinage) break;
                             }
                            
                             Counter = i1  - 1;
                             // Strips run from the load start until the end of the load. Each
                             // strip uses the next mesh gap as its width, so strips follow
                             // stations that came from load ends as well as grid points.
                             for(i1 = Counter; i1 < TempLocs.Count - 1; i1 ++)
                             {
                                // Example: a load from 1.25 m to 2.25 m on the 0.1 m grid has
                                // stations 1.25, 1.3 … 2.2, 2.25. The strips are 1.25–1.3 (0.05
                                // m), eight full 0.1 m strips, then 2.2–2.25 (0.05 m), 1.0 m in
                                // all. The loop stops at 2.25 because that station is not before
                                // the load's end.
                                chinage = TempLocs[i1];
                                // Strips that start at or past the end of the load are not applied.
                                if(chinage < loads[i].Location + loads[i].LengthOfSpread ) 
                                    CalculateLocationShears(chinage, LoadorForce.Nature.Load, LoadorForce.Rotation.CCW, loads[i].Pattern, loads[i].Rate, loads[i].Magnitude, loads[i].Direction, loads[i].LengthOfSpread, loads[i].Exponent, TempLocs[i1+1]- TempLocs[i1], Locations, TempLocs, loads[i].Location);
                                else break;
                             }
                         }
                         else
                         {
                            // A load with no spread is queued once at its own location. For a
                            // PointLoad pattern CalculateLocationShears ignores the width passed
                            // in.
                            CalculateLocationShears(chinage, LoadorForce.Nature.Load, LoadorForce.Rotation.CCW, loads[i].Pattern, loads[i].Rate, loads[i].Magnitude, loads[i].Direction, loads[i].LengthOfSpread, loads[i].Exponent, Interval, Locations, TempLocs, loads[i].Location);
                         }
                      } 
                
                } catch (Exception er){
                      throw er;
                } 
              //======================UDL Ending=====================

                // Sweep forces
                double ChinageFront = 0;
                // SSF is the running shear sum. It carries from one station to the next and is
                // never reset, so each stored value is the total of everything queued to its left.
                double SSF = 0;
                double CurValue = 0;
                double CV = 0;
                double PV = 0;
                parArraySize = Locations.Count;
                try
                {
                    // Stations are visited in ascending order because TempLocs is sorted and
                    // Locations holds one entry per station.
                    for (int i = 0; i < parArraySize; i++)
                    {
                        List<Shears> CurQueue = null;
                        if (Locations[TempLocs[i]] != null)
                        {
                            CurQueue = (List<Shears>)Locations[TempLocs[i]];
                            // List.Sort orders the queued entries by the Shears type's own
                            // comparison. The grouping below emits a pair whenever the chainage
                            // changes, so entries with the same chainage must end up next to each
                            // other.
                            CurQueue.Sort();

                            // Entries with the same chainage merge into one pair holding the shear
                            // after all of them. Example: a 10 kN point load at 2.0 and a 0.5 kN
                            // strip resultant at 2.05 queued on station 2.0 give (2.0, S + 10) and
                            // then (2.05, S + 10.5). Stored chainages can therefore be strip
                            // centroids as well as mesh stations.
                            ChinageFront = CurQueue[0].Chinage;
                            for (Counter = 0; Counter < CurQueue.Count; Counter++)
                            {
                                CurValue = CurQueue[Counter].Chinage;
                                if (CurValue != ChinageFront)
                                {
                                    SFCoords.Add(ChinageFront);
                                    SFCoords.Add(SSF);
                                    ChinageFront = CurValue;
                                }
                                SSF = SSF + CurQueue[Counter].Shear;
                            }

                            SFCoords.Add(ChinageFront);
                            SFCoords.Add(SSF);
                        }
                        else
                        {
                            // An empty station repeats the current running shear, so the list
                            // still has one pair per station.
                            SFCoords.Add(TempLocs[i]);
                            SFCoords.Add(SSF);
                        }

                    }
                }
                catch (Exception er)
                {
                    throw er;
                }

                if (S1 != Support.Free && S2 != Support.Free)
                {
                    // CALCULATE BENDING MOMENTS using the SHEAR FORCE
                    try
                    {
                        // The moment at each stored chainage is the sum of every shear jump to its
                        // right times its lever arm. Example, ignoring grid points, with pairs (0,
                        // −6), (2, 4), (5, 0): at 0 the sum is 2·10 + 5·(−4) = 0, and at 2 m it is
                        // 3·(−4) = −12, the simple-beam moment with the sign used here. The last
                        // pair gets no moment entry.
                        for (int i = 0; i < SFCoords.Count - 2; i += 2)
                        {
                            CV = 0;
                            PV = 0;
                            CV = SFCoords[i];
                            for (int j1 = i + 2; j1 < SFCoords.Count; j1 += 2)
                            {
                                PV = PV + (SFCoords[j1] - SFCoords[i]) * (SFCoords[j1 + 1] - SFCoords[j1 - 1]);
                            }

                            BMcoords.Add(CV);
                            BMcoords.Add(PV);
                        }
                    }
                    catch (Exception er1)
                    {
                        throw er1;
                    }
                }
                else
                {
                    if (S1 != Support.Free)
                    {
                        int Upper = SFCoords.Count - 1;

                        try
                        {
                            // Free right end: i walks down the odd shear indices from the right.
                            // CV sums each jump to the right of SFCoords[i − 1] times its distance
                            // from that chainage, so the pairs come out from right to left.
                            for (int i = (Upper - 2); i > 0; i -= 2)
                            {
                                CV = 0;
                                for (int j1 = (Upper - 2); j1 >= i; j1 -= 2)
                                {
                                    CV = CV + (SFCoords[j1 + 2] - SFCoords[j1]) * (SFCoords[j1 + 1] - SFCoords[i - 1]);
                                }

                                BMcoords.Add(SFCoords[i - 1]);
                                BMcoords.Add(CV);
                            }

                            // A new array
                            int ct = BMcoords.Count;
                            // Rebuilds the list in reverse pair order so chainages ascend like
                            // every other list. The ref parameter carries the new list back to the
                            // caller.
                            List<double> newBMcoords = new List<double>();
                            ct = BMcoords.Count - 1;
                            for (int i = ct; i > 0; i -= 2)
                            {
                                int param = i;
                                int param1 = i - 1;
                                double Y = BMcoords.ToArray()[param];
                                double X = BMcoords.ToArray()[param1];

                                newBMcoords.Add(X);
                                newBMcoords.Add(Y);

                            }
                            BMcoords = newBMcoords;
                        }
                        catch (Exception er1)
                        {
                            throw er1;
                        }
                    }
                    else
                    {
                        // Free left end: each moment sums the jumps from the second stored pair up
                        // to the current one, times (their chainage − the current chainage). These
                        // lever arms are zero or negative, which takes moments from the left. The
                        // last pair is included here.
                        for (int i = 2; i <= (SFCoords.Count - 1); i += 2)
                        {
                            CV = 0;
                            for (int j1 = 2; j1 <= i; j1 += 2)
                            {
                                CV = CV + (SFCoords[j1 + 1] - SFCoords[j1 - 1]) * (SFCoords[j1] - SFCoords[i]);
                            }

                            BMcoords.Add(SFCoords[i]);
                            BMcoords.Add(CV);
                        }
                    }
                }

                // Picks the deflection formula set. Any pairing with Partial, Free at both ends,
                // or Free with Simple or Pinned matches no branch, which leaves the description
                // empty, so every deflection below stays zero.
                if (S1 == Support.Fixed && S2 == Support.Fixed)
                {
                    CaseDescription = "Both Ends Fixed";

                }
                else if ((S1 == Support.Pinned || S1 == Support.Simple) && (S2 == Support.Pinned || S2 == Support.Simple))
                {
                    CaseDescription = "Both Ends Pinned";
                }
                else if (S1 == Support.Fixed && S2 == Support.Pinned || S1 == Support.Fixed && S2 == Support.Simple)
                {
                    CaseDescription = "Home End Fixed";
                }
                else if ((S1 == Support.Pinned || S1 == Support.Simple) && S2 == Support.Fixed)
                {
                    CaseDescription = "Far End Fixed";
                }
                else if (S1 == Support.Fixed && S2 == Support.Free)
                {
                    CaseDescription = "Home End Fixed Cantilever";
                }
                else if (S1 == Support.Free && S2 == Support.Fixed)
                {
                    CaseDescription = "Far End Fixed Cantilever";
                }

                // +++++++++++++++++ CALCULATE DEFLECTIONS +++++++++++++++++++++++++
                double spanMM = L * 1000;
                double CVM = 0; // current value moment
                double CVD = 0; // current value deflection
                double Xmm = 0;
                double aerm = 0;
                double bfb = 0;
                double cdngm = 0;


                // Deflection at each stored chainage is the superposition of the point-load
                // deflection from every shear jump, including the jump at the right support.
                for (int i = 0; i < SFCoords.Count - 1; i += 2)
                {
                    CVM = 0;
                    CVD = 0;
                    CVM = SFCoords[i];
                    Xmm = CVM * 1000;
                    // ************* calculate Deflection ************* //
                    for (int j1 = 2; j1 < SFCoords.Count; j1 += 2)
                    {
                        // Lengths are converted to mm and each jump from kN to N. With E in N/mm²
                        // and Iz in mm⁴, the deflection comes out in mm.
                        aerm = SFCoords[j1] * 1000;
                        cdngm = (SFCoords[j1 + 1] - SFCoords[j1 - 1]) * 1000;
                        // Equations for point loads at Mid-Spans
                        bfb = spanMM - aerm;

                        switch (CaseDescription)
                        {
                            case "Both Ends Pinned":
                                // Simply supported point-load deflection, left of the load:
                                // P·b·x·(L² − b² − x²) / (6·E·I·L).
                                if (Xmm < aerm)
                                {
                                    CVD = CVD + cdngm * bfb * Xmm / (6 * e * Iz * spanMM) * (Math.Pow(spanMM, 2) - Math.Pow(bfb, 2) - Math.Pow(Xmm, 2));
                                }
                                else
                                {
                                    // Right of or at the load: P·a·(L − x)·(2·L·x − x² − a²) /
                                    // (6·E·I·L).
                                    CVD = CVD + cdngm * aerm * (spanMM - Xmm) / (6 * e * Iz * spanMM) * (2 * spanMM * Xmm - Math.Pow(Xmm, 2) - Math.Pow(aerm, 2));
                                }
                                break;
                            case "Both Ends Fixed":
                                // Point-load deflection for a beam fixed at both ends, left of the
                                // load: P·b²·x²·(3·a·L − 3·a·x − b·x) / (6·E·I·L³). The other
                                // branch is the same expression measured from the right end.
                                if (Xmm < aerm)
                                {
                                    CVD = CVD + cdngm * Math.Pow(bfb, 2) * Math.Pow(Xmm, 2) / (6 * e * Iz * Math.Pow(spanMM, 3)) * (3 * aerm * spanMM - 3 * aerm * Xmm - bfb * Xmm);
                                }
                                else
                                {
                                    CVD = CVD + cdngm * Math.Pow(aerm, 2) * Math.Pow(spanMM - Xmm, 2) / (6 * e * Iz * Math.Pow(spanMM, 3)) * (3 * bfb * spanMM - 3 * bfb * (spanMM - Xmm) - aerm * (spanMM - Xmm));
                                }
                                break;
                            case "Far End Fixed":
                                // Propped span fixed at the right end and supported at the left.
                                // Each branch covers one side of the load, with the same
                                // denominator 12·E·I·L³.
                                if (Xmm < aerm)
                                {
                                    CVD = CVD + cdngm * Math.Pow(bfb, 2) * Xmm / (12 * e * Iz * Math.Pow(spanMM, 3)) * (3 * aerm * Math.Pow(spanMM, 2) - 2 * spanMM * Math.Pow(Xmm, 2) - aerm * Math.Pow(Xmm, 2));
                                }
                                else
                                {
                                    CVD = CVD + cdngm * aerm / (12 * e * Iz * Math.Pow(spanMM, 3)) * Math.Pow(spanMM - Xmm, 2) * (3 * Math.Pow(spanMM, 2) * Xmm - Math.Pow(aerm, 2) * Xmm - 2 * Math.Pow(aerm, 2) * spanMM);
                                }
                                break;
                            case "Home End Fixed":
                                // Fixed at the left end: x and the load position are mirrored,
                                // measured from the right end, so the far-end-fixed formulas apply
                                // with a and b swapped. Xmm is recomputed this way for every jump,
                                // so each pass gets the same mirrored value.
                                aerm = SFCoords[j1] * 1000;
                                Xmm = spanMM - CVM * 1000;
                                bfb = spanMM - aerm;
                                if (Xmm < bfb)
                                {
                                    CVD = CVD + cdngm * Math.Pow(aerm, 2) * Xmm / (12 * e * Iz * Math.Pow(spanMM, 3)) * (3 * bfb * Math.Pow(spanMM, 2) - 2 * spanMM * Math.Pow(Xmm, 2) - bfb * Math.Pow(Xmm, 2));
                                }
                                else
                                {
                                    CVD = CVD + cdngm * bfb / (12 * e * Iz * Math.Pow(spanMM, 3)) * Math.Pow(spanMM - Xmm, 2) * (3 * Math.Pow(spanMM, 2) * Xmm - Math.Pow(bfb, 2) * Xmm - 2 * Math.Pow(bfb, 2) * spanMM);
                                }
                                break;
                            case "Far End Fixed Cantilever":
                                // Cantilever fixed at the right end, with the load's distance to
                                // the fixed end as b = L − a.
                                if (Xmm < aerm)
                                {
                                    CVD = CVD + cdngm * Math.Pow(bfb, 2) / (6 * e * Iz) * (3 * spanMM - 3 * Xmm - bfb);
                                }
                                else
                                {
                                    CVD = CVD + cdngm * Math.Pow(spanMM - Xmm, 2) / (6 * e * Iz) * (3 * bfb - spanMM + Xmm);
                                }
                                break;
                            case "Home End Fixed Cantilever":
                                // Cantilever fixed at the left end, handled by the same mirroring
                                // as the Home End Fixed case.
                                aerm = SFCoords[j1] * 1000;
                                Xmm = spanMM - CVM * 1000;
                                bfb = spanMM - aerm;
                                if (Xmm < bfb)
                                {
                                    CVD = CVD + cdngm * Math.Pow(aerm, 2) / (6 * e * Iz) * (3 * spanMM - 3 * Xmm - aerm);
                                }
                                else
                                {
                                    CVD = CVD + cdngm * Math.Pow(spanMM - Xmm, 2) / (6 * e * Iz) * (3 * aerm - spanMM + Xmm);
                                }
                                break;
                        }
                    }
                    // One (chainage, deflection) pair is stored per stored shear pair, so this
                    // list lines up with SFCoords.
                    DeflCoords.Add(CVM);
                    DeflCoords.Add(CVD);

                }

                //========Calculate Support Reaction due to Bending Moment============

                double FR1 = R1;
                // If either end is fixed and neither end is free, reactions are recomputed from the
                // propped or fixed-beam formulas in SupportReactions. The same sin(3π/2) = -1 sign
                // convention is applied.
                if ((S1 == Support.Fixed || S2 == Support.Fixed) && S1 != Support.Free && S2 != Support.Free)
                {
                    // The simple-beam reactions are thrown away and rebuilt from SupportReactions,
                    // which returns each load's share at the right support.
                    R1 = 0;
                    R2 = 0;
                    LoadCount = loads.Count;
                    for (int i = 0; i < LoadCount; i++)
                    {
                        //0 or negative loads are dropped
                        if (loads[i].Magnitude > 0)
                        {
                            //Load is an equivalent point load
                            if (loads[i].Pattern == LoadorForce.LoadingPattern.PointLoad)
                            {
                                // A point load is passed as a single strip of width 1 and spread
                                // 1, which keeps the whole LoadVector at its Location.
                                R2 = R2 + SupportReactions(L, loads[i].LoadVector, 1.0, loads[i].Location, 1, S1, S2, true);
                            }
                            else
                            {
                                //if not, call an ordinary UDL distribution
                                R2 = R2 + SupportReactions(L, loads[i].LoadVector, Interval, loads[i].Location, loads[i].LengthOfSpread, S1, S2, false);
                            }
                        }
                    }
                    // Same sign rule as the first reaction calculation. Example: a fixed–fixed 4 m
                    // span with 10 kN at 1 m gets 1.5625 from SupportReactions, so R2 = −1.5625
                    // and R1 = −(10 − 1.5625) = −8.4375.
                    R2 = R2 * Math.Sin(6 * Math.Atan(1));
                    R1 = (TotalLoad + R2) * Math.Sin(6 * Math.Atan(1));
                }
                // Shifts every stored shear except the last pair by the change in R1. Continuing
                // the example, the simple-beam R1 of −7.5 becomes −8.4375, a shift of −0.9375. The
                // moments and deflections above were built before this shift.
                for (int i = 0; i < (SFCoords.Count - 3); i += 2)
                {
                    SFCoords[i + 1] = SFCoords[i + 1] + (R1 - FR1);
                }
            }
            catch (Exception er)
            {
                throw er;
            }

        }

        /// <summary>
        /// Purpose: Calculate Support Reaction
        /// </summary>
        /// <param name="L">Length of Span</param>
        /// <param name="W">Magnitude</param>
        /// <param name="II">Interval</param>
        /// <param name="Start"></param>
        /// <param name="Spread">Length of Spread</param>
        /// <param name="S1">Support on Left</param>
        /// <param name="S2">Support on Right</param>
        /// <param name="isPointLoad">Keeps the load at its start location</param>
        /// <returns>Support Reactions</returns>
        public static double SupportReactions(double L, double W, double II, double Start, double Spread, RebarBeamAnalysis.Support S1, RebarBeamAnalysis.Support S2, bool isPointLoad)
        {
            // Returns the right-support reaction of a span with at least one fixed end. The load
            // is cut into strips of width II, and each strip's closed-form point-load reaction is
            // added.
            double R1 = 0;
            double R2 = 0;
            double tempChainage = Start;
            double a = 0;
            double b = 0;
            int i;
            try
            {
                // Load per strip: W = 10 over a 2 m spread with II = 0.1 gives 0.5 per strip,
                // across 20 strips.
                b = (W / Spread) * II;
                // A zero spread runs no strips and returns 0.
                for (i = 0; i < Math.Round(Spread / II); i++)
                {
                    if (!isPointLoad)
                    {
                        // Distributed strips act at their midpoints: a spread starting at 1 m
                        // gives 1.05, 1.15 … 1.95. A point load stays at Start.
                        tempChainage = Start + i * II + II / 2;
                    }
                    a = L - tempChainage;
                    // A left end Fixed with a Simple right end, or any Pinned right end, adds the
                    // propped-cantilever reaction at the right: b·x²·(2L + a) / (2L³). Example: L
                    // 4, x 1, b 10 gives 110 / 128 ≈ 0.859.
                    if ((S1 == Support.Fixed && S2 == Support.Simple) || (S2 == Support.Pinned))
                    {
                        R1 = R1 + b * Math.Pow(tempChainage, 2) / (2 * Math.Pow(L, 3)) * (2 * L + a);
                    }
                    else if ((S2 == Support.Fixed && S1 == Support.Simple) || (S1 == Support.Pinned))
                    {
                        // A Simple left end with a Fixed right end, or a Pinned left end not
                        // caught above: R2 here is the left reaction b·a²·(2L + x) / (2L³), and
                        // the right end takes the rest. Example: L 4, x 1 gives 810 / 128 ≈ 6.328
                        // on the left and 3.672 on the right.
                        R2 = (b * Math.Pow(a, 2) / (2 * Math.Pow(L, 3)) * (2 * L + tempChainage));
                        R1 = R1 + b - R2;
                    }
                    else if (S1 == Support.Fixed && S2 == Support.Fixed)
                    {
                        // Fixed at both ends: b·x²·(x + 3a) / L³. Example: L 4, x 1, b 10 gives
                        // 10·1·10 / 64 = 1.5625. Any other pairing adds nothing.
                        R1 = R1 + b * Math.Pow(tempChainage, 2) / Math.Pow(L, 3) * (tempChainage + 3 * a);
                    }
                }
            }
            catch (Exception er)
            {
                throw er;
            }
            // The value is always the share at the right support; the caller flips its sign and
            // takes R1 from the total.
            return R1;
        }
        #endregion

        #region Draw Loads using HTML5

        /// <summary>
        /// Purpose: To Draw Loads on Top a Bending Diagram
        /// </summary>
        /// <param name="w"></param>
        /// <param name="a"></param>
        /// <param name="s"></param>
        /// <param name="Rate"></param>
        /// <param name="EqExponent"></param>
        /// <param name="LoadID"></param>
        /// <param name="CN">Drawing Name</param>
        /// <param name="SFx">Scale Factor in x-axis</param>
        /// <param name="SFy">Scale Factor in y-axis</param>
        /// <param name="Origin"></param>
        /// <param name="Pos"></param>
        /// <param name="LeaderSize"></param>
        /// <param name="SizePx"> Size of Arrows In Pixels</param>
        /// <param name="ArrowCoords"> Arrow Points Used to Draw Arrowheads</param>
        /// <param name="Pattern"></param>

        private static void DiagramLoads(double w, double a, double s, LoadorForce.Variation Rate, double EqExponent, int LoadID, string CN, double SFx, double SFy, double[] Origin, double[] Pos, double LeaderSize, double SizePx, double[] ArrowCoords, int Pattern)
        {
            // Draws one load as a row of downward arrows over its spread (a single arrow when s is
            // 0) and labels its intensity above the last arrow. Pos is the caller's array and is
            // left at the last arrow drawn.
            int arrcount, ArrCounter;
            double ht;
            // size2 keeps the full head size, because SizePx is cut to a third for spread loads
            // and restored afterwards.
            double size2 = SizePx;
            double arrinterval = 0.1;
            // Arrow spacing is 0.1 + 0.1·LoadID / 5 m. Load 1 uses 0.12 m, so a 3 m spread gets
            // round(25) = 25 gaps and 26 arrows; load 5 uses 0.2 m.
            arrcount = (int)Math.Round(s / (arrinterval + arrinterval * LoadID / 5));
            ArrCounter = 0;
            
            // The loop is inclusive, so a point load (s = 0, arrcount 0) still draws one arrow.
            while (ArrCounter <= arrcount)
            {
                // Pos Uses Equation of a line: y=mx+c: m is SF(y-axis), x is Distance(x-axis), c is Origin (base line)
                if (s == 0)
                {
                    // A point load draws at its location, its height scaled directly by SFy.
                    Pos[0] = Origin[0] + a * SFx;
                    ht = w * SFy;
                }
                else
                {
                    // Spread arrows are placed evenly from the load start to its end, ArrCounter /
                    // arrcount of the way along.
                    Pos[0] = Origin[0] + (a * SFx) + (ArrCounter * s / arrcount * SFx);
                    ht = w * SFy;
                }
                Pos[1] = Origin[1];
                // Check if there is a load that spread in x-axis if any then it will have a triangualr shape.
                if (s != 0)
                {
                    // Arrows under a spread load use heads a third of the normal size.
                    SizePx = size2 / 3;
                    if (Rate == LoadorForce.Variation.Increasing)
                    {
                        // A rising load's height follows EqHx at the arrow's distance from the
                        // start, so the last arrow reaches the full w.
                        ht = EqHx(w, s, EqExponent, s * ArrCounter / arrcount) * SFy;

                    }
                    else if (Rate == LoadorForce.Variation.Decreasing)
                    {
                        // A falling load uses the distance measured back from the end, so the
                        // first arrow is full height and the last is zero.
                        ht = EqHx(w, s, EqExponent, s * (arrcount - ArrCounter) / arrcount) * SFy;
                    }
                    else { ht = w * SFy; }

                }
                else
                {
                    ht = w * SFy;
                    SizePx = size2;
                }
                // The angle π turns the head to point down, with the leader rising above Pos.
                AddArrow(Pos, CN, LoadorForce.LoadDirection.Down, ArrowCoords, ht, 4 * Math.Atan(1), SizePx);
                ArrCounter = ArrCounter + 1;

            }
            // The label is centred over the load by stepping back half the spread from the last
            // arrow.
            SizePx = size2;
            // Pattern code 1 is labelled in kN and every other code in kN/m.
            if(Pattern == 1 ) {
                HTMLUtil.HTMLText(CN, Pos[0] - s / 2 * SFx, Pos[1] - LeaderSize - 10 , "w: " + Math.Round(w, 2) + " kN" , "Red", ""); 
            }
            else
            {
                HTMLUtil.HTMLText(CN, Pos[0] - s / 2 * SFx, Pos[1] - LeaderSize - 10, "w: " + Math.Round(w, 2) + " kN/m", "Red", "");
            }
        }
        private static double EqHx(double w, double spread, double e, double x)
        {
            // Intensity at x of a load that rises from zero to w over the spread: w·(x /
            // spread)^e. Example: w 10, spread 2, e 2, x 1 gives 2.5.
            double a = 0;
            try
            {
                a = w / Math.Pow(spread, e);
                a = a * Math.Pow(x, e);

                return a;
            }
            catch (Exception er)
            {
               throw er;
            }
        }

        /// <summary>
        /// Purpose: To Add Arrow Heads on Top of Loads
        /// </summary>
        /// <param name="Pos"></param>
        /// <param name="CN">Drawing Name</param>
        /// <param name="Direction">Up, Down, Left, Right</param>
        /// <param name="Arrowcoords">Array To Hold Points for Arrowheads</param>
        /// <param name="LeaderLength"></param>
        /// <param name="Rotation">Rotation of Arrow</param>
        /// <param name="SizePx">Size of Arrows Heads in Pixels</param>
        public static void AddArrow(double[] Pos, string CN, LoadorForce.LoadDirection Direction, double[] Arrowcoords, double LeaderLength, double Rotation, double SizePx)
        {
            try
            {
                // Canvas y grows downward, so a Down arrow's leader runs from Pos up to Pos[1] −
                // LeaderLength with its head at Pos, and an Up leader runs below Pos.
                if (Direction == LoadorForce.LoadDirection.Down)
                {
                    // Downnward Line
                    HTMLUtil.HTMLLineOrds(CN, Pos[0], Pos[1], Pos[0], Pos[1] - LeaderLength, 1, "blue", 1, "5 1");
                }
                else if (Direction == LoadorForce.LoadDirection.Up)
                {
                    // Upwards Line
                    HTMLUtil.HTMLLineOrds(CN, Pos[0], Pos[1], Pos[0], Pos[1] + LeaderLength, 1, "blue", 1, "5 1");
                }
                else if (Direction == LoadorForce.LoadDirection.Left)
                {
                    // Left Line
                    HTMLUtil.HTMLLineOrds(CN, Pos[0] + LeaderLength, Pos[1], Pos[0], Pos[1], 1, "blue", 1, "5 1");
                }
                else if (Direction == LoadorForce.LoadDirection.Right)
                {
                    //  Right Line
                    HTMLUtil.HTMLLineOrds(CN, Pos[0], Pos[1], Pos[0] - LeaderLength, Pos[1], 1, "blue", 1, "5 1");
                }
                // The head is drawn at Pos, then the polygon held in Arrowcoords is closed and
                // filled blue.
                HTMLUtil.HTMLArrow(CN, SizePx, Pos, Rotation);
                HTMLPolyline2D(CN, Arrowcoords, true, 1, true, "#0000ff");
            }
            catch (Exception)
            {
                throw;
            }
        }
        
        /// <summary>
        /// To create Polyline2d HTML5 of Arrowcoords
        /// </summary>
        /// <param name="CanvasName"> Drawing Name</param>
        /// <param name="Coords"></param>
        /// <param name="Closed"></param>
        /// <param name="Transparency">Transparency of the object 0 to 1.0</param>
        /// <param name="Fill"></param>
        /// <param name="color"></param>
        protected internal static void HTMLPolyline2D(string CanvasName, double[] Coords, bool Closed, double Transparency, bool Fill, string color)
        {
            try
            {
                // Writes one self-contained script block per call that draws the flat x, y list on
                // the named canvas. Any exception while writing is swallowed, so drawing continues
                // without that shape.
                HTMLUtil.HTMLWriteLine("<script language='javascript' type='text/javascript'>");
                // The canvas element is looked up with spaces in the name turned into underscores:
                // "Shear Force" becomes "Shear_Force".
                HTMLUtil.HTMLWriteLine("var canvas = document.getElementById('" + CanvasName.Replace(' ', '_') + "');");
                HTMLUtil.HTMLWriteLine("var context = canvas.getContext('2d');");
                HTMLUtil.HTMLWriteLine("context.globalAlpha =" + Transparency + ";");  //alpha
                HTMLUtil.HTMLWriteLine("context.beginPath();");
                int i = 0;
                // Pairs are read two at a time; with an odd length the trailing value is ignored.
                for (i = 0; i < Coords.Length - 1; i += 2)
                {
                    if (i == 0)
                    {
                        HTMLUtil.HTMLWriteLine("context.moveTo(" + Coords[0] + "," + Coords[1] + ");");
                    }
                    else
                    {
                        HTMLUtil.HTMLWriteLine("context.lineTo(" + Coords[i] + "," + Coords[i + 1] + ");");
                    }
                }

                // Closing adds a line back to the first point before the fill and stroke.
                if (Closed == true)
                {
                    HTMLUtil.HTMLWriteLine("context.lineTo(" + Coords[0] + "," + Coords[1] + ");");
                }
                if (Fill == true)
                {
                    HTMLUtil.HTMLWriteLine("context.fillStyle = '" + color + "';");
                    HTMLUtil.HTMLWriteLine("context.fill();");
                }
                // The outline is always stroked blue with width 1; color only sets the fill.
                HTMLUtil.HTMLWriteLine("context.lineWidth = 1;");
                HTMLUtil.HTMLWriteLine("context.strokeStyle = 'blue';");
                HTMLUtil.HTMLWriteLine("context.stroke();");
                HTMLUtil.HTMLWriteLine("</script>");
            }
            catch
            {
            }
        }

        #endregion

        /// <summary>
        /// Support Reaction For a Simple Beam Only
        /// </summary>
        /// <param name="loads">Input Arrays of Loadings</param>
        /// <param name="L">Top Level Parameter: Length of Span</param>
        /// <param name="coords"></param>
        /// <param name="BMcoords"></param>
        /// <param name="DeflCoords"></param>
        /// <param name="R1">Support Reaction for Left Side if Simply Supported</param>
        /// <param name="R2">Support Reaction for Right Side if Simply Supported</param>
        /// <param name="e"></param>
        /// <param name="Iz"></param>
        /// <param name="Interval"></param>
        /// <param name="S1"></param>
        /// <param name="S2"></param>
        private static void AllLoadCombination(List<LoadorForce> loads, double L, List<double> coords, List<double> BMcoords, List<double> DeflCoords, ref double R1, ref double R2, double e, double Iz, double Interval, RebarBeamAnalysis.Support S1, RebarBeamAnalysis.Support S2)
        {
            int i = 0;
            int j = 0;
            int parArraySize = 0;
            int spanstep = 0;
            int rcount = 0;
            string CaseDescription = "";
            double chinage = 0;
            List<Shears> CurQueue = null;
            double CV = 0;
            double PV = 0;
            double SSF = 0;
            double TotalLoad = 0;
            double loadCase = 0;
            double ChinageFront = 0;
            double CVM = 0; // current value moment
            double CVD = 0; // current value deflection
            double Xmm = 0;
            double bfb = 0;
            double aerm = 0;
            double cdngm = 0;
            double spanMM = 0;

            double[,] UDLLocs;
            double[,] TempCoords;

            try
            {
                //Calculate Total Load
                for (i = 0; i < loads.Count; i++)
                {
                    if (loads[i].Magnitude > 0)
                    {
                        if (S1 == Support.Free || S2 == Support.Free)
                        {
                            TotalLoad = TotalLoad + loads[i].LoadVector;
                        }
                        else
                        {
                            TotalLoad = TotalLoad + loads[i].LoadVector;
                            loadCase = loadCase + loads[i].LoadVector * loads[i].CenterOfGravity;
                        }
                    }
                }
                if (S1 != Support.Free && S2 != Support.Free)
                {
                    //Calculate Reaction
                    R2 = loadCase / L * Math.Sin(6 * Math.Atan(1));
                    R1 = (TotalLoad + R2) * Math.Sin(6 * Math.Atan(1));
                }
                else if (S1 == Support.Free)
                {
                    R2 = -TotalLoad;
                }
                else
                {
                    R1 = -TotalLoad;
                }

                // holds Ordinate of supports
                UDLLocs = new double[2, 3 + 1];
                // holds points of moment loads
                TempCoords = new double[1, 3 + 1];
                UDLLocs[0, 0] = R1;
                UDLLocs[0, 1] = 0; //Left Support Location; 
                UDLLocs[0, 2] = 2 * Math.Atan(1);
                UDLLocs[0, 3] = Convert.ToDouble(LoadorForce.ForceType.Force);

                UDLLocs[1, 0] = R2;
                UDLLocs[1, 1] = L; //Right Support     
                UDLLocs[1, 2] = 2 * Math.Atan(1);
                UDLLocs[1, 3] = Convert.ToDouble(LoadorForce.ForceType.Force);

                List<double> param = new List<double>();
                parArraySize = UDLLocs.GetUpperBound(0);
                for (i = 0; i <= parArraySize; i++)
                {
                    if (!param.Contains(UDLLocs[i, 1]))
                        param.Add(UDLLocs[i, 1]);
                }
                parArraySize = loads.Count;

                for (i = 0; i < parArraySize; i++)
                {
                    if (loads[i].Pattern == LoadorForce.LoadingPattern.PointLoad)
                    {
                        if (param.Contains(loads[i].Location) == false)
                            param.Add(loads[i].Location);
                    }
                    else
                    {
                        //Addd location of load to param
                        if (param.Contains(loads[i].Location) == false)
                            param.Add(loads[i].Location);
                        //Load's end
                        if (param.Contains(loads[i].Location + loads[i].LengthOfSpread) == false)
                            param.Add(loads[i].Location + loads[i].LengthOfSpread);
                    }
                }

                parArraySize = TempCoords.GetUpperBound(0);

                //Add Points of Moment Load
                for (i = 0; i < parArraySize; i++)
                {
                    if (param.Contains(TempCoords[i, 1]) == false)
                        param.Add(TempCoords[i, 1]);
                }

                param.Sort();

                //Adding also locations between two adjcent mid spans
                spanstep = Convert.ToInt32(param.Count + Math.Round(L / Interval));

                for (i = 0; i < spanstep; i++)
                {
                    if (param.Contains(Math.Round(i * Interval, 2)) == false)
                    {
                        if (Math.Round(L, 2) >= Math.Round(i * Interval, 2))
                        {
                            param.Add(Math.Round(i * Interval, (2)));
                        }
                    }
                }
                
                if (param.Contains(Math.Round(L, 2)) == false)
                    param.Add(Math.Round(L, 2));
                param.Sort();

                Hashtable Locations = new Hashtable();
                for (i = 0; i < param.Count; i++)
                {
                    Locations.Add(Convert.ToDouble(param[i]), null);
                }

                #region GRAB Support Reaction
                parArraySize = UDLLocs.GetUpperBound(0);
                for (i = 0; i <= parArraySize; i++)
                {
                    CalculateLocationShears(UDLLocs[i, 1], LoadorForce.Nature.Force, LoadorForce.Rotation.CCW,LoadorForce.LoadingPattern.PointLoad, LoadorForce.Variation.None, UDLLocs[i, 0],
                           2 * Math.Atan(1), 0, 0, Interval, Locations, param, UDLLocs[i, 1]);
                }
                #endregion
                parArraySize = TempCoords.GetUpperBound(0);
                for (i = 0; i <= parArraySize; i++)
                {
                    CalculateLocationShears(TempCoords[i, 1], LoadorForce.Nature.Moment, (LoadorForce.Rotation)Convert.ToInt32(TempCoords[i, 2]), LoadorForce.LoadingPattern.PointLoad, LoadorForce.Variation.None, TempCoords[i, 0],
                       0, 0, 0, Interval, Locations, param, TempCoords[i, 1]);
                }			  

                // ================UDL starting===================
                #region UDL

                parArraySize = loads.Count ;
                                
                for (i = 0; i < parArraySize; i++) { 
                     chinage = 0;
                     chinage = loads[i].Location;
                     if(loads[i].LengthOfSpread > 0)
                     {
                         //Find which segment of canvas the udls start in
                         int arrcount = param.Count;
                         int i1;
                         for(i1 = 1; i1 < arrcount; i1 ++)
                         {
                             if(param[i1 - 1] <= chinage && param[i1] > chinage) break;
                         }
                        
                         rcount = i1  - 1;
                         for(i1 = rcount; i1 < (loads[i].LengthOfSpread/Interval -1 + rcount ) ; i1 ++)
                         {
                            chinage = param[i1];
                            if(chinage <= loads[i].Location + loads[i].LengthOfSpread ) 
                                CalculateLocationShears(chinage, LoadorForce.Nature.Load, LoadorForce.Rotation.CCW, loads[i].Pattern, loads[i].Rate, loads[i].Magnitude, loads[i].Direction, loads[i].LengthOfSpread, loads[i].Exponent, param[i1+1]- param[i1], Locations, param, loads[i].Location);
                            else break;
                         }
                     }
                     else
                     {
                        CalculateLocationShears(chinage, LoadorForce.Nature.Load, LoadorForce.Rotation.CCW, loads[i].Pattern, loads[i].Rate, loads[i].Magnitude, loads[i].Direction, loads[i].LengthOfSpread, loads[i].Exponent, Interval, Locations, param, loads[i].Location);
                     }
                } 
                #endregion
              //======================UDL Ending=====================

                #region sweep forces
                ChinageFront = 0;
                SSF = 0;
                CV = 0;
                PV = 0;
                parArraySize = Locations.Count;
                for (i = 0; i < parArraySize; i++)
                {
                    CurQueue = null;
                    if (Locations[param[i]] != null)
                    {
                        CurQueue = (List<Shears>)Locations[param[i]];
                        CurQueue.Sort();

                        ChinageFront = CurQueue[0].Chinage;
                        for (rcount = 0; rcount < CurQueue.Count; rcount++)
                        {
                            CV = CurQueue[rcount].Chinage;
                            if (CV != ChinageFront)
                            {
                                coords.Add(ChinageFront);
                                coords.Add(SSF);
                                ChinageFront = CV;
                            }
                            SSF = SSF + CurQueue[rcount].Shear;
                        }

                        coords.Add(ChinageFront);
                        coords.Add(SSF);
                    }
                    else
                    {
                        coords.Add(param[i]);
                        coords.Add(SSF);
                    }

                }
                #endregion

                if (S1 != Support.Free && S2 != Support.Free)
                {
                    #region CALCULATE BENDING MOMENTS using the SHEAR FORCE
                    for (i = 0; i < coords.Count - 2; i += 2)
                    {
                        CV = 0;
                        PV = 0;
                        CV = coords[i];
                        for (j = i + 2; j < coords.Count; j += 2)
                        {
                            PV = PV + (coords[j] - coords[i]) * (coords[j + 1] - coords[j - 1]);
                        }

                        BMcoords.Add(CV);
                        BMcoords.Add(PV);
                    }
                    #endregion
                }
                else
                {
                    if (S1 != Support.Free)
                    {
                        int Upper = coords.Count - 1;

                        for (i = (Upper - 2); i >= 2; i -= 2)
                        {
                            CV = 0;
                            for (j = (Upper - 2); j >= i; j -= 2)
                            {
                                CV = CV + (coords[j + 2] - coords[j]) * (coords[j + 1] - coords[i - 1]);
                            }

                            BMcoords.Add(coords[i + 1]);
                            BMcoords.Add(CV);
                        }
                    }
                    else
                    {
                        for (i = 2; i < (coords.Count - 2); i += 2)
                        {
                            CV = 0;
                            for (j = 2; j < i; j += 2)
                            {
                                CV = CV + (coords[j + 1] - coords[j - 1]) * (coords[j - 2] - coords[i]);
                            }

                            BMcoords.Add(coords[i]);
                            BMcoords.Add(CV);
                        }
                    }

                }

                if (S1 == Support.Fixed && S2 == Support.Fixed)
                {
                    CaseDescription = "Both Ends Fixed";
                }
                else if (S1 == Support.Pinned && S2 == Support.Pinned)
                {
                    CaseDescription = "Both Ends Pinned";
                }
                else if (S1 == Support.Fixed && S2 == Support.Pinned)
                {
                    CaseDescription = "Home End Fixed";
                }
                else if (S1 == Support.Pinned && S2 == Support.Fixed)
                {
                    CaseDescription = "Far End Fixed";
                }
                else if (S1 == Support.Fixed && S2 == Support.Free)
                {
                    CaseDescription = "Home End Fixed Cantilever";
                }
                else if (S1 == Support.Free && S2 == Support.Fixed)
                {
                    CaseDescription = "Far End Fixed Cantilever";
                }

                #region ++++++++++++ CALCULATE DEFLECTIONS +++++++++++++++++++++++++
                spanMM = L * 1000;
                for (i = 0; i < coords.Count - 1; i += 2)
                {
                    CVM = 0;
                    CVD = 0;
                    CVM = coords[i];
                    Xmm = CVM * 1000;
                    for (j = 2; j < coords.Count; j += 2)
                    {
                        aerm = coords[j] * 1000;
                        cdngm = (coords[j + 1] - coords[j - 1]) * 1000;
                        // Equations for point loads at Mid-Spans
                        bfb = spanMM - aerm;

                        switch (CaseDescription)
                        {
                            case "Both Ends Pinned":
                                if (Xmm < aerm)
                                {
                                    CVD = CVD + cdngm * bfb * Xmm / (6 * e * Iz * spanMM) * (Math.Pow(spanMM, 2) - Math.Pow(bfb, 2) - Math.Pow(Xmm, 2));
                                }
                                else
                                {
                                    CVD = CVD + cdngm * aerm * (spanMM - Xmm) / (6 * e * Iz * spanMM) * (2 * spanMM * Xmm - Math.Pow(Xmm, 2) - Math.Pow(aerm, 2));
                                }
                                break;
                            case "Both Ends Fixed":
                                if (Xmm < aerm)
                                {
                                    CVD = CVD + cdngm * Math.Pow(bfb, 2) * Math.Pow(Xmm, 2) / (6 * e * Iz * Math.Pow(spanMM, 3)) * (3 * aerm * spanMM - 3 * aerm * Xmm - bfb * Xmm);
                                }
                                else
                                {
                                    CVD = CVD + cdngm * Math.Pow(aerm, 2) * Math.Pow(spanMM - Xmm, 2) / (6 * e * Iz * Math.Pow(spanMM, 3)) * (3 * bfb * spanMM - 3 * bfb * (spanMM - Xmm) - aerm * (spanMM - Xmm));
                                }
                                break;
                            case "Far End Fixed":
                                if (Xmm < aerm)
                                {
                                    CVD = CVD + cdngm * Math.Pow(bfb, 2) * Xmm / (12 * e * Iz * Math.Pow(spanMM, 3)) * (3 * aerm * Math.Pow(spanMM, 2) - 2 * spanMM * Math.Pow(Xmm, 2) - aerm * Math.Pow(Xmm, 2));
                                }
                                else
                                {
                                    CVD = CVD + cdngm * aerm / (12 * e * Iz * Math.Pow(spanMM, 3)) * Math.Pow(spanMM - Xmm, 2) * (3 * Math.Pow(spanMM, 2) * Xmm - Math.Pow(aerm, 2) * Xmm - 2 * Math.Pow(aerm, 2) * spanMM);
                                }
                                break;
                            case "Home End Fixed":
                                aerm = coords[j] * 1000;
                                Xmm = spanMM - CVM * 1000;
                                bfb = spanMM - aerm;
                                if (Xmm < bfb)
                                {
                                    CVD = CVD + cdngm * Math.Pow(aerm, 2) * Xmm / (12 * e * Iz * Math.Pow(spanMM, 3)) * (3 * bfb * Math.Pow(spanMM, 2) - 2 * spanMM * Math.Pow(Xmm, 2) - bfb * Math.Pow(Xmm, 2));
                                }
                                else
                                {
                                    CVD = CVD + cdngm * bfb / (12 * e * Iz * Math.Pow(spanMM, 3)) * Math.Pow(spanMM - Xmm, 2) * (3 * Math.Pow(spanMM, 2) * Xmm - Math.Pow(bfb, 2) * Xmm - 2 * Math.Pow(bfb, 2) * spanMM);
                                }
                                break;
                            case "Far End Fixed Cantilever":
                                if (Xmm < aerm)
                                {
                                    CVD = CVD + cdngm * Math.Pow(bfb, 2) / (6 * e * Iz) * (3 * spanMM - 3 * Xmm - bfb);
                                }
                                else
                                {
                                    CVD = CVD + cdngm * Math.Pow(spanMM - Xmm, 2) / (6 * e * Iz) * (3 * bfb - spanMM + Xmm);
                                }
                                break;
                            case "Home End Fixed Cantilever":
                                aerm = coords[j] * 1000;
                                Xmm = spanMM - CVM * 1000;
                                bfb = spanMM - aerm;
                                if (Xmm < bfb)
                                {
                                    CVD = CVD + cdngm * Math.Pow(aerm, 2) / (6 * e * Iz) * (3 * spanMM - 3 * Xmm - aerm);
                                }
                                else
                                {
                                    CVD = CVD + cdngm * Math.Pow(spanMM - Xmm, 2) / (6 * e * Iz) * (3 * aerm - spanMM + Xmm);
                                }
                                break;
                        }
                    }
                    DeflCoords.Add(CVM);
                    DeflCoords.Add(CVD);

                }
                #endregion
            }
            catch (Exception er1)
            {
                throw er1;
            }
        }

        /// <summary>
        /// Draw Diagram of Shear Forces
        /// </summary>
        /// <param name="CN">Drawing Name</param>
        /// <param name="L">Top Level Parameter</param>
        /// <param name="O">Origin</param>
        /// <param name="DSF">Diagram Scale Factor</param>
        /// <param name="DSFm"></param>
        /// <param name="Coords">Coordinates for Drawing a Curve</param>
        /// <param name="CNW">Canvas Width</param>
        /// <param name="CNH">Canvas Height</param>
        public static void DiagramShearForces(string CN, double L, double[] O, double DSF, double DSFm, List<double> Coords, double CNW, double CNH)
        {
            try
            {
                // Creates its own canvas. The DSF and DSFm arguments are recomputed below, so
                // their incoming values have no effect.
                HTMLUtil.HTMLConvas(CN, CNW, CNH, "", "", "", "");
                // Four extra slots hold two baseline points, one at each end, so the outline
                // closes back onto the axis.
                double[] TempCoords = new double[Coords.Count + 4];
                double maxord, minord;
                //Scale Factor, OY
                maxord = MaxOrdinate(Coords, false);
                minord = MinOrdinate(Coords, false);
                // The vertical scale fits the full shear range into the canvas less a 10 px
                // margin. Example: max 4 and min −6 give 240 / 10 = 24 px per unit, with the
                // baseline at 4·24 + 10 = 106 px. Positive shear is drawn above the baseline.
                DSFm = (CNH - 10) / (maxord - minord);
                O[1] = maxord * DSFm + 10;

                //Scale Factor,OX
                DSF = 0.9 * CNW / L;
                // Center Line
                HTMLUtil.HTMLLineOrds(CN, O[0], O[1], O[0] + DSF * L, O[1], 1, "#0000ff", 2, "5 1");
                TempCoords[0] = O[0];
                TempCoords[1] = O[1];
                // Builds the outline: first the first chainage on the baseline, then every stored
                // pair at its shear height, then the last slot steps i back to repeat the last
                // chainage on the baseline. Three stored pairs give 10 values, or five points.
                for (int i = 0, j = 0; j <= (TempCoords.GetUpperBound(0) - 1); j += 2)
                {
                    if (j == 0)
                    {
                        TempCoords[j] = O[0] + Coords[i] * DSF;
                        TempCoords[j + 1] = O[1];
                    }
                    else if (j == (TempCoords.GetUpperBound(0) - 1))
                    {
                        i = i - 2;
                        TempCoords[j] = O[0] + Coords[i] * DSF;
                        TempCoords[j + 1] = O[1];
                    }
                    else
                    {
                        TempCoords[j] = O[0] + Coords[i] * DSF;
                        TempCoords[j + 1] = O[1] - Coords[i + 1] * DSFm;
                        i = i + 2;
                    }

                }
                // Labels the first stored shear divided by 1000 and rounded to two places, just
                // below the start of the outline.
                HTMLUtil.HTMLText(CN, TempCoords[0], TempCoords[1] + 10, System.Convert.ToString(System.Math.Round(Coords[1] / System.Math.Pow(10, 3), 2)), "", "blue");
                // Drawn as a closed outline at 0.75 opacity with no fill.
                HTMLUtil.HTMLPolyline2D(CN, TempCoords, true, 0.75, false, "blue");

            }
            catch (Exception er)
            {
                throw er;
            }
        }

        /// <summary>
        /// Draw Diagram of a Stair Case
        /// </summary>
        /// <param name="CN">Drawing Name</param>
        /// <param name="L">Top Level Parameter</param>
        /// <param name="O">Origin</param>
        /// <param name="DSF">Diagram Scale Factor</param>
        /// <param name="DSFm"></param>
        /// <param name="Coords">Coordinates for Drawing a Curve</param>
        /// <param name="CNW">Canvas Width</param>
        /// <param name="CNH">Canvas Height</param>
        public static void DiagramStairCase(string CN, double L, double[] O, double DSF, double DSFm, double[] Coords, double CNW, double CNH)
        {
            try
            {
                // Builds the same closed outline as DiagramShearForces from a plain array, but
                // does not create the canvas or draw a centre line. Errors are swallowed.
                double[] TempCoords = new double[Coords.Length + 4];
                double maxord, minord;
                //Scale Factor, OY
                maxord = MaxOrdinate(Coords, false);
                minord = MinOrdinate(Coords, false);
                DSFm = (CNH - 10) / (maxord - minord);
                O[1] = maxord * DSFm + 10;

                //Scale Factor,OX
                DSF = 0.9 * CNW / L;
                TempCoords[0] = O[0];
                TempCoords[1] = O[1];
                for (int i = 0, j = 0; j <= (TempCoords.GetUpperBound(0) - 1); j += 2)
                {
                    if (j == 0)
                    {
                        TempCoords[j] = O[0] + Coords[i] * DSF;
                        TempCoords[j + 1] = O[1];
                    }
                    else if (j == (TempCoords.GetUpperBound(0) - 1))
                    {
                        i = i - 2;
                        TempCoords[j] = O[0] + Coords[i] * DSF;
                        TempCoords[j + 1] = O[1];
                    }
                    else
                    {
                        TempCoords[j] = O[0] + Coords[i] * DSF;
                        TempCoords[j + 1] = O[1] - Coords[i + 1] * DSFm;
                        i = i + 2;
                    }

                }

                // The canvas named CN has to exist already, because this method only emits the
                // outline.
                HTMLUtil.HTMLPolyline2D(CN, TempCoords, true, 0.75, false, "blue");

            }
            catch
            {
                
            }
        }

        /// <summary>
        /// Return Maximum Absolute Value in a double Type Data
        /// </summary>
        /// <param name="Coords">Time History of Design Events</param>
        /// <param name="Loc"> Location that caused the maximum result (Mutated)</param>
        /// <param name="Loc2">Last Location that caused the maximum result</param>
        /// <returns></returns>
        public static double MaxYwithX(List<double> Coords, ref double Loc, double Loc2)
        {
            // Returns the y value with the largest absolute size, keeping its sign, and writes the
            // x of its first occurrence into Loc; a later tie does not move Loc because the
            // comparison is strict. For {0, −6, 2, 4, 5, 0} it returns −6 with Loc 0. The list
            // must hold whole pairs.
            double ordinate = 0;
            int counter = 0;
            try
            {
                Loc = Coords[0];
                ordinate = Coords[1];
                for (counter = 2; counter < Coords.Count; counter += 2)
                {
                    if (Math.Abs(Coords[counter + 1]) > Math.Abs(ordinate))
                    {
                        ordinate = Coords[counter + 1];
                        Loc = Coords[counter];
                    }
                    if (Math.Abs(Coords[counter + 1]) >= Math.Abs(ordinate))
                    {
                        Loc2 = Coords[counter];
                    }
                }
            }
            catch (Exception er)
            {
                throw er;
            }
            return ordinate;
        }

        /// <summary>
        /// Determine the Maximum Value in a double type of an Array
        /// </summary>
        /// <param name="Coords">Time History Bounded Array of Events</param>
        /// <param name="Loc">Location of a Maximum Value in the X-axis</param>
        /// <param name="Loc2">Last occurance of Maximum Value in the X-axis</param>
        /// <returns></returns>
        public static double MaxYwithX(double[] Coords, ref double Loc, double Loc2)
        {
            // Array version of the same search. DiagramBendingMoments uses it on pixel
            // coordinates.
            double ordinate = 0;
            int counter = 0;
            try
            {
                Loc = Coords[0];
                ordinate = Coords[1];
                for (counter = 2; counter < Coords.Length; counter += 2)
                {
                    if (Math.Abs(Coords[counter + 1]) > Math.Abs(ordinate))
                    {
                        ordinate = Coords[counter + 1];
                        Loc = Coords[counter];
                    }
                    if (Math.Abs(Coords[counter + 1]) >= Math.Abs(ordinate))
                    {
                        Loc2 = Coords[counter];
                    }
                }
            }
            catch (Exception er)
            {
                throw er;
            }
            return ordinate;
        }

        /// <summary>
        /// Draw Diagram of Bending Moments
        /// </summary>
        /// <param name="L">Top Level Parameter</param>
        /// <param name="O">Origin &amp; Time Domains</param>
        /// <param name="SFx"></param>
        /// <param name="SFy"></param>
        /// <param name="BMCoords"></param>
        /// <param name="CN">Drawing Name</param>
        /// <param name="CNW">Canvas Width</param>
        /// <param name="CNH">Canvas Height</param>
        /// <param name="MaxBM1"></param>
        /// <param name="MaxBM2"></param>
        /// <param name="a"></param>
        /// <param name="S1"></param>
        /// <param name="S2"></param>
        /// <param name="MaxBM3"></param>
        private static void DiagramBendingMoments(double L, double[] O, double SFx, ref double SFy, ref List<double> BMCoords, string CN, double CNW, double CNH, double MaxBM1, double MaxBM2, double a, RebarBeamAnalysis.Support S1, RebarBeamAnalysis.Support S2, ref double MaxBM3)
        {
            try
            {
                double[] TempCoords;
                double maxord, minord;
                double[] TempArrCoords = new double[2];
                double[] ArrowCoords = new double[5 + 1];
                double LeaderLength = 0;
                double bigBM;
                double NetBM;
                double[] ArrCoords = new double[BMCoords.Count + 4];
                double horzOrd;
                // bigBM is the larger fixed-end moment by absolute size, and it sets the vertical
                // scale below.
                if (Math.Abs(MaxBM1) > Math.Abs(MaxBM2))
                {
                    bigBM = MaxBM1;
                }
                else
                {
                    bigBM = MaxBM2;
                }

                horzOrd = 0;
                // This first peak comes from the simple-beam moments alone; MaxYwithX writes its
                // chainage into a.
                MaxBM3 = MaxYwithX(BMCoords, ref a, horzOrd);
                // For a cantilever, the peak of the moment list is reported as the moment at the
                // fixed end, and no net sagging moment is formed.
                if (S1 == Support.Free && S2 == Support.Fixed)
                {
                    HTMLUtil.WriteHTMLRow("FEM at support B", "Iteration Method", "Mba", MaxBM3.ToString("###,##.00"), "kNm", "");
                    NetBM = MaxBM3;
                }
                else if (S1 == Support.Fixed && S2 == Support.Free)
                {
                    HTMLUtil.WriteHTMLRow("FEM at support A", "Iteration Method", "Mba", MaxBM3.ToString("###,##.00"), "kNm", "");
                    NetBM = MaxBM3;
                }
                else
                {
                    HTMLUtil.WriteHTMLRow("FEM at support A", "Iteration Method", "Mab", System.Convert.ToString(System.Math.Round(MaxBM1, 3)), "kNm", "");
                    HTMLUtil.WriteHTMLRow("FEM at support B", "Iteration Method", "Mba", System.Convert.ToString(System.Math.Round(MaxBM2, 3)), "kNm", "");
                    HTMLUtil.WriteHTMLRow("Max Sagging Moment", "Iteration Method", "MaxMx+", System.Convert.ToString(System.Math.Round(MaxBM3, 3)), "kNm", "Occurs at: " + a);
                    // Net sagging moment is the peak minus the absolute end-moment line at its
                    // chainage. Example: MaxBM1 5.625, MaxBM2 1.875, L 4 and a 2 put the line at
                    // 3.75, so NetBM = MaxBM3 − 3.75.
                    NetBM = MaxBM3 - System.Math.Abs((MaxBM1 + (MaxBM2 - MaxBM1) / L * a));
                    HTMLUtil.WriteHTMLRow("Net Sagging Moment", "The Difference", "NetMx+", System.Convert.ToString(System.Math.Round(NetBM, 3)), "kNm", " MaxBM3 - (MaxBM1 + (MaxBM2 - MaxBM1) / L.Value * a)");
                }
                // With no fixed-end moments, as on a simply supported span, the net moment sets
                // the scale instead.
                if (bigBM == 0)
                {
                    bigBM = NetBM;
                }
                if (bigBM == 0)
                {
                    bigBM = NetBM;
                }
                // '#Arranging Bending Moment Diagrams here
                if (S2 == Support.Free)
                {
                    //If the cantilever is on the right hand. The left support becomes the 
                    //largest support so calculations are based on the left land side not 
                    SFy = 0.9 * CNH / System.Math.Abs(bigBM);
                    // A right-hand cantilever puts the baseline 90% of the way down: with CNH 250
                    // it sits at 225 px, and moments of the scaling size reach the top.
                    O[1] = System.Math.Abs(bigBM) * SFy;
                }
                else if (S1 == Support.Free)
                {
                    //if the cantilever is on the left hand, The right support becomes
                    //the largest support so calculations are based on the right side not 
                    //on the left side
                    SFy = 0.9 * CNH / System.Math.Abs(bigBM);
                    // A left-hand cantilever keeps the baseline 10 px from the top and scales the
                    // largest moment to 90% of the height.
                    O[1] = 10;
                }
                else
                {
                    //if both ends are supported the bigger support becomes
                    // the base for calculation.  It either the right support or left
                    //support
                    SFy = 0.9 * CNH / (System.Math.Abs(bigBM) + System.Math.Abs(NetBM));
                    // Both ends held: the end moment and the net moment share 90% of the height.
                    // Example: 5.625 and 2 give 225 / 7.625 ≈ 29.5 px per unit, with the baseline
                    // at about 166 px.
                    O[1] = System.Math.Abs(bigBM) * SFy;
                }
                // The canvas is created only after the scale is known; the drawing calls below
                // target it by name.
                HTMLUtil.HTMLConvas(CN, CNW, CNH, "", "", "", "");
                // Moments at the fixed supports
                TempCoords = new double[4];
                // Vertical ticks at each end show the fixed-end moments, measured down from the
                // baseline.
                TempCoords[0] = O[0];
                TempCoords[1] = O[1];
                TempCoords[2] = O[0];
                TempCoords[3] = O[1] + MaxBM1 * SFy;
                HTMLUtil.HTMLText(CN, TempCoords[2], TempCoords[3] + 10, System.Convert.ToString(System.Math.Round(MaxBM1, 3)), "blue", "blue");
                HTMLPolyline2D(CN, TempCoords, false, 0.75, false, "blue");
                TempCoords = new double[4];
                TempCoords[0] = O[0] + SFx * L;
                TempCoords[1] = O[1] + MaxBM2 * SFy;
                TempCoords[2] = O[0] + SFx * L;
                TempCoords[3] = O[1];
                HTMLPolyline2D(CN, TempCoords, false, 1, false, "#ff0000");
                HTMLUtil.HTMLText(CN, TempCoords[0], TempCoords[1] + 10, System.Convert.ToString(System.Math.Round(MaxBM2, 3)), "blue", "blue");
                HTMLUtil.HTMLLineOrds(CN, O[0], O[1], O[0] + SFx * L, O[1], 1, "blue", 2, "5 1");
                //' Creating Moment Diagrams; base on Shear Moment Diagrams
                maxord = MaxOrdinate(BMCoords, false);
                minord = MinOrdinate(BMCoords, false);
                double ChainAGE = 0;
                double newOrd = 0;
                int j = 0;
                // The outline starts at the first chainage at MaxBM1 height and ends at L at
                // MaxBM2 height. In between, each point is the simple-beam moment plus the
                // straight line joining the two end moments.
                for (int i = 0; i <= (ArrCoords.GetUpperBound(0) - 1); i += 2)
                {
                    if (i == 0)
                    {
                        ArrCoords[i] = O[0] + BMCoords[j] * SFx;
                        ArrCoords[i + 1] = O[1] + MaxBM1 * SFy;
                    }
                    else if (i == (ArrCoords.GetUpperBound(0) - 1))
                    {
                        j = j - 2;
                        ArrCoords[i] = O[0] + SFx * L;
                        ArrCoords[i + 1] = O[1] + MaxBM2 * SFy;
                    }
                    else
                    {
                        ChainAGE = BMCoords[j];
                        // Example: with MaxBM1 5.625, MaxBM2 1.875 and L 4, the line adds 5.625 −
                        // 0.9375·x, so 3.75 at x = 2.
                        newOrd = BMCoords[j + 1] + (MaxBM1 + (MaxBM2 - MaxBM1) / L * ChainAGE);
                        ArrCoords[i] = O[0] + ChainAGE * SFx;
                        ArrCoords[i + 1] = O[1] + newOrd * SFy;
                        j = j + 2;
                    }

                }
                double pp = 0;
                double pt = 0;

                HTMLPolyline2D(CN, ArrCoords, false, 0.75, false, "blue");

                // The peak is taken again from the pixel outline. The point with the largest
                // absolute y pixel wins, and subtracting the baseline and dividing by SFy turns it
                // back into a moment, so MaxBM3 now includes the end moments. pp becomes the
                // chainage in metres.
                MaxBM3 = (MaxYwithX(ArrCoords, ref pp, pt) - O[1]) / SFy;
                pp = (pp - O[0]) / SFx;
                HTMLUtil.WriteHTMLRow("Max Sagging Moment", "Iteration Method", "Mx+", MaxBM3.ToString("###,##.000"), "kN-m", "Occurs at: " + string.Format(pp.ToString(), "###,##.000"));
                double ArrSize = 0.03 * CNW;
                // The leader arrows span a quarter of the scaled distance to the peak and mark its
                // chainage from the left end.
                LeaderLength = 0.25 * pp * SFx;
                // Arrows of the Bending Moment
                TempArrCoords[0] = O[0];
                TempArrCoords[1] = O[1] + MaxBM3 * SFy;


                AddArrow(TempArrCoords, CN, LoadorForce.LoadDirection.Left, ArrowCoords, LeaderLength, -2 * Math.Atan(1), ArrSize / 2);

                TempArrCoords[0] = O[0] + pp * SFx;
                TempArrCoords[1] = O[1] + MaxBM3 * SFy;
                AddArrow(TempArrCoords, CN, LoadorForce.LoadDirection.Right, ArrowCoords, LeaderLength, 2 * Math.Atan(1), ArrSize / 2);
                HTMLUtil.HTMLText(CN, O[0] + pp / 2 * SFx, O[1] + MaxBM3 * SFy, pp.ToString("###,##.000"), "", "blue");
                HTMLUtil.HTMLText(CN, O[0] + pp * SFx, O[1] + MaxBM3 * SFy + 20, MaxBM3.ToString("###,##.000"), "", "blue");
                TempArrCoords[1] = O[1];
                // An upward arrow from the baseline to the peak ordinate marks its height.
                AddArrow(TempArrCoords, CN, LoadorForce.LoadDirection.Up, ArrowCoords, MaxBM3 * SFy, 0, ArrSize / 2);
            }
            catch (Exception er)
            {
                throw er;
            }
        }

        /// <summary>
        /// Same as the other DiagramBendingMoments, but every report row and drawing is gated on
        /// IsWrite. MaxBM3 is still recomputed from the combined outline, because the stair
        /// overload stores it.
        /// </summary>
        private static void DiagramBendingMoments(double L, double[] O, double SFx, ref double SFy, ref List<double> BMCoords, string CN, double CNW, double CNH, double MaxBM1, double MaxBM2, double a, RebarBeamAnalysis.Support S1, RebarBeamAnalysis.Support S2, ref double MaxBM3, bool IsWrite)
        {
            try
            {
                double[] TempCoords;
                double maxord, minord;
                double[] TempArrCoords = new double[2];
                double[] ArrowCoords = new double[5 + 1];
                double LeaderLength = 0;
                double bigBM;
                double NetBM;
                double[] ArrCoords = new double[BMCoords.Count + 4];
                double horzOrd;
                if (Math.Abs(MaxBM1) > Math.Abs(MaxBM2))
                {
                    bigBM = MaxBM1;
                }
                else
                {
                    bigBM = MaxBM2;
                }

                horzOrd = 0;
                // As above, this first peak and its chainage come from the simple-beam moments
                // alone and feed NetBM.
                MaxBM3 = MaxYwithX(BMCoords, ref a, horzOrd);
                if (S1 == Support.Free && S2 == Support.Fixed)
                {
                    if (IsWrite == true)
                    {
                        HTMLUtil.WriteHTMLRow("FEM at support B", "Iteration Method", "Mba", MaxBM3.ToString("###,##.00"), "kNm", "");
                    }
                    NetBM = MaxBM3;
                }
                else if (S1 == Support.Fixed && S2 == Support.Free)
                {
                    if (IsWrite == true)
                    {
                        HTMLUtil.WriteHTMLRow("FEM at support A", "Iteration Method", "Mba", MaxBM3.ToString("###,##.00"), "kNm", "");
                    }
                    NetBM = MaxBM3;
                }
                else
                {
                    if (IsWrite == true)
                    {
                        HTMLUtil.WriteHTMLRow("FEM at support A", "Iteration Method", "Mab", System.Convert.ToString(System.Math.Round(MaxBM1, 3)), "kNm", "");
                        HTMLUtil.WriteHTMLRow("FEM at support B", "Iteration Method", "Mba", System.Convert.ToString(System.Math.Round(MaxBM2, 3)), "kNm", "");
                        HTMLUtil.WriteHTMLRow("Max Sagging Moment", "Iteration Method", "MaxMx+", System.Convert.ToString(System.Math.Round(MaxBM3, 3)), "kNm", "Occurs at: " + a);
                    }
                    NetBM = MaxBM3 - System.Math.Abs((MaxBM1 + (MaxBM2 - MaxBM1) / L * a));
                    if (IsWrite == true)
                    {
                        HTMLUtil.WriteHTMLRow("Net Sagging Moment", "The Difference", "NetMx+", System.Convert.ToString(System.Math.Round(NetBM, 3)), "kNm", " MaxBM3 - (MaxBM1 + (MaxBM2 - MaxBM1) / L.Value * a)");
                    }
                }
                if (bigBM == 0)
                {
                    bigBM = NetBM;
                }
                if (bigBM == 0)
                {
                    bigBM = NetBM;
                }
                // '#Arranging Bending Moment Diagrams here
                if (S2 == Support.Free)
                {
                    //If the cantilever is on the right hand. The left support becomes the 
                    //largest support so calculations are based on the left land side not 
                    SFy = 0.9 * CNH / System.Math.Abs(bigBM);
                    O[1] = System.Math.Abs(bigBM) * SFy;
                }
                else if (S1 == Support.Free)
                {
                    //if the cantilever is on the left hand, The right support becomes
                    //the largest support so calculations are based on the right side not 
                    //on the left side
                    SFy = 0.9 * CNH / System.Math.Abs(bigBM);
                    O[1] = 10;
                }
                else
                {
                    //if both ends are supported the bigger support becomes
                    // the base for calculation.  It either the right support or left
                    //support
                    SFy = 0.9 * CNH / (System.Math.Abs(bigBM) + System.Math.Abs(NetBM));
                    O[1] = System.Math.Abs(bigBM) * SFy;
                }
                // Scales and the outline are still worked out without a canvas, because the final
                // MaxBM3 is read back from the pixel outline.
                if (IsWrite == true)
                {
                    HTMLUtil.HTMLConvas(CN, CNW, CNH, "", "", "", "");
                }
                // Moments at the fixed supports
                TempCoords = new double[4];
                TempCoords[0] = O[0];
                TempCoords[1] = O[1];
                TempCoords[2] = O[0];
                TempCoords[3] = O[1] + MaxBM1 * SFy;
                if (IsWrite == true)
                {
                    HTMLUtil.HTMLText(CN, TempCoords[2], TempCoords[3] + 10, System.Convert.ToString(System.Math.Round(MaxBM1, 3)), "blue", "blue");
                    HTMLPolyline2D(CN, TempCoords, false, 0.75, false, "blue");
                }
                TempCoords = new double[4];
                TempCoords[0] = O[0] + SFx * L;
                TempCoords[1] = O[1] + MaxBM2 * SFy;
                TempCoords[2] = O[0] + SFx * L;
                TempCoords[3] = O[1];
                if (IsWrite == true)
                {
                    HTMLPolyline2D(CN, TempCoords, false, 1, false, "#ff0000");
                    HTMLUtil.HTMLText(CN, TempCoords[0], TempCoords[1] + 10, System.Convert.ToString(System.Math.Round(MaxBM2, 3)), "blue", "blue");
                    HTMLUtil.HTMLLineOrds(CN, O[0], O[1], O[0] + SFx * L, O[1], 1, "blue", 2, "5 1");
                }
                //' Creating Moment Diagrams; base on Shear Moment Diagrams
                maxord = MaxOrdinate(BMCoords, false);
                minord = MinOrdinate(BMCoords, false);
                double ChainAGE = 0;
                double newOrd = 0;
                int j = 0;
                for (int i = 0; i <= (ArrCoords.GetUpperBound(0) - 1); i += 2)
                {
                    if (i == 0)
                    {
                        ArrCoords[i] = O[0] + BMCoords[j] * SFx;
                        ArrCoords[i + 1] = O[1] + MaxBM1 * SFy;
                    }
                    else if (i == (ArrCoords.GetUpperBound(0) - 1))
                    {
                        j = j - 2;
                        ArrCoords[i] = O[0] + SFx * L;
                        ArrCoords[i + 1] = O[1] + MaxBM2 * SFy;
                    }
                    else
                    {
                        ChainAGE = BMCoords[j];
                        newOrd = BMCoords[j + 1] + (MaxBM1 + (MaxBM2 - MaxBM1) / L * ChainAGE);
                        ArrCoords[i] = O[0] + ChainAGE * SFx;
                        ArrCoords[i + 1] = O[1] + newOrd * SFy;
                        j = j + 2;
                    }

                }
                double pp = 0;
                double pt = 0;
                if (IsWrite == true)
                {
                    HTMLPolyline2D(CN, ArrCoords, false, 0.75, false, "blue");
                }
                // This is the value returned through MaxBM3 whether or not anything is written.
                MaxBM3 = (MaxYwithX(ArrCoords, ref pp, pt) - O[1]) / SFy;
                pp = (pp - O[0]) / SFx;
                if (IsWrite == true)
                {
                    HTMLUtil.WriteHTMLRow("Max Sagging Moment", "Iteration Method", "Mx+", MaxBM3.ToString("###,##.000"), "kN-m", "Occurs at: " + string.Format(pp.ToString(), "###,##.000"));
                }
                double ArrSize = 0.03 * CNW;
                LeaderLength = 0.25 * pp * SFx;
                // Arrows of the Bending Moment
                TempArrCoords[0] = O[0];
                TempArrCoords[1] = O[1] + MaxBM3 * SFy;
                if (IsWrite == true)
                {
                    AddArrow(TempArrCoords, CN, LoadorForce.LoadDirection.Left, ArrowCoords, LeaderLength, -2 * Math.Atan(1), ArrSize / 2);
                }
                TempArrCoords[0] = O[0] + pp * SFx;
                TempArrCoords[1] = O[1] + MaxBM3 * SFy;
                if (IsWrite == true)
                {
                    AddArrow(TempArrCoords, CN, LoadorForce.LoadDirection.Right, ArrowCoords, LeaderLength, 2 * Math.Atan(1), ArrSize / 2);
                    HTMLUtil.HTMLText(CN, O[0] + pp / 2 * SFx, O[1] + MaxBM3 * SFy, pp.ToString("###,##.000"), "", "blue");
                    HTMLUtil.HTMLText(CN, O[0] + pp * SFx, O[1] + MaxBM3 * SFy + 20, MaxBM3.ToString("###,##.000"), "", "blue");
                }
                TempArrCoords[1] = O[1];
                if (IsWrite == true)
                {
                    AddArrow(TempArrCoords, CN, LoadorForce.LoadDirection.Up, ArrowCoords, MaxBM3 * SFy, 0, ArrSize / 2);
                }
            }
            catch (Exception er)
            {
                throw er;
            }
        }
        /// <summary>
        ///  Find Maximum Value in an types of double
        /// </summary>
        /// <param name="Coords">Time History Of Events</param>
        /// <param name="IsX"></param>
        /// <returns></returns>
        public static double MaxOrdinate(double[] Coords, bool IsX)
        {
            // Signed maximum, not absolute, of the x values (even indices) or the y values (odd
            // indices) of a flat pair array. It starts from the first pair and compares each later
            // one: {0, −6, 2, 4, 5, 0} with IsX false gives 4. An empty array throws when the
            // first pair is read.
            double maxord = 0;
            int i;
            try
            {
                if (IsX)
                {
                    maxord = Coords[0];
                }
                else
                {
                    maxord = Coords[1];
                }

                for (i = 0; i <= (Coords.Length - 1) - 2; i += 2)
                {
                    if (IsX)
                    {
                        if (Coords[i + 2] > maxord)
                        {
                            maxord = Coords[i + 2];
                        }
                    }
                    else if (Coords[i + 3] > maxord)
                    {
                        maxord = Coords[i + 3];
                    }
                }
            }
            catch (Exception er)
            {
                throw er;
            }
            return maxord;
        }

        /// <summary>
        /// Find Maximum Value in an types of double Returned as a pasted value
        /// </summary>
        /// <param name="Coords">Time History Of Events</param>
        /// <param name="IsX"></param>
        /// <returns></returns>
        public static double MaxOrdinate(List<double> Coords, bool IsX)
        {
            // List version of the same signed maximum.
            double maxord = 0;
            int i;
            try
            {
                if (IsX)
                {
                    maxord = Coords[0];
                }
                else
                {
                    maxord = Coords[1];
                }

                for (i = 0; i <= (Coords.Count - 1) - 2; i += 2)
                {
                    if (IsX)
                    {
                        if (Coords[i + 2] > maxord)
                        {
                            maxord = Coords[i + 2];
                        }
                    }
                    else if (Coords[i + 3] > maxord)
                    {
                        maxord = Coords[i + 3];
                    }
                }
            }
            catch (Exception er)
            {
                throw er;
            }
            return maxord;
        }

        /// <summary>
        /// Find Minimum result in an Array of a Time History Doman
        /// </summary>
        /// <param name="Coords">Time History of Design Loadings/Events</param>
        /// <param name="IsX"></param>
        /// <returns></returns>
        public static double MinOrdinate(double[] Coords, bool IsX)
        {
            // Signed minimum of the x or y values, built the same way: {0, −6, 2, 4, 5, 0} with
            // IsX false gives −6.
            double maxord = 0;
            int i;
            try
            {
                if (IsX)
                {
                    maxord = Coords[0];
                }
                else
                {
                    maxord = Coords[1];
                }

                for (i = 0; i <= (Coords.Length - 1) - 2; i += 2)
                {
                    if (IsX)
                    {
                        if (Coords[i + 2] < maxord)
                        {
                            maxord = Coords[i + 2];
                        }
                    }
                    else if (Coords[i + 3] < maxord)
                    {
                        maxord = Coords[i + 3];
                    }
                }
            }
            catch (Exception er)
            {
                throw er;
            }
            return maxord;
        }

        /// <summary>
        /// Find Minimum result in an Array of a Time History Doman
        /// </summary>
        /// <param name="Coords">Time History of Design Loadings/Events</param>
        /// <param name="IsX"></param>
        /// <returns></returns>
        public static double MinOrdinate(List<double> Coords, bool IsX)
        {
            // List version of the same signed minimum.
            double maxord = 0;
            int i;
            try
            {
                if (IsX)
                {
                    maxord = Coords[0];
                }
                else
                {
                    maxord = Coords[1];
                }

                for (i = 0; i <= (Coords.Count - 1) - 2; i += 2)
                {
                    if (IsX)
                    {
                        if (Coords[i + 2] < maxord)
                        {
                            maxord = Coords[i + 2];
                        }
                    }
                    else if (Coords[i + 3] < maxord)
                    {
                        maxord = Coords[i + 3];
                    }
                }
            }
            catch (Exception er)
            {
                throw er;
            }
            return maxord;
        }

        /// <summary>
        /// Draw Diagram of Deflection
        /// </summary>
        /// <param name="L">Top Level Parameter: Length of Span</param>
        /// <param name="O">Time Septs Of Events</param>
        /// <param name="SFx"></param>
        /// <param name="SFy"></param>
        /// <param name="Coords"></param>
        /// <param name="CN">Drawing Name</param>
        /// <param name="CNW">Canvas Width</param>
        /// <param name="CNH">Canvas Height</param>
        /// <param name="Interval"></param>
        /// <param name="S1"></param>
        /// <param name="S2"></param>
        private static void DiagramDeflection(double L, double[] O, double SFx, double SFy, List<double> Coords, string CN, double CNW, double CNH, double Interval, RebarBeamAnalysis.Support S1, RebarBeamAnalysis.Support S2)
        {
            try
            {
                // The incoming SFx and SFy are recomputed below, so only Orgin[0] carries over
                // from the caller.
                double a = 0;
                double b = 0;
                double maxord;

                double[] TempCoords = new double[Coords.Count + 4];

                // The vertical scale uses the absolute peak deflection, so the curve reaches 80%
                // of the canvas height. An all-zero deflection is drawn on the baseline.
                maxord = MaxYwithXAbs(Coords, ref a, b);
                // The caption shows the peak absolute deflection, rounded to two places, and its
                // chainage. The values are in mm when E is in N/mm² and Iz in mm⁴.
                HTMLUtil.HTMLConvas(CN, CNW, CNH, "", "", "", Convert.ToString(System.Math.Round(maxord, 2)) + " mm occurs at " + a);

                //Scale Factor,OX
                SFx = CNW * 0.8 / L;
                //Scale Factor, OY
                SFy = maxord == 0 ? 0 : 0.8 * CNH / maxord;


                // The horizontal scale spreads the span over 80% of the width, 64 px per metre for
                // 5 m. The baseline sits 10 px from the top, and each deflection is subtracted
                // from it, so with CNH 100 a deflection of −maxord lands 80 px lower, at 90 px.
                O[1] = 10;
                // Center Line
                HTMLUtil.HTMLLineOrds(CN, O[0], O[1], O[0] + SFx * L, O[1], 1, "blue", 2, "5 1");

                TempCoords[0] = O[0];
                TempCoords[1] = O[1];
                // Builds the same outline as the shear diagram, starting and ending on the
                // baseline, but it is drawn open.
                for (int i = 0, j = 0; j <= (TempCoords.GetUpperBound(0) - 1); j += 2)
                {
                    if (j == 0)
                    {
                        TempCoords[j] = O[0] + Coords[i] * SFx;
                        TempCoords[j + 1] = O[1];
                    }
                    else if (j == (TempCoords.GetUpperBound(0) - 1))
                    {
                        i = i - 2;
                        TempCoords[j] = O[0] + Coords[i] * SFx;
                        TempCoords[j + 1] = O[1];
                    }
                    else
                    {
                        TempCoords[j] = O[0] + Coords[i] * SFx;
                        TempCoords[j + 1] = O[1] - Coords[i + 1] * SFy;
                        i = i + 2;
                    }
                }

                // Drawn open at full opacity with no fill.
                HTMLPolyline2D(CN, TempCoords, false, 1, false, "blue");


            }
            catch (Exception er)
            {
                throw er;
            }
        }



        /// <summary>
        /// Find Maximum Y Ordinate in an ABS number
        /// </summary>
        /// <param name="Coords">Maximum Value to find in a List</param>
        /// <param name="Loc"></param>
        /// <param name="Loc2"></param>
        /// <returns></returns>
        public static double MaxYwithXAbs(List<double> Coords, ref double Loc, double Loc2)
        {
            // Returns the largest absolute y without its sign and writes its first chainage into
            // Loc. Values are compared after rounding to 10 decimals, so a later point that is
            // larger only by float noise, such as 2.0000000000001 against 2, does not move Loc.
            int counter = 0;
            double ordinate = 0;
            try
            {
                Loc = Coords[0];
                ordinate = Math.Abs(Coords[1]);
                for (counter = 2; counter < Coords.Count; counter += 2)
                {
                    if (Math.Round(Math.Abs(Coords[counter + 1]), 10) > Math.Round(ordinate, 10))
                    {
                        ordinate = Math.Abs(Coords[counter + 1]);
                        Loc = Coords[counter];
                    }
                    if (Math.Round(Math.Abs(Coords[counter + 1]), 10) > Math.Round(ordinate, 10))
                    {
                        Loc2 = Coords[counter];
                    }
                }
            }
            catch (Exception er)
            {
                throw er;
            }
            return ordinate;
        }

        /// <summary>
        /// Calculate the Gross Area and Centroid of an Equation Load
        /// </summary>
        /// <param name="w"></param>
        /// <param name="s"></param>
        /// <param name="e"></param>
        /// <param name="Area"></param>
        /// <param name="Centroid"></param>
        /// <param name="Rate"></param>
        private static void CalculateEquationAreaMomentsGross(double w, double s, double e, ref double Area, double Centroid, LoadorForce.Variation Rate)
        {
            try
            {
                double b = w / Math.Pow(s, e);
                Area = b * Math.Pow(s, e + 1) / (e + 1);
                double areamoment = b * Math.Pow(s, e + 2) / (e + 2);
                if (Rate == LoadorForce.Variation.Increasing)
                {
                    Centroid = areamoment / Area;
                }
                else
                {
                    Centroid = s - areamoment / Area;
                }
            }
            catch (Exception er)
            {
                throw er;
            }
        }

        /// <summary>
        /// Arranging the Locs in ascending order for sweeping
        /// </summary>
        /// <param name="array1"></param>
        /// <param name="array2"></param>
        private static void sortLocs(double[] array1, double[] array2)
        {

            try
            {
               
                int i, j;
                double[] tempvalue1 = new double[0];
                double[] tempvalue2 = new double[0];
                for (j = 0; j <= (array1.Length - 1) - 1; j++)
                {
                    for (i = 0; i <= (array1.Length - 1) - 2; i++)
                    {
                        tempvalue1[0] = array1[i];
                        if (tempvalue1[0] > tempvalue1[i + 1])
                        {
                            tempvalue2[0] = array1[i + 1];
                            array1[i] = tempvalue2[0];
                            array1[i + 1] = tempvalue1[0];
                        }
                    }

                }
                array2[array1.Length - j] = array1[array1.Length - j];

            }
            catch (Exception er)
            {

                throw er;
            }
        }
      
        /// <summary>
        /// Calculate Shears at Determined Locations to be drawing in a Bending Moment Diagrams
        /// </summary>
        /// <param name="Chainage"></param>
        /// <param name="Nature"></param>
        /// <param name="rotation"></param>
        /// <param name="pattern"></param>
        /// <param name="variation"></param>
        /// <param name="Magnitude"></param>
        /// <param name="Angle"></param>
        /// <param name="spread"></param>
        /// <param name="exponent"></param>
        /// <param name="Interval"></param>
        /// <param name="Locations"></param>
        /// <param name="ShearLocations"></param>
        /// <param name="StartChainage"></param>
        private static void CalculateLocationShears(double Chainage, LoadorForce.Nature Nature, LoadorForce.Rotation rotation, LoadorForce.LoadingPattern pattern, LoadorForce.Variation variation, double Magnitude, double Angle, double spread, double exponent, double Interval, Hashtable Locations, List<double> ShearLocations, double StartChainage)
        {

            // Adds one Shears entry for a force, moment or load strip to the queue of the station
            // at or before Chainage, recording the entry's shear and its moment about the left
            // end.
            List<Shears> Queue;
            Shears shearElement;

            int arrcount, rcount;
            try
            {
                //Create a Queueuing element
                shearElement = new Shears();
                // The search runs over Locations.Count, which matches ShearLocations because both
                // are built from the same station list.
                arrcount = Locations.Count;
                //Skip the queue up to where the load falls
                for (rcount = 1; rcount < arrcount; rcount++)
                {
                    // Stops at the segment holding Chainage. A chainage at or past the last
                    // station ends the loop with rcount equal to the count, so the entry is queued
                    // on the last station.
                    if (ShearLocations[rcount - 1] <= Chainage && ShearLocations[rcount] > Chainage) break;
                }

                // Appends to the station's existing list, or starts a new one when the station has
                // none yet.
                if ( Locations[ShearLocations[rcount - 1]] != null)
                {
                    Queue = (List<Shears>)Locations[ShearLocations[rcount - 1]];
                }
                else
                {
                    Queue = new List<Shears>();
                }
                // Entries default to their own chainage. Spread patterns move it below to the
                // strip midpoint or centroid, which is why the sweep can see several chainages on
                // one station.
                shearElement.Chinage = Chainage;
                shearElement.Pattern = LoadorForce.LoadingPattern.PointLoad;
                // A moment adds no shear; counter-clockwise keeps its magnitude positive and
                // clockwise flips the sign.
                if (Nature == LoadorForce.Nature.Moment)
                {
                    shearElement.Shear = 0;
                    if (rotation == LoadorForce.Rotation.CCW)
                    {
                        shearElement.Moment = Magnitude;
                    }
                    else
                    {
                        shearElement.Moment = Magnitude * -1;
                    }
                }
                else if (Nature == LoadorForce.Nature.Force)
                {
                    // A reaction or point force contributes Magnitude·sin(Angle); with the π/2
                    // angle used for reactions that is the magnitude itself.
                    shearElement.Shear = Magnitude * Math.Sin(Angle);
                    shearElement.Moment = shearElement.Shear * shearElement.Chinage;
                }
                else if (Nature == LoadorForce.Nature.Load)
                {
                    double Area = 0;
                    double ShearMag = 0;
                    double Centroid = 0;
                    if (pattern == LoadorForce.LoadingPattern.PointLoad)
                    {
                        shearElement.Shear = Magnitude * Math.Sin(Angle);
                        shearElement.Moment = shearElement.Shear * shearElement.Chinage;
                    }
                    else if (pattern == LoadorForce.LoadingPattern.UniformLoad)
                    {
                        // A uniform strip acts at its midpoint with its full intensity times its
                        // width. Example: 5 kN/m over a 0.1 m strip with an angle whose sine is 1
                        // gives 0.5 kN at 0.05 m into the strip.
                        shearElement.Chinage = Chainage + Interval / 2;
                        shearElement.Shear = Magnitude * Math.Sin(Angle) * Interval;
                        shearElement.Moment = shearElement.Shear * shearElement.Chinage;
                    }
                    else if (pattern == LoadorForce.LoadingPattern.TriangularLoad)
                    {
                        // Triangular strips read their area and offset from
                        // CalculateEquationAreaMoments. The rising case measures the strip start
                        // from the load start, while the falling case adds half the interval to
                        // that distance.
                        if (variation == LoadorForce.Variation.Increasing)
                        {
                            // Use Equation
                            CalculateEquationAreaMoments(Magnitude, spread, exponent, Chainage - StartChainage, Math.Round(Interval, 2), ref ShearMag, ref Area, LoadorForce.Variation.Increasing, ref Centroid);
                            // The out-parameters arrive in order (strip area, centroid difference,
                            // trapezoid offset). The locals receive them as ShearMag, Area and
                            // Centroid, so the shear is the strip area and the chainage moves by
                            // the trapezoid offset.
                            shearElement.Chinage = Chainage + Centroid;
                            shearElement.Shear = ShearMag * Math.Sin(Angle);
                            shearElement.Moment = shearElement.Shear * shearElement.Chinage;
                        }
                        else
                        {
                            // Use Equation
                            CalculateEquationAreaMoments(Magnitude, spread, exponent, Chainage - StartChainage + Interval / 2, Math.Round(Interval, 2), ref ShearMag, ref Area, LoadorForce.Variation.Decreasing, ref Centroid);
                            // Same mapping for the falling shape: the entry sits at the strip
                            // start plus the offset, carrying the strip area as its shear.
                            shearElement.Chinage = Chainage + Centroid;
                            shearElement.Shear = ShearMag * Math.Sin(Angle);
                            shearElement.Moment = shearElement.Shear * shearElement.Chinage;
                        }
                    }
                    else if (pattern == LoadorForce.LoadingPattern.EquationLoad)
                    {
                        // Equation loads use the same calls as triangular ones, with half the
                        // interval added to the distance into the load in both directions.
                        if (variation == LoadorForce.Variation.Increasing)
                        {
                            // Use Equation
                            CalculateEquationAreaMoments(Magnitude, spread, exponent, Chainage - StartChainage + Interval / 2, Math.Round(Interval, 2), ref ShearMag, ref Area, LoadorForce.Variation.Increasing, ref Centroid);
                            shearElement.Chinage = Chainage + Centroid;
                            shearElement.Shear = ShearMag * Math.Sin(Angle);
                            shearElement.Moment = shearElement.Shear * shearElement.Chinage;
                        }
                        else
                        {
                            // Use Equation
                            CalculateEquationAreaMoments(Magnitude, spread, exponent, Chainage - StartChainage + Interval / 2, Math.Round(Interval, 2), ref ShearMag, ref Area, LoadorForce.Variation.Decreasing, ref Centroid);
                            shearElement.Chinage = Chainage + Centroid;
                            shearElement.Shear = ShearMag * Math.Sin(Angle);
                            shearElement.Moment = shearElement.Shear * shearElement.Chinage;
                        }
                    }
                }
                // The list is written back to its station because a station that held null has
                // just been given a new list.
                Queue.Add(shearElement);
                Locations[ShearLocations[rcount - 1]] = Queue;
            }
            catch (Exception er)
            {
                throw er;
            }
        }

        /// <summary>
        /// Calculate Properties of a Traxpezim Like Shape
        /// </summary>
        /// <param name="a">bottom line</param>
        /// <param name="b">top line</param>
        /// <param name="dx"></param>
        /// <param name="Cx"></param>
        /// <param name="Area"></param>
        private static void TraperziumPropertiesShapePI(double a, double b, double dx, double Cx, double Area)
        {
            try
            {
                Cx = dx / 3 * ((2 * a + b) / (a + b));
                Area = dx * (a + b) / 2;
            }
            catch (Exception)
            {
                throw;
            }

        }

        /// <summary>
        /// Equation Calculation of Ares and Bending Moments
        /// </summary>
        /// <param name="w"></param>
        /// <param name="s"></param>
        /// <param name="e"></param>
        /// <param name="x"></param>
        /// <param name="dx"></param>
        /// <param name="Area"></param>
        /// <param name="Centroid"></param>
        /// <param name="Rate"></param>
        /// <param name="MidStrip"></param>
        public static void CalculateEquationAreaMoments(double w, double s, double e, double x, double dx, ref double Area, ref double Centroid, LoadorForce.Variation Rate, ref double MidStrip)
        {
            // For a load of intensity w·(t / s)^e that rises over the spread (or its mirror, which
            // falls), this gives the strip from x to x + dx: its area, the difference between the
            // centroid distances of the areas ending at x + dx and at x, and in MidStrip the
            // trapezoid centroid offset dx/3·(2·d1 + d)/(d1 + d).
            double areatriangle;
            double centroidtriangle;
            double b;
            double areatriangle1 = 0; 
            double areatriangle2 = 0;
            double centroidtriangle2 = 0;
            double d;
            double d1 = 0;
            double d2 = 0;

            try
            {

                // b scales the curve so the intensity reaches w at t = s.
                b = w / Math.Pow(s, e);

                if (Rate == LoadorForce.Variation.Increasing)
                {
                    d = b * Math.Pow(x, e);
                    d1 = b * Math.Pow(x + dx, e);
                    // At x = 0 the area to the left is zero, so its centroid is set to 0 instead
                    // of dividing zero by zero.
                    if (x == 0)
                    {
                        areatriangle = 0;
                        areatriangle1 = 0;
                        centroidtriangle = 0;
                    }
                    else
                    {
                        areatriangle = b * Math.Pow(x, e + 1) / (e + 1);
                        areatriangle1 = b * Math.Pow(x, e + 2) / (e + 2);
                        centroidtriangle = areatriangle1 / areatriangle;
                    }
                    areatriangle2 = b * Math.Pow(x + dx, e + 1) / (e + 1);
                    areatriangle1 = b * Math.Pow(x + dx, e + 2) / (e + 2);
                    centroidtriangle2 = areatriangle1 / areatriangle2;

                    Area = areatriangle2 - areatriangle;
                    // Example for a linear load (e = 1), w 10, s 2, x 0, dx 0.1: b = 5, Area =
                    // 5·0.01/2 = 0.025, d = 0, d1 = 0.5, so MidStrip = 0.1/3·1/0.5 ≈ 0.0667, two
                    // thirds of the strip width.
                    MidStrip = dx / 3 * ((2 * d1 + d) / (d1 + d));
                    Centroid = centroidtriangle2 - centroidtriangle;
                }
                else if (Rate == LoadorForce.Variation.Decreasing)
                {
                    // The falling shape measures areas from the far end, using s − (x + dx) and s
                    // − x, so the strip area is the difference of two tail areas.
                    d2 = b * Math.Pow(s - (x + dx), e);
                    areatriangle2 = b * Math.Pow((s - (x + dx)), e + 1) / (e + 1);
                    areatriangle1 = b * Math.Pow((s - (x + dx)), e + 2) / (e + 2);
                    // When the tail beyond x + dx is empty, its centroid is taken as 0 before the
                    // mirror to s.
                    if (areatriangle1 != 0 && areatriangle2 != 0)
                    {
                        centroidtriangle2 = areatriangle1 / areatriangle2;
                        centroidtriangle2 = s - centroidtriangle2;
                    }
                    else
                    {
                        centroidtriangle2 = 0;
                        centroidtriangle2 = s - centroidtriangle2;
                    }

                    d1 = b * Math.Pow(s - x, e);

                    // Same guard for the tail beyond x, which is empty when x reaches the end of
                    // the spread.
                    if ((s - x) == 0)
                    {
                        areatriangle = 0;
                        areatriangle1 = 0;
                        centroidtriangle = 0;
                    }
                    else
                    {
                        areatriangle = b * Math.Pow(s - x, e + 1) / (e + 1);
                        areatriangle1 = b * Math.Pow(s - x, e + 2) / (e + 2);
                        centroidtriangle = areatriangle1 / areatriangle;
                        centroidtriangle = s - centroidtriangle;
                    }

                    // The larger tail, from x, minus the smaller tail, from x + dx, leaves the
                    // strip area as a positive value.
                    Area = areatriangle - areatriangle2;
                    MidStrip = dx / 3 * ((2 * d1 + d2) / (d2 + d1));
                    Centroid = centroidtriangle2 - centroidtriangle;
                }
            }
            catch (Exception er)
            {
                throw er;
            }
        }

        ///<summary>
        /// Finding Bending Moment at any location of a beam used when retrofitting.
        ///</summary>
        ///<param name="w"></param>
        ///<param name="s"></param>
        ///<param name="L"></param>
        ///<param name="a1"></param>
        ///<param name="R1"></param>
        ///<param name="Mx"></param>
        ///<param name="e"></param>
        ///<param name="i"></param>
        ///<param name="dx"></param>
        ///<param name="x"></param>
        private static void FEMPxUDL(double w, double s, double L, double a1, double R1, double Mx, double e, double i, ref double dx, double x)
        {
            try
            {

                double hold = 0;
                double a2 = 0, b2 = 0, c2 = 0;
                int j, steps = 10;
                double bg = 0;
                bg = w * s / 1000 / steps;
                R1 = 0;
                Mx = 0;
                dx = 0;

                for (j = 0; j < steps - 1; j++)
                {
                    double a = a1 + s / steps * j + s / (steps * 2.0);
                    a2 = L - a;
                    b2 = bg * Math.Pow(a2, 2) / Math.Pow(L, 3) * (3 * a + a2);
                    c2 = bg - b2;
                    R1 += Math.Abs(b2);
                    hold += Math.Abs(c2);
                    if (x < a)
                    {
                        Mx += Math.Abs(b2 * x - bg * a * Math.Pow(a2, 2) / Math.Pow(L, 2));
                    }
                    else if (x > a)
                    {
                        Mx += Math.Abs(bg * Math.Pow(a, 2) * a2 / Math.Pow(L, 2) - c2 * (L - x));
                    }
                    else if (x == a)
                    {
                        Mx += (Math.Abs(2 * bg * Math.Pow(a, 2) * Math.Pow(a2, 2) / Math.Pow(L, 3)));
                    }

                    dx += (Math.Abs((bg * Math.Pow(a2, 2) * Math.Pow(x, 2)) / (6 * e * i * Math.Pow(L, 3)) * (3 * a * L - 3 * a * x - a2 * x)));
                }
            }
            catch (Exception er)
            {

                throw er;
            }
        }

        /// <summary>
        /// Simple Beam Partial UDL
        /// </summary>
        /// <param name="w"></param>
        /// <param name="L"></param>
        /// <param name="a"></param>
        /// <param name="s"></param>
        /// <param name="x"></param>
        /// <param name="R1"></param>
        /// <param name="Vx"></param>
        /// <param name="Mx"></param>
        private static void SimpleBeam_PartialUDL(double w, double L, double a, double s, double x, double R1, double Vx, ref double Mx)
        {

            try
            {
                double b = L - a - s;
                R1 = w * s / 1000 / (2 * L) * (2 * b + s);
                double R2 = w * s / 1000 / (2 * L) * (2 * a + s);
                if (a < b)
                {
                    Vx = R1;
                }
                else if (a > b)
                {
                    Vx = R2;
                }
                else if (x > a && x < a + s)
                {
                    Vx = R1 - (w / 1000) * (x - a);
                }
                if (x <= a)
                {
                    Mx = R1 * x;
                }
                else if (x > a && x <= a + s)
                {
                    Mx = (R1 * x) - (w / 1000 / 2) * Math.Pow(x - a, 2);
                }
                else if (x > a + s)
                {
                    Mx = R2 * (L - x);
                }
            }
            catch (Exception er)
            {

                throw er;
            }

        }

        private GARDENIA.UnitSystems.UnitSystem inSys;
        private GARDENIA.UnitSystems.UnitSystem outSys;
    }
    
    #endregion

}
